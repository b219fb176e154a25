' Keeps the list of generation batches recorded in ESO_S1040_TAB_FUNCAOCC and looks up earlier
' exported history for the same key. sCarregaLista fills lstLista from the competence typed in
' txeCompet, while sCarregaTelaId replaces the list with the one batch tied to an event id that a
' caller sets through CR_IdEvento before the form activates. sBuscaHistorico reads the latest
' exported, receipted row for a company, branch and code into bHistAnterior and the H* fields for
' other code to use. The F4 handler and sAlinhaCamposDetalhe work on GridHeader, which needs at
' least 26 columns.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1040TabFuncaoCC
    Inherits VBLibrary.VB6Form

    Private oResumo As CRResMgr80.CRGerenciadorResumos

    ''' <summary>
    ''' Receives the result of message and error calls, for example the reply to message 535 in
    ''' sCarregaLista.
    ''' </summary>
    Private X As Short
    ''' <summary>
    ''' Set only by sBuscaHistorico: True when the newest exported row with a receipt exists and its
    ''' Operacao is neither "E" nor "A".
    ''' </summary>
    Private bHistAnterior As Boolean
    ''' <summary>
    ''' Cleared each time sCarregaLista runs, before the competence is checked.
    ''' </summary>
    Private iExclGeracao As Boolean
    ''' <summary>
    ''' HdtIniValidade and HdtFimValidade hold the validity dates from the last history lookup, or
    ''' an empty string when the column is null or nothing is found.
    ''' </summary>
    Private dtIniValidade, HdtIniValidade, HdtFimValidade As Object

    Private iFilialResp As Short

    Private components As System.ComponentModel.IContainer
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public txcampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
    Public optAlteracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)

    ''' <summary>
    ''' Stores the event id; the screen uses it on the next Activate, so it must be set before the
    ''' form is shown.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal xParam As String)
            midEvento = xParam
        End Set
    End Property

    Private Sub Form_Activate() Handles Me.Activate
        ' Activate can fire more than once, so the list is reloaded by id every time the form
        ' regains focus while an id is set.
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
        With GridHeader
            ' KeyCode 115 is F4.
            If KeyCode = 115 Then
                ' With an empty current cell, the grid is moved to row 1, column 0 and toolbar
                ' button 7 is clicked; otherwise the grid is passed to GridToXcell with the tag
                ' "S1040".
                If Trim(.Text) = "" Then
                    .Col = 0
                    .Row = 1
                    CRTBAR1.CR_ClicaBotao(7)
                Else
                    Call GridToXcell(GridHeader, "S1040")
                End If
            End If
        End With
    End Sub

    Private Sub sCarregaTelaId()
        Dim xSQL As String
        Dim rcSQL As ADODB.Recordset

        'verificação se dados da geração foram gravados
        xSQL = ""
        xSQL = xSQL & " SELECT *"
        xSQL = xSQL & " FROM ESO_S1040_TAB_FUNCAOCC"
        ' Single quotes are doubled so an id containing a quote stays inside the SQL literal.
        xSQL = xSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        rcSQL = HSIS.BDConexao.Execute(xSQL, , 0)

        ' Only the first matching row is used; when none matches, the existing list is left as it
        ' was.
        If Not rcSQL.EOF Then
            lstLista.Clear()
            ' The only branch is Case Else, so it always runs whatever oEsoS1040 holds.
            Select Case oEsoS1040
                Case Else
                    ' The entry has the form "date - time - branch"; the branch is padded by
                    ' "000#", so 7 becomes "0007", matching the entries built by sCarregaLista.
                    lstLista.AddItem(rcSQL.Fields("DataGeracao").Value & " - " & rcSQL.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rcSQL.Fields("NroFilial").Value, "000#", 0, 0))
            End Select
            lstLista.Selected(0) = True
        End If
        rcSQL.Close()
        rcSQL = Nothing

    End Sub

    ''' <summary>
    ''' Resets the history fields, then keeps only the newest row that was exported in the current
    ''' environment and has a receipt number.
    ''' </summary>
    Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodGratificacao As String)
        ' This local X hides the form's X field, so an error code here leaves that field
        ' untouched.
        Dim X As Short
        Dim xSQL As String
        Dim rsSQL As ADODB.Recordset

        On Error GoTo Err_

        ' The fields are cleared first, so a missing row or an error leaves them empty rather than
        ' holding a previous lookup.
        HdtIniValidade = ""
        HdtFimValidade = ""
        HdescFuncao = ""
        HcodCBO = ""

        xSQL = "SELECT * FROM ESO_S1040_TAB_FUNCAOCC"
        xSQL = xSQL & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        xSQL = xSQL & " AND NroFilial = " & pNroFilial
        xSQL = xSQL & " AND CodGratificacao = '" & Replace(pCodGratificacao, "'", "''") & "'"
        xSQL = xSQL & " AND Exportado = 'S'"
        xSQL = xSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        xSQL = xSQL & " AND nroRecibo Is not Null"
        ' The extra check for a non-empty receipt is added only when BDClasse is not 1.
        If HSIS.BDClasse <> 1 Then
            xSQL = xSQL & " AND nroRecibo <> '' "
        End If
        ' Newest generation first, so the first row decides the result; rows with the same date
        ' and time are ordered by receipt, highest first.
        xSQL = xSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"

        rsSQL = HSIS.BDConexao.Execute(xSQL, , 0)

        If rsSQL.EOF Then
            bHistAnterior = False
            GoTo Fecha
        Else
            ' If the newest row is an "E" or "A" operation, earlier rows are not checked and there
            ' is no history.
            If rsSQL.Fields("Operacao").Value = "E" Or rsSQL.Fields("Operacao").Value = "A" Then
                bHistAnterior = False
                GoTo Fecha
            Else
                bHistAnterior = True

                If VBLibrary.VB6VariantMethods.IsNull6(rsSQL.Fields("dtIniValidade").Value) Then
                    HdtIniValidade = ""
                Else
                    HdtIniValidade = rsSQL.Fields("dtIniValidade").Value
                End If

                If VBLibrary.VB6VariantMethods.IsNull6(rsSQL.Fields("dtFimValidade").Value) Then
                    HdtFimValidade = ""
                Else
                    HdtFimValidade = rsSQL.Fields("dtFimValidade").Value
                End If

                If VBLibrary.VB6VariantMethods.IsNull6(rsSQL.Fields("descFuncao").Value) Then
                    HdescFuncao = ""
                Else
                    HdescFuncao = rsSQL.Fields("descFuncao").Value
                End If

                If VBLibrary.VB6VariantMethods.IsNull6(rsSQL.Fields("CodCBO").Value) Then
                    HcodCBO = ""
                Else
                    HcodCBO = rsSQL.Fields("CodCBO").Value
                End If

            End If
        End If

Fecha:
        ' rsSQL can still be Nothing when Execute failed, hence the guard before Close.
        If Not rsSQL Is Nothing Then
            rsSQL.Close()
        End If
        rsSQL = Nothing
        Exit Sub

Err_:
        ' CR_TrataErros picks the recovery: 4 retries the failing statement, 5 moves on to the
        ' next one, and any other value closes and exits.
        X = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaHistorico")
        Select Case X
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        Resume Fecha
        Resume
    End Sub


    ''' <summary>
    ''' Columns 0 to 25 are centred at the bottom except 4 and 6, which are left-aligned.
    ''' </summary>
    Public Sub sAlinhaCamposDetalhe()

        GridHeader.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

        '#203 - Mostrar historico
        GridHeader.ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

        GridHeader.ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

        GridHeader.ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

    End Sub

    Private Sub sCarregaLista()
        Dim rcCompet As ADODB.Recordset
        Dim xSQL As String
        Dim xCompet As String

        On Error GoTo Err_

        ' The export button and iExclGeracao are reset before validation, so an invalid or
        ' incomplete competence leaves them reset.
        cmdExportacao.Enabled = False
        iExclGeracao = False

        ' ClipText leaves out the mask characters, so a complete entry is six digits in yyyymm
        ' form, such as "202403"; any other length does nothing and the list is not cleared.
        If VBLibrary.VB6Methods.Len6(txeCompet.ClipText) = 6 Then
            xCompet = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
            If oLib.CR_fValidaCompetencia(xCompet) <> CRLib80.crEnumValCompetencia.crValCompetOK Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else
                Dim xAno As Short
                Dim xMes As Short
                Dim xFimMes As Short
                Dim xIniMes As Object
                Dim xFimMesd As Object

                'Carregando lista de registros cadastrados
                xAno = CShort(VB.Left(txeCompet.ClipText, 4))
                xMes = CShort(VB.Right(txeCompet.ClipText, 2))

                ' For 202403 this gives xIniMes "01/03/2024", xFimMes 31 and xFimMesd
                ' "31/03/2024".
                xIniMes = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(xMes, "0#", 0, 0) & "/" & CStr(xAno), "dd/mm/yyyy", 0, 0)
                xFimMes = oLib.CR_fUltimoDiaMes(xMes, xAno)
                xFimMesd = VBLibrary.VB6Methods.Format6(CStr(xFimMes) & "/" & VBLibrary.VB6Methods.Format6(xMes, "0#", 0, 0) & "/" & CStr(xAno), "dd/mm/yyyy", 0, 0)

                lstLista.Clear()
                xSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                xSQL = xSQL & " FROM ESO_S1040_TAB_FUNCAOCC"
                xSQL = xSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ' Only an upper bound is set in SQL; the lower limit is applied in the loop below.
                xSQL = xSQL & " AND DataGeracao  <= " & oLib.CR_FormatData(xFimMesd, HSIS.BDClasse)
                xSQL = xSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                xSQL = xSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                rcCompet = HSIS.BDConexao.Execute(xSQL, , 0)
                If Not rcCompet.EOF Then
                    Dim iCont As Short
                    'atualizando a lista de competência inicial e final ao recordset;
                    iCont = 0
                    Do While Not rcCompet.EOF
                        lstLista.AddItem(rcCompet.Fields("DataGeracao").Value & " - " & rcCompet.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rcCompet.Fields("NroFilial").Value, "000#", 0, 0))
                        ' A batch dated before the first of the month is still added, then the
                        ' loop stops; for 202403 with batches on 15/03, 02/03, 20/02 and 10/02,
                        ' the list gets 15/03, 02/03 and 20/02.
                        If VBLibrary.VB6VariantMethods.DateDiff6("d", rcCompet.Fields("DataGeracao").Value, xIniMes, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            Exit Do
                        Else
                            rcCompet.MoveNext()
                        End If
                        iCont = iCont + 1
                    Loop
                End If
            End If
        End If

Fecha:
        ' Fecha runs on success, on an early exit and after an error, so the pointer is always
        ' restored.
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' rcCompet is Nothing when the competence failed validation or had the wrong length.
        If Not rcCompet Is Nothing Then
            rcCompet.Close()
        End If
        rcCompet = Nothing
        Exit Sub

Err_:
        ' Shows the error under the title "Competência" and then goes through Fecha to clean up.
        X = CShort(oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0))
        Resume Fecha
    End Sub

End Class
