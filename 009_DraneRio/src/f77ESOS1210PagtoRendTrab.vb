' Lists the eSocial S-1210 payment batches saved in ESO_S1210_PAGTO_REND_TRAB and lets the user
' reselect one of them. sCarregaLista fills lstLista with one entry per distinct generation date,
' time and branch for the typed competence, company and current eSocial environment. When
' CR_IdEvento is set, the next Activate runs sCarregaTelaId, which finds that event and ticks its
' batch by reading fixed text positions in those entries. The two lookup functions query the
' payroll sheet tables, and sMarcaDesmarcaTodos ticks or clears every entry of a checked list.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOS1210PagtoRendTrab
	Inherits VBLibrary.VB6Form
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    ''' <summary>
    ''' Holds the return codes of the oErr message calls; the code does not inspect them afterwards.
    ''' </summary>
    Dim X As Short
    Private iExclGeracao As Boolean
    Private vtESTipoCategoria() As TD_ESTipoCategoria
    Private vtESTipoVinculo() As TD_ESTipoVinculo
    Private iFilialResp As Short
    Private idEvExcl As Boolean
    Private dtIniValidade
    Private iTipoMatricula As Short
    Private idRubDiasTrabCI As Short
    ''' <summary>
    ''' CR_IdEvento clears this flag and Form_Activate sets it, so each new event id is loaded once.
    ''' </summary>
    Private bIdCarregado As Boolean

    Private components As System.ComponentModel.IContainer
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)

    ''' <summary>
    ''' Setting a new id clears bIdCarregado, so the next activation loads that event even if an
    ''' earlier id was already shown.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
            bIdCarregado = False
        End Set
    End Property

    ''' <summary>
    ''' Activate can fire more than once, so the event's batch is selected only on the first
    ''' activation after midEvento is set. midEvento itself is kept, since CmdBusca narrows to it.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        If midEvento <> "" AndAlso Not bIdCarregado Then
            sCarregaTelaId()
            bIdCarregado = True
        End If

    End Sub

    Private Sub sCarregaTelaId()
        Dim sSQL As String = ""
        Dim oRs As ADODB.Recordset
        Dim i As Integer

        sSQL = sSQL & " SELECT *"
        sSQL = sSQL & " FROM ESO_S1210_PAGTO_REND_TRAB"
        ' Single quotes in the id are doubled so the value stays inside the SQL string literal.
        sSQL = sSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(sSQL)

        ' Only the first matching row is used; when no row is found the screen is left unchanged.
        If Not oRs.EOF Then
            With oEsoS1210RendTrab

                txeCompet.Text = oRs!Competencia

                For i = 0 To lstLista.ListCount - 1
                    ' This matching depends on the layout sCarregaLista writes, "dd/mm/yyyy -
                    ' hh:mm:ss - NNNN": the date is characters 1–10, the time 14–21 and the
                    ' zero-padded branch 25–28, so "05/03/2024 - 10:15:00 - 0002" matches branch
                    ' 2.
                    If VBLibrary.VB6Methods.CDate6(VB.Left(lstLista.List(i), 10)) = oRs!DataGeracao AndAlso Mid(lstLista.List(i), 14, 8) = oRs!HoraGeracao AndAlso Val(Mid(lstLista.List(i), 25, 4)) = oRs!NroFilial Then
                        lstLista.Selected(i) = True
                    End If
                Next

                ' When an existing event is loaded, these two buttons are disabled.
                cmdRubricas.Enabled = False
                CmdPagtoAntESocial.Enabled = False

            End With
        End If

        oRs.Close()

    End Sub

    ''' <summary>
    ''' Returns True when at least one detail row joins to the grouping for the given group,
    ''' subgroup and rubric; the monetary value is selected but never read.
    ''' </summary>
    Private Function fBuscaVlrEspSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pTipoFolhaSecund As String, _
              ByVal pDtInicVig As Object, ByVal pCaracFolha As Short, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, _
              ByVal pCodRubrica As Integer) As Boolean

        ' Função para buscar vlr. de Subcategorias em uma determinada ficha por meio

        Dim oRs As ADODB.Recordset = Nothing
        Dim sSQL As String = ""

        On Error GoTo lErro

        sSQL = "SELECT  finValorMonetario"
        sSQL = sSQL & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        sSQL = sSQL & " WHERE finCodPessoa=" & pCodPessoa

        sSQL = sSQL & " AND finDataCompet =" & pCompet
        sSQL = sSQL & " AND finTipoFolhaSecund = '" & Replace(pTipoFolhaSecund, "'", "''") & "'"
        sSQL = sSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(pDtInicVig, HSIS.BDClasse)
        sSQL = sSQL & " AND finCaracFolha = " & pCaracFolha
        sSQL = sSQL & " AND grrCodGrupo = " & pGrupo
        sSQL = sSQL & " AND grrCodigoRubrica = finCodigoRubrica"
        sSQL = sSQL & " AND grrCodSubGrupo = " & pSubGrupo
        sSQL = sSQL & " AND grrCodigoRubrica = " & pCodRubrica

        oRs = HSIS.BDConexao.Execute(sSQL)

        If Not oRs.EOF Then
            fBuscaVlrEspSubGrupo = True
        Else
            fBuscaVlrEspSubGrupo = False
        End If

lSaida:

        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Function
' Any database error is reported, and the function returns False as if no row were found.
lErro:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorEspSubGrupo")

        fBuscaVlrEspSubGrupo = False

        Resume lSaida

        Resume

    End Function
    'Ticket 5350
    Public Function fBuscaRubEspDtPagto(ByVal pCodPessoa As Integer, ByVal pCPF As String, ByVal pCompet As Integer, _
                                           ByVal pCodRub As Short, ByVal pDtInicial As Object, ByVal pDtFinal As Object) As Double
        ' Função para buscar vlr. de uma rubrica em uma determinada ficha por meio com data de pagto
        ' Ticket: 5350

        On Error GoTo lErro

        Dim oRs As ADODB.Recordset
        Dim sSQL As String = ""
        Dim iAno As Short
        Dim iMes As Short
        Dim iCompetAnterior As Integer
        Dim iCompetPosterior As Integer

        ' The competence is read as yyyymm: the four leading digits are the year and the two
        ' trailing ones the month.
        iAno = VB.Left(pCompet, 4)
        iMes = VB.Right(pCompet, 2)

        fBuscaRubEspDtPagto = 0

        iMes = iMes - 1

        If iMes < 1 Then

            iMes = 12
            iAno = iAno - 1

        End If

        ' A month that drops below 1 wraps to December of the previous year, so 202401 gives
        ' 202312; the month is padded to two digits before being appended.
        iCompetAnterior = iAno & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)

        iAno = VB.Left(pCompet, 4)
        iMes = VB.Right(pCompet, 2)

        iMes = iMes + 1

        If iMes > 12 Then

            iMes = 1
            iAno = iAno + 1

        End If

        ' A month above 12 wraps to January of the next year, so 202412 gives 202501, and 202413
        ' also gives 202501.
        iCompetPosterior = iAno & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)

        sSQL = "SELECT finValorMonetario"
        sSQL = sSQL & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE, PESSOA_FISICA"
        sSQL = sSQL & " WHERE fihCodPessoa=finCodPessoa"
        sSQL = sSQL & " AND fihDataCompet=finDataCompet"
        sSQL = sSQL & " AND fihTipoFolha=finTipoFolha"
        sSQL = sSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        sSQL = sSQL & " AND fihDtInicVigencia=finDtInicVigencia"
        sSQL = sSQL & " AND fihCaracFolha=finCaracFolha"
        sSQL = sSQL & " AND fihCodPessoa=pfiCodPessoa"

        ' A nonzero person code takes priority; with code 0, the person is found through the
        ' numeric value of the CPF instead.
        If pCodPessoa <> 0 Then
            sSQL = sSQL & " AND fihCodPessoa=" & pCodPessoa
        Else
            sSQL = sSQL & " AND pfiCPFNumeroDigito=" & Val(pCPF)
        End If

        sSQL = sSQL & " AND finDataCompet  In (" & iCompetAnterior & "," & pCompet & "," & iCompetPosterior & ")"
        sSQL = sSQL & " AND finCodigoRubrica = " & pCodRub
        sSQL = sSQL & " AND fihDataPagto BETWEEN " & oLib.CR_FormatData(pDtInicial, HSIS.BDClasse)
        sSQL = sSQL & " AND " & oLib.CR_FormatData(pDtFinal, HSIS.BDClasse)
        ' Rows are sorted by payment date, newest first, so the value returned comes from the
        ' latest payment in the range across the three competences.
        sSQL = sSQL & " ORDER BY  fihDataPagto DESC"

        oRs = HSIS.BDConexao.Execute(sSQL)

        If Not oRs.EOF Then
            ' Prefixing "0" turns a Null value into "0" before formatting; when no row is found
            ' the result stays 0.
            fBuscaRubEspDtPagto = oLib.CR_fFormataValor(CStr(0 & oRs.Fields("finValorMonetario").Value))
        End If

lSaida:

        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Function
lErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Rub. Específica pelo Pagto")

        fBuscaRubEspDtPagto = 0

        Resume lSaida

    End Function
    'Fim do trecho.

    Private Sub sCarregaLista()

        On Error GoTo lErro

        Dim oRs As ADODB.Recordset
        Dim sSQL As String = ""
        Dim i As Short
        Dim sGeracao As String = ""
        Dim dtDataCompet As String
        Dim iUltimoDiaMes As Short
        Dim iMes As Short
        Dim iAno As Short
        Dim DtGeracao As Object = Nothing

        cmdExportacao.Enabled = False

        iExclGeracao = False

        SSTab1.Tab = 0

        ' An incomplete competence returns before lstLista is cleared, so any entries already in
        ' the list stay there.
        If VBLibrary.VB6Methods.Len6(txeCompet.ClipText) <> 6 Then
            GoTo lSaida
        End If

        sGeracao = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)

        If oLib.CR_fValidaCompetencia(sGeracao) <> 0 Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo lSaida
        End If

        ' iMes receives the four leading digits and iAno the two trailing ones; the date strings
        ' below put iAno in the month position and iMes in the year position.
        iMes = VB.Left(txeCompet.ClipText, 4)
        iAno = VB.Right(txeCompet.ClipText, 2)

        ' Data de competencia é apenas um referencial para montagem da consulta em dias.
        dtDataCompet = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iAno, "0#", 0, 0) & "/" & CStr(iMes), "dd/mm/yyyy", 0, 0)

        ' Competence 13 has no calendar month, so it skips the last-day calculation, and DtGeracao
        ' stays unset for that case.
        If iAno <> 13 Then
        iUltimoDiaMes = oLib.CR_fUltimoDiaMes(iAno, iMes)

        ''Modificado para abranger o 13
        DtGeracao = VBLibrary.VB6Methods.Format6(CStr(iUltimoDiaMes) & "/" & VBLibrary.VB6Methods.Format6(iAno, "0#", 0, 0) & "/" & CStr(iMes), "dd/mm/yyyy", 0, 0)

        sSQL = sSQL & " AND Competencia = " & Year(DtGeracao) & VBLibrary.VB6Methods.Format6(Month(DtGeracao), "0#", 0, 0)
        End If

        sMontaGrid()

        lstLista.Clear()

        ' Assigning here discards the fragment built in the block above; the WHERE clause is
        ' rebuilt from scratch.
        sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        sSQL = sSQL & " FROM ESO_S1210_PAGTO_REND_TRAB"
        sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

        ' Month 13 is sent as the literal year followed by 13, such as 202413, instead of being
        ' taken from DtGeracao.
        If CShort(VB.Right(txeCompet.ClipText, 2)) = 13 Then
            sSQL = sSQL & " AND Competencia = " & (VB.Left(txeCompet.ClipText, 4)) & CStr((13))
        Else
            sSQL = sSQL & " AND Competencia = " & Year(DtGeracao) & VBLibrary.VB6Methods.Format6(Month(DtGeracao), "0#", 0, 0)
        End If

        ' Only batches from the eSocial environment currently set in CR77LibWS_eSocial are listed.
        sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial

        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        oRs = HSIS.BDConexao.Execute(sSQL)

        If oRs.EOF Then
            GoTo lSaida
        End If

        i = 0

        While Not oRs.EOF

            ' The branch is padded to four digits so every entry has the fixed width that
            ' sCarregaTelaId relies on.
            lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(oRs.Fields("NroFilial").Value, "000#", 0, 0), -1)

            oRs.MoveNext()

            i = i + 1

        End While

lSaida:

        ' Every exit path, including errors and early returns, passes through here; the recordset
        ' is closed only if it was opened.
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Sub

lErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
        Resume lSaida

        Resume

    End Sub

    ''' <summary>
    ''' Sets every entry of pList to pSel and then moves the cursor to the first entry when the list
    ''' is not empty.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)

        Dim i As Short

        ' The list is hidden while every entry is toggled and shown again afterwards, so it is
        ' redrawn once at the end.
        pList.Visible = False

        For i = 0 To pList.ListCount - 1
            pList.Selected(i) = pSel
        Next

        pList.Visible = True

        If pList.ListCount > 0 Then pList.ListIndex = 0

    End Sub

End Class
