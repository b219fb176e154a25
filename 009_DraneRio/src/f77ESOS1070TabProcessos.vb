' Form code for S1070 process-table records kept in ESO_S1070_TAB_PROCESSO: it shows a record
' chosen by event id, reads the newest exported history row for a process, handles F4 on the
' header grid and sets that grid's column alignment. CR_IdEvento must be set before the form
' activates, because Form_Activate only calls sCarregaTelaId when midEvento is non-empty.
' sBuscaHistorico clears and then refills the form-level H* fields and bHistAnterior as a snapshot
' of one history row. Every query goes through HSIS.BDConexao, with text values quoted by doubling
' apostrophes.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Friend Partial Class f77ESOS1070TabProcessos
    Inherits VBLibrary.VB6Form

    Dim oResumo As CRResMgr80.CRGerenciadorResumos
    Dim vtESTipoDecisao() As TD_ESTipoDecisao

    Dim X As Short

    ''' <summary>
    ''' True only after sBuscaHistorico finds a newest exported, receipted row whose Operacao is
    ''' neither "E" nor "A"; false on no row or on either of those operations.
    ''' </summary>
    Dim bHistAnterior As Boolean
    Dim iExclGeracao As Boolean

    ''' <summary>
    ''' Declared without a type, so these hold Object; sBuscaHistorico stores either "" or the raw
    ''' column value in the H* ones.
    ''' </summary>
    Dim dtIniValidade
    Dim HdtIniValidade
    Dim HdtFimValidade
    Dim HdtDecisao
    ''' <summary>
    ''' Numeric history flags: sBuscaHistorico resets them to 0 and keeps 0 when the column is Null.
    ''' </summary>
    Dim HindDeposito As Short
    Dim HindAuditoria As Short
    Dim iFilialResp As Short
    Dim HindMatProc As Short

    Private components As System.ComponentModel.IContainer
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
    Public optAlteracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)

    ''' <summary>
    ''' Write-only entry point: the caller passes the event id here, and the next Activate uses it
    ''' to load the record.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal vNewValue As String)
            midEvento = vNewValue
        End Set
    End Property

    Private Sub Form_Activate() Handles Me.Activate
        ' An empty id skips loading, so activating the form without an id leaves lstLista as it
        ' is.
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub


    ''' <summary>
    ''' Only F4 is handled; any other key falls through with no effect.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
        With GridHeader
            If KeyCode = Keys.F4 Then
                ' A blank current cell moves the grid to column 0, row 1 and triggers the
                ' toolbar's exclude button; a filled cell instead passes the grid with the "S1070"
                ' tag to CR77Lib.GridToXcell.
                If Trim(.Text) = "" Then
                    .Col = 0
                    .Row = 1
                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbOpExcluir)
                Else
                    CR77Lib.GridToXcell(GridHeader, "S1070")
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Looks up the record by midEvento and, when found, replaces lstLista's contents with a single
    ''' entry and selects it.
    ''' </summary>
    Private Sub sCarregaTelaId()

        Dim sSql As String
        Dim oRs As ADODB.Recordset

        sSql = ""
        sSql = sSql + " SELECT *"
        sSql = sSql + " FROM ESO_S1070_TAB_PROCESSO"
        ' Apostrophes are doubled so the literal stays closed, e.g. an id A'B is sent as 'A''B'.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(sSql)

        ' Only the first returned row is listed; with no row the list keeps its previous items.
        ' The branch number is padded by "000#", so 7 shows as 0007.
        If Not oRs.EOF Then
            lstLista.Clear()
            With oEsoS1070
                lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & Format6(oRs.Fields("NroFilial").Value, "000#"))
            End With
            lstLista.set_Selected(0, True)
        End If
        ' The recordset is closed whether or not a row was found.
        oRs.Close()
    End Sub
    ''' <summary>
    ''' Reads the newest exported history row for a company, branch and process identifier and
    ''' copies its columns into the H* fields.
    ''' </summary>
    Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pIdentProcesso As String)

        Dim sSql As String

        On Error GoTo Trata_Erro

        ' Fields are cleared first, so when no usable row exists they stay blank or 0 instead of
        ' keeping a previous call's values.
        HdtIniValidade = ""
        HdtFimValidade = ""
        HtpProcesso = ""
        HnrProcesso = ""
        hindSusp = ""
        HdtDecisao = ""
        HindDeposito = 0
        HufVara = ""
        HcodMunicipio = ""
        HidVara = ""
        HindAuditoria = 0
        HindMatProc = 0
        HcodSusp = ""
        Hobservacao = ""

        sSql = "SELECT * FROM ESO_S1070_TAB_PROCESSO"
        sSql = sSql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND NroFilial = " & pNroFilial
        sSql = sSql & " AND IdentProcesso = '" & Replace(pIdentProcesso, "'", "''") & "'"
        ' Only rows that were exported, belong to the current eSocial environment and carry a
        ' receipt number count as history.
        sSql = sSql & " AND Exportado = 'S'"
        sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
        sSql = sSql & " AND nroRecibo Is not Null"
        ' On databases other than SQL Server an empty-string receipt is also excluded, not just
        ' Null.
        If HSIS.BDClasse <> SQL_SERVER Then
            sSql = sSql & " AND nroRecibo <> '' "
        End If
        ' Newest first, so only the first row is examined: the latest generation date, then hour,
        ' then receipt number.
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"

        Dim oRsHist As ADODB.Recordset
        oRsHist = HSIS.BDConexao.Execute(sSql)

        If oRsHist.EOF Then
            bHistAnterior = False
            GoTo Sair
        Else
            ' When the newest row is an "E" or "A" operation, no history is taken, even if older
            ' rows exist.
            If oRsHist.Fields("Operacao").Value = "E" Or oRsHist.Fields("Operacao").Value = "A" Then
                bHistAnterior = False
                GoTo Sair
            Else
                bHistAnterior = True
                ' Each column follows the same rule: Null becomes "" for text fields and 0 for
                ' numeric ones, otherwise the value is copied unchanged.
                If IsNull6(oRsHist.Fields("dtIniValidade").Value) Then
                    HdtIniValidade = ""
                Else
                    HdtIniValidade = oRsHist.Fields("dtIniValidade").Value
                End If
                If IsNull6(oRsHist.Fields("dtFimValidade").Value) Then
                    HdtFimValidade = ""
                Else
                    HdtFimValidade = oRsHist.Fields("dtFimValidade").Value
                End If
                If IsNull6(oRsHist.Fields("tpProcesso").Value) Then
                    HtpProcesso = ""
                Else
                    HtpProcesso = oRsHist.Fields("tpProcesso").Value
                End If
                If IsNull6(oRsHist.Fields("nrProcesso").Value) Then
                    HnrProcesso = ""
                Else
                    HnrProcesso = oRsHist.Fields("nrProcesso").Value
                End If
                If IsNull6(oRsHist.Fields("indSusp").Value) Then
                    hindSusp = ""
                Else
                    hindSusp = oRsHist.Fields("indSusp").Value
                End If
                If IsNull6(oRsHist.Fields("dtDecisao").Value) Then
                    HdtDecisao = ""
                Else
                    HdtDecisao = oRsHist.Fields("dtDecisao").Value
                End If
                If IsNull6(oRsHist.Fields("indDeposito").Value) Then
                    HindDeposito = 0
                Else
                    HindDeposito = oRsHist.Fields("indDeposito").Value
                End If
                If IsNull6(oRsHist.Fields("ufVara").Value) Then
                    HufVara = ""
                Else
                    HufVara = oRsHist.Fields("ufVara").Value
                End If
                If IsNull6(oRsHist.Fields("CodMunicipio").Value) Then
                    HcodMunicipio = ""
                Else
                    HcodMunicipio = oRsHist.Fields("CodMunicipio").Value
                End If
                If IsNull6(oRsHist.Fields("idVara").Value) Then
                    HidVara = ""
                Else
                    HidVara = oRsHist.Fields("idVara").Value
                End If
                If IsNull6(oRsHist.Fields("indAuditoria").Value) Then
                    HindAuditoria = 0
                Else
                    HindAuditoria = oRsHist.Fields("indAuditoria").Value
                End If
                If IsNull6(oRsHist.Fields("IndMatProc").Value) Then
                    HindMatProc = 0
                Else
                    HindMatProc = oRsHist.Fields("IndMatProc").Value
                End If
                If IsNull6(oRsHist.Fields("CodSusp").Value) Then
                    HcodSusp = ""
                Else
                    HcodSusp = oRsHist.Fields("CodSusp").Value
                End If
                If IsNull6(oRsHist.Fields("Observacao").Value) Then
                    Hobservacao = ""
                Else
                    Hobservacao = oRsHist.Fields("Observacao").Value
                End If
            End If
        End If

Sair:
        ' The Nothing check covers an error raised before the query returned a recordset.
        If Not oRsHist Is Nothing Then
            oRsHist.Close()
        End If
        oRsHist = Nothing
        Exit Sub

Trata_Erro:

        ' The shared handler decides the outcome: crResume retries the failing line, crResumeNext
        ' continues after it, and any other result leaves through Sair.
        Select Case oErr.CR_TrataErros(Err.Number, Err.Description, , "BuscaHistorico")
            Case crResume
                Resume
            Case crResumeNext
                Resume Next
        End Select
        Resume Sair
        Resume
    End Sub

    ''' <summary>
    ''' Sets the alignment for header-grid columns 0 through 35; all are centred both ways except
    ''' columns 13, 34 and 35.
    ''' </summary>
    Public Sub sAlinhaCamposDetalhe()
        With GridHeader
            .set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'CódigoIdp.
            .set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'CódigoTerc.
            .set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'CódigoEmpre.
            .set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'NomeEmpre.
            .set_ColAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'Filial
            .set_ColAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'DataProcessamento
            .set_ColAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'HoraProcessamento
            .set_ColAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'ResultadoESocial
            .set_ColAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'CodigoRetornoESocial
            .set_ColAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'Mensagem
            .set_ColAlignment(10, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'OcorrenciaConsistencia
            .set_ColAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'ProcessadaESocial
            .set_ColAlignment(12, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'IdentEventoRetificado
            ' Column 13 (observation) is centred horizontally but top-aligned, unlike its
            ' neighbours.
            .set_ColAlignment(13, VBLibrary.MSFlexGridLib.AlignmentSettings.FlexAlignCenterTop)       'Observacao
            .set_ColAlignment(14, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)     'IdentProcesso
            .set_ColAlignment(15, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(16, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(17, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(18, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(19, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(20, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(21, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(22, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(23, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(24, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(25, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(26, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(27, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(28, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(29, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(30, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(31, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(32, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(33, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            ' Columns 34 and 35 are also top-aligned like column 13.
            .set_ColAlignment(34, VBLibrary.MSFlexGridLib.AlignmentSettings.FlexAlignCenterTop)
            .set_ColAlignment(35, VBLibrary.MSFlexGridLib.AlignmentSettings.FlexAlignCenterTop)
        End With

    End Sub

End Class
