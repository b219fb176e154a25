' Checks the company's eSocial setup and registration data and writes every inconsistency it finds
' to a text log, which is shown at the end. All the work happens in one click handler. It opens a
' new oResumo log with a header, then runs each section whose chkTipo box is ticked. Each section
' reads parameters, lookup tables or people through the data objects and ADODB queries on
' HSIS.BDConexao, writes one line per failure, writes a summary, and adds its count to iTotIncons
' for the closing total. Normal completion, the early jumps and the error handler all end at the
' GeraRelAuto label. There the log is shown unless the rubrica group was missing, the progress
' window is closed and the filter frames are enabled again. The handler relies on Form_Load having
' given the data objects their connection, and it reads the lstDados filter lists and the rubrica
' group chosen through the picklist.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports ADODB

Partial Class f77ESOSaneamentoInfo
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Runs every check whose chkTipo box is ticked, writes all results to one oResumo log and
    ''' shows it at the end. Sections run in the order written here (8, 1, 7, 2 to 6, 13, 9 to 12,
    ''' 0, 14 to 16), not in chkTipo index order. Each section resets lTotIncons and adds it to
    ''' iTotIncons only when it found something.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        ' sSQL is rebuilt from empty before each use. Most sections put a whole statement in it.
        ' The rubrica section first puts only a WHERE fragment there for fContaReg and then
        ' overwrites it with the full listing query.
        Dim sSQL As String
        ' rs serves the lookup-table sections and then the rubrica section. Each lookup section
        ' closes it and sets it to Nothing on both the rows-found path and the no-rows path, so
        ' the next section that uses it starts with nothing open in it.
        Dim rs As ADODB.Recordset
        ' rs2 is used only for the software-house table check inside the parameter section. It is
        ' closed and released right after its EOF test.
        Dim rs2 As ADODB.Recordset
        ' rsCols holds the person query of one branch at a time. In the personnel section it is
        ' executed, read to the end, closed and released once per branch.
        Dim rsCols As ADODB.Recordset
        ' iArq is read only at the common exit, where a non-zero value is passed to FileClose6.
        Dim iArq As Short
        ' lNumTipo is an Integer, so the Double from Val is rounded when it is assigned. Content
        ' "3.7" gives 4 and passes, while "0.4" gives 0 and is reported as an inconsistency.
        Dim lNumTipo As Integer
        ' Four flags decide, each for its own section, whether the summary or the no-inconsistency
        ' line is written: bFlgIncons for parameters, bFlgInconsCad for person types,
        ' bFlgInconsRub for rubricas and bFlgInconsPess for personnel. bFlgInconsReg decides
        ' whether one person's block is written. bFlgAchei controls only whether the log is shown
        ' at the exit.
        Dim bFlgIncons As Boolean
        Dim bFlgAchei As Boolean
        Dim bFlgInconsCad As Boolean
        Dim bFlgInconsRub As Boolean
        Dim bFlgInconsReg As Boolean
        Dim bFlgInconsPess As Boolean
        ' a_FiliaisSel is typed Short, so the text before the "-" is converted on assignment. A
        ' branch code such as "12" becomes 12. A non-numeric code raises a conversion error, which
        ' ends the run through GeraRel_Err.
        Dim a_FiliaisSel() As Short
        ' Lotação and person-type codes are kept as text and quoted in their IN lists later, so
        ' codes that contain letters work there.
        Dim a_LotacoesSel() As String
        Dim a_TpPessSel() As String
        ' a_MatriculasSel holds person codes read from the hidden tail of each list item, not the
        ' matricula shown at the start of the item text. They are compared with mteCodPessoa.
        Dim a_MatriculasSel() As Integer
        ' iContL counts the items stored in the array being filled and so becomes that array's
        ' upper bound. It is set back to 0 before each list is read.
        Dim iContL As Short
        ' iCont is the list index and IN-list index in the personnel section. The rubrica section
        ' reuses it as the INSS subgroup flag.
        Dim iCont As Short
        ' iCont2 and iCont3 are used only in the rubrica section, as the IRRF and FGTS subgroup
        ' flags of the rubrica being read.
        Dim iCont2 As Short
        Dim iCont3 As Short
        ' lTotIncons is the failure count of the current section. It is reset at the start of each
        ' section and reaches iTotIncons only when that section found something.
        Dim lTotIncons As Integer
        ' lTotGeral is the number after "em um total de" in each section summary, and what it
        ' counts depends on the section. It can be one table's row count, the sum of three
        ' parameter tables, one branch's people, or the sum of rubrica base links.
        Dim lTotGeral As Integer
        ' lTotGeralPess adds up the per-branch people counts, so the personnel summary covers
        ' every branch. Inside the branch loop, lTotGeral holds only the branch just read.
        Dim lTotGeralPess As Integer
        ' lCont counts the rows read in the current branch. It restarts at 0 for every branch, so
        ' the progress bar also restarts for each branch.
        Dim lCont As Short
        ' dPercentual is the share of the progress bar that one row is worth. It is computed once
        ' per branch from that branch's count.
        Dim dPercentual As Double
        ' iTotIncons also decides whether the closing total line is written at all. With 0, only
        ' the footer follows the last section.
        Dim iTotIncons As Integer
        ' sMsgDetDep is cleared for each person. It collects that person's failing fields,
        ' dependant problems and schedule days into one block.
        Dim sMsgDetDep As String = ""
        ' aDia is reassigned for every failing day, including to an empty string for days outside
        ' 1 to 7, so a name never carries over from the previous day.
        Dim aDia As String = ""

        ' With the handler in place, ADODB errors from Execute, conversion errors on field values
        ' and errors raised by the data objects all go to GeraRel_Err and never reach the caller.
        On Error GoTo GeraRel_Err

        sSQL = ""

        ' Both filter areas are disabled while the checks read their selections. They are enabled
        ' again at GeraRelAuto.
        Frame1.Enabled = False
        frmFiltros.Enabled = False

        ' A new log object is built for each run and released at the end of the method.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        ' The log object is set up before any text is written. Temp directory, file name, naming
        ' mode, station number and title come first, and the header lines follow.
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_Info_Saneamento"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CR_ResArqPorNome
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Log de Inconsistências"
            ' The header names the company by the code and name of the login session and then
            ' gives the date and time the run started. The footer repeats date and time when the
            ' run completes normally, so together they show when the run started and ended.
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today())
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay())
            ' This path is written as text only. It repeats DiretorioTemp and CR_NomeArquivo, so
            ' the header must change together with them.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_Info_Saneamento")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
        End With

        ' iTotIncons accumulates the counts of every section that found something and feeds the
        ' closing total.
        iTotIncons = 0

        ' The parameter section checks global parameter 1 and company parameters 1, 4, 5 and 6. It
        ' then tests that 19 branch parameters are present, checks the content of the parameters
        ' stored for the responsible branch, and checks that the software-house table has rows.
        If Me.chkTipo(8).Value = VBRUN.CheckBoxConstants.vbChecked Then

            lTotIncons = 0
            ' These totals only feed the "em um total de N Registros" text. They are row counts of
            ' the three parameter tables, not the number of checks made.
            lTotGeral = fContaReg("PARAMETRO_ESOCIAL_GLOBAL", "")
            lTotGeral = lTotGeral + fContaReg("PARAMETRO_ESOCIAL_EMPRESA", "")
            ' Me.iFilialResp is read here before it is reloaded further down in this section. This
            ' count therefore uses the value the field holds on entry to the click.
            lTotGeral = lTotGeral + fContaReg("PARAMETRO_ESOCIAL_FILIAL", " parfilCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "' AND parfilNroFilial =" & Me.iFilialResp)

            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** PARÂMETROS eSOCIAL **********")
            Me.oResumo.CR_GravaTexto(" ")

            ' GloNroSequencial selects the parameter to read. A non-zero Retorno after MontaSet is
            ' reported as an absent parameter rather than an invalid one.
            Me.oParGlo.GloNroSequencial = 1
            Me.oParGlo.TotalSet = False
            ' MontaSet reads the record chosen by GloNroSequencial into oParGlo's fields, and
            ' Retorno says whether it was found. Most data objects in this method follow the same
            ' pattern: set the keys, call MontaSet, test Retorno.
            Me.oParGlo.MontaSet()
            If Me.oParGlo.Retorno = 0 Then
                ' Val returns 0 for empty or non-numeric text, so the = 0 test is what reports
                ' such content. A value like "3" passes.
                lNumTipo = Val(Me.oParGlo.GloConteudoParam)
                If VB6VariantMethods.IsNull6(lNumTipo) OrElse lNumTipo = 0 Or VB6Methods.IsNumeric6(lNumTipo) = False Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    ' The log line uses the number and name read back from oParGlo, so it names
                    ' the parameter as it is stored.
                    Me.oResumo.CR_GravaTexto("       GLOBAL - Inconsistência encontrada em .....: " & oParGlo.GloNroSequencial & " - " & oParGlo.GloNomeParametro)
                End If
            Else
                bFlgIncons = True
                lTotIncons = lTotIncons + 1
                ' When the record is missing, no stored name is available, so the line names the
                ' parameter by a fixed number.
                Me.oResumo.CR_GravaTexto("       GLOBAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 1")
            End If
            ' oParEmp is reused for sequences 1, 4, 5 and 6. Each block sets both key fields again
            ' before MontaSet, so reordering or removing a block does not change which record the
            ' next one reads.
            With oParEmp
                ' The company key comes from the login session, so only the company the user is
                ' logged into is checked.
                .EmpCodEmpresa = HSIS.CodEmpresa
                .EmpNroSequencial = 1
                .TotalSet = False
                .MontaSet()
            End With
            If oParEmp.Retorno = 0 Then
                ' Company parameter 1 must be numeric, not just present.
                If VB6VariantMethods.IsNull6(oParEmp.EmpConteudoParam) OrElse oParEmp.EmpConteudoParam = "" Or VB6Methods.IsNumeric6(oParEmp.EmpConteudoParam) = False Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       EMPRESA - Inconsistência encontrada em ....: " & oParEmp.EmpNroSequencial & " - " & oParEmp.EmpNomeParametro)
                End If
            Else
                bFlgIncons = True
                lTotIncons = lTotIncons + 1
                Me.oResumo.CR_GravaTexto("       EMPRESA - Inconsistência encontrada em ....: Ausência do Parâmetro Número 1")
            End If

            With oParEmp
                .EmpCodEmpresa = HSIS.CodEmpresa
                .EmpNroSequencial = 4
                .TotalSet = False
                .MontaSet()
            End With
            If oParEmp.Retorno = 0 Then
                ' Parameters 4 and 5 must end with a backslash: "ABC\" passes and "ABC" fails.
                If VB6VariantMethods.IsNull6(oParEmp.EmpConteudoParam) OrElse oParEmp.EmpConteudoParam = "" Or VB.Right(oParEmp.EmpConteudoParam, 1) <> "\" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       EMPRESA - Inconsistência encontrada em ....: " & oParEmp.EmpNroSequencial & " - " & oParEmp.EmpNomeParametro)
                End If
            Else
                bFlgIncons = True
                lTotIncons = lTotIncons + 1
                Me.oResumo.CR_GravaTexto("       EMPRESA - Inconsistência encontrada em ....: Ausência do Parâmetro Número 4")
            End If

            With oParEmp
                .EmpCodEmpresa = HSIS.CodEmpresa
                .EmpNroSequencial = 5
                .TotalSet = False
                .MontaSet()
            End With
            If oParEmp.Retorno = 0 Then
                ' Parameter 5 follows the same trailing-backslash rule as parameter 4.
                If VB6VariantMethods.IsNull6(oParEmp.EmpConteudoParam) OrElse oParEmp.EmpConteudoParam = "" Or VB.Right(oParEmp.EmpConteudoParam, 1) <> "\" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       EMPRESA - Inconsistência encontrada em ....: " & oParEmp.EmpNroSequencial & " - " & oParEmp.EmpNomeParametro)
                End If
            Else
                bFlgIncons = True
                lTotIncons = lTotIncons + 1
                Me.oResumo.CR_GravaTexto("       EMPRESA - Inconsistência encontrada em ....: Ausência do Parâmetro Número 5")
            End If

            With oParEmp
                .EmpCodEmpresa = HSIS.CodEmpresa
                .EmpNroSequencial = 6
                .TotalSet = False
                .MontaSet()
            End With
            If oParEmp.Retorno = 0 Then
                ' Parameter 6 accepts exactly "S" or "N". A longer value such as "Sim" is
                ' reported.
                If VB6VariantMethods.IsNull6(oParEmp.EmpConteudoParam) OrElse oParEmp.EmpConteudoParam = "" Or (oParEmp.EmpConteudoParam <> "S" And oParEmp.EmpConteudoParam <> "N") Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       EMPRESA - Inconsistência encontrada em ....: " & oParEmp.EmpNroSequencial & " - " & oParEmp.EmpNomeParametro)
                End If
            Else
                bFlgIncons = True
                lTotIncons = lTotIncons + 1
                Me.oResumo.CR_GravaTexto("       EMPRESA - Inconsistência encontrada em ....: Ausência do Parâmetro Número 6")
            End If


            ' iFilialResp comes from company eSocial parameter 1 through Val, so non-numeric
            ' content gives branch 0. oFilial is then positioned on that branch, and its company
            ' and number drive the branch parameter loop.
            Me.iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
            With Me.oFilial
                .CodEmpresa = HSIS.CodEmpresa
                ' NroFilial takes the branch number derived from company parameter 1. The branch
                ' parameters whose content is checked further down therefore belong to that branch
                ' only.
                .NroFilial = Me.iFilialResp
                .Habilitado = 9
                .TotalSet = False
                .MontaSet()
            End With
            ' oParFil has two roles here. Its CR_f77GetParamFilESocial calls answer the presence
            ' checks, and its key fields with MontaSet and LeProximo drive the content loop.
            With Me.oParFil

                ' These lines only test whether CR_f77GetParamFilESocial returns an empty result
                ' for the company code. Each empty result counts as one absent parameter, and the
                ' content rules for the same sequences are applied in the loop further down.
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 1) = "" Then
                    ' Each absent sequence adds one to lTotIncons, so a company missing all 19
                    ' listed sequences gets 19 lines here.
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 1")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 10) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 10")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 20) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 20")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 40) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 40")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 50) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 50")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 210) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 210")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 220) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 220")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 230) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 230")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 240) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 240")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 260) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 260")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 540) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 540")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 550) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 550")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 630) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 630")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 650) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 650")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 660) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 660")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 670) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 670")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 680) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 680")
                End If
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 690) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 690")
                End If
                ' Sequence 730 is checked for presence only. The content loop below has no rule
                ' for it, so any non-empty value passes.
                If .CR_f77GetParamFilESocial(HSIS.CodEmpresa, 730) = "" Then
                    bFlgIncons = True
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Ausência do Parâmetro Número 730")
                End If

                ' After the presence checks, this loop reads the parameters stored for oFilial's
                ' company and branch, starting at sequence 0. It validates the content of the
                ' sequences listed below; any other sequence is read and ignored.
                .FilCodEmpresa = Me.oFilial.CodEmpresa
                .FilNroFilial = Me.oFilial.NroFilial
                .FilNroSequencial = 0
                .MontaSet()
                Do While .Retorno = 0

                    If .FilNroSequencial = 1 Then ' 1 - Código do Assinante ID TSVE
                        ' Parameter 1 only needs exactly 7 characters. No numeric test applies, so
                        ' "ABC1234" passes and "123456" fails.
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 7 Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        End If

                    ElseIf .FilNroSequencial = 10 Then
                        ' Parameter 10 must be two numeric characters: "05" passes, "5" fails on
                        ' length and "AB" fails on IsNumeric6.
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 2 Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        End If

                    ElseIf .FilNroSequencial = 20 Then
                        ' Parameter 20 must be four numeric characters: "0123" passes and "123"
                        ' fails.
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 4 Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        End If

                    ElseIf .FilNroSequencial = 40 Then
                        ' Parameters 40 and 50 accept any single numeric character. Unlike 540 and
                        ' 630, no range test follows.
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 1 Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        End If

                    ElseIf .FilNroSequencial = 50 Then
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 1 Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        End If

                    ElseIf .FilNroSequencial = 210 Then ' 210 - Código do CNAE Principal
                        ' Any non-empty text passes. No length or format rule applies to this
                        ' sequence.
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        End If

                    ElseIf .FilNroSequencial = 220 Then
                        ' Parameter 220 must be 11 numeric characters: "12345678901" passes. A
                        ' value typed with dots or a dash fails on both length and IsNumeric6.
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 11 Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        End If

                    ElseIf .FilNroSequencial = 230 Then
                        ' Parameters 230 and 240 must be numeric but may have any length.
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        End If

                    ElseIf .FilNroSequencial = 240 Then
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        End If

                    ElseIf .FilNroSequencial = 260 Then
                        ' Only the presence of "@" is tested: "a@b" passes, and nothing else in
                        ' the format is checked.
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or InStr(.FilConteudoParam, "@") = 0 Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        End If

                    ElseIf .FilNroSequencial = 540 Then
                        ' Parâmetro Obrigatório contendo de 0 a 1
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 1 Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        Else
                            ' This range test sits in the Else branch, so it runs only once the
                            ' value is known to be a single numeric character. The string is then
                            ' compared with numbers through VB's implicit conversion. Only "0" and
                            ' "1" pass, and "2" to "9" are reported. On empty or non-numeric text
                            ' the comparison would raise a conversion error instead of logging an
                            ' inconsistency.
                            If .FilConteudoParam < 0 OrElse .FilConteudoParam > 1 Then
                                bFlgIncons = True
                                lTotIncons = lTotIncons + 1
                                Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                            End If
                        End If

                    ElseIf .FilNroSequencial = 550 Then
                        ' Parâmetro Obrigatório contendo de 0 a 1
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 1 Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        Else
                            ' Same rule as parameter 540: only "0" or "1" pass, and the test runs
                            ' only after the length and numeric checks succeeded.
                            If .FilConteudoParam < 0 OrElse .FilConteudoParam > 1 Then
                                bFlgIncons = True
                                lTotIncons = lTotIncons + 1
                                Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                            End If
                        End If

                    ElseIf .FilNroSequencial = 630 Then
                        ' Sequences 630, 650 and 660 are validated in two stages. The value must
                        ' first be exactly one numeric character, and only then is its range
                        ' tested.
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 1 Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        Else
                            ' Parameter 630 accepts only "1" or "2". A "0" passes the length and
                            ' numeric test above and is reported here instead.
                            If .FilConteudoParam < 1 OrElse .FilConteudoParam > 2 Then
                                bFlgIncons = True
                                lTotIncons = lTotIncons + 1
                                Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                            End If
                        End If

                    ElseIf .FilNroSequencial = 650 Then
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 1 Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        Else
                            ' Same rule as parameter 630: only "1" or "2".
                            If .FilConteudoParam < 1 OrElse .FilConteudoParam > 2 Then
                                bFlgIncons = True
                                lTotIncons = lTotIncons + 1
                                Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                            End If
                        End If

                    ElseIf .FilNroSequencial = 660 Then
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 1 Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        Else
                            ' Same rule as parameter 630: only "1" or "2".
                            If .FilConteudoParam < 1 OrElse .FilConteudoParam > 2 Then
                                bFlgIncons = True
                                lTotIncons = lTotIncons + 1
                                Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                            End If
                        End If

                    ElseIf .FilNroSequencial = 670 Then
                        ' Parameter 670 must be numeric, of any length.
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.IsNumeric6(.FilConteudoParam) = False Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        End If

                    ElseIf .FilNroSequencial = 680 Then
                        ' Sequences 680 and 690 have no numeric test. The length test alone makes
                        ' sure the S/N comparison below sees a single character.
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 1 Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        Else
                            ' Reached only when the value is exactly one character, so anything
                            ' other than "S" or "N", such as "X" or a digit, is reported here.
                            If .FilConteudoParam <> "S" And .FilConteudoParam <> "N" Then
                                bFlgIncons = True
                                lTotIncons = lTotIncons + 1
                                Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                            End If
                        End If

                    ElseIf .FilNroSequencial = 690 Then
                        If VB6VariantMethods.IsNull6(.FilConteudoParam) OrElse .FilConteudoParam = "" Or VB6Methods.Len6(.FilConteudoParam) <> 1 Then
                            bFlgIncons = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                        Else
                            ' Same rule as parameter 680: one character, "S" or "N".
                            If .FilConteudoParam <> "S" And .FilConteudoParam <> "N" Then
                                bFlgIncons = True
                                lTotIncons = lTotIncons + 1
                                Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: " & .FilNroSequencial & " - " & .FilNomeParametro)
                            End If
                        End If

                    End If

                    ' Moves to the next branch parameter. The loop ends as soon as Retorno is
                    ' non-zero.
                    .LeProximo()

                Loop
            End With

            ' Parâmetro eSocial Filial Shouse
            sSQL = ""
            ' PARAMETRO_ESOCIAL_FIL_SHOUSE needs at least one row, and the row contents are not
            ' examined. The text goes through CR_Traduz and the translated CR_SQLGerado is
            ' executed. If translation fails, the error is shown and the method goes to its common exit.
            sSQL = sSQL & " SELECT * FROM PARAMETRO_ESOCIAL_FIL_SHOUSE "
            If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                rs2 = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado)
            Else
                ' The message shown combines the translator's error text with the current content
                ' of CR_SQLGerado.
                X = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                ' This jump leaves the parameter section without its summary and skips every later
                ' section and the footer. bFlgAchei is still False, so the log written so far is
                ' shown.
                GoTo GeraRelAuto
            End If
            ' Only emptiness matters here. One row with any content is enough to pass.
            If rs2.EOF = True Then
                ' Tabela não possui registros
                bFlgIncons = True
                lTotIncons = lTotIncons + 1
                Me.oResumo.CR_GravaTexto("       FILIAL - Inconsistência encontrada em .....: Cadastro de Software House")
            End If
            ' rs2 is closed only after the query ran, because the translation failure path jumps
            ' away before this point.
            rs2.Close()
            rs2 = Nothing


            ' bFlgIncons is set by every failure in this section, so the section count is added to
            ' iTotIncons only when something was found.
            If bFlgIncons = False Then
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
            Else
                ' Only sections that found something add to iTotIncons, so the grand total equals
                ' the sum of the counts printed in the section summaries.
                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto(" ")
                If lTotIncons > 1 Then
                    ' Example: 3 failures over 25 parameter rows give "Foram encontradas 3
                    ' inconsistências em um total de 25 Registros". The noun follows lTotGeral
                    ' independently, so a total of 1 gives "Registro".
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
            End If

        End If


        ' The person-type section walks every TIPO_PESSOA record through oTpPess instead of
        ' filtering with SQL. Only types that take part in eSocial are checked.
        If Me.chkTipo(1).Value = VBRUN.CheckBoxConstants.vbChecked Then

            lTotIncons = 0
            ' lTotGeral counts every row of TIPO_PESSOA, including the types that are skipped
            ' because they do not take part in eSocial.
            lTotGeral = fContaReg("TIPO_PESSOA", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** TIPO DE PESSOA **********")
            Me.oResumo.CR_GravaTexto(" ")
            With Me.oTpPess
                .SetTotal = True
                .MontaSet()
                ' If the first read fails, the run jumps straight to GeraRelAuto. This section and
                ' every later one, the grand total and the footer are skipped, and the partial log
                ' is still shown.
                If .Retorno <> 0 Then
                    MousePointer = VBRUN.MousePointerConstants.vbDefault
                    GoTo GeraRelAuto

                Else
                    Do Until .Retorno <> 0
                        ' Only types with ESParticipaESocial = 1 are checked. A type is reported
                        ' once even when several of its five eSocial codes are zero, so lTotIncons
                        ' counts types here, not fields.
                        If .ESParticipaESocial = 1 Then

                            ' Example: a participating type with categoria 1, regime trabalhista
                            ' 1, natureza 1, vínculo 1 and regime previdenciário 0 is reported.
                            ' Any one of the five codes at 0 or Null is enough.
                            If VB6VariantMethods.IsNull6(.ESTipoCategoria) = True Or .ESTipoCategoria = 0 _
                            Or VB6VariantMethods.IsNull6(.ESTpRegimeTrab) = True Or .ESTpRegimeTrab = 0 _
                            Or VB6VariantMethods.IsNull6(.ESNatAtividade) = True Or .ESNatAtividade = 0 _
                            Or VB6VariantMethods.IsNull6(.ESTipoVinculo) = True Or .ESTipoVinculo = 0 _
                            Or VB6VariantMethods.IsNull6(.ESTpRegimePrev) = True Or .ESTpRegimePrev = 0 Then
                                bFlgInconsCad = True
                                lTotIncons = lTotIncons + 1
                                ' The line names the type by code and denomination. It does not
                                ' say which of the five codes failed.
                                Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & .CodTipoPessoa & " - " & .Denominacao)
                            End If
                        End If
                        .LeProximo()
                    Loop
                End If
            End With
            If bFlgInconsCad = False Then
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
            Else
                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto(" ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
            End If
        End If

        ' The personnel section reads the four filter lists, then queries each branch of the
        ' company in turn. Every returned person is checked field by field, along with their
        ' dependants and work schedule.
        If Me.chkTipo(7).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            lTotGeralPess = 0
            bFlgInconsPess = False

            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** REGISTRO DE PESSOAL **********")
            ' The selection arrays keep index 0 empty and store items from index 1. UBound
            ' therefore equals the number of items stored, and the IN-list loops below start at 1.
            ' Resizing to 0 first gives the array a bound even when nothing is selected.
            ReDim Preserve a_FiliaisSel(0)
            ' Retorna as Filiais Selecionadas se foram escolhidas
            If Me.lstDados(0).SelCount > 0 Then
                ' iContL starts again at 0, so the array is rebuilt from index 1 on each click.
                ' ReDim Preserve then grows it by one element per selected item.
                iContL = 0
                For iCont = 0 To (Me.lstDados(0).ListCount - 1)
                    If Me.lstDados(0).Selected(iCont) = True Then
                        iContL = iContL + 1
                        ReDim Preserve a_FiliaisSel(iContL)
                        ' Each list item carries its code before the first "-": "12 - Matriz"
                        ' yields "12", converted to Short on assignment. An item without "-" makes
                        ' IndexOf return -1, Substring then throws, and the run goes to
                        ' GeraRel_Err.
                        a_FiliaisSel(iContL) = Me.lstDados(0).List(iCont).Substring(0, Me.lstDados(0).List(iCont).IndexOf("-")).Trim()
                    End If
                Next iCont
            End If
            ReDim Preserve a_LotacoesSel(0)
            ' Lotação codes are cut out of the item text the same way as branch codes but kept as
            ' strings.
            If Me.lstDados(1).SelCount > 0 Then
                iContL = 0
                For iCont = 0 To (Me.lstDados(1).ListCount - 1)
                    If Me.lstDados(1).Selected(iCont) = True Then
                        iContL = iContL + 1
                        ReDim Preserve a_LotacoesSel(iContL)
                        a_LotacoesSel(iContL) = Me.lstDados(1).List(iCont).Substring(0, Me.lstDados(1).List(iCont).IndexOf("-")).Trim()
                    End If
                Next iCont
            End If
            ReDim Preserve a_TpPessSel(0)
            ' The person-type list is the only one with an Else path, so this array is filled
            ' whether or not anything is selected.
            If Me.lstDados(2).SelCount > 0 Then
                iContL = 0
                For iCont = 0 To (Me.lstDados(2).ListCount - 1)
                    If Me.lstDados(2).Selected(iCont) = True Then
                        iContL = iContL + 1
                        ReDim Preserve a_TpPessSel(iContL)
                        a_TpPessSel(iContL) = Me.lstDados(2).List(iCont).Substring(0, Me.lstDados(2).List(iCont).IndexOf("-")).Trim()
                    End If
                Next iCont
            Else ' Grava todos Tipos de Pessoas
                ' With no type selected, every listed type is stored. The pesTipoPessoa IN filter
                ' below is added whenever a type is stored, and this makes it list all types instead of
                ' narrowing the query.
                iContL = 0
                ' Every listed item is taken here. If the list itself is empty, the array keeps
                ' only index 0 and no type filter is added to the query.
                For iCont = 0 To (Me.lstDados(2).ListCount - 1)
                    iContL = iContL + 1
                    ReDim Preserve a_TpPessSel(iContL)
                    a_TpPessSel(iContL) = Me.lstDados(2).List(iCont).Substring(0, Me.lstDados(2).List(iCont).IndexOf("-")).Trim()
                Next iCont

            End If
            ReDim Preserve a_MatriculasSel(0)
            ' Matricula items are added one at a time by the picker's answer handler, so this list
            ' holds only people chosen on the form.
            If Me.lstDados(3).SelCount > 0 Then
                iContL = 0
                For iCont = 0 To (Me.lstDados(3).ListCount - 1)
                    If Me.lstDados(3).Selected(iCont) = True Then
                        iContL = iContL + 1
                        ' The items are built by CRMATR1_Resposta. It appends the person code,
                        ' formatted to 10 characters by CR_fAjustaDireita, after 200 spaces, and
                        ' the read below takes those same 10 characters.
                        ReDim Preserve a_MatriculasSel(iContL)
                        ' Only the last 10 characters of a matricula item are read, so the code
                        ' must be right-aligned in the final 10 positions. Val skips leading
                        ' blanks: "       123" gives 123. The value is matched against
                        ' mteCodPessoa.
                        a_MatriculasSel(iContL) = CInt(Val(VB.Right(Me.lstDados(3).List(iCont), 10)))
                    End If
                Next iCont
            End If

            ' The person query runs once per branch of the company. The branch list selection is
            ' added on top of mteNroFilial = current branch, so a branch that is not selected
            ' still runs the query but returns no rows.
            With oFilial
                ' The branch loop reuses oFilial, which the parameter section may have positioned
                ' on one branch. Setting its keys again and calling MontaSet restarts it for the
                ' whole company.
                .CodEmpresa = HSIS.CodEmpresa
                .Habilitado = 9
                .TotalSet = True
                .MontaSet()
                Do While .Retorno = 0

                    ' The statement is rebuilt from scratch for each branch. Otherwise the
                    ' previous branch's text would keep growing with each pass.
                    sSQL = ""
                    ' The column list must cover every field the person checks read. A check that
                    ' reads a field missing from this list raises an error at run time, which ends
                    ' the run through GeraRel_Err.
                    sSQL = sSQL & " SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, pfidatanascim, pfiLocalnascim, pfiestadonascim, "
                    sSQL = sSQL & " PFIESNascCodMunicipio, PFIESNascCodPaisNascto, PFIGrauInstrucao, PFIEstadoCivil, PFINacionalidade, "
                    sSQL = sSQL & " PESESResidExterior, PESESEndTpLogradouro, PESEndRua, PESEndNumero, PESEndBairro, PESEndCidade, PESEndEstado,  "
                    sSQL = sSQL & " PESEndCEP, PESESEndCodMunicipio, PESESExtPaisResidencia, PESESExtDescLogradouro, PESESExtNrLogradouro, PESESExtNomeCidade, "
                    sSQL = sSQL & " PESESExtCodPostal, PFIDINumero, PFIDIDtEmissao, PFIDIOrgaoEmissor, PFIDIEstado, PFICPFNumeroDigito, PFIPISNumeroDigito, "
                    sSQL = sSQL & " PFIPISDtCadastram, PFICTPSNumero, PFICTPSSerie, PFICTPSDtEmissao, PFICTPSEstado, PFUESIndMV, PFUESIndSimples, "
                    sSQL = sSQL & " PFUESCodCateg, PFUESGrauExp, PFFESTpRegimePrev, PFFESTpRegimeTrab, PFFESTpAdmissao, PFFESESNatEstagio, PFFESESNivEstagio, "
                    sSQL = sSQL & " PFFESESAreaAtuacao, PFFESESVlrBolsa, PFFESESDtPrevistaTermino, PFFESESCodInstEnsino, PFFESESCodAgenteIntegracao, "
                    ' TIPO_PESSOA.* brings tppESTipoVinculo and tppESTipoCategoria into each row.
                    ' The matricula check and the internship checks read them from here.
                    sSQL = sSQL & " PFFESESCoordEstagioCPF, PFFESESCoordEstagioNome, PFFESTpRegimeJor, PFFCodHorario, PFFESmatresocial, TIPO_PESSOA.* "

                    ' PFFESmatresocialTx is selected only when I_TpMatrESocial <> 1, and the
                    ' matricula check reads it only in that case. The column list and that check
                    ' must change together, or reading the field fails.
                    If CR77Lib.I_TpMatrESocial <> 1 Then
                        sSQL = sSQL & " ,PFFESmatresocialTx"
                    End If

                    ' The tables are joined in the WHERE clause. A person without a row in any one
                    ' of the joined tables is not returned and is never checked.
                    sSQL = sSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA, PESSOA_FISICA, PESSOA_FIS_FUNC "

                    ' Single quotes are doubled in every text literal built into this statement.
                    sSQL = sSQL & " WHERE mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                    sSQL = sSQL & " AND mteNroFilial = " & .NroFilial
                    sSQL = sSQL & " AND mteCodPessoa = pesCodPessoa"
                    sSQL = sSQL & " AND mteCodPessoa = pfuCodPessoa"
                    sSQL = sSQL & " AND mteCodPessoa = pfiCodPessoa"
                    sSQL = sSQL & " AND mteCodPessoa = pffCodPessoa"
                    sSQL = sSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
                    sSQL = sSQL & " AND mteCandidato = 0"
                    sSQL = sSQL & " AND mteUltSituacao <> '3'"

                    ' Se Selecionou Filial
                    If Me.lstDados(0).SelCount > 0 Then
                        ' Example: branches 1 and 3 selected give " AND mteNroFilial In (1,3)".
                        ' Lotação and type codes are quoted instead, for example " AND
                        ' pfuCodLotacao In ('A','B')".
                        For iCont = 1 To VB6ArrayMethods.UBound6(a_FiliaisSel, 1)
                            If iCont = 1 Then
                                sSQL = sSQL & " AND mteNroFilial In (" & a_FiliaisSel(iCont)
                            Else
                                sSQL = sSQL & "," & a_FiliaisSel(iCont)
                            End If
                        Next iCont
                        sSQL = sSQL & ")"
                    End If
                    ' Se Selecionou Lotação
                    If Me.lstDados(1).SelCount > 0 Then
                        For iCont = 1 To VB6ArrayMethods.UBound6(a_LotacoesSel, 1)
                            If iCont = 1 Then
                                sSQL = sSQL & " AND pfuCodLotacao In ('" & Replace(a_LotacoesSel(iCont), "'", "''") & "'"
                            Else
                                sSQL = sSQL & ",'" & Replace(a_LotacoesSel(iCont), "'", "''") & "'"
                            End If
                        Next iCont
                        sSQL = sSQL & ")"
                    End If
                    ' Tipo de Pessoa
                    For iCont = 1 To VB6ArrayMethods.UBound6(a_TpPessSel, 1)
                        ' Example: types A and B give " AND pesTipoPessoa In ('A','B')". The
                        ' closing parenthesis is added separately below, and only when at least
                        ' one type was stored.
                        If iCont = 1 Then
                            sSQL = sSQL & " AND pesTipoPessoa In ('" & Replace(a_TpPessSel(iCont), "'", "''") & "'"
                        Else
                            sSQL = sSQL & ",'" & Replace(a_TpPessSel(iCont), "'", "''") & "'"
                        End If
                    Next iCont
                    ' This test keeps the statement valid when no type was stored. In that case
                    ' there is no opening " In (" and so no closing parenthesis either.
                    If VB6ArrayMethods.UBound6(a_TpPessSel, 1) > 0 Then
                        sSQL = sSQL & ")"
                    End If

                    ' Matricula
                    If Me.lstDados(3).SelCount > 0 Then
                        ' Person codes are numbers and go into the IN list unquoted, for example "
                        ' AND mteCodPessoa In (15,27)".
                        For iCont = 1 To VB6ArrayMethods.UBound6(a_MatriculasSel, 1)
                            If iCont = 1 Then
                                sSQL = sSQL & " AND mteCodPessoa In (" & a_MatriculasSel(iCont)
                            Else
                                sSQL = sSQL & "," & a_MatriculasSel(iCont)
                            End If
                        Next iCont
                        sSQL = sSQL & ")"
                    End If

                    ' Rows come back in name order, so the log lists people alphabetically within
                    ' each branch.
                    sSQL = sSQL & " ORDER BY mteNomeExtenso ASC"

                    ' Unlike the queries that pass through CR_Traduz, this one is executed exactly
                    ' as built, so it must be valid SQL for HSIS.BDConexao as written.
                    rsCols = HSIS.BDConexao.Execute(sSQL)

                    ' A branch with no matching people writes nothing to the log and adds nothing
                    ' to lTotGeralPess.
                    If rsCols.EOF Then

                    Else

                        ' This count uses only the company, branch and mteUltSituacao, not the list filters
                        ' or mteCandidato, so it can exceed the rows read below. When it does, the
                        ' progress bar stops short of 100% and the section total covers every such
                        ' person of the branch.
                        lTotGeral = fContaReg("MATRICULA_EXTERNA", "mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "' AND mteUltSituacao <> '3' AND mteNroFilial = " & oFilial.NroFilial)
                        lTotGeralPess = lTotGeralPess + lTotGeral

                        lCont = 0
                        If lTotGeral <> 0 Then
                            ' dPercentual is the percentage per row. With 40 people it is 2.5, so
                            ' row 10 shows 25%. The division is skipped when the count is 0.
                            dPercentual = 100 / lTotGeral
                        End If

                        Do While Not rsCols.EOF
                            ' lCont is advanced before the checks, so the progress update at the
                            ' end of the row counts the row just read.
                            lCont = lCont + 1

                            ' sMsgDetDep gathers every failing field of one person. Each entry
                            ' after the first starts on a new line indented 14 spaces, the same
                            ' indent the block gets when written to the log, so the fields line up
                            ' in one column.
                            sMsgDetDep = ""

                            ' Tipo Vinculo
                            If Val(rsCols.Fields("tppESTipoVinculo").Value & "") = 1 Then

                                'Matrícula no e-Social
                                If CR77Lib.I_TpMatrESocial = 1 Then

                                    ' The eSocial matricula is required only when tppESTipoVinculo
                                    ' is 1. I_TpMatrESocial = 1 selects the numeric column, where
                                    ' 0 counts as missing; otherwise the text column is used,
                                    ' where "" counts as missing.
                                    If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESmatresocial").Value) = True OrElse rsCols.Fields("PFFESmatresocial").Value = 0 Then
                                        ' Each failing field adds one to lTotIncons and appends
                                        ' its label and current value to sMsgDetDep. The same
                                        ' steps repeat for every check below.
                                        bFlgInconsReg = True
                                        lTotIncons = lTotIncons + 1
                                        If sMsgDetDep <> "" Then
                                            sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                        End If
                                        ' The value is printed after the label, so a missing
                                        ' matricula shows as 0 or as nothing.
                                        sMsgDetDep = sMsgDetDep & "Matrícula eSocial........: " & rsCols.Fields("PFFESmatresocial").Value
                                    End If
                                Else

                                    ' The text column is compared only with "", so a matricula
                                    ' made only of spaces is not reported.
                                    If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESmatresocialTx").Value) = True OrElse rsCols.Fields("PFFESmatresocialTx").Value = "" Then
                                        bFlgInconsReg = True
                                        lTotIncons = lTotIncons + 1
                                        If sMsgDetDep <> "" Then
                                            sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                        End If
                                        sMsgDetDep = sMsgDetDep & "Matrícula eSocial........: " & rsCols.Fields("PFFESmatresocialTx").Value
                                    End If
                                End If
                            End If

                            ' Local de Nascimento
                            If VB6VariantMethods.IsNull6(rsCols.Fields("pfiLocalnascim").Value) = True OrElse _
                               rsCols.Fields("pfiLocalnascim").Value = "" Then
                                ' Each failing field adds one to lTotIncons, so this section
                                ' counts fields while lTotGeralPess counts people. One person can
                                ' add many inconsistencies.
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Local de Nascimento......: " & rsCols.Fields("pfiLocalnascim").Value
                            End If

                            ' Estado de Nascimento
                            If VB6VariantMethods.IsNull6(rsCols.Fields("pfiestadonascim").Value) = True OrElse _
                            rsCols.Fields("pfiestadonascim").Value = "" Then
                                ' The state of birth only needs to be present. No length or code
                                ' check applies.
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Estado de Nascimento.....: " & rsCols.Fields("pfiestadonascim").Value
                            End If

                            ' Cod IBGE Município Nascimento
                            If VB6VariantMethods.IsNull6(rsCols.Fields("PFIESNascCodMunicipio").Value) = True OrElse _
                            rsCols.Fields("PFIESNascCodMunicipio").Value = "" OrElse _
                            VB6Methods.Len6(rsCols.Fields("PFIESNascCodMunicipio").Value) <> 7 Then
                                ' Reached when the birth municipality code is empty or not exactly
                                ' 7 characters. Only the length is tested.
                                bFlgInconsReg = True
                                ' Example: "330455" has 6 characters and is reported, while any
                                ' 7-character text passes, whether it holds digits or not.
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Cód IBGE Mun. Nasc.......: " & rsCols.Fields("PFIESNascCodMunicipio").Value
                            End If

                            ' Cod País Nascimento
                            If VB6VariantMethods.IsNull6(rsCols.Fields("PFIESNascCodPaisNascto").Value) = True OrElse _
                            rsCols.Fields("PFIESNascCodPaisNascto").Value = "" Then
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Cód País Nascimento......: " & rsCols.Fields("PFIESNascCodPaisNascto").Value
                            End If

                            ' Estado Civil
                            If VB6VariantMethods.IsNull6(rsCols.Fields("PFIEstadoCivil").Value) = True OrElse _
                            rsCols.Fields("PFIEstadoCivil").Value = "" Then
                                ' Estado civil, nacionalidade and grau de instrução are tested for
                                ' presence only. Their codes are not compared with the lookup
                                ' tables checked in the other sections.
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Estado Civil.............: " & rsCols.Fields("PFIEstadoCivil").Value
                            End If

                            ' Nacionalidade
                            If VB6VariantMethods.IsNull6(rsCols.Fields("PFINacionalidade").Value) = True OrElse _
                            rsCols.Fields("PFINacionalidade").Value = "" Then
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Nacionalidade............: " & rsCols.Fields("PFINacionalidade").Value
                            End If

                            ' Grau de Instrução
                            If VB6VariantMethods.IsNull6(rsCols.Fields("pfiGrauInstrucao").Value) = True OrElse _
                            rsCols.Fields("pfiGrauInstrucao").Value = "" Then
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Grau de Instrução........: " & rsCols.Fields("pfiGrauInstrucao").Value
                            End If


                            ' Residencia no Exterior
                            If Val(rsCols.Fields("PESESResidExterior").Value & "") = 1 Then
                                ' Cod. País Exterior
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PESESExtPaisResidencia").Value) = True OrElse _
                                rsCols.Fields("PESESExtPaisResidencia").Value = "" Then
                                    ' With PESESResidExterior = 1 only the foreign address fields
                                    ' are required and the domestic ones are not checked. Any
                                    ' other value requires the domestic address instead.
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Cód. País Exterior.......: " & rsCols.Fields("PESESExtPaisResidencia").Value
                                End If

                                'Logradouro
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PESESExtDescLogradouro").Value) = True OrElse _
                                   rsCols.Fields("PESESExtDescLogradouro").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Logradouro Exterior......: " & rsCols.Fields("PESESExtDescLogradouro").Value
                                End If

                                'Número
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PESESExtNrLogradouro").Value) = True OrElse _
                                    rsCols.Fields("PESESExtNrLogradouro").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Número do Logradouro Ext.: " & rsCols.Fields("PESESExtNrLogradouro").Value
                                End If

                                'Cidade
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PESESExtNomeCidade").Value) = True OrElse _
                                    rsCols.Fields("PESESExtNomeCidade").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Cidade Exterior..........: " & rsCols.Fields("PESESExtNomeCidade").Value
                                End If

                                'CEP
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PESESExtCodPostal").Value) = True OrElse _
                                    rsCols.Fields("PESESExtCodPostal").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Código Postal............: " & rsCols.Fields("PESESExtCodPostal").Value
                                End If

                            Else
                                'Tipo do Logradouro
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PESESEndTpLogradouro").Value) = True OrElse _
                                   rsCols.Fields("PESESEndTpLogradouro").Value = "" Then
                                    ' This domestic address block runs when PESESResidExterior is
                                    ' anything but 1, including Null. A Null joined with "" gives
                                    ' empty text, and Val of empty text is 0.
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Tipo de Logradouro.......: " & rsCols.Fields("PESESEndTpLogradouro").Value
                                End If

                                'Logradouro
                                If VB6VariantMethods.IsNull6(rsCols.Fields("pesEndRua").Value) = True OrElse _
                                    rsCols.Fields("pesEndRua").Value = "" Then
                                    ' ADO looks up field names without regard to case, so
                                    ' "pesEndRua" finds the PESEndRua column selected above.
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Logradouro...............: " & rsCols.Fields("pesEndRua").Value
                                End If

                                'Número
                                If VB6VariantMethods.IsNull6(rsCols.Fields("pesEndNumero").Value) = True OrElse _
                                    rsCols.Fields("pesEndNumero").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Número do Logradouro.....: " & rsCols.Fields("pesEndNumero").Value
                                End If

                                'Bairro
                                If VB6VariantMethods.IsNull6(rsCols.Fields("pesEndBairro").Value) = True OrElse _
                                    rsCols.Fields("pesEndBairro").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Bairro...................: " & rsCols.Fields("pesEndBairro").Value
                                End If

                                'Cidade
                                If VB6VariantMethods.IsNull6(rsCols.Fields("pesEndCidade").Value) = True OrElse _
                                    rsCols.Fields("pesEndCidade").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Cidade...................: " & rsCols.Fields("pesEndCidade").Value
                                End If

                                'Estado
                                If VB6VariantMethods.IsNull6(rsCols.Fields("pesEndEstado").Value) = True OrElse _
                                    rsCols.Fields("pesEndEstado").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Estado...................: " & rsCols.Fields("pesEndEstado").Value
                                End If

                                'CEP
                                If VB6VariantMethods.IsNull6(rsCols.Fields("pesEndCEP").Value) = True OrElse _
                                    rsCols.Fields("pesEndCEP").Value = "" OrElse _
                                    VB6Methods.Len6(rsCols.Fields("pesEndCEP").Value) <> 8 Then
                                    ' Reached when the CEP is not exactly 8 characters. A value
                                    ' typed with a dash, like "12345-678", has 9 characters and is
                                    ' reported.
                                    bFlgInconsReg = True
                                    ' Example: "12345678" passes. Only the number of characters is
                                    ' checked, not whether they are digits.
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "CEP......................: " & rsCols.Fields("pesEndCEP").Value
                                End If

                                'Cód Mun Endereço
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PESESEndCodMunicipio").Value) = True OrElse _
                                    rsCols.Fields("PESESEndCodMunicipio").Value = "" OrElse _
                                    VB6Methods.Len6(rsCols.Fields("PESESEndCodMunicipio").Value) <> 7 Then
                                    ' The address municipality code follows the same 7-character
                                    ' rule as the birth municipality.
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Cód IBGE Mun. Endereço...: " & rsCols.Fields("PESESEndCodMunicipio").Value
                                End If
                            End If

                            ' Documento de Identidade
                            If (VB6VariantMethods.IsNull6(rsCols.Fields("pfiDINumero").Value) OrElse rsCols.Fields("pfiDINumero").Value = "") _
                            Or (VB6Methods.Len6(rsCols.Fields("pfiDINumero").Value) < 4) Then
                                ' Reached when the identity number is empty or shorter than 4
                                ' characters: "123" is reported and "1234" passes.
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Documento de Identidade..: " & rsCols.Fields("pfiDINumero").Value
                            End If
                            ' Data Emissão DI
                            If VB6Methods.IsDate6(rsCols.Fields("PFIDIDtEmissao").Value) = False Then
                                ' IsDate6 fails both for Null and for any value that cannot be
                                ' read as a date, so this one test catches an issue date that is
                                ' missing or malformed.
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Data de Emissão DI.......: " & rsCols.Fields("PFIDIDtEmissao").Value
                            End If
                            ' Orgao Emissor DI
                            If VB6VariantMethods.IsNull6(rsCols.Fields("PFIDIOrgaoEmissor").Value) = True OrElse _
                            rsCols.Fields("PFIDIOrgaoEmissor").Value = "" Then
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Orgão Emissor DI.........: " & rsCols.Fields("PFIDIOrgaoEmissor").Value
                            End If
                            ' Estado Emissor DI
                            If VB6VariantMethods.IsNull6(rsCols.Fields("PFIDIEstado").Value) = True OrElse _
                             rsCols.Fields("PFIDIEstado").Value = "" Then
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Estado Emissor DI........: " & rsCols.Fields("PFIDIEstado").Value
                            End If
                            ' CPF
                            If (VB6VariantMethods.IsNull6(rsCols.Fields("pfiCPFNumeroDigito").Value) OrElse rsCols.Fields("pfiCPFNumeroDigito").Value = "") _
                                Or (VB6Methods.Len6(rsCols.Fields("pfiCPFNumeroDigito").Value) <> 11) Then
                                ' Only the length of the CPF is tested. A formatted
                                ' "123.456.789-01" has 14 characters and is reported.
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "CPF......................: " & rsCols.Fields("pfiCPFNumeroDigito").Value
                            End If
                            ' Número do PIS
                            If VB6VariantMethods.IsNull6(rsCols.Fields("pfiPISNumeroDigito").Value) = True OrElse _
                             rsCols.Fields("pfiPISNumeroDigito").Value = "" Then
                                ' The PIS number is checked for presence only. Unlike the CPF
                                ' above, it has no length rule.
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Número do PIS............: " & rsCols.Fields("pfiPISNumeroDigito").Value
                            End If
                            ' Número da CTPS
                            If VB6VariantMethods.IsNull6(rsCols.Fields("pfiCTPSNumero").Value) = True OrElse _
                             rsCols.Fields("pfiCTPSNumero").Value = "" Then
                                ' The CTPS number, series and issuing state are each checked for
                                ' presence only.
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Número da CTPS...........: " & rsCols.Fields("pfiCTPSNumero").Value
                            End If
                            ' Série da CTPS
                            If VB6VariantMethods.IsNull6(rsCols.Fields("pfiCTPSSerie").Value) = True OrElse _
                             rsCols.Fields("pfiCTPSSerie").Value = "" Then
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Série da CTPS............: " & rsCols.Fields("pfiCTPSSerie").Value
                            End If
                            ' Estado Emissor CTPS
                            If VB6VariantMethods.IsNull6(rsCols.Fields("pfiCTPSEstado").Value) = True OrElse _
                             rsCols.Fields("pfiCTPSEstado").Value = "" Then
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Estado Emissor da CTPS...: " & rsCols.Fields("pfiCTPSEstado").Value
                            End If

                            'Detalhes Dependentes
                            oDep.CodPessoa = rsCols.Fields("mteCodPessoa").Value
                            ' oDep is shared by every person. CodPessoa is set again for each row,
                            ' so the dependant list always belongs to the current person.
                            oDep.TotalSet = True
                            oDep.MontaSet()

                            Do While oDep.Retorno = 0
                                ' Tipo de Dependente
                                If oDep.ESTpDepESocial <> "00" Then
                                    ' Dependants whose eSocial type is "00" are skipped entirely.
                                    ' Any other value, including an empty one, reaches the four
                                    ' checks. So "" is reported as a missing type, while "03"
                                    ' passes this test and goes on to the name, date and CPF
                                    ' checks.
                                    If VB6VariantMethods.IsNull6(oDep.ESTpDepESocial) = True OrElse _
                                       oDep.ESTpDepESocial = "" Then
                                        bFlgInconsReg = True
                                        lTotIncons = lTotIncons + 1
                                        If sMsgDetDep <> "" Then
                                            sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                        End If
                                        ' Dependant failures go into the holder's own block. A
                                        ' person with two dependants lacking a CPF adds 2 to
                                        ' lTotIncons and two lines to the block.
                                        sMsgDetDep = sMsgDetDep & "Tipo de Dependente.......: " & oDep.ESTpDepESocial
                                    End If

                                    'Nome do Dependente
                                    If VB6VariantMethods.IsNull6(oDep.NomeDepend) = True OrElse _
                                       oDep.NomeDepend = "" Then
                                        bFlgInconsReg = True
                                        lTotIncons = lTotIncons + 1
                                        If sMsgDetDep <> "" Then
                                            sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                        End If
                                        sMsgDetDep = sMsgDetDep & "Nome do Dependente.......: " & oDep.NomeDepend
                                    End If

                                    'Data de Nascimento
                                    If VB6Methods.IsDate6(oDep.DataNascDep) = False Then
                                        bFlgInconsReg = True
                                        lTotIncons = lTotIncons + 1
                                        If sMsgDetDep <> "" Then
                                            sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                        End If
                                        sMsgDetDep = sMsgDetDep & "Data de Nascimento Dep...: " & oDep.DataNascDep
                                    End If

                                    'CPF
                                    If VB6VariantMethods.IsNull6(oDep.CPFNumeroDigito) OrElse oDep.CPFNumeroDigito = "" _
                                        OrElse VB6Methods.Len6(oDep.CPFNumeroDigito) <> 11 Then
                                        ' Dependant CPFs follow the same 11-character rule as the
                                        ' holder's.
                                        bFlgInconsReg = True
                                        lTotIncons = lTotIncons + 1
                                        If sMsgDetDep <> "" Then
                                            sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                        End If
                                        sMsgDetDep = sMsgDetDep & "CPF do Dependente........: " & oDep.CPFNumeroDigito
                                    End If
                                End If

                                oDep.LeProximo()
                            Loop

                            ' Categoria do Trabalhador
                            If VB6VariantMethods.IsNull6(rsCols.Fields("PFUESCodCateg").Value) = True OrElse _
                             rsCols.Fields("PFUESCodCateg").Value = "" Then
                                ' The worker category is text and only needs to be non-empty.
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Categoria Trabalhador....: " & rsCols.Fields("PFUESCodCateg").Value
                            End If
                            ' Grau de Exposição
                            If VB6VariantMethods.IsNull6(rsCols.Fields("PFUESGrauExp").Value) = True OrElse _
                             rsCols.Fields("PFUESGrauExp").Value = 0 Then
                                ' For grau de exposição, regime previdenciário and tipo de
                                ' admissão, 0 counts as missing.
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Grau de Exposição........: " & rsCols.Fields("PFUESGrauExp").Value
                            End If
                            ' Tipo de Regime Previdenciário
                            If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESTpRegimePrev").Value) = True OrElse _
                             rsCols.Fields("PFFESTpRegimePrev").Value = 0 Then
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Tipo de Regime Prev......: " & rsCols.Fields("PFFESTpRegimePrev").Value
                            End If
                            ' Tipo de Regime Trabalhista
                            If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESTpRegimeTrab").Value) = True Then
                                ' Only Null is reported for the regime trabalhista, so 0 is
                                ' accepted here, unlike the neighbouring fields.
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Tipo de Regime Trab......: " & rsCols.Fields("PFFESTpRegimeTrab").Value
                            End If
                            ' Tipo de Admissão
                            If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESTpAdmissao").Value) = True OrElse _
                             rsCols.Fields("PFFESTpAdmissao").Value = 0 Then
                                bFlgInconsReg = True
                                lTotIncons = lTotIncons + 1
                                If sMsgDetDep <> "" Then
                                    sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                End If
                                sMsgDetDep = sMsgDetDep & "Tipo de Admissão.........: " & rsCols.Fields("PFFESTpAdmissao").Value
                            End If

                            ' Se for Estágio
                            If Val(rsCols.Fields("tppESTipoCategoria").Value & "") = 8 Then
                                ' Natureza do Estágio
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESESNatEstagio").Value) = True OrElse _
                                 rsCols.Fields("PFFESESNatEstagio").Value = 0 Then
                                    ' The internship fields are checked only for category 8.
                                    ' Numeric ones treat 0 as missing and text ones treat "" as
                                    ' missing.
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Naureza do Estágio.......: " & rsCols.Fields("PFFESESNatEstagio").Value
                                End If
                                ' Nível do Estágio
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESESNivEstagio").Value) = True OrElse _
                                 rsCols.Fields("PFFESESNivEstagio").Value = 0 Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Nível do Estágio.........: " & rsCols.Fields("PFFESESNivEstagio").Value
                                End If
                                ' Área de Atuação Estágio
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESESAreaAtuacao").Value) = True OrElse _
                                 rsCols.Fields("PFFESESAreaAtuacao").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Área de Atuação Estágio..: " & rsCols.Fields("PFFESESAreaAtuacao").Value
                                End If
                                ' Valor Bolsa Estágio
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESESVlrBolsa").Value) = True OrElse _
                                 rsCols.Fields("PFFESESVlrBolsa").Value = 0 Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Valor Bolsa Estágio......: " & rsCols.Fields("PFFESESVlrBolsa").Value
                                End If
                                ' Data Término Previsto
                                If VB6Methods.IsDate6(rsCols.Fields("PFFESESDtPrevistaTermino").Value) = False Then
                                    ' The expected end date of the internship uses the same
                                    ' IsDate6 test as the identity issue date.
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Data Término Previsto....: " & rsCols.Fields("PFFESESDtPrevistaTermino").Value
                                End If
                                ' Instituição de Ensino
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESESCodInstEnsino").Value) = True OrElse _
                                 rsCols.Fields("PFFESESCodInstEnsino").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Instituição de Ensino....: " & rsCols.Fields("PFFESESCodInstEnsino").Value
                                End If
                                ' Agente de Integração
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESESCodAgenteIntegracao").Value) = True OrElse _
                                 rsCols.Fields("PFFESESCodAgenteIntegracao").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Agente de Integração.....: " & rsCols.Fields("PFFESESCodAgenteIntegracao").Value
                                End If
                                ' CPF Coord. de Estágio
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESESCoordEstagioCPF").Value) = True OrElse _
                                 rsCols.Fields("PFFESESCoordEstagioCPF").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "CPF Coord. de Estágio....: " & rsCols.Fields("PFFESESCoordEstagioCPF").Value
                                End If
                                ' Nome Coord. de Estágio
                                If VB6VariantMethods.IsNull6(rsCols.Fields("PFFESESCoordEstagioNome").Value) = True OrElse _
                                 rsCols.Fields("PFFESESCoordEstagioNome").Value = "" Then
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    sMsgDetDep = sMsgDetDep & "Nome Coord. de Estágio...: " & rsCols.Fields("PFFESESCoordEstagioNome").Value
                                End If
                            End If


                            ' Tipo de Regime de Jornada do Trabalhador
                            If Val(rsCols.Fields("PFFESTpRegimeJor").Value & "") = 1 Then ' Sim
                                ' With PFFESTpRegimeJor = 1, the person's pffCodHorario must exist
                                ' under CR77Lib.P_EmpHorar. Prefixing "" turns a Null code into an
                                ' empty string before the assignment.
                                oHorar.CodEmpresa = CR77Lib.P_EmpHorar
                                ' oHorar is shared by every person and branch, so company, code
                                ' and group are all set again before each lookup.
                                oHorar.CodHorario = "" & rsCols.Fields("pffCodHorario").Value
                                oHorar.CodGrupo = ""
                                oHorar.TotalSet = False
                                oHorar.MontaSet()
                                If oHorar.Retorno <> 0 Then
                                    ' A missing schedule is reported once, and its days are not
                                    ' examined.
                                    bFlgInconsReg = True
                                    lTotIncons = lTotIncons + 1
                                    If sMsgDetDep <> "" Then
                                        sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                    End If
                                    ' No schedule code follows this label, so the log line ends
                                    ' right after the colon.
                                    sMsgDetDep = sMsgDetDep & "Horário não Cadastrado...: "
                                Else
                                    With oHorarDia
                                        .CodEmpresa = CR77Lib.P_EmpHorar
                                        ' The day records are looked up by the code held in oHorar
                                        ' after its successful read.
                                        .CodHorario = oHorar.CodHorario
                                        .TotalSet = True
                                        .MontaSet()
                                        ' Percorre todos Dias da Semana
                                        If .Retorno = 0 Then
                                            ' Each day record of the schedule is visited once. The
                                            ' test above it only keeps the loop from starting when
                                            ' the schedule has no day records.
                                            Do While .Retorno = 0
                                                ' Somente existir Horário cadastro
                                                If .HoraFimTurno1 <> "" And .HoraInicioTurno2 <> "" Then
                                                    ' Only days with both an end of turn 1 and a start
                                                    ' of turn 2 need ESTipoIntervalo0. Each such day
                                                    ' left at 0 is counted and listed on its own, so a
                                                    ' schedule failing on Monday and Tuesday adds 2.
                                                    If .ESTipoIntervalo0 = 0 Then
                                                        bFlgInconsReg = True
                                                        lTotIncons = lTotIncons + 1
                                                        If sMsgDetDep <> "" Then
                                                            sMsgDetDep = sMsgDetDep & vbNewLine & Space(14)
                                                        End If
                                                        ' 1=Domingo ... 7=Sábado
                                                        If .DiaSemana = 1 Then
                                                            aDia = "Domingo"
                                                        ElseIf .DiaSemana = 2 Then
                                                            aDia = "Segunda-feira"
                                                        ElseIf .DiaSemana = 3 Then
                                                            aDia = "Terça-feira"
                                                        ElseIf .DiaSemana = 4 Then
                                                            aDia = "Quarta-feira"
                                                        ElseIf .DiaSemana = 5 Then
                                                            aDia = "Quinta-feira"
                                                        ElseIf .DiaSemana = 6 Then
                                                            aDia = "Sexta-feira"
                                                        ElseIf .DiaSemana = 7 Then
                                                            aDia = "Sábado"
                                                        Else
                                                            ' A DiaSemana outside 1 to 7 is still counted, only
                                                            ' with an empty day name.
                                                            aDia = ""
                                                        End If

                                                        ' Example: a schedule with code 12 failing on day 2
                                                        ' produces "Tipo de Intervalo/Horário: Cód. Horário
                                                        ' - 12 / Segunda-feira".
                                                        sMsgDetDep = sMsgDetDep & "Tipo de Intervalo/Horário: Cód. Horário - " & .CodHorario & " / " & aDia
                                                    End If
                                                End If
                                                .LeProximo()
                                            Loop
                                        End If
                                    End With
                                End If
                            End If


                            ' bFlgInconsReg is cleared after each person is written so the next
                            ' person starts clean. bFlgInconsPess keeps the fact that the section
                            ' found something.
                            If bFlgInconsReg = True Then
                                bFlgInconsReg = False
                                bFlgInconsPess = True

                                ' A blank line separates each person's block from the previous
                                ' one.
                                Me.oResumo.CR_GravaTexto(" ")
                                ' The matricula is right-aligned in 10 columns: 4521 becomes "
                                ' 4521". A longer value keeps only its last 10 characters.
                                Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em ...: " & VB.Right("          " & rsCols.Fields("mteNroMatrExterno").Value, 10) & " - " & rsCols.Fields("mteNomeExtenso").Value)
                                Me.oResumo.CR_GravaTexto("              " & sMsgDetDep)

                            End If

                            With CR77Lib.oProgresso
                                ' The progress title names the branch being read, so the window
                                ' shows which branch the bar refers to.
                                .CR_iTituloProcesso = "Processando filial " & oFilial.NroFilial
                                .CR_iTituloJanela = "Colaboradores na filial"
                                ' CShort rounds the percentage: row 3 of 40 gives 7.5, shown as 8.
                                .CR_SetProgresso("Gerando saneamento de dados dos colaboradores...", CShort(lCont * dPercentual))
                            End With

                            rsCols.MoveNext()
                        Loop

                    End If ' rsCols.EOF
                    ' The recordset is closed whether or not it had rows, before the loop moves to
                    ' the next branch.
                    rsCols.Close()
                    rsCols = Nothing

                    ' Moves to the next branch. Its people are queried again with the same list
                    ' filters.
                    .LeProximo()

                Loop
            End With

            If bFlgInconsPess = False Then
                Me.oResumo.CR_GravaTexto(" ")
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
            Else
                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto(" ")
                If lTotIncons > 1 Then
                    ' The total here is lTotGeralPess, the sum of the per-branch counts.
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeralPess & If(lTotGeralPess > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeralPess & If(lTotGeralPess > 1, " Registros", " Registro"))
                End If

            End If
            ' The progress window is closed here only when this section ran; GeraRelAuto closes it
            ' again at the end of every run.
            CR77Lib.oProgresso.CR_Termina()

            ' The CSV step runs only when the personnel section runs, after its summary has been
            ' written and the progress window closed. No arguments are passed to it.
            pGeraCSVRegPess()
        End If


        ' The lookup-table sections below share one pattern: rows whose eSocial code column is
        ' Null or '' are listed by cadCodDetAssunto and cadDenominacao. GRAUINST, TIPOSAL and
        ' TIPCONTR each test their own column, and the other tables test CadCodRais.
        If Me.chkTipo(2).Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' The lookup sections use no flag. rs.EOF alone decides between the list with its
            ' summary and the no-inconsistency line.
            lTotIncons = 0
            ' lTotGeral counts every row of GRAUINST, so the summary compares the failing rows
            ' with the whole table.
            lTotGeral = fContaReg("GRAUINST", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** GRAU DE INSTRUÇÃO **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            ' SELECT * must return cadCodDetAssunto and cadDenominacao, the two columns printed
            ' for each failing row. Every lookup table below is read the same way.
            sSQL = sSQL & " SELECT * FROM GRAUINST "
            sSQL = sSQL & " WHERE "
            ' Null and '' are both tested because SQL treats them as different: a test for = ''
            ' never matches a Null value.
            sSQL = sSQL & " CadGrauInstESocial IS NULL "
            sSQL = sSQL & " OR CadGrauInstESocial = '' "

            ' The statement is sent to the connection exactly as written, without going through
            ' CR_Traduz.
            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    ' Each listed row is one inconsistency, so lTotIncons counts rows against
                    ' lTotGeral, the table's total row count.
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    ' Example: 1 failing row in a table of 1 row gives "Foi encontrada 1
                    ' inconsistência em um total de 1 Registro".
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                ' rs is closed and released on both paths, so the next section can assign it
                ' again.
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If

        End If
        If Me.chkTipo(3).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Raça/cor rows are checked on CadCodRais, the column most lookup tables here share.
            lTotGeral = fContaReg("RACACOR", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** RAÇA / COR **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM RACACOR "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " CadCodRais IS NULL "
            sSQL = sSQL & " OR CadCodRais = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If

        End If
        If Me.chkTipo(4).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Estado civil rows are checked on CadCodRais.
            lTotGeral = fContaReg("ESTCIVIL", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** ESTADO CIVIL **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM ESTCIVIL "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " CadCodRais IS NULL "
            sSQL = sSQL & " OR CadCodRais = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing

            End If

        End If
        If Me.chkTipo(5).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Nacionalidade rows are checked on CadCodRais.
            lTotGeral = fContaReg("NACIONAL", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** NACIONALIDADE **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM NACIONAL "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " CadCodRais IS NULL "
            sSQL = sSQL & " OR CadCodRais = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If

        End If
        If Me.chkTipo(6).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Tipo de logradouro rows are checked on CadCodRais.
            lTotGeral = fContaReg("TPLOGRAD", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** TIPO DE LOGRADOURO **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM TPLOGRAD "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " CadCodRais IS NULL "
            sSQL = sSQL & " OR CadCodRais = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If
        End If
        If Me.chkTipo(13).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Parecer médico rows are checked on CadCodRais.
            lTotGeral = fContaReg("PARECMED", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** PARECER MÉDICO **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM PARECMED "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " CadCodRais IS NULL "
            sSQL = sSQL & " OR CadCodRais = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If
        End If

        If Me.chkTipo(9).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Categoria do trabalhador rows are checked on CadCodRais.
            lTotGeral = fContaReg("CATEGTRA", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** CATEGORIA TRABALHADOR **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM CATEGTRA "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " CadCodRais IS NULL "
            sSQL = sSQL & " OR CadCodRais = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If
        End If

        If Me.chkTipo(10).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Tabela de ocorrências rows are checked on CadCodRais.
            lTotGeral = fContaReg("TABOCOR", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** TABELA DE OCORRÊNCIAS **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM TABOCOR "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " CadCodRais IS NULL "
            sSQL = sSQL & " OR CadCodRais = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If

        End If
        If Me.chkTipo(11).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Tipo de salário rows are checked on cadTipoSalESocial instead of CadCodRais.
            lTotGeral = fContaReg("TIPOSAL", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** TIPO DE SALÁRIO **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM TIPOSAL "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " cadTipoSalESocial IS NULL "
            sSQL = sSQL & " OR cadTipoSalESocial = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If
        End If
        If Me.chkTipo(12).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Tipo de contrato rows are checked on cadcodTipoContreSocial instead of CadCodRais.
            lTotGeral = fContaReg("TIPCONTR", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** TIPO DE CONTRATO **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM TIPCONTR "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " cadcodTipoContreSocial IS NULL "
            sSQL = sSQL & " OR cadcodTipoContreSocial = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If
        End If


        ' ----------------------------  RUBRICAS -------------------------------------------------------------------
        If Me.chkTipo(0).Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' An empty group description stops the run at this point. It jumps past sections 14,
            ' 15 and 16, the grand total and the closing footer. Because bFlgAchei becomes True,
            ' the log is not shown at all.
            If txDenomGrupoES.Text = "" Then
                bFlgAchei = True
                ' The message is shown before the jump. GeraRelAuto then closes the progress
                ' window and enables the frames again without showing the log.
                VB6Methods.MsgBox6("Para Verificar Inconsistências informe o Grupo de Rubricas de Incidências Legais!", MsgBoxStyle.Information, Nothing)
                GoTo GeraRelAuto
            End If
            ' lTotGeral is built up rubrica by rubrica inside the loop below.
            lTotIncons = 0
            lTotGeral = 0

            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** RUBRICA **********")
            Me.oResumo.CR_GravaTexto(" ")
            ' oRub walks the pay items of the company code in CR77Lib.P_EmpRubrica, the same code
            ' PL1_Change uses to filter the incidence report.
            With oRub
                .CodEmpresa = CR77Lib.P_EmpRubrica
                .OpcaoVisual = 4
                .MontaSet()
                ' When the first rubrica read fails, this jump skips this section's summary,
                ' sections 14 to 16, the grand total and the footer. bFlgAchei stays False, so the
                ' partial log is still shown.
                If .Retorno <> 0 Then
                    GoTo GeraRelAuto
                End If
                Do Until .Retorno <> 0
                    ' Retorna as Rubricas que não eSocial somente as Cod. 1 A 7
                    sSQL = " Rubrica.RubCodigoRubrica = BASE.basCodigoRubricaIncid "
                    ' This fragment is used only for the count and has no group condition.
                    ' lTotGeral therefore counts the rubrica's base links in subgroups 1 to 7
                    ' across every group, while the listing below is limited to the chosen group.
                    sSQL = sSQL & " AND GRUPAMENTO_RUBRICA.GrrCodigoRubrica = BASE.BASCodigoRubricaBase "
                    sSQL = sSQL & " AND (GRUPAMENTO_RUBRICA.grrCodSubGrupo = 1 "
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = 2"
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = 3"
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = 4"
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = 5"
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = 6"
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = 7)"
                    ' The rubrica code goes into the text unquoted, as a number.
                    sSQL = sSQL & " AND Rubrica.RubCodigoRubrica = " & oRub.CodigoRubrica

                    ' Example: a rubrica with three base links in those subgroups adds 3 to
                    ' lTotGeral, even when only one of them belongs to the chosen group.
                    lTotGeral = lTotGeral + fContaReg("Rubrica, BASE, GRUPAMENTO_RUBRICA", sSQL)

                    ' sSQL is cleared after the count so that the listing statement does not carry
                    ' the count fragment.
                    sSQL = ""
                    sSQL = sSQL & " SELECT DISTINCT GRUPAMENTO_RUBRICA.grrCodSubGrupo, RUBRICA.RubCodigoRubrica, "
                    sSQL = sSQL & " RUBRICA.RubDenominacao, BASE.basCodigoRubricaBase, BASE.basCodigoRubricaIncid "
                    sSQL = sSQL & " FROM Rubrica, BASE, GRUPAMENTO_RUBRICA "
                    sSQL = sSQL & " WHERE Rubrica.RubCodigoRubrica = BASE.basCodigoRubricaIncid "
                    sSQL = sSQL & " AND GRUPAMENTO_RUBRICA.GrrCodigoRubrica = BASE.BASCodigoRubricaBase "
                    ' The same subgroups 1 to 7 are listed here with a % prefix, and the text runs
                    ' through CR_Traduz. This list and the count filter above must name the same
                    ' subgroups.
                    sSQL = sSQL & " AND (GRUPAMENTO_RUBRICA.grrCodSubGrupo = %1 "
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = %2"
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = %3"
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = %4"
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = %5"
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = %6"
                    sSQL = sSQL & " OR GRUPAMENTO_RUBRICA.grrCodSubGrupo = %7)"
                    ' vrCodGrupoES is the group code that PL1_Change sets from the picklist's
                    ' first return value.
                    sSQL = sSQL & " AND GRUPAMENTO_RUBRICA.grrCodGrupo = %" & vrCodGrupoES
                    sSQL = sSQL & " AND Rubrica.RubCodigoRubrica = %" & oRub.CodigoRubrica
                    sSQL = sSQL & " ORDER BY  GRUPAMENTO_RUBRICA.grrCodSubGrupo, RUBRICA.RubCodigoRubrica"

                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                        ' The lookup sections leave rs as Nothing, so there is nothing to close
                        ' for the first rubrica. For each later rubrica, the previous rubrica's
                        ' recordset is closed before rs is reused.
                        If rs IsNot Nothing Then rs.Close()
                        rs = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado)
                    Else
                        ' A translation failure stops the rubrica loop. The section gets no
                        ' summary, sections 14 to 16, the total and the footer are skipped, and
                        ' the partial log is still shown.
                        X = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                        GoTo GeraRelAuto
                    End If

                    ' The three flags are reset for each rubrica. iCont marks a link in subgroup 1
                    ' or 2 (INSS), iCont2 a link in 3 to 6 (IRRF), and iCont3 a link in 7 (FGTS).
                    iCont = 0
                    iCont2 = 0
                    iCont3 = 0

                    ' A rubrica with no rows in the chosen group keeps all three flags at 0, so
                    ' each tax test below takes its second branch.
                    If rs.EOF = False Then

                        Do While rs.EOF = False

                            ' Only whether a subgroup occurs matters. Several links in the same
                            ' subgroup set the flag once.
                            If rs.Fields("grrcodsubgrupo").Value = 1 Or rs.Fields("grrcodsubgrupo").Value = 2 Then
                                iCont = 1
                            End If
                            If rs.Fields("grrcodsubgrupo").Value = 3 Or rs.Fields("grrcodsubgrupo").Value = 4 Or rs.Fields("grrcodsubgrupo").Value = 5 Or rs.Fields("grrcodsubgrupo").Value = 6 Then
                                iCont2 = 1
                            End If
                            If rs.Fields("grrcodsubgrupo").Value = 7 Then
                                iCont3 = 1
                            End If
                            rs.MoveNext()

                        Loop

                    End If

                    ' Example: a rubrica linked in subgroup 2 with ESINSS 0 gets the "eSocial
                    ' (incidencias)" message. One with no link in subgroup 1 or 2 and ESINSS 5
                    ' gets the "bases" message. A link with ESINSS 5, or no link with ESINSS 0,
                    ' writes nothing.
                    If iCont = 1 Then
                        ' Checked in both directions: a link with ESINSS = 0 is one kind of
                        ' divergence, and no link with ESINSS from 1 to 26 is the other. No link
                        ' with ESINSS outside 1 to 26 is accepted.
                        If oRub.ESINSS = 0 Then
                            bFlgInconsRub = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       Assinalamento Mitadex/eSocial divergente para INSS, eSocial (incidencias) sem assinalamento - Rubrica " & oRub.CodigoRubrica & " - " & oRub.Denominacao)
                        End If

                    ElseIf oRub.ESINSS >= 1 And oRub.ESINSS <= 26 Then
                        bFlgInconsRub = True
                        lTotIncons = lTotIncons + 1
                        Me.oResumo.CR_GravaTexto("       Assinalamento Mitadex/eSocial divergente para INSS, MITADEX (bases) sem assinalamento - Rubrica " & oRub.CodigoRubrica & " - " & oRub.Denominacao)

                    End If
                    If iCont2 = 1 Then
                        ' With a link in subgroups 3 to 6, only ESIRRF 0 is reported. Any non-zero
                        ' value passes here, including values the branch below would report when
                        ' there is no link.
                        If oRub.ESIRRF = 0 Then
                            bFlgInconsRub = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       Assinalamento Mitadex/eSocial divergente para IRRF, eSocial (incidencias) sem assinalamento - Rubrica " & oRub.CodigoRubrica & " - " & oRub.Denominacao)
                        End If

                    ElseIf (oRub.ESIRRF >= 1 And oRub.ESIRRF <= 15) Or oRub.ESIRRF >= 41 Then
                        ' Without a link in subgroups 3 to 6, ESIRRF from 1 to 15 or from 41 up is
                        ' reported: 20 passes and 45 does not.
                        bFlgInconsRub = True
                        lTotIncons = lTotIncons + 1
                        Me.oResumo.CR_GravaTexto("       Assinalamento Mitadex/eSocial divergente para IRRF, MITADEX (bases) sem assinalamento - Rubrica " & oRub.CodigoRubrica & " - " & oRub.Denominacao)
                    End If

                    If iCont3 = 1 Then
                        ' With a subgroup 7 link, only ESFGTS 0 is reported. Without one, values
                        ' outside 11 to 13 pass.
                        If oRub.ESFGTS = 0 Then
                            bFlgInconsRub = True
                            lTotIncons = lTotIncons + 1
                            Me.oResumo.CR_GravaTexto("       Assinalamento Mitadex/eSocial divergente para FGTS, eSocial (incidencias) sem assinalamento - Rubrica " & oRub.CodigoRubrica & " - " & oRub.Denominacao)
                        End If

                    ElseIf oRub.ESFGTS >= 11 And oRub.ESFGTS <= 13 Then
                        ' Without a subgroup 7 link, only ESFGTS from 11 to 13 is reported.
                        bFlgInconsRub = True
                        lTotIncons = lTotIncons + 1
                        Me.oResumo.CR_GravaTexto("       Assinalamento Mitadex/eSocial divergente para FGTS, MITADEX (bases) sem assinalamento - Rubrica " & oRub.CodigoRubrica & " - " & oRub.Denominacao)
                    End If

                    ' Tipos Rubricas
                    If oRub.ESNatRub <> 0 Then
                        ' Only rubricas with a non-zero ESNatRub and a Tipo other than "P" or "D"
                        ' need ESInformativa set.
                        If oRub.Tipo <> "P" And oRub.Tipo <> "D" Then
                            ' Example: a rubrica with ESNatRub 5 and Tipo "B" must have
                            ' ESInformativa set. The same rubrica with Tipo "P" is not checked.
                            If oRub.ESInformativa = 0 Then
                                bFlgInconsRub = True
                                lTotIncons = lTotIncons + 1
                                Me.oResumo.CR_GravaTexto("       Falta definição no tipo de Rubrica Informativa                                - Rubrica " & oRub.CodigoRubrica & " - " & oRub.Denominacao)
                            End If
                        End If
                    End If


                    ' LeProximo moves oRub to the next rubrica, and the loop ends when Retorno
                    ' becomes non-zero.
                    .LeProximo()
                Loop
                ' rs here holds the last rubrica's result, because the earlier ones were closed
                ' inside the loop.
                rs.Close()
                rs = Nothing

                ' Totaliza e grava as inconsistências encontradas
                If bFlgInconsRub = False Then
                    Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                Else
                    iTotIncons = iTotIncons + lTotIncons
                    Me.oResumo.CR_GravaTexto("  ")
                    If lTotIncons > 1 Then
                        ' lTotIncons counts messages, not rubricas, so one rubrica can add up to
                        ' four: INSS, IRRF, FGTS and the informativa check. lTotGeral is the sum
                        ' of base links over all rubricas.
                        Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                    Else
                        Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                    End If
                End If
            End With
        End If
        If Me.chkTipo(14).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Local do acidente rows are checked on CadCodRais.
            lTotGeral = fContaReg("LOCACID", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** LOCAL DO ACIDENTE **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM LOCACID "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " CadCodRais IS NULL "
            sSQL = sSQL & " OR CadCodRais = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If
        End If
        If Me.chkTipo(15).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Histórico salarial rows are checked on CadCodRais.
            lTotGeral = fContaReg("HSTSALAR", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** HISTÓRICO SALARIAL **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM HSTSALAR "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " CadCodRais IS NULL "
            sSQL = sSQL & " OR CadCodRais = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If
        End If
        If Me.chkTipo(16).Value = VBRUN.CheckBoxConstants.vbChecked Then
            lTotIncons = 0
            ' Tipos de equipamento rows are checked on CadCodRais.
            lTotGeral = fContaReg("TPEQUIP", "")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto("   ********** TIPOS DE EQUIPAMENTO **********")
            Me.oResumo.CR_GravaTexto(" ")
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM TPEQUIP "
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " CadCodRais IS NULL "
            sSQL = sSQL & " OR CadCodRais = '' "

            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF = False Then
                Do While Not rs.EOF
                    lTotIncons = lTotIncons + 1
                    Me.oResumo.CR_GravaTexto("       Inconsistência encontrada em .....: " & rs.Fields("cadCodDetAssunto").Value & " - " & rs.Fields("cadDenominacao").Value)
                    rs.MoveNext()
                Loop

                iTotIncons = iTotIncons + lTotIncons
                Me.oResumo.CR_GravaTexto("  ")
                If lTotIncons > 1 Then
                    Me.oResumo.CR_GravaTexto("       Foram encontradas " & lTotIncons & " inconsistências em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                Else
                    Me.oResumo.CR_GravaTexto("       Foi encontrada " & lTotIncons & " inconsistência em um total de " & lTotGeral & If(lTotGeral > 1, " Registros", " Registro"))
                End If
                rs.Close()
                rs = Nothing
            Else
                Me.oResumo.CR_GravaTexto("       Não Foram Encontradas Inconsistências! ")
                rs.Close()
                rs = Nothing
            End If
        End If

        ' se encontrou alguma inconsistência
        If iTotIncons > 0 Then
            Me.oResumo.CR_GravaTexto(" ")
            Me.oResumo.CR_GravaTexto(" ")
            ' Example: a total of 1 gives the singular line, 5 gives the plural one, and 0 writes
            ' neither.
            If iTotIncons = 1 Then
                Me.oResumo.CR_GravaTexto("*** TOTAL DE " & iTotIncons & " INCONSISTÊNCIA ENCONTRADA ***")
            Else
                Me.oResumo.CR_GravaTexto("*** TOTAL DE " & iTotIncons & " INCONSISTÊNCIAS ENCONTRADAS ***")
            End If
        End If

        Me.oResumo.CR_GravaTexto(" ")
        Me.oResumo.CR_GravaTexto(" ")
        ' The footer is written only on normal completion. Every jump to GeraRelAuto skips it.
        Me.oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today() & " - " & TimeOfDay())
        Me.oResumo.CR_GravaTexto(" ")
        Me.oResumo.CR_GravaTexto(" ")

' GeraRelAuto is the single exit path. Normal completion falls into it, the rubrica section jumps
' to it, and the error handler resumes here. The log is shown only while bFlgAchei is False.
' bFlgAchei is set only when no rubrica group is given, so that case ends without showing the log.
GeraRelAuto:
        If bFlgAchei = False Then
            ' The log written so far is shown, whether the run completed or stopped early.
            Me.oResumo.CR_ExibeResumo(True)
        End If

        ' CR_HideStaticMsg is called on every exit, whether or not a message was shown during the
        ' run.
        CR77Lib.oErr.CR_HideStaticMsg("")
        CR77Lib.oProgresso.CR_Termina()

        Frame1.Enabled = True
        frmFiltros.Enabled = True

        If iArq <> 0 Then
            VB6FileMethods.FileClose6(iArq)
        End If
        oResumo = Nothing

        Exit Sub


' Any runtime error in this method lands here. The error is shown, then Resume GeraRelAuto clears
' it and continues at the common exit. The filter frames are enabled again there and the log
' written so far is shown.
GeraRel_Err:
        ' The error number and description are shown as critical under the caption "Operação", the
        ' same caption the toolbar handler uses for its errors.
        X = CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Operação", 0)

        Resume GeraRelAuto
        Resume

    End Sub

End Class
