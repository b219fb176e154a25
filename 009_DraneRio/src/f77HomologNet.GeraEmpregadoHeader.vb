' Writes the homologation records of a termination run for the employee on the current row of the
' form's recordsets, and handles the form's picklist, select-all and toolbar controls.
' fGeraEmpregadoHeader copies the current dsetgro row into oHmlgHea, builds a grouping key and
' saves the header. fGravaOccor appends a numbered occurrence through oHmlgOcor, reading from
' dsetmte in phase 1 and from dsetgro otherwise. Both rely on the caller having positioned those
' recordsets and set sCodEmp, DataChave, HoraChave, llCompetencia, iTipoRescisao, vrFaseProc and
' vrOcorrencia first. Both pass errors to oErr.CR_TrataErros, whose return code chooses between
' retrying, skipping or failing.
Partial Friend Class f77HomologNet
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns True once the header has been filled and handed to Salva(1), and False when the
    ''' error handler neither retries nor skips.
    ''' </summary>
    Private Function fGeraEmpregadoHeader() As Boolean
        ' -----------------------------------------------------------------------------------------------
        ' Grava Tabela HOMOLOGAÇÃO_HEADER (1 Colaborador)
        ' -----------------------------------------------------------------------------------------------
        On Error GoTo L1
        Dim ERRFuncao As Short
        With oHmlgHea
            .CodEmpresa = sCodEmp
            .DataGeracao = DataChave
            .HoraGeracao = HoraChave
            .NroFilial = dsetgro.Fields("grtNroFilial").Value
            .CodPessoa = dsetgro.Fields("grtCodPessoa").Value
            .Competencia = llCompetencia
            .TipoRescisao = iTipoRescisao
            ' Prefixing "0" makes the value comparable with 1 even when the field is blank. A
            ' stored 1 becomes "01", which equals 1 and yields 1, while 0, blank or any other
            ' value yields 2.
            .JorSemAfastCumpr = IIf("0" & dsetgro.Fields("rscJorSemAfastCumpr").Value = 1, 1, 2)
            .JorSabCumprSemAfast = IIf("0" & dsetgro.Fields("rscJorSabCumprSemAfast").Value = 1, 1, 2)
            ' The leading 0 turns a blank field into "0" without changing a numeric value, so 3
            ' becomes "03", which is still 3.
            .ForCalcMed13 = 0 & dsetgro.Fields("rscForCalcMed13").Value
            .ForApurBase13 = 0 & dsetgro.Fields("rscForApurBase13").Value
            .QtdeMeses13 = 0 & dsetgro.Fields("rscQtdeMeses13").Value
            .MaioresMeses13 = 0 & dsetgro.Fields("rscMaioresMeses13").Value
            .ForCalcMedFer = 0 & dsetgro.Fields("rscForCalcMedFer").Value
            .ForApurBaseFer = 0 & dsetgro.Fields("rscForApurBaseFer").Value
            .QtdeMesesFer = 0 & dsetgro.Fields("rscQtdeMesesFer").Value
            .MaioresMesesFer = 0 & dsetgro.Fields("rscMaioresMesesFer").Value
            .ForCalcMedAvPrv = 0 & dsetgro.Fields("rscForCalcMedAvPrv").Value
            .ForApurBaseAvPrv = 0 & dsetgro.Fields("rscForApurBaseAvPrv").Value
            .QtdeMesesAvPrv = 0 & dsetgro.Fields("rscQtdeMesesAvPrv").Value
            .MaioresMesesAvPrv = 0 & dsetgro.Fields("rscMaioresMesesAvPrv").Value
            ' PIS and CPF are padded with zeros to 11 digits, so a shorter stored number keeps a
            ' fixed width.
            .PIS = VBLibrary.VB6Methods.Format6(dsetgro.Fields("pfiPISNumeroDigito").Value, "00000000000", 0, 0)
            .CPF = VBLibrary.VB6Methods.Format6(dsetgro.Fields("pfiCPFNumeroDigito").Value, "00000000000", 0, 0)
            .NomeColaborador = dsetgro.Fields("pesNomeExtenso").Value
            .DataNascimento = dsetgro.Fields("pfiDataNascim").Value
            .DataAdmissao = dsetgro.Fields("pfuDtInicioContrato").Value
            .DataRescisao = dsetgro.Fields("pffDtRescisao").Value
            .TpInscrEmpr = 0 & dsetgro.Fields("grtTpInscrEmpr").Value
            .InscrEmpr = "" & dsetgro.Fields("grtInscrEmpr").Value
            .TpInscrTom = 0 & dsetgro.Fields("grtTpInscrTom").Value
            .InscrTom = "" & dsetgro.Fields("grtInscrTom").Value
            .NroDiasAviso = 0 & dsetgro.Fields("rscNroDiasAviso").Value
            ' The grouping key joins the company, branch, generation date and time, the two
            ' workday flags, and the 13th-salary, vacation and notice calculation settings. Counts
            ' and notice days are padded to two digits. For example, company 1 and branch 2 start
            ' the key as "E_001_F0002_". Employees with identical values therefore share the same
            ' key.
            .ChaveAgrupamento = "E_" & VBLibrary.VB6Methods.Format6(sCodEmp, "000", 0, 0) & "_F"
            .ChaveAgrupamento = .ChaveAgrupamento & VBLibrary.VB6Methods.Format6(dsetgro.Fields("grtNroFilial").Value, "0000", 0, 0) & "_"
            .ChaveAgrupamento = .ChaveAgrupamento & DataChave & "_"
            .ChaveAgrupamento = .ChaveAgrupamento & HoraChave & "_J"
            ' The flags come from the 1/2 values already set above, not from the raw fields.
            .ChaveAgrupamento = .ChaveAgrupamento & CStr(.JorSemAfastCumpr) & "_S"
            .ChaveAgrupamento = .ChaveAgrupamento & CStr(.JorSabCumprSemAfast) & "_DF"
            .ChaveAgrupamento = .ChaveAgrupamento & dsetgro.Fields("rscForCalcMed13").Value & "_DA"
            .ChaveAgrupamento = .ChaveAgrupamento & dsetgro.Fields("rscForApurBase13").Value & "_DQ"
            .ChaveAgrupamento = .ChaveAgrupamento & VBLibrary.VB6Methods.Format6(dsetgro.Fields("rscQtdeMeses13").Value, "00", 0, 0) & "_DM"
            .ChaveAgrupamento = .ChaveAgrupamento & VBLibrary.VB6Methods.Format6(dsetgro.Fields("rscMaioresMeses13").Value, "00", 0, 0) & "_FF"
            .ChaveAgrupamento = .ChaveAgrupamento & dsetgro.Fields("rscForCalcMedFer").Value & "_FA"
            .ChaveAgrupamento = .ChaveAgrupamento & dsetgro.Fields("rscForApurBaseFer").Value & "_FQ"
            .ChaveAgrupamento = .ChaveAgrupamento & VBLibrary.VB6Methods.Format6(dsetgro.Fields("rscQtdeMesesFer").Value, "00", 0, 0) & "_FM"
            .ChaveAgrupamento = .ChaveAgrupamento & VBLibrary.VB6Methods.Format6(dsetgro.Fields("rscMaioresMesesFer").Value, "00", 0, 0) & "_AF"
            .ChaveAgrupamento = .ChaveAgrupamento & dsetgro.Fields("rscForCalcMedAvPrv").Value & "_AQ"
            .ChaveAgrupamento = .ChaveAgrupamento & VBLibrary.VB6Methods.Format6(dsetgro.Fields("rscQtdeMesesAvPrv").Value, "00", 0, 0) & "_AM"
            .ChaveAgrupamento = .ChaveAgrupamento & VBLibrary.VB6Methods.Format6(dsetgro.Fields("rscMaioresMesesAvPrv").Value, "00", 0, 0) & "_DAV"
            .ChaveAgrupamento = .ChaveAgrupamento & VBLibrary.VB6Methods.Format6(dsetgro.Fields("rscNroDiasAviso").Value, "00", 0, 0)
            .BuscaChave()
            .Salva(1)
            ' A nonzero Retorno from the save is passed to the error reporter together with the
            ' external registration, and the function then still returns True.
            If .Retorno Then
                ERRFuncao = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraEmprHeader - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
                Return True
            End If
        End With
        fGeraEmpregadoHeader = True
L0:     Exit Function
L1:
        ERRFuncao = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraEmprHeader - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
        ' Code 4 retries the failing statement and code 5 continues after it. Any other code makes
        ' the function return False.
        Select Case ERRFuncao
            Case 4 : Resume
            Case 5 : Resume Next
        End Select
        fGeraEmpregadoHeader = False
        Resume L0
        Resume
    End Function

    ''' <summary>
    ''' Returns 0 after a successful save and sets lgOcorr to 1. It returns -1 when Salva reports a
    ''' nonzero Retorno or when the error handler neither retries nor skips.
    ''' </summary>
    Private Function fGravaOccor() As Short
        ' ----------------------------------------------------------------------------
        ' Grava Ocorrências
        ' ----------------------------------------------------------------------------
        On Error GoTo L1
        Dim ds As ADODB.Recordset
        Dim i As Short, ERRFuncao As Short
        i = 0
        ' Probes sequence numbers upward from 0 for this company, branch, person type and
        ' registration until MontaSet reports a nonzero Retorno. If sequences 0, 1 and 2 already
        ' exist, the loop stops with i = 3, and the new occurrence is saved as 3.
        Do While True
            With oHmlgOcor
                .FaseProc = vrFaseProc
                .CodEmpresa = sCodEmp
                ' Phase 1 identifies the person from dsetmte. Every other phase uses dsetgro, and
                ' this must match the branch below so that the sequence is probed and saved under
                ' the same key.
                If vrFaseProc = 1 Then
                    .NroFilial = dsetmte.Fields("mteNroFilial").Value
                    .CodTipoPessoa = dsetmte.Fields("pesTipoPessoa").Value
                    .NroMatrExterno = dsetmte.Fields("pesMatrExterna").Value
                Else
                    .NroFilial = dsetgro.Fields("grtNroFilial").Value
                    .CodTipoPessoa = dsetgro.Fields("pesTipoPessoa").Value
                    .NroMatrExterno = dsetgro.Fields("pesMatrExterna").Value
                End If
                .NroSeql = i
                .MontaSet()
                If .Retorno = 0 Then
                    i = i + 1
                Else
                    Exit Do
                End If
            End With
        Loop
        ' Any phase other than 1 is stored explicitly as phase 2.
        If vrFaseProc = 1 Then
            oHmlgOcor.FaseProc = 1
            oHmlgOcor.CodEmpresa = sCodEmp
            oHmlgOcor.NroFilial = dsetmte.Fields("mteNroFilial").Value
            oHmlgOcor.CodTipoPessoa = dsetmte.Fields("pesTipoPessoa").Value
            oHmlgOcor.CodPessoa = dsetmte.Fields("pesCodPessoa").Value
            oHmlgOcor.Ocorrencia = vrOcorrencia
            oHmlgOcor.NroFilialAtu = dsetmte.Fields("pesNroFilial").Value
            oHmlgOcor.NroMatrExterno = dsetmte.Fields("pesMatrExterna").Value
        Else
            oHmlgOcor.FaseProc = 2
            oHmlgOcor.CodEmpresa = sCodEmp
            oHmlgOcor.NroFilial = dsetgro.Fields("grtNroFilial").Value
            oHmlgOcor.CodTipoPessoa = dsetgro.Fields("pesTipoPessoa").Value
            oHmlgOcor.CodPessoa = dsetgro.Fields("grtCodPessoa").Value
            oHmlgOcor.Ocorrencia = vrOcorrencia
            oHmlgOcor.NroFilialAtu = dsetgro.Fields("pesNroFilial").Value
            oHmlgOcor.NroMatrExterno = dsetgro.Fields("pesMatrExterna").Value
        End If
        oHmlgOcor.NroSeql = i
        oHmlgOcor.Salva()
        If oHmlgOcor.Retorno Then
            fGravaOccor = -1
        Else
            ' lgOcorr stays at 1 after any successful save, so the caller can tell that at least
            ' one occurrence was recorded.
            lgOcorr = 1
            fGravaOccor = 0
        End If

L0:
        If Not ds Is Nothing Then ds.Close()
        ds = Nothing
        Exit Function
L1:
        ERRFuncao = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inclusão de Ocorrência")
        Select Case ERRFuncao
            Case 4 : Resume
            Case 5 : Resume Next
        End Select
        ' True converted to Short is -1, the same result as a failed save.
        fGravaOccor = True
        Resume L0
        Resume
    End Function

    ''' <summary>
    ''' Configures the shared picklist PL1 for the button that was pressed and opens it. Only
    ''' indexes 1 and 4 receive a title and a query. Any other index still calls Ativa, using just
    ''' the connection, type and index.
    ''' </summary>
    Private Sub cmdPlst_Click(ByRef Index As Short)
        Dim SQL As String = ""
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        PL1.DBClasse = HSIS.BDClasse
        SetaConexao(PL1.DBConexao)
        PL1.Tipo = CRPLst80.crEnumTipoPickList.StdSQL
        PL1.Indice = Index

        'Selecionando a opção da picklist
        Select Case Index
            Case 1
                PL1.Tipo = CRPLst80.crEnumTipoPickList.StdSQL
                PL1.Titulo = "Identificação de Seleção"
                PL1.TituloCol2 = "Cód. Empresa"
                PL1.Campo1 = "DISTINCT rscIdSelecao"
                PL1.Campo2 = "mteCodEmpresa"

                SQL = "SELECAO_RESCISAO, MATRICULA_EXTERNA "
                ' Single quotes in the company code are doubled so that the value stays inside its
                ' SQL literal.
                SQL = SQL & " WHERE mteCodEmpresa='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                SQL = SQL & " AND mteCandidato=0"
                SQL = SQL & " AND mteCodPessoa=rscCodPessoa"
                ' Lists only selections from the current competence for non-candidate
                ' registrations, matched to people through mteCodPessoa=rscCodPessoa.
                SQL = SQL & " AND rscCompetRescisao=" & llCompetencia

                PL1.Sql = SQL
                PL1.SqlOrdCod = "ORDER BY rscIdSelecao ASC"

            Case 4
                PL1.Tipo = CRPLst80.crEnumTipoPickList.StdSQL
                PL1.Titulo = "Grupos de Rubricas"
                PL1.Campo1 = "grpCodGrupo"
                PL1.Campo2 = "grpDenominacao"
                ' Rubric groups are filtered by P_EmpRubrica, not by the current company.
                PL1.Sql = "GRUPO" & " WHERE grpCodEmpresa='" & Replace(P_EmpRubrica, "'", "''") & "'"
                PL1.SqlOrdCod = "ORDER BY grpCodGrupo ASC"
            Case Else
        End Select
        PL1.Ativa()
    End Sub

    Private Sub cmdSelCauRescTodos_Click() Handles cmdSelCauRescTodos.Click
        Dim i As Short
        ' An empty list gives an upper bound of -1, so nothing is selected. The Short counter
        ' limits the loop to 32767 items.
        For i = 0 To lstCauResc.ListCount - 1
            lstCauResc.Selected(i) = True
        Next
    End Sub

    Private Sub cmdSelColTodos_Click() Handles cmdSelColTodos.Click
        Dim i As Short
        For i = 0 To lstColab.ListCount - 1
            lstColab.Selected(i) = True
        Next
    End Sub

    ''' <summary>
    ''' Hiding the list while every item is selected keeps it from repainting after each one. It is
    ''' shown again once the loop ends.
    ''' </summary>
    Private Sub cmdSelEmpTodos_Click() Handles cmdSelEmpTodos.Click
        Dim i As Short
        lstEmpresa.Visible = False
        For i = 0 To lstEmpresa.ListCount - 1
            lstEmpresa.Selected(i) = True
        Next
        lstEmpresa.Visible = True
    End Sub

    Private Sub cmdSelFilTodos_Click() Handles cmdSelFilTodos.Click
        Dim i As Short
        lstFilial.Visible = False
        For i = 0 To lstFilial.ListCount - 1
            lstFilial.Selected(i) = True
        Next
        lstFilial.Visible = True
    End Sub

    Private Sub cmdSelGPSTodos_Click() Handles cmdSelGPSTodos.Click
        Dim i As Short
        lstGPS.Visible = False
        For i = 0 To lstGPS.ListCount - 1
            lstGPS.Selected(i) = True
        Next
        lstGPS.Visible = True
    End Sub

    Private Sub cmdSelLotacTodos_Click() Handles cmdSelLotacTodos.Click
        Dim i As Short
        lstLotac.Visible = False
        For i = 0 To lstLotac.ListCount - 1
            lstLotac.Selected(i) = True
        Next
        lstLotac.Visible = True
    End Sub

    Private Sub cmdSelSIndTodos_Click() Handles cmdSelSIndTodos.Click
        Dim i As Short
        lstSind.Visible = False
        For i = 0 To lstSind.ListCount - 1
            lstSind.Selected(i) = True
        Next
        lstSind.Visible = True
    End Sub

    Private Sub cmdSelTArea_Click() Handles cmdSelTArea.Click
        Dim i As Short
        For i = 0 To lstArea.ListCount - 1
            lstArea.Selected(i) = True
        Next
    End Sub

    Private Sub cmdSelTpPess_Click() Handles cmdSelTpPess.Click
        Dim I As Short
        lstTpPess.Visible = False
        For I = 0 To lstTpPess.ListCount - 1
            lstTpPess.Selected(I) = True
        Next
        lstTpPess.Visible = True
    End Sub

    ''' <summary>
    ''' Only the "SAI" key does anything: it closes the form and leaves at once. Every other key
    ''' falls through and only restores the default mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1
        Select Case Button.Key
            Case "SAI" : Me.Close() : Exit Sub
        End Select
L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Dim ERRFuncao As Short
        ' An error is shown to the user, and the handler then resumes at L0, so the mouse pointer
        ' is reset even after a failure.
        ERRFuncao = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub

End Class
