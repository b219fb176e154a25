' Loads CAGED data for a company and its branches from the FILIAL, PARAMETRO_EMPRESA and
' PARAMETRO_FILIAL tables into form-level string fields, and also handles the form's option
' buttons, competence box and person-type list. The lookup functions do not return data. They
' clear and refill shared fields such as tipo_inscr, inscr_empr, the address and phone parts and
' the declaration parameters, and callers read those fields afterwards. Each lookup shows its own
' message on failure and returns 0 for success or -1 for failure. fPesqFil reads tipo_inscr, which
' only fPesqPrCagEmp sets here, so company parameters should be loaded before branch data.
Imports ADODB
Imports VBLibrary
Imports DraneRio.CR77Lib
Imports DraneRio.CR77LibLogin
Partial Friend Class f77Caged40Port768
    Inherits VBLibrary.VB6Form
    Private oHstExameCAGED As New o77RglHstExmCaged()
    Private sCBO As String = ""
    ''' <summary>
    ''' Competence from txeCompet, kept as text so leading zeros survive, unlike llCompetencia.
    ''' </summary>
    Private lsDtCompet As String = ""

    Dim Sql As String = ""
    Dim vrOcorrencia As String = ""
    ''' <summary>
    ''' Registration type from company parameter 15. When opTpProc(0) is selected, "1" makes
    ''' fPesqFil take filCGCCompleto and any other value, empty included, takes filCEINumero.
    ''' </summary>
    Dim tipo_inscr As String = ""
    Dim filial_conv As String = ""
    ''' <summary>
    ''' Receives the branch registration when fPesqFil runs with pTpFl = 1; inscr_empr receives it
    ''' for any other pTpFl.
    ''' </summary>
    Dim inscr_filial_conv As String = ""
    Dim nro_conv As String = ""
    Dim emprPeqMicro As String = ""
    Dim NomeFilial As String = ""
    ''' <summary>
    ''' Set by fPesqFil only when opTpProc(0) is not selected: "1" when the branch has a non-blank
    ''' filCGCCompleto, "2" when filCEINumero was used instead.
    ''' </summary>
    Dim tipoFilial As String = ""
    Dim inscr_empr As String = ""
    Dim prim_declar As String = ""
    Dim cod_ativ As String = ""
    Dim ult_declar As String = ""
    Dim alt_ender As String = ""
    Dim rua As String = ""
    Dim numero As String = ""
    Dim complem As String = ""
    Dim bairro As String = ""
    Dim cidade As String = ""
    Dim estado As String = ""
    Dim cep As String = ""
    ''' <summary>
    ''' DDD and number are split out of filTelefone only for pTpFl = 1; otherwise they stay empty
    ''' after fPesqFil's reset.
    ''' </summary>
    Dim dddtelef As String = ""
    Dim nroTelef As String = ""
    Dim ramalTelef As String = ""

    Dim RegAtx As String = ""
    Dim RegBtx As String = ""
    Dim RegCTx As String = ""

    Dim sCodEmpUnif As String = ""
    Dim tbFilProc(0 To 9999) As Short
    Dim sListaEmp As String = ""
    ''' <summary>
    ''' Company code that every lookup queries first, before any tbEmpUnif fallback.
    ''' </summary>
    Dim sCodEmp As String = ""
    Private vrTipoDefic As String = ""

    '--------------------------------------------------------------------------------
    '   Pesquisa Filial
    '--------------------------------------------------------------------------------
    Private Function fPesqFil(ByRef pTpFl As Short, ByRef pNroFilial As Short) As Short

        Dim lsSql As String = ""
        Dim liErro, nlcont As Short
        Dim lsFone As String = ""
        Dim lsEmp As String = ""
        On Error GoTo TrataErro
        ' Clears the name, address and phone outputs so a failed lookup leaves none from an
        ' earlier branch; the registration fields are not reset here.
        NomeFilial = ""
        tipoFilial = ""
        rua = ""
        numero = ""
        complem = ""
        bairro = ""
        cidade = ""
        estado = ""
        cep = ""
        dddtelef = ""
        nroTelef = ""
        ramalTelef = ""
        ' lsEmp starts at the form's company, and nlcont counts the tbEmpUnif positions already
        ' tried.
        lsEmp = sCodEmp
        nlcont = 0
Leitura_Filial:
        ' Quotes in the company code are doubled so the literal stays valid SQL; the branch number
        ' is numeric and inserted as is.
        lsSql = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(lsEmp, "'", "''") & "'"
        lsSql = lsSql & " AND filNroFilial = " & CStr(pNroFilial)
        Dim rsFilial As ADODB.Recordset = HSIS.BDConexao.Execute(lsSql, , 0)
        If rsFilial.EOF Then
            ' A pTpFl = 1 lookup never falls back to other companies: it reports message 378 and
            ' fails at once.
            If pTpFl = 1 Then
                liErro = oErr.CR_Msg(378, 16, "Crítica")
                fPesqFil = -1
            Else
                If chkProcUnif.Value = False Then
                    VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! CAGED - PesquisaFilial " & CStr(pTpFl) & " " & lsEmp & "-" & CStr(pNroFilial), MsgBoxStyle.Critical, "Crítica")
                    fPesqFil = -1
                Else
                    ' The For body runs at most once per pass, taking the next company in
                    ' tbEmpUnif and jumping back to the query. Example: with bounds 0 to 2,
                    ' successive misses set nlcont to 1, 2, then 3, where the body is skipped and
                    ' the message below is shown.
                    nlcont = nlcont + 1
                    For nlcont = nlcont To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
                        lsEmp = tbEmpUnif(nlcont)
                        rsFilial.Close()
                        rsFilial = Nothing
                        GoTo Leitura_Filial
                    Next
                    VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! CAGED - PesquisaFilial " & CStr(pTpFl) & " " & lsEmp & "-" & CStr(pNroFilial), MsgBoxStyle.Critical, "Crítica")
                    fPesqFil = -1
                End If
            End If
        Else
            ' With opTpProc(0) selected, the column follows the company's tipo_inscr; otherwise
            ' each branch uses its CNPJ when filled, else its CEI, and records the choice in
            ' tipoFilial.
            If opTpProc(0).Value = True Then
                If tipo_inscr = "1" Then
                    If pTpFl = 1 Then
                        inscr_filial_conv = rsFilial.Fields.Item("filCGCCompleto").Value
                    Else
                        inscr_empr = rsFilial.Fields.Item("filCGCCompleto").Value
                    End If
                Else
                    If pTpFl = 1 Then
                        inscr_filial_conv = rsFilial.Fields.Item("filCEINumero").Value
                    Else
                        inscr_empr = rsFilial.Fields.Item("filCEINumero").Value
                    End If
                End If
            Else
                If Not VB6VariantMethods.IsNull6(rsFilial.Fields.Item("filCGCCompleto").Value) AndAlso Trim(rsFilial.Fields.Item("filCGCCompleto").Value) <> "" Then
                    If pTpFl = 1 Then
                        inscr_filial_conv = rsFilial.Fields.Item("filCGCCompleto").Value
                    Else
                        inscr_empr = rsFilial.Fields.Item("filCGCCompleto").Value
                    End If
                    tipoFilial = "1"
                Else
                    If pTpFl = 1 Then
                        inscr_filial_conv = rsFilial.Fields.Item("filCEINumero").Value
                    Else
                        inscr_empr = rsFilial.Fields.Item("filCEINumero").Value
                    End If
                    tipoFilial = "2"
                End If
            End If
            NomeFilial = Trim(rsFilial.Fields.Item("filNomeFilial").Value)
            ' rua joins the description of the street-type code and the street name, separated by
            ' a space.
            rua = oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & rsFilial.Fields.Item("filCodTipoLogradouro").Value, 0)
            rua = rua & " " & rsFilial.Fields.Item("filEndRua").Value
            numero = rsFilial.Fields.Item("filEndNumero").Value
            complem = rsFilial.Fields.Item("filEndComplem").Value
            bairro = rsFilial.Fields.Item("filEndBairro").Value
            cidade = rsFilial.Fields.Item("filEndCidade").Value
            estado = rsFilial.Fields.Item("filEndEstado").Value
            cep = rsFilial.Fields.Item("filEndCEP").Value
            ramalTelef = rsFilial.Fields.Item("filRamal").Value
            lsFone = rsFilial.Fields.Item("filTelefone").Value
            ' The hyphen must split the phone into two numeric parts, or the call gives message
            ' 360 and -1. Example: "11-55551234" yields dddtelef "11" and nroTelef "55551234".
            If pTpFl = 1 Then
                ' nlcont is reused as the hyphen position, because the company retry counter is no
                ' longer needed once a row is found.
                nlcont = InStr(lsFone, "-")
                If nlcont = 0 Then
                    liErro = oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " & lsEmp & "/" & CStr(pNroFilial))
                    fPesqFil = -1
                    GoTo Fechar
                Else
                    If Not VB6Methods.IsNumeric6(Mid(lsFone, 1, nlcont - 1)) Then
                        liErro = oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " & lsEmp & "/" & CStr(pNroFilial))
                        fPesqFil = -1
                        GoTo Fechar
                    Else
                        If Not VB6Methods.IsNumeric6(Mid(lsFone, nlcont + 1, VB6Methods.Len6(lsFone))) Then
                            liErro = oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " & lsEmp & "/" & CStr(pNroFilial))
                            fPesqFil = -1
                            GoTo Fechar
                        Else
                            dddtelef = Mid(lsFone, 1, nlcont - 1)
                            nroTelef = Mid(lsFone, nlcont + 1, VB6Methods.Len6(lsFone))
                        End If
                    End If
                End If
            End If
            ' False assigned to the Short result gives 0, the success value.
            fPesqFil = False
        End If

Fechar:
        ' Common exit for success, the failure branches and the error handler, so the recordset is
        ' closed and released in each of those paths.
        If Not rsFilial Is Nothing Then
            rsFilial.Close()
        End If
        rsFilial = Nothing
        lsSql = ""
        Exit Function

TrataErro:
        ' The value returned by CR_TrataErros picks the recovery. 4 retries the failing statement,
        ' 5 continues after it, and any other value fails the call with -1 and leaves through
        ' Fechar.
        liErro = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CAGED")
        Select Case liErro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fPesqFil = -1
        Resume Fechar

    End Function

    '--------------------------------------------------------------------------------
    ' Pesquisa Parametro Empresa
    '--------------------------------------------------------------------------------
    Private Function fPesqPrCagEmp() As Short

        Dim lsSql As String = ""
        Dim liErro As Short
        On Error GoTo TrataErro
        ' Only these four fields are outputs; clearing them first makes a missing parameter row
        ' read as empty.
        tipo_inscr = ""
        filial_conv = ""
        nro_conv = ""
        emprPeqMicro = ""
        lsSql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        ' Sequences 15 to 18 hold the company parameters, mapped one-to-one in the Select below.
        lsSql = lsSql & " AND parEmpNroSequencial > 14 AND parEmpNroSequencial < 19"
        Dim rsParEmp As ADODB.Recordset = HSIS.BDConexao.Execute(lsSql, , 0)
        While Not rsParEmp.EOF
            Select Case rsParEmp.Fields.Item("parEmpNroSequencial").Value
                Case 15
                    tipo_inscr = Trim(rsParEmp.Fields.Item("parEmpConteudoParam").Value)
                Case 16
                    filial_conv = Trim(rsParEmp.Fields.Item("parEmpConteudoParam").Value)
                Case 17
                    nro_conv = Trim(rsParEmp.Fields.Item("parEmpConteudoParam").Value)
                Case 18
                    emprPeqMicro = Trim(rsParEmp.Fields.Item("parEmpConteudoParam").Value)
            End Select
            rsParEmp.MoveNext()
        End While

        ' nro_conv is the only parameter allowed to be empty. Any of the other three missing gives
        ' message 265 and -1.
        If tipo_inscr = "" Or filial_conv = "" Or emprPeqMicro = "" Then
            liErro = oErr.CR_Msg(265, 16, "CAGED")
            fPesqPrCagEmp = -1
        Else
            fPesqPrCagEmp = False
        End If

Fechar:
        If Not rsParEmp Is Nothing Then
            rsParEmp.Close()
        End If
        rsParEmp = Nothing
        lsSql = ""

        Exit Function
TrataErro:
        liErro = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CAGED")
        Select Case liErro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fPesqPrCagEmp = -1
        Resume Fechar
    End Function
    '--------------------------------------------------------------------------------
    ' Pesquisa Parametro Filial
    '--------------------------------------------------------------------------------
    Private Function fPesqPrCagFil(ByRef pNroFilial) As Short

        Dim lsSql As String = ""
        Dim liErro, nlcont As Short
        Dim lsEmp As String = ""
        On Error GoTo TrataErro
        prim_declar = ""
        ult_declar = ""
        alt_ender = ""
        cod_ativ = ""
        ' Same company fallback as fPesqFil: lsEmp starts at sCodEmp and nlcont counts the
        ' tbEmpUnif positions tried.
        lsEmp = sCodEmp
        nlcont = 0
Leitura_Filial:
        lsSql = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & Replace(lsEmp, "'", "''") & "'"
        lsSql = lsSql & " AND parFilNroFilial = " & pNroFilial
        ' Sequences 10 to 13 feed prim_declar, ult_declar, alt_ender and cod_ativ, in that order.
        lsSql = lsSql & " AND parFilNroSequencial > 9 AND parFilNroSequencial < 14"
        Dim rsParFil As ADODB.Recordset = HSIS.BDConexao.Execute(lsSql, , 0)
        If rsParFil.EOF Then
            ' When unified processing is checked, each miss retries with the next company in
            ' tbEmpUnif. Past the last one, the call reports the missing parameters and returns
            ' -1.
            If chkProcUnif.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                nlcont = nlcont + 1
                For nlcont = nlcont To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
                    lsEmp = tbEmpUnif(nlcont)
                    rsParFil.Close()
                    rsParFil = Nothing
                    GoTo Leitura_Filial
                Next
                VB6Methods.MsgBox6("Parâmetros de Filial inexistentes! CAGED - PesquisaParFilial  " & lsEmp & "-" & pNroFilial, MsgBoxStyle.Critical, "Crítica")
                fPesqPrCagFil = -1
            Else
                ' Without unified processing, the jump enters the Else block with an empty
                ' recordset. The While reads nothing, so the numeric check below runs on four
                ' empty fields.
                GoTo Filial_Inexistente
            End If
        Else
Filial_Inexistente:
            While Not rsParFil.EOF
                Select Case rsParFil.Fields.Item("ParFilNroSequencial").Value
                    Case 10
                        prim_declar = Trim(rsParFil.Fields.Item("parFilConteudoParam").Value)
                    Case 11
                        ult_declar = Trim(rsParFil.Fields.Item("parFilConteudoParam").Value)
                    Case 12
                        alt_ender = Trim(rsParFil.Fields.Item("parFilConteudoParam").Value)
                    Case 13
                        cod_ativ = Trim(rsParFil.Fields.Item("parFilConteudoParam").Value)
                End Select
                rsParFil.MoveNext()
            End While

            ' All four parameters must be numeric; otherwise the call gives message 266 and -1.
            If VB6Methods.IsNumeric6(prim_declar) = False Or VB6Methods.IsNumeric6(ult_declar) = False Or VB6Methods.IsNumeric6(alt_ender) = False Or VB6Methods.IsNumeric6(cod_ativ) = False Then
                liErro = oErr.CR_Msg(266, 16, "CAGED")
                fPesqPrCagFil = -1
            Else
                fPesqPrCagFil = False
            End If
        End If
Fechar:
        If Not rsParFil Is Nothing Then
            rsParFil.Close()
        End If
        rsParFil = Nothing
        lsSql = ""

        Exit Function
TrataErro:
        liErro = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CAGED")
        Select Case liErro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fPesqPrCagFil = -1
        Resume Fechar

    End Function

    Private Sub lstTpPes_Click() Handles lstTpPes.Click

    End Sub

    '--------------------------------------------------------------------------------
    Private Sub sCarregaTpPess(ByRef pLstTpPess As VBLibrary.VB6ListBox, ByRef pModo As Short)
        ' pModo 0 lists types with tppTipoFisJur = 1, 2 lists all types, and 4 also requires
        ' tppPesFisCadastro = 1; any other value leaves the query text empty.
        Dim lsSql As String = ""
        On Error GoTo Trata_Erro

        Select Case pModo
            Case 0
                lsSql = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1"
            Case 2
                lsSql = "SELECT * FROM TIPO_PESSOA"
            Case 4
                lsSql = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1 and tppPesFisCadastro = 1"
        End Select
        Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(lsSql, , 0)
        Dim llCont As Short = 0
        ' vtTpPess is only resized, never filled. After the loop its upper bound equals the number
        ' of items added.
        ReDim vtTpPess(0)
AdicionaTpPess:
        If Not rs.EOF Then
            ' One "code-denomination" entry is added per row, looping by GoTo until EOF.
            pLstTpPess.AddItem(rs.Fields.Item("tppCodTipoPessoa").Value & "-" & rs.Fields.Item("tppDenominacao").Value, -1)
            llCont = llCont + 1
            ReDim Preserve vtTpPess(llCont)
            rs.MoveNext()
            GoTo AdicionaTpPess
        End If
FimSub:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Sub

' The error is reported and the routine just closes the recordset. The list keeps whatever items
' were added before the failure.
Trata_Erro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "CAGED")
        Resume FimSub

    End Sub

    ''' <summary>
    ''' Index follows the control array built in InitializeComponents, where index 0 is
    ''' opAprRem_001. Choosing it clears and disables chkBuscaGratificacao.
    ''' </summary>
    Private Sub opAprRem_Click(ByRef Index As Short)
        If Index = 0 Then
            chkBuscaGratificacao.Value = 0
            chkBuscaGratificacao.Enabled = False
        Else
            chkBuscaGratificacao.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is opGeracao_001. It enables the date range and frmCAGED2 and selects the first
    ''' optSegDesemp option; the other option clears the dates and leaves neither optSegDesemp
    ''' option selected.
    ''' </summary>
    Private Sub opGeracao_Click(ByRef Index As Short)
        If Index = 0 Then
            txeDataInicio.Enabled = True
            txeDataFinal.Enabled = True
            frmCAGED2.Enabled = True
            optSegDesemp(0).Value = True
        Else
            txeDataInicio.Text = ""
            txeDataFinal.Text = ""
            txeDataInicio.Enabled = False
            txeDataFinal.Enabled = False
            frmCAGED2.Enabled = False
            optSegDesemp(0).Value = False
            optSegDesemp(1).Value = False
        End If
    End Sub

    ''' <summary>
    ''' ClipText excludes mask characters. Example: "0123" gives llCompetencia 123, while lsDtCompet
    ''' keeps "0123". An empty entry resets both.
    ''' </summary>
    Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
        If txeCompet.ClipText <> "" Then
            llCompetencia = CInt(txeCompet.ClipText)
            lsDtCompet = txeCompet.ClipText
        Else
            llCompetencia = 0
            lsDtCompet = ""
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' InitializeComponents builds the optSegDesemp, opGeracao, opTpProc and opAprRem control
        ' arrays; their element order sets the Index values the click handlers receive.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optSegDesemp = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optSegDesemp_000, optSegDesemp_001})
        opGeracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opGeracao_001, opGeracao_000})
        opTpProc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpProc_000, opTpProc_001})
        opAprRem = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opAprRem_001, opAprRem_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Owned components are disposed only on explicit disposal, and the Finally still disposes the
    ''' base form if that throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
