' Form logic for maintaining rows of the ESO_S1005_TAB_ESTABELECIMENTO table. An event id set from
' outside makes the form load that record each time it is activated. The collective save reads
' every row stamped with one generation date and time. It rewrites each row through oEsoS1005
' using the operation and validity dates typed on the form, writes one audit entry, then reloads
' the list and clears the fields. F4 on the grid header either starts an insert or passes the grid
' to GridToXcell.
Imports VB = Microsoft.VisualBasic

Imports VBLibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1005TabEstabelecimentos
    Inherits VBLibrary.VB6Form

    Private components As System.ComponentModel.IContainer
    Public txcampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public optAlteracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)

    ''' <summary>
    ''' Assign this before the form is shown, because Form_Activate only loads a record when the id
    ''' is not empty.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Private Sub Form_Activate() Handles Me.Activate
        ' Activate runs every time the form regains focus, so the record is reloaded on each
        ' activation while midEvento holds a value.
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub

    Dim oResumo As CRResMgr80.CRGerenciadorResumos

    Dim X As Short

    Private bHistAnterior As Boolean
    Private iExclGeracao As Boolean

    Private sNrInEmpresa As String
    Private vtESTipoInscricao() As TD_ESTipoInscricao

    Private HnrInscEstab As String
    Private Hfpas As String
    Private HcodTerceiros As String
    Private HcnaePreponderante As String
    Private HaliqRat As Short
    Private Hfap As Double
    Private HaliqRatAjustada As Double
    Private HindSubstPatronalObra As String
    Private HtpProcAdmJudRat As Short
    Private HnrProcAdmJudRat As String
    Private HtpProcAdmJudFap As Short
    Private HnrProcAdmJudFap As String
    Private HcodSuspAdmJudRat As String
    Private HregPt As Short
    Private HcontApr As Short
    Private HnrProcInfoApr As String
    Private HcontEntEd As String
    Private HnrInscEntEduc0 As String
    Private HnrInscEntEduc1 As String
    Private HnrInscEntEduc2 As String
    Private HnrInscEntEduc3 As String
    Private HnrInscEntEduc4 As String
    Private HnrInscEntEduc5 As String
    Private HnrInscEntEduc7 As String
    Private HnrInscEntEduc8 As String
    Private HnrInscEntEduc9 As String
    Private HcontPCD As Short
    Private HnrProcJudPCD As String

    Private iFilialResp As Short

    Private Function fSalvaColetivoEventosTabela(ByRef DataGeracao As String, _
                                                ByRef HoraGeracao As String) _
                                                As Object
        'ALTERA TODOS OS REGISTROS REFERENTES AO EVENTO
        'ESCOLHIDO PELO USUARIO NA ÚLTIMA ABA
        '************************************************************
        Dim rs As ADODB.Recordset
        Dim cmd As ADODB.Command
        Dim sSql As String = ""
        ' Both stamps are taken once, before the loop, so every rewritten row gets the same new
        ' generation date and time.
        Dim dtAlteracao As Date = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
        Dim horaAlteracao As String = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        Dim sLog As String = ""

        sSql = sSql & " SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
        sSql = sSql & " WHERE DataGeracao = ?"
        sSql = sSql & " AND HoraGeracao = ?"

        ' If the SQL cannot be translated, error 1019 is shown and the function leaves before any
        ' recordset is opened or closed.
        If Not CR77Lib.oSQL.CR_Traduz(sSql, False) Then
            Call CR77Lib.oErr.CR_ExibeErros(1019, _
                                  CR77Lib.oSQL.CR_MsgErro & vbCrLf & _
                                  CR77Lib.oSQL.CR_SQLGerado, _
                                  16, "Método: MontaSet", 0)
            Exit Function
        Else
            cmd = New ADODB.Command
            cmd.ActiveConnection = CR77LibLogin.HSIS.BDConexao
            cmd.CommandText = CR77Lib.oSQL.CR_SQLGerado
            ' The parameters are positional, so they must be appended in the same order as the ?
            ' placeholders.
            cmd.Parameters.Append(cmd.CreateParameter("DataGeracao", ADODB.DataTypeEnum.adDBTimeStamp, ADODB.ParameterDirectionEnum.adParamInput, , CDate(DataGeracao)))
            ' The size is at least 1 because the parameter is created with its length taken from
            ' the value, and an empty HoraGeracao would otherwise give a length of 0.
            cmd.Parameters.Append(cmd.CreateParameter("HoraGeracao", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(HoraGeracao)), HoraGeracao))
            rs = cmd.Execute()
        End If

        If Not rs.EOF Then
            With oEsoS1005
                ' Only the first row's Operacao is compared. If it already equals the operation on
                ' the form, for example both "A", no row in the batch is rewritten.
                If rs.Fields("Operacao").Value <> txcampo(5).Text Then
                    Do While Not rs.EOF
                        ' The row's own id is set and MontaSetID is called before any field is
                        ' overwritten. The id is replaced with a newly derived one just before
                        ' saving.
                        .idEvento = CStr(rs.Fields("idEvento").Value)
                        .MontaSetID()
                        .DataGeracao = dtAlteracao
                        .HoraGeracao = horaAlteracao
                        .nroRecibo = ""
                        .Exportado = ""
                        .Operacao = CStr(txcampo(5).Text)
                        .dtIniValidade = CStr(txeCampo(0).FormattedText)
                        .dtFimValidade = CStr(txeCampo(1).FormattedText)
                        .dtIniNovaValidadeAlt = CStr(txeCampo(2).FormattedText)
                        .dtFimNovaValidadeAlt = CStr(txeCampo(3).FormattedText)
                        ' The new id is built from the inscription type and number and from the
                        ' row's Evento value, and the row is then written with Salva(1).
                        .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(Of Object)(rs.Fields("Evento").Value))
                        .Salva(1)

                        rs.MoveNext()
                    Loop

                    ' One audit line covers the whole batch and is built from the values left on
                    ' oEsoS1005 after the last row. Each date is added only when it is not empty.
                    sLog = ""
                    sLog &= "S1005 "
                    sLog &= "Alteração Coletiva "
                    sLog &= .DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao
                    If .dtIniValidade <> "" Then
                        sLog &= " dtIniValidade: " & .dtIniValidade
                    End If
                    If .dtFimValidade <> "" Then
                        sLog &= " dtFimValidade: " & .dtFimValidade
                    End If
                    If .dtIniNovaValidadeAlt <> "" Then
                        sLog &= " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
                    End If
                    If .dtFimNovaValidadeAlt <> "" Then
                        sLog &= " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt
                    End If
                    CR77Lib.oAudit.CR_Registra(sLog)

                End If
            End With

            ' The list is refreshed and the fields are cleared whenever at least one row matched,
            ' even if no row was rewritten.
            sCarregaLista()
            sLimpaCampos()

        End If

        rs.Close()

namesai:
        Exit Function

    End Function

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
        With GridHeader
            ' 115 is the F4 key code. When the header text is blank, the grid is placed at row 1,
            ' column 0 and the toolbar's insert button is clicked. Otherwise the grid is passed to
            ' GridToXcell with "S1005".
            If KeyCode = 115 Then
                If Trim(.Text) = "" Then .Col = 0 : .Row = 1 : CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbIncluir) : Exit Sub
                CR77Lib.GridToXcell(GridHeader, "S1005")
            End If

        End With
    End Sub

End Class
