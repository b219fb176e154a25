' Produces monthly chart data about the people under each manager, for one of four indicators
' (movement, absence, absenteeism, financial), over the twelve months ending with the current one.
' With "/S" and an indicator from 1 to 4 on the command line, the load handler runs
' cmdProcessa_Click for each company from sCarregaEmpresas. There, sCarregaChefias builds one
' TD_Gestor per manager with its subordinate codes. The indicator's generator writes rows under a
' station number derived from the manager's code, and a Transmite routine copies that station's
' rows from the _TMP tables to the final ones. The generators share class fields, so they run
' strictly one after another.
Imports VBLibrary

Public Class f80Processa

#Region "Variáveis Globais"
    ''' <summary>
    ''' Indicator codes compared with mTipoIndicador. The third "/" field of the command line must
    ''' equal one of these, since only values from 1 to 4 start any processing.
    ''' </summary>
    Const MOVIMENTACAO As Int16 = 1
    Const AFASTAMENTO As Int16 = 2
    Const ABSENTEISMO As Int16 = 3
    Const FINANCEIRO As Int16 = 4

    ''' <summary>
    ''' Indicator for this run. It stays -1 unless the load handler reads it from the command line,
    ''' and cmdProcessa_Click picks both the generator and the Transmite routine from it.
    ''' </summary>
    Private mTipoIndicador As Int16 = -1

    Private oFiltroPesquisa As TD_FiltroPesquisa
    ''' <summary>
    ''' The load handler replaces this instance with a new one and gives it the session's BDClasse
    ''' and connection before sCarregaChefias reads the chief structure through it.
    ''' </summary>
    Private oEstrChefia As New o77EstrutChefias

    ''' <summary>
    ''' Class-level SQL buffers. sGeraGraficosMov builds its queries here, while fGeraRegCMov clears
    ''' Sql and puts it in its error text, so Sql is meaningful only between building a query and
    ''' executing it.
    ''' </summary>
    Private Sql As String = ""
    Private Sqln As String = ""

    ''' <summary>
    ''' One entry per manager of the company being processed. sCarregaChefias sets it to Nothing and
    ''' rebuilds it for each company, and cmdProcessa_Click stops early when it is still Nothing
    ''' afterwards.
    ''' </summary>
    Private mGestores() As TD_Gestor
    '************************* Definitivas
    Private oGrfTrab As o76GrafMovTrab
    ''' <summary>
    ''' Occurrence rows for the movement graphs, such as a missing or unknown admission or
    ''' rescission code. Each sGeraGraficosMov call clears them for its station before the first
    ''' month.
    ''' </summary>
    Private oGrfOcor As o76GrafMovOcorr
    '************* Totais
    Private oGrfMovm As o76GrafMovimento
    '************************* Definitivas
    Private oGrfAf As New o76GrafAfastamento
    '************************* Definitivas
    Private oGrfFin As New o76GrafFinanceiro

#End Region

    ''' <summary>
    ''' Text stored with the next occurrence. It is set just before each fGravaOccorMov call.
    ''' </summary>
    Private vrOcorrencia As String = ""
    ''' <summary>
    ''' contOcr numbers the occurrences of one movement call 1, 2, 3… and becomes NroSeql; it and
    ''' lgOcorr restart at 0 for each station. lgOcorr becomes 1 once any occurrence is saved.
    ''' </summary>
    Private lgOcorr As Int16
    Private contOcr As Int16
    ''' <summary>
    ''' Competence month being processed by sGeraGraficosMov, held as text and as a yyyymm number.
    ''' fGeraRegCMov checks whether a rescission's yyyymm equals llCompetencia to count it in this
    ''' month.
    ''' </summary>
    Private lsDtCompet As String = ""
    Private llCompetencia As Int32
    ''' <summary>
    ''' First and last day of the competence month as dd/mm/yyyy text. fGeraRegCMov compares a
    ''' contract start with dtInicio, and fVerifTransfMov looks for movements after dtFim.
    ''' </summary>
    Private dtInicio As String
    Private dtFim As String

    Private vrFaseProc As Int16 '     / 1 = criterios  / 2 = que realmente vao transmitir
    ''' <summary>
    ''' Movement counters for the current break group. They are zeroed at the start of each level
    ''' and after each group's totals are written. vrTot1Dia counts people whose contract began
    ''' before the month. vrTotUDia rises with each admission and falls with each rescission in the
    ''' month. The other counters count admission or rescission codes, and TotUmaQuebra sums them
    ''' into five chart categories.
    ''' </summary>
    Private vrTot1Dia As Int32
    Private vrTot1Empr As Int32
    Private vrTotReemp As Int32
    Private vrTotTraEn As Int32
    Private vrTotReInt As Int32
    Private vrTotPrzDet As Int32
    Private vrTotSemJu As Int32
    Private vrTotJusCa As Int32
    Private vrTotEspon As Int32
    Private vrTotApose As Int32
    Private vrTotMorte As Int32
    Private vrTotTraSa As Int32
    Private vrTotTerCo As Int32
    Private vrTotTermPrz As Int32
    Private vrTotUDia As Int32

    Private sLotac As String = ""
    ''' <summary>
    ''' Company of the movement run. sGeraGraficosMov takes it from L_Main.sCodEmpSel, and
    ''' fGeraRegCMov reloads it from each work row.
    ''' </summary>
    Private sCodEmp As String = ""
    Private nroPrm As Int16
    ''' <summary>
    ''' Break keys of the current and previous row in the movement totals. A level that does not
    ''' break leaves 0 and the filler text in both, so the comparison always matches.
    ''' sGeraGraficosAfast reuses the previous-row pair to know when to seed zero rows.
    ''' </summary>
    Private iNroFilialAtu As Int16
    Private sCodLotacaoAtu As String = ""
    Private iNroFilialAnt As Int16
    Private sCodLotacaoAnt As String = ""
    Private DescrTpPes As String = ""

    Private vtTpPess() As String
    ''' <summary>
    ''' Recordsets kept at class level so that helpers read the row the caller is on. In phase 1
    ''' fGravaOccorMov and fVerifTransfMov read dsetmte, while in phase 2 fGravaOccorMov and
    ''' fGeraRegCMov read dsetcgo.
    ''' </summary>
    Private dsetmte As ADODB.Recordset
    Private dsetvr As ADODB.Recordset
    Private dsetcgo As ADODB.Recordset
    Private mExisteNroEstacao As Boolean
    ''' <summary>
    ''' Absence-history rows of sGeraGraficosAfast. lCodPessoaAnt holds the previous row's person
    ''' there, so break keys and zero-row seeding are handled once per change of person.
    ''' </summary>
    Private dset As ADODB.Recordset
    Private lCodPessoaAnt As Integer
    ''' <summary>
    ''' Parallel arrays filled by sCarregaTpAfast: a type code and its description share an index,
    ''' and vtaf counts the entries. sGeraGraficosAfast walks indexes 0 to vtaf - 1 to seed zero
    ''' rows.
    ''' </summary>
    Private vtTpAfast() As Object
    Private vtNmTpAfast() As Object
    Private vtf As Short
    Private vtaf As Short

    ''' <summary>
    ''' Global parameters 102 to 111, read in the load handler with any trailing comma removed. 102
    ''' and 103 limit person types for movement and absence, and 104 lists absence types. 105 and
    ''' 108 list secondary payroll types for financial and absenteeism. 106 and 109 give the group,
    ''' and 107, 110 and 111 give the subgroups.
    ''' </summary>
    Private sContParam102 As String = ""
    Private sContParam103 As String = ""
    Private sContParam104 As String = ""
    Private sContParam105 As String = ""
    Private sContParam106 As String = ""
    Private sContParam107 As String = ""
    Private sContParam108 As String = ""
    Private sContParam109 As String = ""
    Private sContParam110 As String = ""
    Private sContParam111 As String = ""

    Public Structure TD_FiltroPesquisa
        Dim DataInicial As String
        Dim DataFinal As String
        Dim NroFilial As Integer
        Dim CodLotacao As String
        Dim TiposdePessoa As String
        Dim OpcaoEmissao As Integer
        Dim ResumoPor As Integer
    End Structure
    ''' <summary>
    ''' One manager: its person code, the comma-separated codes of its subordinates without a
    ''' trailing comma (ready to go inside an SQL IN list), and its supervisor's code.
    ''' </summary>
    Public Structure TD_Gestor
        Dim CodPessoa As Int64
        Dim CodPessoaSubordinados As String
        Dim CodSuperv As Int64
    End Structure
    ''' <summary>
    ''' Accumulator for one payroll subgroup: the code, where 0 marks an empty slot; a "code - name"
    ''' label; the running value; and IdNroColab, which is 1 when the subgroup counts the person
    ''' instead of summing values.
    ''' </summary>
    Friend Structure TD_Subgrupos
        Dim SbGrp As Int16
        Dim DenSbGrp As String
        Dim Valor As Double
        Dim IdNroColab As Int16
    End Structure
#Region "Funções Privadas"
    ''' <summary>
    ''' Gives the substring function name for the BDClasse value, with a leading space so it can
    ''' follow other SQL text: 0 gives MID, 1 gives SUBSTR, and 2 to 4 give SUBSTRING. Any other
    ''' value yields no function name.
    ''' </summary>
    Private Function fGetTipoSubstring(ByVal pBDClasse As Int16) As String
        Dim vrDescr As String = ""

        Select Case pBDClasse
            Case 0
                vrDescr = " MID"
            Case 1
                vrDescr = " SUBSTR"
            Case 2, 3, 4
                vrDescr = " SUBSTRING"
        End Select

        Return vrDescr
    End Function
    ''' <summary>
    ''' Lists everyone below a supervisor as codes followed by commas, such as "101,102,". A person
    ''' is below when the first level×12 characters of their eccEstrutNavegacao equal the
    ''' supervisor's own prefix of that length, so a level-2 supervisor matches on 24 characters.
    ''' Movement adds the person types of parameter 102 and absence adds those of 103; other
    ''' indicators add no type filter. Errors are reported, and the codes gathered so far are
    ''' returned.
    ''' </summary>
    Private Function fBuscaSubordinadosCh(ByVal pCodPessoaSuperv As Int64, ByVal pTipoIndicador As Int16) As String
        Dim rc As ADODB.Recordset
        Dim Sql As String
        Dim Retorno As String = ""

        Dim iNivelChefia As Integer = 0
        Dim sNavegacao As String = ""

        Dim lCodPessoaSuperv As Int64 = 0

        Try
            ' Level and prefix come from two separate queries on ESTRUTURA_CHEFIAS, each
            ' multiplying the same level by 12, so both use the same length.
            iNivelChefia = GetNivelChefia(pCodPessoaSuperv) * 12
            sNavegacao = SetEstruturaNivelChefia(pCodPessoaSuperv)
            Sql = "SELECT DISTINCT "
            Sql &= " eccNivelChefia, mteNroMatrExterno, eccCodEmpCargo, eccCodEmpLotac, eccCodGPS, eccCodPessoa, eccEstrutEspecifica, eccEstrutNavegacao, "
            Sql &= " pfuCodPessoa, mteNroFilial, filNomeFilial, "
            Sql &= " mteCodEmpresa, empRazaoSocial, mteCodAgrupMatr, pesTipoPessoa, "
            Sql &= " mteNomeExtenso, pfuCodPessoaSuperv, pfuCodLotacao, lotDenominacao, CodCargo, Denominacao"
            ' Each join closes one of the eleven parentheses opened here, which nests every join
            ' inside the next one.
            Sql &= " FROM ((((((((((("
            Sql &= " ESTRUTURA_CHEFIAS INNER JOIN MATRICULA_EXTERNA ON"
            Sql &= " ESTRUTURA_CHEFIAS.eccCodPessoa = MATRICULA_EXTERNA.mteCodPessoa)"
            Sql &= " INNER JOIN FILIAL ON ("
            Sql &= " MATRICULA_EXTERNA.mteNroFilial = FILIAL.filNroFilial"
            Sql &= " AND MATRICULA_EXTERNA.mteCodEmpresa = FILIAL.filCodEmpresa))"
            Sql &= " INNER JOIN EMPRESA ON"
            Sql &= " MATRICULA_EXTERNA.mteCodEmpresa = Empresa.empCodEmpresa)"
            Sql &= " INNER JOIN EMPRESA_DESCRITOR ON"
            Sql &= " Empresa.empCodEmpresa = EMPRESA_DESCRITOR.dcrCodEmpresa)"
            Sql &= " INNER JOIN PESSOA_PESS ON"
            Sql &= " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa)"
            Sql &= " INNER JOIN TIPO_PESSOA ON"
            Sql &= " PESSOA_PESS.pesTipoPessoa = TIPO_PESSOA.tppCodTipoPessoa)"
            Sql &= " LEFT JOIN PESSOA_FISICA ON"
            Sql &= " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FISICA.pfiCodPessoa)"
            Sql &= " LEFT JOIN PESSOA_FUNC ON"
            Sql &= " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FUNC.pfuCodPessoa)"
            Sql &= " LEFT JOIN PESSOA_FIS_FUNC ON"
            Sql &= " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa)"
            Sql &= " LEFT JOIN LOTACAO ON "
            Sql &= " PESSOA_FUNC.pfuCodLotacao = Lotacao.lotCodLotacao)"
            Sql &= " LEFT JOIN CES_CARGO ON "
            Sql &= " PESSOA_FIS_FUNC.pffCodCargo = CES_CARGO.CodCargo)"
            Sql &= " WHERE"
            ' The supervisor's own path starts with the same prefix, so only this condition keeps
            ' the supervisor out of the list.
            Sql &= " eccCodPessoa <> " & pCodPessoaSuperv
            Sql &= " AND " & fGetTipoSubstring(CR77LibLogin.HSIS.BDClasse) & "(eccEstrutNavegacao, 1, " & iNivelChefia & ") = "
            Sql &= "'" & Replace(sNavegacao, "'", "''") & "'"
            Select Case pTipoIndicador

                Case MOVIMENTACAO
                    If sContParam102.Trim <> "" Then
                        Sql &= " AND PESSOA_PESS.pesTipoPessoa IN (" & sContParam102 & ")"
                    End If
                Case AFASTAMENTO
                    If sContParam103.Trim <> "" Then
                        Sql &= " AND PESSOA_PESS.pesTipoPessoa IN (" & sContParam103 & ")"
                    End If
            End Select
            Sql &= " AND mteUltSituacao <> '3'"
            Sql &= " AND mteCandidato=0"
            ' These conditions test LOTACAO and CES_CARGO columns. A person with no lotação row
            ' therefore fails them even though LOTACAO is left-joined, while a missing cargo row
            ' is still let through by the IS NULL test.
            Sql &= " AND LOTACAO.lotCodEmpresa =dcrCodEmpLotac"
            Sql &= " AND (CES_CARGO.CodEmpresa is null OR CES_CARGO.CodEmpresa = dcrCodEmpCargo)"
            Sql &= " AND MATRICULA_EXTERNA.mteCodEmpresa = '" & Replace(L_Main.sCodEmpSel, "'", "''") & "'"
            Sql &= " ORDER BY eccEstrutNavegacao ASC"

            rc = CR77LibLogin.HSIS.BDConexao.Execute(Sql, , 0)

            ' A code equal to the previous row's code is skipped, so consecutive rows for one
            ' person add it only once. Rows whose pfuCodPessoaSuperv is -1 are never listed.
            Do While Not rc.EOF
                If rc.Fields("pfuCodPessoa").Value <> lCodPessoaSuperv And rc.Fields("pfuCodPessoaSuperv").Value <> -1 Then

                    Retorno &= "" & rc.Fields("pfuCodPessoa").Value & ","
                End If
                lCodPessoaSuperv = rc.Fields("pfuCodPessoa").Value
                rc.MoveNext()
            Loop
        Catch ex As Exception
            CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "fBuscaSubordinadosCh")
        Finally
            If Not rc Is Nothing Then rc.Close()
        End Try

        Return Retorno
    End Function
#End Region

    ''' <summary>
    ''' Returns the first level×12 characters of the person's eccEstrutNavegacao, the prefix that
    ''' fBuscaSubordinadosCh compares against. With no row the result stays as initialised. A path
    ''' shorter than that length makes Substring throw, and the error is reported with the same
    ''' result.
    ''' </summary>
    Public Function SetEstruturaNivelChefia(ByVal pCodPessoa As Int64) As String
        Dim rc As ADODB.Recordset
        Dim Sql As String

        Dim iNivelChefia As Integer = 0
        Dim Retorno As String = ""

        Try
            iNivelChefia = GetNivelChefia(pCodPessoa) * 12
            Sql = "SELECT eccEstrutNavegacao FROM ESTRUTURA_CHEFIAS"
            Sql &= " WHERE "
            Sql = Sql & " eccCodPessoa = " & pCodPessoa
            rc = CR77LibLogin.HSIS.BDConexao.Execute(Sql, , 0)

            If Not rc.EOF Then
                Retorno = rc.Fields("eccEstrutNavegacao").Value.ToString.Substring(0, iNivelChefia) & ""
            End If

        Catch ex As Exception
            CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "SetEstruturaNivelChefia")
        Finally
            If Not rc Is Nothing Then rc.Close()
        End Try


        Return Retorno
    End Function
    ''' <summary>
    ''' Reads the person's chief level from ESTRUTURA_CHEFIAS. The result is 0 when no row exists or
    ''' the query fails.
    ''' </summary>
    Public Function GetNivelChefia(ByVal pCodPessoa As Int64) As Int32
        Dim rc As ADODB.Recordset
        Dim Sql As String
        Dim Retorno As Integer = 0

        Try
            Sql = "SELECT eccNivelChefia FROM ESTRUTURA_CHEFIAS"
            Sql &= " WHERE "
            Sql = Sql & " eccCodPessoa = " & pCodPessoa
            rc = CR77LibLogin.HSIS.BDConexao.Execute(Sql, , 0)

            If Not rc.EOF Then
                ' Concatenating with 0 makes numeric text before the implicit conversion to
                ' Integer, so a stored 3 becomes "03" and then 3.
                Retorno = 0 & rc.Fields("eccNivelChefia").Value
            End If
        Catch ex As Exception
            CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GetNivelChefia")
        Finally
            If Not rc Is Nothing Then rc.Close()
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Fills mGestores from the company's chief structure, one entry per manager with the manager's
    ''' subordinate list. Entries already in mGestores, matched by CodPessoa, are not added again.
    ''' </summary>
    Private Sub sCarregaChefias(ByVal pTipoIndicador As Int16)
        ' Error 35603 skips the current record and reads the next one. Any other error is reported
        ' and leaves mGestores holding the managers built so far.
        On Error GoTo Erro
        ' The managers of every company are loaded for each company, with the subordinates of that
        ' company: kept from an earlier company, a manager would keep that company's (empty) list.
        mGestores = Nothing

        oEstrChefia.CodEmpresa = L_Main.sCodEmpSel & ""
        oEstrChefia.TotalSet = True
        ' The loop runs while Retorno is 0 and advances with LeProximo, one collaborator record
        ' per pass.
        oEstrChefia.CarregaColaboradoresBasico(True, False)

        Dim vAux As String = ""
        Do While oEstrChefia.Retorno = 0

            If IsNothing(mGestores) = False Then
                For Each gestor In mGestores
                    If gestor.CodPessoa = oEstrChefia.CodPessoa Then
                        GoTo Proximo
                    End If
                Next
            End If

            ' Each manager costs three queries: its level, its path prefix and its subordinates.
            vAux = fBuscaSubordinadosCh(oEstrChefia.CodPessoa, pTipoIndicador) & ""
            ' Appending "@" and removing ",@" strips only the final comma: "12,34," becomes
            ' "12,34,@" and then "12,34", and the inner commas stay.
            If vAux.EndsWith(",") Then
                vAux = (vAux & "@").Replace(",@", "")
            End If
            MyExtensions.Add(mGestores, New TD_Gestor With {.CodPessoa = oEstrChefia.CodPessoa, .CodPessoaSubordinados = vAux, .CodSuperv = oEstrChefia.CodPessoaSuperv})

Proximo:
            oEstrChefia.LeProximo()
        Loop
        Exit Sub

Erro:
        If Err.Number = 35603 Then
            Resume Proximo
        End If
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "sCarregaChefias")
        Exit Sub
        Resume      'RESERVADO PARA MANUTENCOES!
    End Sub
    ''' <summary>
    ''' Handles one company, the one in L_Main.sCodEmpSel. For each manager from sCarregaChefias it
    ''' generates the indicator's rows and then transmits them. A failure for one manager is
    ''' reported, and the loop goes on with the next manager.
    ''' </summary>
    Private Sub cmdProcessa_Click(sender As Object, e As EventArgs) Handles cmdProcessa.Click
        Try
            Dim cronometro As New Stopwatch
            Dim contadorPessoas As Int64 = 0
            Dim codPessoa As Int64 = 0

            cronometro.Start()
            Call sCarregaChefias(mTipoIndicador)
            If IsNothing(mGestores) Then Exit Sub

            Dim opRes As Short = 0
            For Each gestor In mGestores
                Try
                contadorPessoas += 1
                ' The station number is the manager's code plus 1000000, so manager 57 writes
                ' under station 1000057. Every temporary and final row is keyed by it, so each
                ' manager's data replaces only its own.
                codPessoa = gestor.CodPessoa + 1000000
                Select Case mTipoIndicador
                    ' Movement is called once with level 0 because sGeraGraficosMov loops over all
                    ' three levels itself. The other indicators are called for levels 0, 1 and 2,
                    ' and they clear their report only on the first call.
                    Case MOVIMENTACAO
                        If gestor.CodPessoaSubordinados.Trim <> "" Then
                            sGeraGraficosMov(codPessoa, gestor.CodPessoaSubordinados, opRes)
                        End If
                    Case AFASTAMENTO
                        ' Six calls per manager, level by evaluation mode. The first call, level 0
                        ' with mode 0, clears the absence report for the station.
                        For opRes = 0 To 2
                            For opAvaliacao As Int16 = 0 To 1
                                If gestor.CodPessoaSubordinados.Trim <> "" Then
                                    sGeraGraficosAfast(codPessoa, gestor.CodPessoaSubordinados, opRes, opAvaliacao)
                                End If
                            Next
                        Next

                    Case ABSENTEISMO
                        For opRes = 0 To 2
                            If gestor.CodPessoaSubordinados.Trim <> "" Then
                                sGeraGraficosAbsent(codPessoa, gestor.CodPessoaSubordinados, opRes)
                            End If
                        Next
                    Case FINANCEIRO
                        For opRes = 0 To 2
                            If gestor.CodPessoaSubordinados.Trim <> "" Then
                                sGeraGraficosFinanc(codPessoa, gestor.CodPessoaSubordinados, opRes)
                            End If
                        Next

                End Select
                ' Transmission also runs for a manager with an empty list. The station's final
                ' rows are then replaced by whatever the temporary tables hold for that station.
                Select Case mTipoIndicador
                    Case MOVIMENTACAO
                        Call TransmiteMOVdaTemp(codPessoa)
                    Case AFASTAMENTO
                        Call TransmiteAFAdaTemp(codPessoa)
                    Case ABSENTEISMO
                        Call TransmiteABSdaTemp(codPessoa)
                    Case FINANCEIRO
                        Call TransmiteFINdaTemp(codPessoa)
                End Select
                Catch ex As Exception
                    CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "cmdProcessa_Click")
                End Try
            Next

            cronometro.Stop()
        Catch ex As Exception
            CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "cmdProcessa_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Lists company codes from EMPRESA where empReserva is null or not '1', in ascending order.
    ''' Any error ends the read silently and returns the codes collected so far.
    ''' </summary>
    Public Function sCarregaEmpresas() As List(Of String)
        Dim Sql As String = ""
        Dim rc As ADODB.Recordset
        Dim Retorno As New List(Of String)

        Try
            Sql = "SELECT * "
            Sql &= " FROM EMPRESA E WHERE "
            Sql &= " (E.empReserva Is Null Or E.empReserva <> '1')"
            Sql &= " ORDER BY E.empCodEmpresa ASC"

            rc = CR77LibLogin.HSIS.BDConexao.Execute(Sql, , 0)

            While Not rc.EOF
                Retorno.Add(rc.Fields("EmpCodEmpresa").Value)
                rc.MoveNext()
            End While

        Catch ex As Exception

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Gives each graph object and oEstrChefia the session's BDClasse and connection, reads the
    ''' parameters and parses the command line. For the "/S" mode it processes every listed company
    ''' in turn. Setting L_Main.sCodEmpSel before each cmdProcessa_Click call selects the company,
    ''' because the processing reads it from there.
    ''' </summary>
    Private Sub f80Importacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        oGrfTrab = New o76GrafMovTrab
        With oGrfTrab
            .BDClasse = CR77LibLogin.HSIS.BDClasse
            CR77LibLogin.SetaConexao(.BDConexao)
        End With

        oGrfOcor = New o76GrafMovOcorr
        With oGrfOcor
            .BDClasse = CR77LibLogin.HSIS.BDClasse
            CR77LibLogin.SetaConexao(.BDConexao)
        End With

        oGrfMovm = New o76GrafMovimento
        With oGrfMovm
            .BDClasse = CR77LibLogin.HSIS.BDClasse
            CR77LibLogin.SetaConexao(.BDConexao)
        End With

        oEstrChefia = New o77EstrutChefias
        With oEstrChefia
            .BDClasse = CR77LibLogin.HSIS.BDClasse
            CR77LibLogin.SetaConexao(.BDConexao)
        End With

        oGrfAf = New o76GrafAfastamento
        With oGrfAf
            .BDClasse = CR77LibLogin.HSIS.BDClasse
            CR77LibLogin.SetaConexao(.BDConexao)
        End With

        oGrfFin = New o76GrafFinanceiro
        With oGrfFin
            .BDClasse = CR77LibLogin.HSIS.BDClasse
            CR77LibLogin.SetaConexao(.BDConexao)
        End With

        sContParam102 = CR77Lib.oModObj.CR_fGetParamGlobal(102)
        sContParam103 = CR77Lib.oModObj.CR_fGetParamGlobal(103)
        sContParam104 = CR77Lib.oModObj.CR_fGetParamGlobal(104)
        sContParam105 = CR77Lib.oModObj.CR_fGetParamGlobal(105)
        sContParam106 = CR77Lib.oModObj.CR_fGetParamGlobal(106)
        sContParam107 = CR77Lib.oModObj.CR_fGetParamGlobal(107)
        sContParam108 = CR77Lib.oModObj.CR_fGetParamGlobal(108)
        sContParam109 = CR77Lib.oModObj.CR_fGetParamGlobal(109)
        sContParam110 = CR77Lib.oModObj.CR_fGetParamGlobal(110)
        sContParam111 = CR77Lib.oModObj.CR_fGetParamGlobal(111)
        ' A trailing comma is removed first, so "1,2," becomes "1,2" and neither the later split
        ' nor the IN lists get an empty last item.
        If sContParam102.EndsWith(",") Then
            sContParam102 = sContParam102.Substring(0, sContParam102.Length - 1)
        End If
        If sContParam103.EndsWith(",") Then
            sContParam103 = sContParam103.Substring(0, sContParam103.Length - 1)
        End If
        If sContParam104.EndsWith(",") Then
            sContParam104 = sContParam104.Substring(0, sContParam104.Length - 1)
        End If
        If sContParam105.EndsWith(",") Then
            sContParam105 = sContParam105.Substring(0, sContParam105.Length - 1)
        End If
        If sContParam106.EndsWith(",") Then
            sContParam106 = sContParam106.Substring(0, sContParam106.Length - 1)
        End If
        If sContParam107.EndsWith(",") Then
            sContParam107 = sContParam107.Substring(0, sContParam107.Length - 1)
        End If
        If sContParam108.EndsWith(",") Then
            sContParam108 = sContParam108.Substring(0, sContParam108.Length - 1)
        End If
        If sContParam109.EndsWith(",") Then
            sContParam109 = sContParam109.Substring(0, sContParam109.Length - 1)
        End If
        If sContParam110.EndsWith(",") Then
            sContParam110 = sContParam110.Substring(0, sContParam110.Length - 1)
        End If
        If sContParam111.EndsWith(",") Then
            sContParam111 = sContParam111.Substring(0, sContParam111.Length - 1)
        End If
        ' This makes a quoted SQL list. "A, B,C," becomes "A,B,C" and then "'A','B','C'", with any
        ' embedded quote doubled. Only 102, 103, 105 and 108 are used inside IN as strings.
        sContParam102 = sContParam102.Replace(" ", "")
        If sContParam102 <> "" Then sContParam102 = "'" & sContParam102.Replace("'", "''").Replace(",", "','") & "'"

        sContParam103 = sContParam103.Replace(" ", "")
        If sContParam103 <> "" Then sContParam103 = "'" & sContParam103.Replace("'", "''").Replace(",", "','") & "'"

        sContParam105 = sContParam105.Replace(" ", "")
        If sContParam105 <> "" Then sContParam105 = "'" & sContParam105.Replace("'", "''").Replace(",", "','") & "'"

        sContParam108 = sContParam108.Replace(" ", "")
        If sContParam108 <> "" Then sContParam108 = "'" & sContParam108.Replace("'", "''").Replace(",", "','") & "'"


        Dim votpasso() As String
        ' A command line of "/S/2" passes the UCase search for "/S" and splits into "", "S" and
        ' "2". UBound is then 2, which passes the > 1 test, and element 2 becomes indicator 2.
        votpasso = CR77Lib.gsCommand.Split("/"c)

        Dim vsCodEmp As New List(Of String)

        vsCodEmp = sCarregaEmpresas()

        If InStr(Trim(UCase(CR77Lib.gsCommand)), "/S") > 0 Then
            If UBound(votpasso) > 1 Then

                mTipoIndicador = votpasso(2)

                If mTipoIndicador > 0 And mTipoIndicador < 5 Then

                    ' Absence types are loaded once, before any company, because
                    ' sGeraGraficosAfast seeds its zero rows from them.
                    If mTipoIndicador = AFASTAMENTO Then
                        sCarregaTpAfast()
                    End If

                    For Each Empresa As String In vsCodEmp
                        L_Main.sCodEmpSel = Empresa
                        cmdProcessa_Click(sender, e)
                    Next

                End If
            End If
        End If
    End Sub

#Region "MOVIMENTAÇÃO"

    ''' <summary>
    ''' For each of the twelve months, phase 1 writes a work row for every listed person employed at
    ''' some point in that month. Phase 2 then reads those rows back for three levels (overall, by
    ''' branch, by branch and lotação) and writes five category totals per group through oGrfMovm.
    ''' Internal routines reached through pilhaNavegacao act as subroutines. Errors offer retry,
    ''' ignore or end, and every ending path goes through JUMPFIM, which records an audit entry.
    ''' </summary>
    Private Sub sGeraGraficosMov(ByVal pNroEstacao As Int64, ByVal pCodPessoas As String, ByVal pOpRes As Int16)
        Dim nroTpPess As Int16
        Dim iCont As Int32
        Dim pilhaNavegacao As Stack(Of Int32) = New Stack(Of Int32)
        Dim opNaoProc As Int16
        Dim opFAIL As Int16
        Dim opRes As Short
        Dim iAno, iMes As Int16
        Dim iUltDiaMes As Int16
        Dim opMOV As Int16
        Dim sSqlSel As String = ""

        On Error GoTo Erro

        Dim sAnoMesCancPer, sAnoMesPer, iAnoMesPer As Int32
        Dim vTpOrg As Int16 = 0 ' 1 = Origem Matriz / 2 = Origem Hist_Movtos
        Dim iAnoMesInic, iAnoMesFin As Int32
        Dim period As Int16
        Dim vNumAno As Int32
        Dim sAno, sMes, opPasso As Short
        Dim dFim, dInicEpocaCont As Date

        ' The window runs from the first day of the month eleven months back to the last day of
        ' the current month. Building it through "dd/mm/yyyy" text relies on dates printing day
        ' first, since Mid then reads the year at positions 7 to 10 and the month at 4 to 5.
        dInicEpocaCont = Date.Now.AddMonths(-11) & ""
        dInicEpocaCont = VB6Methods.Format6("01/" & VB6Methods.Format6(Month(dInicEpocaCont), "0#", 0, 0) & "/" & Year(dInicEpocaCont), "dd/mm/yyyy", 0, 0)

        dFim = Date.Now & ""
        iUltDiaMes = CR77Lib.oLib.CR_fUltimoDiaMes(Month(dFim), Year(dFim))

        dFim = VB6Methods.Format6(iUltDiaMes & "/" & VB6Methods.Format6(Month(dFim), "0#", 0, 0) & "/" & Year(dFim), "dd/mm/yyyy", 0, 0)

        iAnoMesInic = Val(Mid(dInicEpocaCont, 7, 4) & Mid(dInicEpocaCont, 4, 2))
        iAnoMesFin = Val(Mid(dFim, 7, 4) & Mid(dFim, 4, 2))

        period = 0
        vNumAno = iAnoMesInic
        Do
            period += 1
            If vNumAno > iAnoMesFin Then Exit Do

            sAno = Val(Strings.Left(vNumAno, 4))
            sMes = Val(Strings.Right(vNumAno, 2))
            sMes += 1
            If sMes = 13 Then
                sAno += 1
                sMes = 1
            End If
            vNumAno = VB6Methods.Format6(sAno, "000#", 0, 0) & VB6Methods.Format6(sMes, "0#", 0, 0)
        Loop
        '----------------------------------------------------

        contOcr = 0
        lgOcorr = 0

        sCodEmp = L_Main.sCodEmpSel
        oGrfOcor.CodEmpresa = sCodEmp
        oGrfOcor.NroEstacao = pNroEstacao
        ' Occurrences are cleared once per call, before all months, so they build up across the
        ' twelve competences.
        oGrfOcor.Exclui(True)

        ' Totals are cleared only when pOpRes is 0, which is how cmdProcessa_Click calls this
        ' method. pOpRes is then reused as the level counter.
        If pOpRes = 0 Then
            oGrfMovm.CodEmpresa = sCodEmp
            oGrfMovm.NroEstacao = pNroEstacao
            oGrfMovm.CodRelatorio = "GRAFMOV"
            oGrfMovm.CodGPS = 0
            oGrfMovm.Exclui(True, -1)
        End If

        vNumAno = iAnoMesInic
        Do

            ' Each pass sets the competence fields that fGeraRegCMov and fGravaOccorMov read while
            ' the month is processed.
            lsDtCompet = vNumAno
            llCompetencia = vNumAno

            iAno = Strings.Left(lsDtCompet, 4)
            iMes = Strings.Right(lsDtCompet, 2)

            dtInicio = VB6Methods.Format6("01/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
            iUltDiaMes = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno)

            dtFim = VB6Methods.Format6(iUltDiaMes & "/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)

            'BUSCAR PESSOAS COM MOVIMENTAÇÃO NO PERÍODO:
            'primeiro gera na temp somente os colaboradores
            'que foram achados no periodo:

            oGrfTrab.CodEmpresa = sCodEmp
            oGrfTrab.NroEstacao = pNroEstacao
            ' Work rows are cleared each month, so phase 2 sees only the people kept for this
            ' competence.
            oGrfTrab.Exclui(True)

            vrFaseProc = 1

            For opMOV = 1 To 1
                If opMOV = 1 Then
                    vTpOrg = 1
                    ' Joins the registration and person tables for the company, leaves out
                    ' candidates, and limits the rows to the manager's subordinates through the IN
                    ' list.
                    Sql = " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, PESSOA_FISICA"
                    Sql += " WHERE mteCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
                    Sql += " AND mteCandidato = 0"
                    Sql += " AND mteCodPessoa = pesCodPessoa"
                    Sql += " AND pesCodPessoa = pfuCodPessoa"
                    Sql += " AND pfuCodPessoa = pffCodPessoa"
                    Sql += " AND pffCodPessoa = pfiCodPessoa"
                Else
                    vTpOrg = 2
                    Sql = " FROM HIST_MOVIMENTACAO, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, PESSOA_FISICA"
                    Sql += " WHERE hmvCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
                    Sql += " AND hmvCodPessoa = pesCodPessoa"
                    Sql += " AND pesCodPessoa = pfuCodPessoa"
                    Sql += " AND pfuCodPessoa = pffCodPessoa"
                    Sql += " AND pffCodPessoa = pfiCodPessoa"
                End If
                For opRes = 1 To nroTpPess
                    If opRes = 1 Then
                        Sql += " AND (pesTipoPessoa = '" & vtTpPess(opRes) & "'"
                    Else
                        Sql += " OR pesTipoPessoa = '" & vtTpPess(opRes) & "'"
                    End If
                Next
                If nroTpPess > 0 Then
                    Sql += ")"
                End If

                Sql += " AND pfuCodPessoa IN (" & pCodPessoas & ")"

                If vTpOrg = 1 Then
                    sSqlSel = "SELECT  mteNroMatrExterno, mteNroFilial, pesNomeExtenso, pesNroFilial, pesMatrExterna,"
                    sSqlSel += " mteCodEmpresa, pesCodPessoa, pesTipoPessoa, pfiPISNumeroDigito,"
                    sSqlSel += " pfuDtInicioContrato, pfuCodLotacao, pffDtRescisao "
                Else
                    sSqlSel = "SELECT  hmvNroMatrExterno, hmvNroFilial, pesNomeExtenso, pesNroFilial, pesMatrExterna,"
                    sSqlSel += " hmvCodEmpresa, hmvDataMovimentacao, hmvTipoMovimentacao,"
                    sSqlSel += " pesCodPessoa, pesTipoPessoa, pfiPISNumeroDigito,"
                    sSqlSel += " pfuDtInicioContrato, pfuCodLotacao, pffDtRescisao "
                End If
                sSqlSel += Sql

                dsetmte = CR77LibLogin.HSIS.BDConexao.Execute(sSqlSel, , 0)

                Do While Not dsetmte.EOF

                    'tratar a entrada da empresa
                    If Not IsDBNull(dsetmte.Fields("pfuDtInicioContrato").Value) Then
                        ' Contract start and rescission are reduced to yyyymm numbers. A person
                        ' starting after the competence month, or rescinded before it, is skipped.
                        ' Starting or leaving inside the month still counts, so a rescission in
                        ' month yyyy05 keeps the person for competence yyyy05.
                        sAnoMesPer = Year(dsetmte.Fields("pfuDtInicioContrato").Value) & VB6Methods.Format6(Month(dsetmte.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                        If sAnoMesPer > llCompetencia Then GoTo JUMPREG
                    End If

                    If Not IsDBNull(dsetmte.Fields("pffDtRescisao").Value) Then
                        sAnoMesCancPer = Year(dsetmte.Fields("pffDtRescisao").Value) & VB6Methods.Format6(Month(dsetmte.Fields("pffDtRescisao").Value), "0#", 0, 0)
                        If sAnoMesCancPer < llCompetencia Then GoTo JUMPREG
                    End If

                    If opMOV = 1 Then
                    Else
                        iAnoMesPer = Year(dsetmte.Fields("hmvDataMovimentacao").Value) & VB6Methods.Format6(Month(dsetmte.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)

                        If iAnoMesPer < llCompetencia Then    'quando pegou entradas de empresa 

                            If dsetmte.Fields("hmvTipoMovimentacao").Value = "CS" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "FS" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "IS" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "TS" Then
                                GoTo JUMPREG
                            End If

                        End If

                        If iAnoMesPer > llCompetencia Then ' quando pegou rescisão 

                            If dsetmte.Fields("hmvTipoMovimentacao").Value = "CE" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "FE" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "IE" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "TE" Then
                                GoTo JUMPREG
                            End If

                        End If

                    End If

                    ' One work row per person kept, carrying the branch and lotação that later
                    ' drive the breaks.
                    With oGrfTrab
                        .CodEmpresa = sCodEmp
                        .NroEstacao = pNroEstacao
                        .CodPessoa = dsetmte.Fields("pesCodPessoa").Value
                        If opMOV = 1 Then
                            .NroFilial = dsetmte.Fields("mteNroFilial").Value
                        Else
                            .NroFilial = dsetmte.Fields("hmvNroFilial").Value
                        End If
                        .NomeColab = dsetmte.Fields("pesNomeExtenso").Value
                        .CodLotacao = dsetmte.Fields("pfuCodLotacao").Value
                        .SalvaDireto(1, True)
                    End With

JUMPREG:
                    iCont += 1
                    dsetmte.MoveNext()
                    'libera o processador para cuidar de outras tarefas.
                    VB6Methods.DoEvents6()
                Loop

            Next

            ' The call with 9 follows the batch of calls with 1, the same order every graph object
            ' here uses.
            oGrfTrab.SalvaDireto(9, True)

            dsetmte = Nothing
            dsetvr = Nothing

            'LOOP QUE DETERMINA as quebras dos gráficos (geral, filial, lotação)
            opPasso = 1
            pOpRes = 0
            Do

                vTpOrg = 0
                vrFaseProc = 2

                'define as variaveis totalizadoras
                vrTot1Dia = 0
                vrTot1Empr = 0
                vrTotReemp = 0
                vrTotTraEn = 0
                vrTotReInt = 0
                vrTotPrzDet = 0
                vrTotSemJu = 0
                vrTotJusCa = 0
                vrTotEspon = 0
                vrTotApose = 0
                vrTotMorte = 0
                vrTotTraSa = 0
                vrTotTerCo = 0
                vrTotTermPrz = 0
                vrTotUDia = 0

                ' Reads back this station's work rows joined to person data, which supplies the
                ' admission and rescission codes and dates.
                Sqln = " FROM RGL_GRAF_MOV_TRAB_TMP, PESSOA_PESS, PESSOA_FUNC,"
                Sqln += " PESSOA_FIS_FUNC,  PESSOA_FISICA"
                Sqln += " WHERE  CodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
                Sqln += " AND CodPessoa = pesCodPessoa"
                Sqln += " AND pesCodPessoa = pfuCodPessoa"
                Sqln += " AND pfuCodPessoa = pffCodPessoa"
                Sqln += " AND pesCodPessoa = pfiCodPessoa"
                Sqln += " AND NroEstacao = " & pNroEstacao

                iCont = 0
                Sql = "SELECT CodPessoa, NroFilial, NomeColab, CodLotacao,"
                Sql += " pesTipoPessoa, pesMatrExterna, pesNroFilial,"
                Sql += " pesNomeExtenso,"
                Sql += " pffDtRescisao, pffCAGEDCausaResc, pffCAGEDTpAdmissao,"
                Sql += " pfuDtInicioContrato, CodEmpresa"
                Sql += Sqln

                ' The sort puts each group's rows next to each other, which the break detection
                ' below depends on.
                If pOpRes = 0 Then
                    Sql += " ORDER BY CodPessoa ASC"
                ElseIf pOpRes = 1 Then
                    Sql += " ORDER BY NroFilial, CodPessoa ASC"
                ElseIf pOpRes = 2 Then
                    Sql += " ORDER BY NroFilial, CodLotacao, CodPessoa ASC"
                End If

                dsetcgo = CR77LibLogin.HSIS.BDConexao.Execute(Sql, , 0)

                ' A month with no work rows goes straight to the next level, and nothing is
                ' written for this level.
                If dsetcgo.EOF Then
                    GoTo GERA_REGFINAL
                End If
                vTpOrg = 3

                ' At a level that breaks, the previous keys start from the first row, and
                ' otherwise they start from 0 and the filler text. Either way the first row never
                ' triggers a break.
                iNroFilialAnt = 0
                sCodLotacaoAnt = "XXXXXXXXXXXXXXXXX"

                If pOpRes = 1 Then
                    iNroFilialAnt = dsetcgo.Fields("NroFilial").Value
                ElseIf pOpRes = 2 Then
                    iNroFilialAnt = dsetcgo.Fields("NroFilial").Value
                    sCodLotacaoAnt = dsetcgo.Fields("CodLotacao").Value
                End If

                ' The header fields mark the level: TipoQuebraRelatorio is 1, 2 or 3, and
                ' TipoQuebraLotacao is 1 only at the lotação level.
                With oGrfMovm
                    .NroEstacao = pNroEstacao
                    .CodRelatorio = "GRAFMOV"
                    .CodEmpresa = L_Main.sCodEmpSel
                    .TipoRelatorio = 1
                    If pOpRes = 0 Then
                        .TipoQuebraRelatorio = 1    ' / 2 = cod filial / 3 = cod lotacao
                        .TipoQuebraLotacao = 0
                    ElseIf pOpRes = 1 Then
                        .TipoQuebraRelatorio = 2    ' / 2 = cod filial / 3 = cod lotacao
                        .TipoQuebraLotacao = 0
                    Else
                        .TipoQuebraRelatorio = 3    ' / 2 = cod filial / 3 = cod lotacao
                        .TipoQuebraLotacao = 1
                    End If
                End With

                Do While Not dsetcgo.EOF

                    iNroFilialAtu = 0
                    sCodLotacaoAtu = "XXXXXXXXXXXXXXXXX"

                    If pOpRes = 1 Then

                        iNroFilialAtu = dsetcgo.Fields("NroFilial").Value

                    ElseIf pOpRes = 2 Then

                        iNroFilialAtu = dsetcgo.Fields("NroFilial").Value
                        sCodLotacaoAtu = dsetcgo.Fields("CodLotacao").Value

                    End If

                    ' Same branch and lotação: the row is only counted. A new lotação in the same
                    ' branch writes the previous group's totals (code 1) and its zero rows (code
                    ' 2), moves the keys (code 3), then counts the row. A new branch follows the
                    ' same path through codes 4 to 6. A result of -1 from fGeraRegCMov ends the
                    ' whole call.
                    If iNroFilialAnt = iNroFilialAtu Then
                        If sCodLotacaoAnt = sCodLotacaoAtu Then

                            opFAIL = fGeraRegCMov(pNroEstacao)
                            If opFAIL = -1 Then
                                GoTo JUMPFIM
                            Else
                                GoTo Proximo
                            End If
                        End If
                        pilhaNavegacao.Push(1)
                        GoTo TotUmaQuebra
                    Else
                        GoTo MudouFilial
                    End If
RETORNO1:
                    pilhaNavegacao.Push(2)
                    GoTo TotalNumFunc
RETORNO2:
                    pilhaNavegacao.Push(3)
                    GoTo AcertaContadores
RETORNO3:
                    opFAIL = fGeraRegCMov(pNroEstacao)
                    If opFAIL = -1 Then
                        GoTo JUMPFIM
                    Else
                        GoTo Proximo
                    End If
MudouFilial:
                    pilhaNavegacao.Push(4)
                    GoTo TotUmaQuebra
RETORNO4:
                    pilhaNavegacao.Push(5)
                    GoTo TotalNumFunc
RETORNO5:
                    pilhaNavegacao.Push(6)
                    GoTo AcertaContadores
RETORNO6:
                    opFAIL = fGeraRegCMov(pNroEstacao)
                    If opFAIL = -1 Then
                        GoTo JUMPFIM
                    End If

Proximo:
                    iCont += 1
                    dsetcgo.MoveNext()

                    'libera o processador para cuidar de outras tarefas.
                    VB6Methods.DoEvents6()
                Loop
                ' After the last row, the final group's totals and zero rows are written, and code
                ' 8 then returns to GERA_REGFINAL.
                pilhaNavegacao.Push(7)
                GoTo TotUmaQuebra
RETORNO7:
                pilhaNavegacao.Push(8)
                GoTo TotalNumFunc
GERA_REGFINAL:
                opPasso += 1
                pOpRes += 1
            Loop While opPasso < 4

            ' Advances the competence: a value ending in 12 becomes the next year with month 01,
            ' and "000#" and "0#" keep the parts at four and two digits.
            sAno = Val(Strings.Left(vNumAno, 4))
            sMes = Val(Strings.Right(vNumAno, 2))
            sMes += 1
            If sMes = 13 Then
                sAno += 1
                sMes = 1
            End If
            vNumAno = VB6Methods.Format6(sAno, "000#", 0, 0) & VB6Methods.Format6(sMes, "0#", 0, 0)
        Loop While vNumAno <= iAnoMesFin

        ' One final save with 9 follows every month and every level.
        oGrfMovm.SalvaDireto(9, True)

JUMPFIM:
        CR77Lib.oAudit.CR_Registra("Gráficos Movimentação")
        Exit Sub

Erro:
        ' Codes 4 and 5 retry or skip the failing line. Any other choice refreshes the form and
        ' ends through JUMPFIM.
        opNaoProc = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Gráficos Movimentação", 0)
        Select Case opNaoProc
            Case 4          'RETRY
                Resume
            Case 5          'IGNORE
                Resume Next
        End Select
        Me.Refresh()
        Resume JUMPFIM
        Resume

' Writes five rows for the previous group with CodPessoa 1. Take a group where A and C started
' earlier, B was admitted with "10", and C was rescinded with "31" in the month. Then vrTot1Dia is
' 2, vrTot1Empr is 1, vrTotUDia is 0 and vrTotSemJu is 1, so Ativos is 2, Admitidos 1 and
' Demitidos 1.
TotUmaQuebra:
        oGrfMovm.NroFilial = iNroFilialAnt
        oGrfMovm.CodLotacao = sCodLotacaoAnt
        oGrfMovm.CodGPS = 0
        oGrfMovm.CodArea = "XXXXXXXXXXXXXXXXX"
        oGrfMovm.CodPessoa = 1
        oGrfMovm.Competencia = vNumAno

        oGrfMovm.CodQuebra = 1
        oGrfMovm.DenomQuebra = "1 - Ativos"
        oGrfMovm.ValorInteiro = vrTotUDia + vrTot1Dia
        oGrfMovm.SalvaDireto(1, True)

        oGrfMovm.CodQuebra = 2
        oGrfMovm.DenomQuebra = "2 - Admitidos"
        oGrfMovm.ValorInteiro = vrTot1Empr + vrTotReemp + vrTotReInt + vrTotPrzDet
        oGrfMovm.SalvaDireto(1, True)

        oGrfMovm.CodQuebra = 3
        oGrfMovm.DenomQuebra = "3 - Demitidos"
        oGrfMovm.ValorInteiro = vrTotSemJu + vrTotJusCa + vrTotEspon + vrTotTermPrz + vrTotTerCo + vrTotApose + vrTotMorte
        oGrfMovm.SalvaDireto(1, True)

        oGrfMovm.CodQuebra = 4
        oGrfMovm.DenomQuebra = "4 - Transf./Entrada"
        oGrfMovm.ValorInteiro = vrTotTraEn
        oGrfMovm.SalvaDireto(1, True)

        oGrfMovm.CodQuebra = 5
        oGrfMovm.DenomQuebra = "5 - Transf./Saída"
        oGrfMovm.ValorInteiro = vrTotTraSa
        oGrfMovm.SalvaDireto(1, True)

        'zera contadores para próxima quebra
        vrTot1Dia = 0
        vrTot1Empr = 0
        vrTotReemp = 0
        vrTotTraEn = 0
        vrTotReInt = 0
        vrTotPrzDet = 0
        vrTotSemJu = 0
        vrTotJusCa = 0
        vrTotEspon = 0
        vrTotApose = 0
        vrTotMorte = 0
        vrTotTraSa = 0
        vrTotTerCo = 0
        vrTotTermPrz = 0
        vrTotUDia = 0
        GoTo RetornaSub

' Writes the same five categories for the previous group with CodPessoa 0 and value 0. It runs
' after every group's totals.
TotalNumFunc:
        oGrfMovm.NroFilial = iNroFilialAnt
        oGrfMovm.CodLotacao = sCodLotacaoAnt
        oGrfMovm.CodGPS = 0
        oGrfMovm.CodArea = "XXXXXXXXXXXXXXXXX"
        oGrfMovm.CodPessoa = 0
        oGrfMovm.Competencia = vNumAno

        oGrfMovm.CodQuebra = 1
        oGrfMovm.DenomQuebra = "1 - Ativos"
        oGrfMovm.ValorInteiro = 0
        oGrfMovm.SalvaDireto(1, True)

        oGrfMovm.CodQuebra = 2
        oGrfMovm.DenomQuebra = "2 - Admitidos"
        oGrfMovm.ValorInteiro = 0
        oGrfMovm.SalvaDireto(1, True)

        oGrfMovm.CodQuebra = 3
        oGrfMovm.DenomQuebra = "3 - Demitidos"
        oGrfMovm.ValorInteiro = 0
        oGrfMovm.SalvaDireto(1, True)

        oGrfMovm.CodQuebra = 4
        oGrfMovm.DenomQuebra = "4 - Transf./Entrada"
        oGrfMovm.ValorInteiro = 0
        oGrfMovm.SalvaDireto(1, True)

        oGrfMovm.CodQuebra = 5
        oGrfMovm.DenomQuebra = "5 - Transf./Saída"
        oGrfMovm.ValorInteiro = 0
        oGrfMovm.SalvaDireto(1, True)

        GoTo RetornaSub

' Moves the current keys into the previous ones and then falls through to RetornaSub.
AcertaContadores:
        iNroFilialAnt = iNroFilialAtu
        sCodLotacaoAnt = sCodLotacaoAtu

RetornaSub:
        ' Pops the code pushed before the jump and returns to the matching label. An empty stack
        ' raises error 3, which goes to Erro.
        If pilhaNavegacao.Count = 0 Then Err.Raise(3)

        Select Case pilhaNavegacao.Pop
            Case 1
                GoTo RETORNO1
            Case 2
                GoTo RETORNO2
            Case 3
                GoTo RETORNO3
            Case 4
                GoTo RETORNO4
            Case 5
                GoTo RETORNO5
            Case 6
                GoTo RETORNO6
            Case 7
                GoTo RETORNO7
            Case 8
                GoTo GERA_REGFINAL
        End Select

    End Sub
    ''' <summary>
    ''' Returns 0 when the current dsetmte person has an entry movement (CE, FE, IE or TE) in the
    ''' same company and branch after dtFim, and 1 when there is none. It returns -1 when an error
    ''' is neither retried nor ignored.
    ''' </summary>
    Private Function fVerifTransfMov() As Int16
        Dim rc As ADODB.Recordset
        Dim iSql As String = ""
        Dim opNaoProc As Short

        On Error GoTo Erro

        iSql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetmte.Fields("pesCodPessoa").Value
        iSql &= " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' " & "and hmvNroFilial = " & dsetmte.Fields("mteNroFilial").Value
        iSql &= " AND hmvDataMovimentacao > " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.HSIS.BDClasse)
        iSql &= " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
        iSql &= " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"
        iSql &= " ORDER BY hmvDataMovimentacao DESC"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(iSql, , 0)

        If Not rc.EOF Then
            fVerifTransfMov = 0
        Else
            fVerifTransfMov = 1
        End If

FIM:
        If Not rc Is Nothing Then rc.Close()

        rc = Nothing
        iSql = ""
        Exit Function

Erro:
        opNaoProc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verif. Transferência")
        Select Case opNaoProc
            Case 4          'RETRY
                Resume
            Case 5          'IGNORE
                Resume Next
        End Select
        fVerifTransfMov = -1
        Resume FIM
    End Function
    ''' <summary>
    ''' Counts the current dsetcgo row into the movement counters for the competence in
    ''' llCompetencia. It returns 0 on success and -1 when saving an occurrence fails or an error is
    ''' not retried or ignored.
    ''' </summary>
    Private Function fGeraRegCMov(ByVal pNroEstacao As Int64) As Int16
        Dim r1, r2 As ADODB.Recordset
        Dim iRet As Int16
        Dim iCompet As Integer
        Dim opNaoProc As Short

        Const cpTpOrgMov As Int16 = 3


        On Error GoTo Erro
        ' sCodEmp is reloaded from the row so that an occurrence written below carries the row's
        ' company.
        sCodEmp = "" & dsetcgo.Fields("CodEmpresa").Value

        'INCREMENTA ACUMULADOR
        If VB6Methods.Format6(dsetcgo.Fields("pfuDtInicioContrato").Value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dtInicio, "yyyy/mm/dd", 0, 0) Then
            If Not IsDBNull(dsetcgo.Fields("pffCAGEDTpAdmissao").Value) Then
                Select Case dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                    Case "10" : vrTot1Empr += 1 : vrTotUDia += 1
                    Case "20" : vrTotReemp += 1 : vrTotUDia += 1
                    Case "25" : vrTotPrzDet += 1 : vrTotUDia += 1
                    Case "35" : vrTotReInt += 1 : vrTotUDia += 1
                    Case Else
                        vrOcorrencia = "Código de admissão inválido"
                        iRet = fGravaOccorMov(pNroEstacao, cpTpOrgMov)
                        If iRet = -1 Then
                            fGeraRegCMov = -1
                            GoTo JUMPFIM
                        End If
                End Select
            Else
                vrOcorrencia = "Código de admissão inválido"
                iRet = fGravaOccorMov(pNroEstacao, cpTpOrgMov)
                If iRet = -1 Then
                    fGeraRegCMov = -1
                    GoTo JUMPFIM
                End If
            End If
        Else
            vrTot1Dia += 1
        End If
        ' A rescission counts only when its yyyymm equals the competence. Having no rescission
        ' leaves iCompet at 0, which never matches. Each known cause code raises its own counter
        ' and lowers vrTotUDia, and an unknown or missing code writes an occurrence.
        If Not IsDBNull(dsetcgo.Fields("pffDtRescisao").Value) Then
            iCompet = Year(dsetcgo.Fields("pffDtRescisao").Value) & VB6Methods.Format6(Month(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
        Else
            iCompet = 0
        End If
        If iCompet = llCompetencia Then
            If Not IsDBNull(dsetcgo.Fields("pffCAGEDCausaResc").Value) Then
                Select Case dsetcgo.Fields("pffCAGEDCausaResc").Value
                    Case "31" : vrTotSemJu += 1 : vrTotUDia -= 1
                    Case "32" : vrTotJusCa += 1 : vrTotUDia -= 1
                    Case "40" : vrTotEspon += 1 : vrTotUDia -= 1
                    Case "43" : vrTotTermPrz += 1 : vrTotUDia -= 1
                    Case "45" : vrTotTerCo += 1 : vrTotUDia -= 1
                    Case "50" : vrTotApose += 1 : vrTotUDia -= 1
                    Case "60" : vrTotMorte += 1 : vrTotUDia -= 1
                    Case Else
                        vrOcorrencia = "Código de rescisao inválido"
                        iRet = fGravaOccorMov(pNroEstacao, cpTpOrgMov)
                        If iRet = -1 Then
                            fGeraRegCMov = -1
                            GoTo JUMPFIM
                        End If
                End Select
            Else
                vrOcorrencia = "Código de rescisão inválido"
                iRet = fGravaOccorMov(pNroEstacao, cpTpOrgMov)
                If iRet = -1 Then
                    fGeraRegCMov = -1
                    GoTo JUMPFIM
                End If
            End If
        End If

        fGeraRegCMov = 0
JUMPFIM:
        If Not r1 Is Nothing Then r1.Close()
        r1 = Nothing

        If Not r2 Is Nothing Then r2.Close()
        r2 = Nothing

        ' Clears the shared Sql field. sGeraGraficosMov rebuilds it before every query it runs.
        Sql = ""

        Exit Function
Erro:
        opNaoProc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Gráficos Movimentação  Matr.: " & dsetcgo.Fields("pesMatrExterna").Value & " Sql: " & Sql)
        Select Case opNaoProc
            Case 4          'RETRY
                Resume
            Case 5          'IGNORE
                Resume Next
        End Select
        fGeraRegCMov = -1
        Resume JUMPFIM
    End Function
    ''' <summary>
    ''' Saves one occurrence row for the current person. In phase 1 it reads dsetmte, taking the
    ''' branch from the column named by pTpOrg; in phase 2 it reads dsetcgo. It returns 0 on success
    ''' and -1 after a reported error.
    ''' </summary>
    Private Function fGravaOccorMov(ByVal pNroEstacao As Int64, ByRef pTpOrg As Int16) As Int16
        Dim iRet As Boolean
        On Error GoTo Erro

        With oGrfOcor
            If vrFaseProc = 1 Then
                .FaseProc = 1
                .CodEmpresa = sCodEmp
                .NroEstacao = pNroEstacao
                If pTpOrg = 1 Then
                    .NroFilial = dsetmte.Fields("mteNroFilial").Value
                Else
                    .NroFilial = dsetmte.Fields("hmvNroFilial").Value
                End If
                .CodTipoPessoa = dsetmte.Fields("pesTipoPessoa").Value
                .CodPessoa = dsetmte.Fields("pesCodPessoa").Value
                .Ocorrencia = vrOcorrencia
                .NroFilialAtu = dsetmte.Fields("pesnroFilial").Value
                .NroMatrExterno = dsetmte.Fields("pesMatrExterna").Value
            Else
                .FaseProc = 2
                .CodEmpresa = sCodEmp
                .NroEstacao = pNroEstacao
                .NroFilial = dsetcgo.Fields("NroFilial").Value
                .CodTipoPessoa = dsetcgo.Fields("pesTipoPessoa").Value
                .CodPessoa = dsetcgo.Fields("CodPessoa").Value
                .Ocorrencia = vrOcorrencia
                .NroFilialAtu = dsetcgo.Fields("pesnroFilial").Value
                .NroMatrExterno = dsetcgo.Fields("pesMatrExterna").Value
            End If
            ' The sequence number grows with each occurrence of the call, so rows of one station
            ' differ by NroSeql.
            contOcr += 1
            .NroSeql = contOcr
            ' When BuscaChave finds the key, Salva is called with 0; otherwise it is called with
            ' 1.
            iRet = .BuscaChave(True)
            .Salva(If(iRet, 0, 1), True)
        End With
        lgOcorr = 1

        Return 0

JUMPFIM:
        Exit Function

Erro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inclusão de Ocorrência")
        fGravaOccorMov = -1
        Resume JUMPFIM
    End Function
    ''' <summary>
    ''' Replaces the station's final movement rows with its temporary ones. All three final tables
    ''' are emptied for the station before any copy, so no earlier row for that station remains
    ''' alongside the new ones.
    ''' </summary>
    Private Sub TransmiteMOVdaTemp(ByVal pNroEstacao As Int64)
        Dim sql As String = ""
        Dim sqlWhere As String = ""


        sqlWhere = String.Format(" WHERE NroEstacao = {0} ", pNroEstacao)

        CR77LibLogin.HSIS.BDConexao.Execute(String.Format("DELETE FROM RGL_GRAF_MOV_OCORR {0}", sqlWhere), , -1)
        CR77LibLogin.HSIS.BDConexao.Execute(String.Format("DELETE FROM RGL_GRAF_MOV_TRAB {0}", sqlWhere), , -1)
        CR77LibLogin.HSIS.BDConexao.Execute(String.Format("DELETE FROM RGL_GRAF_MOVIMENTO {0}", sqlWhere), , -1)

        sql = String.Format("INSERT INTO RGL_GRAF_MOV_OCORR select * from RGL_GRAF_MOV_OCORR_TMP {0}", sqlWhere)
        CR77LibLogin.HSIS.BDConexao.Execute(sql, , -1)

        sql = String.Format("INSERT INTO RGL_GRAF_MOV_TRAB select * from RGL_GRAF_MOV_TRAB_TMP {0}", sqlWhere)
        CR77LibLogin.HSIS.BDConexao.Execute(sql, , -1)

        sql = String.Format("INSERT INTO RGL_GRAF_MOVIMENTO select * from RGL_GRAF_MOVIMENTO_TMP {0}", sqlWhere)
        CR77LibLogin.HSIS.BDConexao.Execute(sql, , -1)
    End Sub
#End Region

#Region "ABSENTISMO"
    ''' <summary>
    ''' Sums two payroll subgroups (parameters 110 and 111 within group 109) per person and month
    ''' over the window, for one level (0 overall, 1 by branch, 2 by branch and lotação). It writes
    ''' them through oGrfFin under report GRFABS. Breaks on branch, lotação, person and competence
    ''' are detected on sorted rows, with subroutines reached through pilhaNavegacao. Errors are
    ''' shown and end the call.
    ''' </summary>
    Private Sub sGeraGraficosAbsent(ByVal pNroEstacao As Int64, ByVal pCodPessoas As String, ByVal pOtOpcEmis As Int16)
        Dim pNrofilialAtu, iCodGPSAtu As Int16
        Dim pilhaNavegacao As Stack(Of Int32) = New Stack(Of Int32)

        On Error GoTo Erro

        Dim rc As ADODB.Recordset
        Dim pCodLotacaoAtu As String = ""
        Dim pNrofilialAnt, iCodGPS As Int16
        Dim pCodLotacaoAnt As String = ""
        Dim VetOT(2) As TD_Subgrupos
        Dim UCodPessoaAnt, UComptAnt As Int32
        Dim opRes, opSub1, opSub2 As Int16
        Dim sqlu0 As String = ""
        Dim sqlu1 As String = ""
        Dim iCont, iAnoMesInic, iAnoMesFin As Int32
        Dim period As Int16
        Dim vNumAno As Int32
        Dim sAno, sMes As Int16
        Dim tpControle As String
        Dim dInicEpocaCont, dFim As Date
        Dim iUltDiaMes As Int16
        Dim iNomeGrupamento As String = ""
        Dim iNomeGrupamento2 As String = ""
        Dim opNaoProc As Int16    'OPCOES APRESENTADAS QDO OCORREM ERROS

        ' The parameters are converted implicitly: 109, 110 and 111 become Int16 codes, and 108
        ' stays the quoted list built at load.
        tpControle = sContParam108
        opRes = sContParam109
        opSub1 = sContParam110

        iNomeGrupamento = CR77Lib.oModObj.CR_f77GetNomeGrupamento("000", opRes, opSub1)

        opSub2 = sContParam111

        iNomeGrupamento2 = CR77Lib.oModObj.CR_f77GetNomeGrupamento("000", opRes, opSub2)

        dInicEpocaCont = Date.Now.AddMonths(-11) & ""
        dInicEpocaCont = VB6Methods.Format6("01/" & VB6Methods.Format6(Month(dInicEpocaCont), "0#", 0, 0) & "/" & Year(dInicEpocaCont), "dd/mm/yyyy", 0, 0)

        dFim = Date.Now & ""
        iUltDiaMes = CR77Lib.oLib.CR_fUltimoDiaMes(Month(dFim), Year(dFim))

        dFim = VB6Methods.Format6(iUltDiaMes & "/" & VB6Methods.Format6(Month(dFim), "0#", 0, 0) & "/" & Year(dFim), "dd/mm/yyyy", 0, 0)

        iAnoMesInic = Val(Mid(dInicEpocaCont, 7, 4) & Mid(dInicEpocaCont, 4, 2))
        iAnoMesFin = Val(Mid(dFim, 7, 4) & Mid(dFim, 4, 2))

        period = 0
        vNumAno = iAnoMesInic
        Do
            period += 1
            sAno = Val(Strings.Left(vNumAno, 4))
            sMes = Val(Strings.Right(vNumAno, 2))
            sMes += 1
            If sMes = 13 Then
                sAno += 1
                sMes = 1
            End If
            vNumAno = VB6Methods.Format6(sAno, "000#", 0, 0) & VB6Methods.Format6(sMes, "0#", 0, 0)
            If vNumAno > iAnoMesFin Then Exit Do
        Loop

        ' Only the level-0 call clears the report, so rows from levels 1 and 2 add to it.
        If pOtOpcEmis = 0 Then
            oGrfFin.NroEstacao = pNroEstacao
            oGrfFin.CodEmpresa = L_Main.sCodEmpSel
            oGrfFin.CodRelatorio = "GRFABS"
            oGrfFin.Exclui(True)
        End If

        'ABSENTISMO:
        'supõe que o absenteismo é por quantidade, e não valor!

        sqlu1 = " FROM"
        sqlu1 += " FICHAFINANC_HEADER, FICHAFINANC_DETALHE, GRUPAMENTO_RUBRICA, GRUPAMENTO"
        sqlu1 += " WHERE fihCodEmpresa = '" & Replace(L_Main.sCodEmpSel, "'", "''") & "'"
        sqlu1 += " AND fihDataCompet >= " & iAnoMesInic
        sqlu1 += " AND fihDataCompet <= " & iAnoMesFin
        sqlu1 += " AND fihDtInicVigencia >= " & CR77Lib.oLib.CR_FormatData(dInicEpocaCont, CR77LibLogin.HSIS.BDClasse)
        sqlu1 += " AND fihDtFimVigencia <= " & CR77Lib.oLib.CR_FormatData(dFim, CR77LibLogin.HSIS.BDClasse)

        ' Without parameter 108 every secondary payroll type is included.
        If sContParam108.Trim <> "" Then
            sqlu1 += " AND fihTipoFolhaSecund IN (" & tpControle & ")"
        End If

        sqlu1 += " AND fihCodPessoa IN (" & pCodPessoas & ")"

        'conjunto Ficha Header com Detalhe
        sqlu1 += " AND finCodPessoa = fihCodPessoa"
        sqlu1 += " AND finDataCompet = fihDataCompet"
        sqlu1 += " And finTipoFolha = fihTipoFolha"
        sqlu1 += " AND finTipoFolhaSecund = fihTipoFolhaSecund"
        sqlu1 += " AND finDtInicVigencia =  fihDtInicVigencia"
        sqlu1 += " And finCaracFolha = fihCaracFolha"

        'liga com tabelas auxiliares (rubricas e grupamentos)
        sqlu1 += " And finCodigoRubrica = grrCodigoRubrica"
        sqlu1 += " And grrCodEmpresa = gsgCodEmpresa"
        sqlu1 += " And grrCodGrupo = gsgCodGrupo"
        sqlu1 += " And grrCodSubGrupo = gsgCodSubGrupo"
        sqlu1 += " And grrCodGrupo = " & opRes

        ' Only the two configured subgroups are read, which matches the two slots of VetOT.
        sqlu1 += " And (grrCodSubGrupo = " & opSub1 & " Or grrCodSubGrupo = " & opSub2 & ")"

        sqlu0 = "SELECT FICHAFINANC_DETALHE.*, GRUPAMENTO_RUBRICA.*, GRUPAMENTO.*, "
        sqlu0 += " FICHAFINANC_HEADER.fihNroFilial, FICHAFINANC_HEADER.fihCodLotacao, FICHAFINANC_HEADER.fihCodPessoa, FICHAFINANC_HEADER.fihDataCompet"
        sqlu0 += sqlu1

        '*************************************ORDENAÇÃO FINAL
        If pOtOpcEmis = 0 Then
            sqlu0 += " ORDER BY fihCodPessoa, fihDataCompet,grrCodSubGrupo, grrCodigoRubrica ASC"
        ElseIf pOtOpcEmis = 1 Then
            sqlu0 += " ORDER BY fihNroFilial, fihCodPessoa, fihDataCompet,grrCodSubGrupo, grrCodigoRubrica  ASC"
        ElseIf pOtOpcEmis = 2 Then
            sqlu0 += " ORDER BY fihNroFilial, fihCodLotacao, fihCodPessoa, fihDataCompet,grrCodSubGrupo, grrCodigoRubrica  ASC"
        End If

        rc = CR77LibLogin.HSIS.BDConexao.Execute(sqlu0, , 0)

        ' Without matching rows the call writes nothing, not even zero rows for the months.
        If rc.EOF Then
            Exit Sub
        End If

        iCont = 0
        pNrofilialAnt = 0
        iCodGPS = 0
        pCodLotacaoAnt = "XXXXXXXXXXXXXXXXX"

        ' As in the movement totals, the keys of a level that does not break stay at 0 and the
        ' filler text, so they always compare equal.
        If pOtOpcEmis = 1 Then
            pNrofilialAnt = rc.Fields("fihNroFilial").Value
        ElseIf pOtOpcEmis = 2 Then
            pNrofilialAnt = rc.Fields("fihNroFilial").Value
            pCodLotacaoAnt = rc.Fields("fihCodLotacao").Value
        End If

        UCodPessoaAnt = rc.Fields("fihCodPessoa").Value
        UComptAnt = rc.Fields("fihDataCompet").Value

        With oGrfFin
            .NroEstacao = pNroEstacao
            .CodRelatorio = "GRFABS"
            .CodEmpresa = L_Main.sCodEmpSel
            .TipoRelatorio = 1           'baseado em valores horas/valores dinheiro/qtd pessoas
            If pOtOpcEmis = 0 Then
                .TipoQuebraRelatorio = 1    ' / 2 = cod filial / 3 = cod lotacao
                .TipoQuebraLotacao = 0
            ElseIf pOtOpcEmis = 1 Then
                .TipoQuebraRelatorio = 2    ' / 2 = cod filial / 3 = cod lotacao
                .TipoQuebraLotacao = 0
            Else
                .TipoQuebraRelatorio = 3    ' / 2 = cod filial / 3 = cod lotacao
                .TipoQuebraLotacao = 1
            End If
        End With

        'agora faz as mudanças de pessoa no arquivo de saída:
        Do While Not rc.EOF

            pNrofilialAtu = 0
            iCodGPSAtu = 0
            pCodLotacaoAtu = "XXXXXXXXXXXXXXXXX"

            If pOtOpcEmis = 1 Then
                pNrofilialAtu = rc.Fields("fihNroFilial").Value
            ElseIf pOtOpcEmis = 2 Then
                pNrofilialAtu = rc.Fields("fihNroFilial").Value
                pCodLotacaoAtu = rc.Fields("fihCodLotacao").Value
            End If

            ' Same person and competence: accumulate (code 1). New competence: total the
            ' person-month, move the keys, accumulate (codes 2 to 4). New person: the same through
            ' codes 5 to 7. A new lotação or branch also writes the zero rows for every month
            ' (codes 8 to 11 and 23 to 26). Codes 1, 4, 7, 11 and 26 all resume at Proximo.
            If pNrofilialAnt = pNrofilialAtu Then
                If pCodLotacaoAnt = pCodLotacaoAtu Then
                    If UCodPessoaAnt = rc.Fields("fihCodPessoa").Value Then
                        If UComptAnt = rc.Fields("fihDataCompet").Value Then
                            'agrupar este registro com o anterior
                            pilhaNavegacao.Push(1)
                            GoTo AcumulaSubgrupos
                        End If
                        pilhaNavegacao.Push(2)
                        GoTo TotUmaPessoa
                    Else
                        GoTo MudouPessoa
                    End If
                Else
                    GoTo MudouLotacao
                End If
            Else
                GoTo MudouFilial
            End If
RETORNO2:
            pilhaNavegacao.Push(3)
            GoTo AcertaAnteriores
RETORNO3:
            pilhaNavegacao.Push(4)
            GoTo AcumulaSubgrupos
MudouPessoa:
            pilhaNavegacao.Push(5)
            GoTo TotUmaPessoa
RETORNO5:
            pilhaNavegacao.Push(6)
            GoTo AcertaAnteriores
RETORNO6:
            pilhaNavegacao.Push(7)
            GoTo AcumulaSubgrupos
MudouLotacao:
            pilhaNavegacao.Push(8)
            GoTo TotUmaPessoa
RETORNO8:
            pilhaNavegacao.Push(9)
            GoTo TotMeses
RETORNO9:
            pilhaNavegacao.Push(10)
            GoTo AcertaAnteriores
RETORNO10:
            pilhaNavegacao.Push(11)
            GoTo AcumulaSubgrupos
MudouFilial:
            pilhaNavegacao.Push(23)
            GoTo TotUmaPessoa
RETORNO23:
            pilhaNavegacao.Push(24)
            GoTo TotMeses
RETORNO24:
            pilhaNavegacao.Push(25)
            GoTo AcertaAnteriores
RETORNO25:
            pilhaNavegacao.Push(26)
            GoTo AcumulaSubgrupos

Proximo:
            iCont += 1
            rc.MoveNext()
        Loop
        ' After the last row, the final person-month and its group's zero rows are written, and
        ' then the batch is saved with 9.
        pilhaNavegacao.Push(27)
        GoTo TotUmaPessoa
RETORNO27:
        pilhaNavegacao.Push(28)
        GoTo TotMeses
RETORNO28:
        oGrfFin.SalvaDireto(9, True)

JUMPFIM:
        Exit Sub

Erro:
        opNaoProc = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Impressão", 0)
        Resume JUMPFIM
        Resume

' Adds one detail row to its subgroup's slot. A grouping code of "R" takes finValorReferencia, and
' any other code takes finValorMonetario. The value is multiplied by grrFatorMultipl, divided by
' grrFatorDivisao and rounded to two decimals, so 10 × 3 / 4 adds 7.50.
AcumulaSubgrupos:
        VetOT(1).SbGrp = opSub1
        VetOT(1).DenSbGrp = opSub1 & " - " & iNomeGrupamento
        VetOT(2).SbGrp = opSub2
        VetOT(2).DenSbGrp = opSub2 & " - " & iNomeGrupamento2
        If rc.Fields("grrcodsubgrupo").Value = opSub1 Then
            If UCase(Trim(rc.Fields("gsgCodGrupamento").Value)) = "R" Then
                VetOT(1).Valor += CDbl(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("finValorReferencia").Value)) * CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorMultipl").Value)) / CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorDivisao").Value)), "#,##0.00", 0, 0))
                VetOT(1).IdNroColab = 0
            Else
                VetOT(1).Valor += CDbl(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("finValorMonetario").Value)) * CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorMultipl").Value)) / CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorDivisao").Value)), "#,##0.00", 0, 0))
                VetOT(1).IdNroColab = 0
            End If
        ElseIf rc.Fields("grrcodsubgrupo").Value = opSub2 Then
            If UCase(Trim(rc.Fields("gsgCodGrupamento").Value)) = "R" Then
                VetOT(2).Valor += CDbl(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("finValorReferencia").Value)) * CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorMultipl").Value)) / CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorDivisao").Value)), "#,##0.00", 0, 0))
                VetOT(2).IdNroColab = 0
            Else
                VetOT(2).Valor += CDbl(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("finValorMonetario").Value)) * CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorMultipl").Value)) / CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorDivisao").Value)), "#,##0.00", 0, 0))
                VetOT(2).IdNroColab = 0
            End If
        End If
        GoTo RetornaSub

' Writes one row per person-month: CodQuebra is the first subgroup, ValorFinanc its sum, and
' ValorInteiro the second subgroup's sum converted to an integer. Both slots are then cleared for
' the next person-month.
TotUmaPessoa:
        'gera totais de pessoa:
        oGrfFin.NroFilial = pNrofilialAnt
        oGrfFin.CodLotacao = pCodLotacaoAnt
        oGrfFin.CodGPS = iCodGPS
        oGrfFin.CodArea = "XXXXXXXXXXXXXXXXX"
        oGrfFin.CodPessoa = UCodPessoaAnt
        oGrfFin.Competencia = UComptAnt
        oGrfFin.CodQuebra = VetOT(1).SbGrp
        oGrfFin.DenomQuebra = Trim(VetOT(1).DenSbGrp)
        oGrfFin.ValorFinanc = CDbl(VB6Methods.Format6(VetOT(1).Valor, "#,##0.00", 0, 0))
        oGrfFin.ValorInteiro = CInt(VB6Methods.Format6(VetOT(2).Valor, "#,##0.00", 0, 0))
        oGrfFin.SalvaDireto(1, True)
        VetOT(1).SbGrp = 0
        VetOT(1).Valor = 0
        VetOT(1).DenSbGrp = ""
        VetOT(1).IdNroColab = 0
        VetOT(2).SbGrp = 0
        VetOT(2).Valor = 0
        VetOT(2).DenSbGrp = ""
        VetOT(2).IdNroColab = 0
        GoTo RetornaSub

' Writes a zero row with CodPessoa 0 for the first subgroup in each of the twelve months, for the
' group that just ended.
TotMeses:
        'gera registros zerados para todos os meses do período:
        oGrfFin.NroFilial = pNrofilialAnt
        oGrfFin.CodLotacao = pCodLotacaoAnt
        oGrfFin.CodGPS = iCodGPS
        oGrfFin.CodArea = "XXXXXXXXXXXXXXXXX"
        vNumAno = iAnoMesInic
        Do
            oGrfFin.CodPessoa = 0
            oGrfFin.Competencia = vNumAno
            oGrfFin.CodQuebra = opSub1
            oGrfFin.DenomQuebra = opSub1 & " - " & iNomeGrupamento
            VetOT(2).SbGrp = opSub2
            oGrfFin.ValorFinanc = 0
            oGrfFin.ValorInteiro = 0
            oGrfFin.SalvaDireto(1, True)

            sAno = Val(Strings.Left(vNumAno, 4))
            sMes = Val(Strings.Right(vNumAno, 2))
            sMes += 1
            If sMes = 13 Then
                sAno += 1
                sMes = 1
            End If
            vNumAno = VB6Methods.Format6(sAno, "000#", 0, 0) & VB6Methods.Format6(sMes, "0#", 0, 0)
        Loop Until vNumAno > iAnoMesFin
        GoTo RetornaSub

' Moves the current keys, person and competence into the previous ones and then falls through to
' RetornaSub.
AcertaAnteriores:
        pNrofilialAnt = pNrofilialAtu
        pCodLotacaoAnt = pCodLotacaoAtu
        iCodGPS = iCodGPSAtu
        UCodPessoaAnt = rc.Fields("fihCodPessoa").Value
        UComptAnt = rc.Fields("fihDataCompet").Value

RetornaSub:
        ' An empty stack raises error 3, which goes to Erro and ends the call.
        If pilhaNavegacao.Count = 0 Then Err.Raise(3)

        Select Case pilhaNavegacao.Pop
            Case 1, 4, 7, 11, 26
                GoTo Proximo
            Case 2
                GoTo RETORNO2
            Case 3
                GoTo RETORNO3
            Case 5
                GoTo RETORNO5
            Case 6
                GoTo RETORNO6
            Case 8
                GoTo RETORNO8
            Case 9
                GoTo RETORNO9
            Case 10
                GoTo RETORNO10
            Case 23
                GoTo RETORNO23
            Case 24
                GoTo RETORNO24
            Case 25
                GoTo RETORNO25
            Case 27
                GoTo RETORNO27
            Case 28
                GoTo RETORNO28
        End Select
    End Sub
    ''' <summary>
    ''' Replaces the station's final GRFABS rows with its temporary ones. The report-code filter
    ''' leaves the station's GRFFIN rows untouched.
    ''' </summary>
    Private Sub TransmiteABSdaTemp(ByVal pNroEstacao As Int64)
        Dim sql As String = ""
        Dim sqlWhere As String = ""

        sqlWhere = String.Format(" WHERE NroEstacao = {0} AND CodRelatorio ='GRFABS'", pNroEstacao)

        CR77LibLogin.HSIS.BDConexao.Execute(String.Format("DELETE FROM GRAF_FINANCEIRO {0}", sqlWhere), , -1)

        sql = String.Format("INSERT INTO GRAF_FINANCEIRO select * from GRAF_FINANCEIRO_TMP {0}", sqlWhere)
        CR77LibLogin.HSIS.BDConexao.Execute(sql, , -1)
    End Sub
    ''' <summary>
    ''' Fills vtTpAfast and vtNmTpAfast with the absence types to chart. Only types comparing below
    ''' "50" are considered. Parameter 104, when present, keeps only the listed types: each entry is
    ''' a single code or a "from:to" range, so "1,5:9" keeps type 1 and types 5 to 9. Each kept type
    ''' is added once, because Exit For stops at the first matching entry.
    ''' </summary>
    Private Sub sCarregaTpAfast()
        Dim opCodigos() As String
        Dim oTpAfast As New oTipoAfast

        With oTpAfast
            CR77LibLogin.SetaConexao(.BD)
        End With

        On Error GoTo Erro

        oTpAfast.TotalSet = True
        oTpAfast.MontaSet()

        vtaf = 0

        If sContParam104.Trim <> "" Then
            opCodigos = sContParam104.Split(","c)
        End If

        Do While oTpAfast.Retorno = 0
            If oTpAfast.TipoAfastamento < "50" Then
                If sContParam104.Trim <> "" Then
                    For Each opcod As String In opCodigos
                        ' An entry without ":" must equal the type exactly. Otherwise the entry is
                        ' split on ":" and the type must lie between its two ends, inclusive.
                        If opcod.IndexOf(":") = -1 Then
                            If CShort(oTpAfast.TipoAfastamento) <> CShort(opcod.Trim) Then
                                Continue For
                            End If
                            MyExtensions.Add(vtTpAfast, oTpAfast.TipoAfastamento)
                            MyExtensions.Add(vtNmTpAfast, oTpAfast.Denominacao)
                            vtaf += 1
                            Exit For
                        End If
                        Dim opcodVet() As String = opcod.Split(":"c)
                        If CShort(oTpAfast.TipoAfastamento) >= CShort(opcodVet(0)) And CShort(oTpAfast.TipoAfastamento) <= CShort(opcodVet(1)) Then
                            MyExtensions.Add(vtTpAfast, oTpAfast.TipoAfastamento)
                            MyExtensions.Add(vtNmTpAfast, oTpAfast.Denominacao)
                            vtaf += 1
                            Exit For
                        End If
                    Next
                Else
                    MyExtensions.Add(vtTpAfast, oTpAfast.TipoAfastamento)
                    MyExtensions.Add(vtNmTpAfast, oTpAfast.Denominacao)
                    vtaf += 1
                End If

            End If

            oTpAfast.LeProximo()
        Loop

ProxEv:
        Exit Sub

Erro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Tipos de Afastamento")
        Resume ProxEv
    End Sub
#End Region

#Region "AFASTAMENTO (Único que permite GenS, e no período, não na data de referencia)"

    ''' <summary>
    ''' Writes, per absence type and month, either the days absent (evaluation 0) or a mark of 1
    ''' (evaluation 1) for the listed people, for one level (0 overall, 1 by branch, 2 by branch and
    ''' lotação). Zero rows for every type and month are seeded whenever a new group starts, so
    ''' months without absences still appear. The mode is stored in CodGPS, which keeps the two
    ''' modes apart in GRFAFAST.
    ''' </summary>
    Private Sub sGeraGraficosAfast(ByVal pNroEstacao As Int64, ByVal pCodPessoas As String, ByVal pOtOpcEmis As Int16, ByVal pOpAvaliacao As Int16)
        Dim varControlAfast As Boolean
        Dim i1 As Int16
        Dim iAnoMesInic, iAnoMesFin As Int32
        Dim period As Int16
        Dim i2 As Int32
        Dim iAno, iMes As Int16
        Dim sSql As String = ""
        Dim sSqlFrom As String = ""
        Dim iCont As Int32
        Dim dDtInicAfast As Object = Nothing
        Dim dDtFimAfast As Object = Nothing
        Dim dDtInicRef As Object = Nothing
        Dim dDtFimRef As Object = Nothing
        Dim iNumDiasAfast As Int32
        Dim iUltDiaMes As Int16
        Dim contProg As Long
        Dim auxControlEmpAfast As String = ""
        Dim outraVariavel As Short

        On Error GoTo Erro

        Dim dInicEpocaCont As Date = Date.Now.AddMonths(-11) & ""
        dInicEpocaCont = VB6Methods.Format6("01/" & VB6Methods.Format6(Month(dInicEpocaCont), "0#", 0, 0) & "/" & Year(dInicEpocaCont), "dd/mm/yyyy", 0, 0)

        Dim dFim As Date = Date.Now & ""
        iUltDiaMes = CR77Lib.oLib.CR_fUltimoDiaMes(Month(dFim), Year(dFim))

        dFim = VB6Methods.Format6(iUltDiaMes & "/" & VB6Methods.Format6(Month(dFim), "0#", 0, 0) & "/" & Year(dFim), "dd/mm/yyyy", 0, 0)

        iAnoMesInic = Val(Mid(dInicEpocaCont, 7, 4) & Mid(dInicEpocaCont, 4, 2))
        iAnoMesFin = Val(Mid(dFim, 7, 4) & Mid(dFim, 4, 2))

        period = 0
        i2 = iAnoMesInic
        Do
            period += 1
            If i2 > iAnoMesFin Then Exit Do
            iAno = Val(Strings.Left(i2, 4))
            iMes = Val(Strings.Right(i2, 2))
            iMes += 1
            If iMes = 13 Then
                iAno += 1
                iMes = 1
            End If
            i2 = VB6Methods.Format6(iAno, "000#", 0, 0) & VB6Methods.Format6(iMes, "0#", 0, 0)
        Loop

        ' Only the first of the six calls, level 0 with mode 0, clears the report, so the other
        ' five add to it.
        If pOtOpcEmis = 0 And pOpAvaliacao = 0 Then
            oGrfAf.NroEstacao = pNroEstacao
            oGrfAf.CodEmpresa = L_Main.sCodEmpSel
            oGrfAf.CodRelatorio = "GRFAFAST"
            oGrfAf.Exclui(True, -1)
        End If

        ' Picks absences that overlap the window: started by its last day and either not yet
        ' returned or returned on or after its first day. It drops people rescinded by the
        ' window's end.
        sSqlFrom = " FROM"
        sSqlFrom += " MATRICULA_EXTERNA, PESSOA_PESS, PESSOA_FUNC, PESSOA_FIS_FUNC, HIST_AFASTAMENTO, TIPO_AFASTAMENTO"
        sSqlFrom += " WHERE mteCodEmpresa = '" & Replace(L_Main.sCodEmpSel, "'", "''") & "'"
        sSqlFrom += " AND mteCodPessoa = pesCodPessoa"
        sSqlFrom += " AND pesCodPessoa = pfuCodPessoa"
        sSqlFrom += " AND pfuCodPessoa = pffCodPessoa"
        sSqlFrom += " AND pfuCodPessoa = hafCodPessoa"
        sSqlFrom += " AND hafTipoAfastamento=tafTipoAfastamento"
        sSqlFrom += " AND pfuCodPessoa IN (" & pCodPessoas & ")"
        'se qualquer parte do afastamento estiver dentro do período:
        sSqlFrom += " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(dFim, CR77LibLogin.HSIS.BDClasse)
        sSqlFrom += " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(dInicEpocaCont, CR77LibLogin.HSIS.BDClasse)
        sSqlFrom += " OR hafDataRetorno is Null)"
        sSqlFrom += " AND (pffDtRescisao > " & CR77Lib.oLib.CR_FormatData(dFim, CR77LibLogin.HSIS.BDClasse)
        sSqlFrom += " OR pffDtRescisao is Null)"

        sSql = "SELECT * "
        sSql += sSqlFrom

        If pOtOpcEmis = 0 Then
            sSql += " ORDER BY hafCodPessoa, hafDataInicioAfast ASC"
        ElseIf pOtOpcEmis = 1 Then
            sSql += " ORDER BY mteNroFilial,  hafCodPessoa, hafDataInicioAfast ASC"
        ElseIf pOtOpcEmis = 2 Then
            sSql += " ORDER BY mteNroFilial, pfuCodLotacao, hafCodPessoa, hafDataInicioAfast ASC"
        End If


        dset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)

        If Not dset.EOF Then

            'AFASTAMENTO: GERA TOTAIS POR TIPO:
            With oGrfAf
                .NroEstacao = pNroEstacao
                .CodRelatorio = "GRFAFAST"
                .CodEmpresa = L_Main.sCodEmpSel
                .TipoRelatorio = 1           'baseado em valores horas/valores dinheiro/qtd pessoas
                .CodGPS = pOpAvaliacao
                If pOtOpcEmis = 0 Then
                    .TipoQuebraRelatorio = 1    ' / 2 = cod filial / 3 = cod lotacao
                    .TipoQuebraLotacao = 0
                ElseIf pOtOpcEmis = 1 Then
                    .TipoQuebraRelatorio = 2    ' / 2 = cod filial / 3 = cod lotacao
                    .TipoQuebraLotacao = 0
                Else
                    .TipoQuebraRelatorio = 3    ' / 2 = cod filial / 3 = cod lotacao
                    .TipoQuebraLotacao = 1
                End If
            End With

            iCont = 0
            lCodPessoaAnt = 0
            contProg = 0

            iNroFilialAnt = 0
            sCodLotacaoAnt = ""
            auxControlEmpAfast = ""
            Do While Not dset.EOF
                contProg += 1

                ' Keys and seeding are handled once per change of person, and the rows of one
                ' person then share these keys.
                If lCodPessoaAnt <> dset.Fields("mteCodPessoa").Value Then
                    If pOtOpcEmis = 0 Then

                        oGrfAf.NroFilial = 0
                        oGrfAf.CodLotacao = "xxxxxxxxxxxxxxxxx"
                        oGrfAf.CodArea = "xxxxxxxxxxxxxxxxx"
                        oGrfAf.CodPessoa = dset.Fields("mteCodPessoa").Value

                        ' auxControlEmpAfast starts empty for each call, so level 0 seeds its zero
                        ' rows once per call, for the first person.
                        If auxControlEmpAfast <> L_Main.sCodEmpSel Then
                            varControlAfast = True
                            auxControlEmpAfast = L_Main.sCodEmpSel
                        End If

                    ElseIf pOtOpcEmis = 1 Then

                        oGrfAf.NroFilial = dset.Fields("mteNroFilial").Value
                        oGrfAf.CodLotacao = "xxxxxxxxxxxxxxxxx"
                        oGrfAf.CodArea = "xxxxxxxxxxxxxxxxx"
                        oGrfAf.CodPessoa = dset.Fields("mteCodPessoa").Value

                        ' At level 1 the zero rows are seeded when the branch differs from the
                        ' last seeded branch, which starts at 0.
                        If iNroFilialAnt <> dset.Fields("mteNroFilial").Value Then
                            varControlAfast = True
                            iNroFilialAnt = dset.Fields("mteNroFilial").Value
                        End If
                    Else

                        oGrfAf.NroFilial = dset.Fields("mteNroFilial").Value
                        oGrfAf.CodLotacao = dset.Fields("pfuCodLotacao").Value
                        oGrfAf.CodArea = "xxxxxxxxxxxxxxxxx"
                        oGrfAf.CodPessoa = dset.Fields("mteCodPessoa").Value

                        ' At level 2, zero rows are seeded when the branch or the lotação
                        ' differs from the last seeded pair.
                        If iNroFilialAnt <> dset.Fields("mteNroFilial").Value Or sCodLotacaoAnt <> dset.Fields("pfuCodLotacao").Value Then
                            varControlAfast = True
                            iNroFilialAnt = dset.Fields("mteNroFilial").Value
                            sCodLotacaoAnt = dset.Fields("pfuCodLotacao").Value
                        End If

                    End If

                    'zera todos os codigos de afastamento
                    If varControlAfast Then
                        varControlAfast = False
                        For i1 = 0 To (vtaf - 1)
                            oGrfAf.TipoAfastamento = vtTpAfast(i1)
                            oGrfAf.DenominacaoAfastamento = vtNmTpAfast(i1)

                            i2 = iAnoMesInic
                            Do
                                oGrfAf.Competencia = i2
                                oGrfAf.Valor = 0
                                oGrfAf.SomaValor = 1

                                oGrfAf.SalvaDireto(1, True)

                                iAno = Val(Strings.Left(i2, 4))
                                iMes = Val(Strings.Right(i2, 2))
                                iMes += 1
                                If iMes = 13 Then
                                    iAno += 1
                                    iMes = 1
                                End If

                                VB6Methods.DoEvents6()

                                If CInt(VB6Methods.Format6(iAno, "000#", 0, 0) & VB6Methods.Format6(iMes, "0#", 0, 0)) > iAnoMesFin Then
                                    Exit Do
                                End If

                                iCont += 1
                                i2 = VB6Methods.Format6(iAno, "000#", 0, 0) & VB6Methods.Format6(iMes, "0#", 0, 0)
                            Loop
                        Next

                        oGrfAf.SalvaDireto(9, True)
                    End If

                    lCodPessoaAnt = dset.Fields("mteCodPessoa").Value
                End If

                ' Checks every month of the window against the absence. A month overlaps when the
                ' absence started by the month's last day and returned on or after its first day,
                ' or has not returned.
                i2 = iAnoMesInic
                Do

                    iAno = Val(Strings.Left(i2, 4))
                    iMes = Val(Strings.Right(i2, 2))

                    dDtInicRef = VB6Methods.Format6("01/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
                    iUltDiaMes = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno)
                    dDtFimRef = VB6Methods.Format6(iUltDiaMes & "/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)

                    'o afastamento deve ter iniciado até o fim do mês e retornado a partir do início do mês
                    If VB6Methods.Format6(dDtFimRef, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dset.Fields("hafDataInicioAfast").Value, "yyyy/mm/dd", 0, 0) Then
                        If IsDBNull(dset.Fields("hafDataRetorno").Value) OrElse VB6Methods.Format6(dDtInicRef, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(dset.Fields("hafDataRetorno").Value, "yyyy/mm/dd", 0, 0) Then

                            ' The counted span is clipped to the month. It starts at the absence
                            ' start, or at the month start when the absence began earlier. It ends
                            ' at the return, or at the month end when there is no return or the
                            ' return is later.
                            If VB6Methods.Format6(dset.Fields("hafDataInicioAfast").Value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dDtInicRef, "yyyy/mm/dd", 0, 0) And VB6Methods.Format6(dset.Fields("hafDataInicioAfast").Value, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(dDtFimRef, "yyyy/mm/dd", 0, 0) Then
                                dDtInicAfast = dset.Fields("hafDataInicioAfast").Value
                            ElseIf VB6Methods.Format6(dset.Fields("hafDataInicioAfast").Value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dDtInicRef, "yyyy/mm/dd", 0, 0) Then
                                GoTo ContinuaUnFunc
                            Else
                                dDtInicAfast = dDtInicRef
                            End If

                            If IsDBNull(dset.Fields("hafDataRetorno").Value) Then
                                dDtFimAfast = dDtFimRef
                            ElseIf VB6Methods.Format6(dset.Fields("hafDataRetorno").Value, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(dDtFimRef, "yyyy/mm/dd", 0, 0) Then
                                dDtFimAfast = dDtFimRef
                            Else
                                dDtFimAfast = dset.Fields("hafDataRetorno").Value
                            End If

                            ' Days are counted inclusively. An absence starting on day 20 of a
                            ' 30-day month and returning on day 5 of the next counts 11 days in
                            ' the first month and 5 in the second.
                            iNumDiasAfast = VB6VariantMethods.DateDiff6("d", dDtInicAfast, dDtFimAfast, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                            oGrfAf.Competencia = i2
                            oGrfAf.TipoAfastamento = CStr(dset.Fields("hafTipoAfastamento").Value)
                            oGrfAf.DenominacaoAfastamento = CStr(dset.Fields("tafDenominacao").Value)

                            'LER UM REGISTRO COM ESTAS CHAVES!!
                            If oGrfAf.BuscaChave(True) Then
                                If pOpAvaliacao = 0 Then
                                    oGrfAf.SomaValor = 2
                                    oGrfAf.Valor = iNumDiasAfast + oGrfAf.ValorOrig
                                Else
                                    oGrfAf.SomaValor = 1
                                    oGrfAf.Valor = 1
                                End If
                                oGrfAf.Salva(2, True)            '2 -> UPDATE
                            Else
                                If pOpAvaliacao = 0 Then
                                    oGrfAf.SomaValor = 2
                                    oGrfAf.Valor = iNumDiasAfast
                                Else
                                    oGrfAf.SomaValor = 1
                                    oGrfAf.Valor = 1
                                End If
                                oGrfAf.Salva(1, True)          '1 -> INSERT
                            End If
                        End If
                    End If
ContinuaUnFunc:
                    iAno = Val(Strings.Left(i2, 4))
                    iMes = Val(Strings.Right(i2, 2))
                    iMes += 1
                    If iMes = 13 Then
                        iAno += 1
                        iMes = 1
                    End If

                    VB6Methods.DoEvents6()
                    If CInt(VB6Methods.Format6(iAno, "000#", 0, 0) & VB6Methods.Format6(iMes, "0#", 0, 0)) > iAnoMesFin Then
                        Exit Do
                    End If
                    iCont += 1
                    i2 = VB6Methods.Format6(iAno, "000#", 0, 0) & VB6Methods.Format6(iMes, "0#", 0, 0)

                Loop

                dset.MoveNext()
                'libera o processador para cuidar de outras tarefas.
                VB6Methods.DoEvents6()
            Loop
        End If

JUMPFIM:
        ' Reached after success and after an error alike, so an audit entry is written for every
        ' call.
        CR77Lib.oAudit.CR_Registra("Gráficos Afastamentos")

        Exit Sub

Erro:
        outraVariavel = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Impressão", 0)
        Resume JUMPFIM
    End Sub

    ''' <summary>
    ''' Replaces the station's final absence rows with its temporary ones, deleting before the copy.
    ''' </summary>
    Private Sub TransmiteAFAdaTemp(ByVal pNroEstacao As Int64)
        Dim sql As String = ""
        Dim sqlWhere As String = ""


        sqlWhere = String.Format(" WHERE NroEstacao = {0} ", pNroEstacao)

        CR77LibLogin.HSIS.BDConexao.Execute(String.Format("DELETE FROM RGL_GRAF_AFASTAMENTO {0}", sqlWhere), , -1)

        sql = String.Format("INSERT INTO RGL_GRAF_AFASTAMENTO select * from RGL_GRAF_AFASTAMENTO_TMP {0}", sqlWhere)
        CR77LibLogin.HSIS.BDConexao.Execute(sql, , -1)

    End Sub
#End Region

#Region "FINANCEIRO"
    ''' <summary>
    ''' Replaces the station's final GRFFIN rows with its temporary ones. The report-code filter
    ''' leaves the station's GRFABS rows untouched.
    ''' </summary>
    Private Sub TransmiteFINdaTemp(ByVal pNroEstacao As Int64)
        Dim sql As String = ""
        Dim sqlWhere As String = ""

        sqlWhere = String.Format(" WHERE NroEstacao = {0} AND CodRelatorio ='GRFFIN'", pNroEstacao)

        CR77LibLogin.HSIS.BDConexao.Execute(String.Format("DELETE FROM GRAF_FINANCEIRO {0}", sqlWhere), , -1)

        sql = String.Format("INSERT INTO GRAF_FINANCEIRO select * from GRAF_FINANCEIRO_TMP {0}", sqlWhere)
        CR77LibLogin.HSIS.BDConexao.Execute(sql, , -1)
    End Sub
    ''' <summary>
    ''' Sums the configured payroll subgroups (parameter 107 within group 106) per person and month
    ''' over the window, for one level, and writes them through oGrfFin under report GRFFIN. The
    ''' break walk, codes and zero-row seeding match sGeraGraficosAbsent. Here any number of
    ''' subgroups is allowed, with VetOT indexed directly by subgroup code.
    ''' </summary>
    Private Sub sGeraGraficosFinanc(ByVal pNroEstacao As Int64, ByVal pCodPessoas As String, ByVal pOtOpcEmis As Int16)
        Dim vListaCodSubgrupos() As Int16
        Dim vDenGrupamento() As String
        Dim pNrofilialAtu, iCodGPSAtu As Int16
        Dim pilhaNavegacao As Stack(Of Int32) = New Stack(Of Int32)

        On Error GoTo Erro

        Dim rc As ADODB.Recordset
        Dim pCodLotacaoAtu As String = ""
        Dim pNrofilialAnt, iCodGPS As Int16
        Dim pCodLotacaoAnt As String = ""
        ' Indexed by subgroup code, so codes must lie between 1 and 5000. Slot 0 is never written
        ' out, because SbGrp 0 marks an unused slot.
        Dim VetOT(5000) As TD_Subgrupos
        Dim UCodPessoaAnt, UComptAnt As Int32
        Dim opRes As Int16
        Dim sqlu0 As String = ""
        Dim sqlu1 As String = ""
        Dim opNaoProc As Int16    'OPCOES APRESENTADAS QDO OCORREM ERROS

        opRes = sContParam106

        Dim ii As Int16
        Dim iCont As Int32
        Dim y2 As Int16
        Dim iAnoMesInic, iAnoMesFin As Int32
        Dim period As Int16
        Dim vNumAno As Int32
        Dim sAno, sMes As Int16
        Dim tabInt() As String
        Dim tpControle As String = sContParam107

        ' Parameter 107 is split on commas into vListaCodSubgrupos, starting at index 1, each with
        ' its name from CR_f77GetNomeGrupamento. Parameter 105 then becomes the payroll-type
        ' filter.
        tabInt = VB6Methods.Split6(Trim(tpControle), ",", -1, CompareMethod.Binary)

        Dim dInicEpocaCont, dFim As Date
        Dim iUltDiaMes As Int16
        Dim ctSubGp As Short = 0

        For ii = 0 To VB6ArrayMethods.UBound6(tabInt, 1)
            ctSubGp = ctSubGp + 1
            ReDim Preserve vListaCodSubgrupos(ctSubGp)
            ReDim Preserve vDenGrupamento(ctSubGp)
            vListaCodSubgrupos(ctSubGp) = tabInt(ii)
            vDenGrupamento(ctSubGp) = CR77Lib.oModObj.CR_f77GetNomeGrupamento("000", opRes, vListaCodSubgrupos(ctSubGp))
        Next

        tpControle = sContParam105

        dInicEpocaCont = Date.Now.AddMonths(-11) & ""
        dInicEpocaCont = VB6Methods.Format6("01/" & VB6Methods.Format6(Month(dInicEpocaCont), "0#", 0, 0) & "/" & Year(dInicEpocaCont), "dd/mm/yyyy", 0, 0)

        dFim = Date.Now & ""
        iUltDiaMes = CR77Lib.oLib.CR_fUltimoDiaMes(Month(dFim), Year(dFim))

        dFim = VB6Methods.Format6(iUltDiaMes & "/" & VB6Methods.Format6(Month(dFim), "0#", 0, 0) & "/" & Year(dFim), "dd/mm/yyyy", 0, 0)

        iAnoMesInic = Val(Mid(dInicEpocaCont, 7, 4) & Mid(dInicEpocaCont, 4, 2))
        iAnoMesFin = Val(Mid(dFim, 7, 4) & Mid(dFim, 4, 2))

        period = 0
        vNumAno = iAnoMesInic
        Do
            period += 1
            sAno = Val(Strings.Left(vNumAno, 4))
            sMes = Val(Strings.Right(vNumAno, 2))
            sMes = sMes + 1
            If sMes = 13 Then sAno = sAno + 1 : sMes = 1
            vNumAno = VB6Methods.Format6(sAno, "000#", 0, 0) & VB6Methods.Format6(sMes, "0#", 0, 0)
        Loop While vNumAno <= iAnoMesFin

        ' Only the level-0 call clears the report, so rows from levels 1 and 2 add to it.
        If pOtOpcEmis = 0 Then
            oGrfFin.NroEstacao = pNroEstacao
            oGrfFin.CodEmpresa = L_Main.sCodEmpSel
            oGrfFin.CodRelatorio = "GRFFIN"
            oGrfFin.Exclui(True)
        End If

        sqlu1 = " FROM"
        sqlu1 += " FICHAFINANC_HEADER, FICHAFINANC_DETALHE, GRUPAMENTO_RUBRICA, GRUPAMENTO"
        sqlu1 += " WHERE fihCodEmpresa = '" & Replace(L_Main.sCodEmpSel, "'", "''") & "'"
        sqlu1 += " AND fihDataCompet >= " & iAnoMesInic
        sqlu1 += " AND fihDataCompet <= " & iAnoMesFin
        sqlu1 += " AND fihDtInicVigencia >= " & CR77Lib.oLib.CR_FormatData(dInicEpocaCont, CR77LibLogin.HSIS.BDClasse)
        sqlu1 += " AND fihDtFimVigencia <= " & CR77Lib.oLib.CR_FormatData(dFim, CR77LibLogin.HSIS.BDClasse)

        If sContParam105.Trim <> "" Then
            sqlu1 += " AND fihTipoFolhaSecund IN (" & tpControle & ")"
        End If

        sqlu1 += " AND fihCodPessoa IN (" & pCodPessoas & ")"

        'conjunto Ficha Header com Detalhe
        sqlu1 += " AND finCodPessoa = fihCodPessoa"
        sqlu1 += " AND finDataCompet = fihDataCompet"
        sqlu1 += " And finTipoFolha = fihTipoFolha"
        sqlu1 += " AND finTipoFolhaSecund = fihTipoFolhaSecund"
        sqlu1 += " AND finDtInicVigencia =  fihDtInicVigencia"
        sqlu1 += " And finCaracFolha = fihCaracFolha"

        'liga com tabelas auxiliares (rubricas e grupamentos)
        sqlu1 += " And finCodigoRubrica = grrCodigoRubrica"
        sqlu1 += " And grrCodEmpresa = gsgCodEmpresa"
        sqlu1 += " And grrCodGrupo = gsgCodGrupo"
        sqlu1 += " And grrCodSubGrupo = gsgCodSubGrupo"
        sqlu1 += " And grrCodGrupo = " & opRes

        ' Builds "AND (grrCodSubGrupo = a OR grrCodSubGrupo = b …)" from the configured list.
        For ii = 1 To ctSubGp
            If ii = 1 Then
                sqlu1 += " AND (grrCodSubGrupo = " & vListaCodSubgrupos(ii)
            Else
                sqlu1 += " OR grrCodSubGrupo = " & vListaCodSubgrupos(ii)
            End If
        Next
        sqlu1 += ")"

        sqlu0 = "SELECT FICHAFINANC_DETALHE.*, GRUPAMENTO_RUBRICA.*, GRUPAMENTO.*, "
        sqlu0 += " FICHAFINANC_HEADER.fihNroFilial, FICHAFINANC_HEADER.fihCodLotacao, FICHAFINANC_HEADER.fihCodPessoa, FICHAFINANC_HEADER.fihDataCompet"
        sqlu0 += sqlu1

        '*************************************ORDENAÇÃO FINAL
        If pOtOpcEmis = 0 Then
            sqlu0 += " ORDER BY fihCodPessoa, fihDataCompet,grrCodSubGrupo, grrCodigoRubrica ASC"
        ElseIf pOtOpcEmis = 1 Then
            sqlu0 += " ORDER BY fihNroFilial, fihCodPessoa, fihDataCompet,grrCodSubGrupo, grrCodigoRubrica  ASC"
        ElseIf pOtOpcEmis = 2 Then
            sqlu0 += " ORDER BY fihNroFilial, fihCodLotacao, fihCodPessoa, fihDataCompet,grrCodSubGrupo, grrCodigoRubrica  ASC"
        End If

        rc = CR77LibLogin.HSIS.BDConexao.Execute(sqlu0, , 0)

        If rc.EOF Then
            Exit Sub
        End If

        iCont = 0
        pNrofilialAnt = 0
        iCodGPS = 0
        pCodLotacaoAnt = "XXXXXXXXXXXXXXXXX"

        If pOtOpcEmis = 1 Then
            pNrofilialAnt = rc.Fields("fihNroFilial").Value
        ElseIf pOtOpcEmis = 2 Then
            pNrofilialAnt = rc.Fields("fihNroFilial").Value
            pCodLotacaoAnt = rc.Fields("fihCodLotacao").Value
        End If

        UCodPessoaAnt = rc.Fields("fihCodPessoa").Value
        UComptAnt = rc.Fields("fihDataCompet").Value

        With oGrfFin
            .NroEstacao = pNroEstacao
            .CodRelatorio = "GRFFIN"
            .CodEmpresa = L_Main.sCodEmpSel
            .TipoRelatorio = 1           'baseado em valores horas/valores dinheiro/qtd pessoas
            If pOtOpcEmis = 0 Then
                .TipoQuebraRelatorio = 1    ' / 2 = cod filial / 3 = cod lotacao
                .TipoQuebraLotacao = 0
            ElseIf pOtOpcEmis = 1 Then
                .TipoQuebraRelatorio = 2    ' / 2 = cod filial / 3 = cod lotacao
                .TipoQuebraLotacao = 0
            Else
                .TipoQuebraRelatorio = 3    ' / 2 = cod filial / 3 = cod lotacao
                .TipoQuebraLotacao = 1
            End If
        End With

        'agora faz as mudanças de pessoa no arquivo de saída:
        Do While Not rc.EOF

            pNrofilialAtu = 0
            iCodGPSAtu = 0
            pCodLotacaoAtu = "XXXXXXXXXXXXXXXXX"

            If pOtOpcEmis = 1 Then
                pNrofilialAtu = rc.Fields("fihNroFilial").Value
            ElseIf pOtOpcEmis = 2 Then
                pNrofilialAtu = rc.Fields("fihNroFilial").Value
                pCodLotacaoAtu = rc.Fields("fihCodLotacao").Value
            End If

            If pNrofilialAnt = pNrofilialAtu Then
                If pCodLotacaoAnt = pCodLotacaoAtu Then
                    If UCodPessoaAnt = rc.Fields("fihCodPessoa").Value Then
                        If UComptAnt = rc.Fields("fihDataCompet").Value Then
                            'agrupar este registro com o anterior
                            pilhaNavegacao.Push(1)
                            GoTo AcumulaSubgrupos
                        End If
                        pilhaNavegacao.Push(2)
                        GoTo TotUmaPessoa
                    Else
                        GoTo MudouPessoa
                    End If
                Else
                    GoTo MudouLotacao
                End If
            Else
                GoTo MudouFilial
            End If
RETORNO2:
            pilhaNavegacao.Push(3)
            GoTo AcertaAnteriores
RETORNO3:
            pilhaNavegacao.Push(4)
            GoTo AcumulaSubgrupos
MudouPessoa:
            pilhaNavegacao.Push(5)
            GoTo TotUmaPessoa
RETORNO5:
            pilhaNavegacao.Push(6)
            GoTo AcertaAnteriores
RETORNO6:
            pilhaNavegacao.Push(7)
            GoTo AcumulaSubgrupos
MudouLotacao:
            pilhaNavegacao.Push(8)
            GoTo TotUmaPessoa
RETORNO8:
            pilhaNavegacao.Push(9)
            GoTo TotMeses
RETORNO9:
            pilhaNavegacao.Push(10)
            GoTo AcertaAnteriores
RETORNO10:
            pilhaNavegacao.Push(11)
            GoTo AcumulaSubgrupos
MudouFilial:
            pilhaNavegacao.Push(23)
            GoTo TotUmaPessoa
RETORNO23:
            pilhaNavegacao.Push(24)
            GoTo TotMeses
RETORNO24:
            pilhaNavegacao.Push(25)
            GoTo AcertaAnteriores
RETORNO25:
            pilhaNavegacao.Push(26)
            GoTo AcumulaSubgrupos

Proximo:
            iCont += 1
            rc.MoveNext()
        Loop
        ' After the last row, the final person-month and its group's zero rows are written, and
        ' then the batch is saved with 9.
        pilhaNavegacao.Push(27)
        GoTo TotUmaPessoa
RETORNO27:
        pilhaNavegacao.Push(28)
        GoTo TotMeses
RETORNO28:
        oGrfFin.SalvaDireto(9, True)

JUMPFIM:
        Exit Sub

        'TRATAMENTO DE ERROS
Erro:
        opNaoProc = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Impressão", 0)
        Resume JUMPFIM

' A "TC" grouping counts the person: its value stays 0 and IdNroColab becomes 1. An "R" grouping
' adds finValorReferencia, and any other grouping adds finValorMonetario, each times
' grrFatorMultipl divided by grrFatorDivisao and rounded to two decimals, so 1000 × 1 / 2 adds
' 500.00.
AcumulaSubgrupos:
        VetOT(rc.Fields("grrcodsubgrupo").Value).SbGrp = rc.Fields("grrcodsubgrupo").Value
        VetOT(rc.Fields("grrcodsubgrupo").Value).DenSbGrp = rc.Fields("grrcodsubgrupo").Value & " - " & rc.Fields("gsgDenomGrupamento").Value
        If UCase(Trim(rc.Fields("gsgCodGrupamento").Value)) = "TC" Then
            VetOT(rc.Fields("grrcodsubgrupo").Value).Valor = 0
            VetOT(rc.Fields("grrcodsubgrupo").Value).IdNroColab = 1
        ElseIf UCase(Trim(rc.Fields("gsgCodGrupamento").Value)) = "R" Then
            VetOT(rc.Fields("grrcodsubgrupo").Value).Valor += CDbl(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("finValorReferencia").Value)) * CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorMultipl").Value)) / CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorDivisao").Value)), "#,##0.00", 0, 0))
            VetOT(rc.Fields("grrcodsubgrupo").Value).IdNroColab = 0
        Else
            VetOT(rc.Fields("grrcodsubgrupo").Value).Valor += CDbl(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("finValorMonetario").Value)) * CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorMultipl").Value)) / CDbl(CR77Lib.oLib.CR_fFormataValor(rc.Fields("grrFatorDivisao").Value)), "#,##0.00", 0, 0))
            VetOT(rc.Fields("grrcodsubgrupo").Value).IdNroColab = 0
        End If
        GoTo RetornaSub

' Writes one row per used slot for the person-month, with ValorFinanc 1 for counting subgroups and
' the summed value for the others. All 5000 slots are then cleared.
TotUmaPessoa:
        'gera totais de pessoa:
        oGrfFin.NroFilial = pNrofilialAnt
        oGrfFin.CodLotacao = pCodLotacaoAnt
        oGrfFin.CodGPS = iCodGPS
        oGrfFin.CodArea = "XXXXXXXXXXXXXXXXX"
        oGrfFin.CodPessoa = UCodPessoaAnt
        oGrfFin.Competencia = UComptAnt

        For y2 = 1 To 5000
            If VetOT(y2).SbGrp <> 0 Then
                oGrfFin.CodQuebra = VetOT(y2).SbGrp
                oGrfFin.DenomQuebra = Trim(VetOT(y2).DenSbGrp)
                If VetOT(y2).IdNroColab = 1 Then
                    oGrfFin.ValorFinanc = 1
                Else
                    oGrfFin.ValorFinanc = VetOT(y2).Valor
                End If
                oGrfFin.SalvaDireto(1, True)
            End If
            VetOT(y2).SbGrp = 0
            VetOT(y2).Valor = 0
            VetOT(y2).DenSbGrp = ""
            VetOT(y2).IdNroColab = 0
        Next y2
        GoTo RetornaSub

' Writes a zero row with CodPessoa 0 for each configured subgroup in each of the twelve months,
' with the name cut to 50 characters.
TotMeses:
        'gera registros zerados para todos os meses e subgrupos:
        oGrfFin.NroFilial = pNrofilialAnt
        oGrfFin.CodLotacao = pCodLotacaoAnt
        oGrfFin.CodGPS = iCodGPS
        oGrfFin.CodArea = "XXXXXXXXXXXXXXXXX"
        For ii = 1 To ctSubGp
            vNumAno = iAnoMesInic
            Do
                oGrfFin.CodPessoa = 0
                oGrfFin.Competencia = vNumAno
                oGrfFin.CodQuebra = vListaCodSubgrupos(ii)
                oGrfFin.DenomQuebra = Strings.Left(Trim(vDenGrupamento(ii)), 50)
                oGrfFin.ValorFinanc = 0
                oGrfFin.ValorInteiro = 0
                oGrfFin.SalvaDireto(1, True)

                sAno = Val(Strings.Left(vNumAno, 4))
                sMes = Val(Strings.Right(vNumAno, 2))

                sMes = sMes + 1

                If sMes = 13 Then sAno = sAno + 1 : sMes = 1

                vNumAno = VB6Methods.Format6(sAno, "000#", 0, 0) & VB6Methods.Format6(sMes, "0#", 0, 0)
            Loop While vNumAno <= iAnoMesFin
        Next
        GoTo RetornaSub

' Moves the current keys, person and competence into the previous ones and then falls through to
' RetornaSub.
AcertaAnteriores:
        pNrofilialAnt = pNrofilialAtu
        pCodLotacaoAnt = pCodLotacaoAtu
        iCodGPS = iCodGPSAtu
        UCodPessoaAnt = rc.Fields("fihCodPessoa").Value
        UComptAnt = rc.Fields("fihDataCompet").Value

RetornaSub:
        ' Pops the return code. An empty stack raises error 3, which goes to Erro and ends the
        ' call.
        If pilhaNavegacao.Count = 0 Then Err.Raise(3)

        Select Case pilhaNavegacao.Pop
            Case 1, 4, 7, 11, 26
                GoTo Proximo
            Case 2
                GoTo RETORNO2
            Case 3
                GoTo RETORNO3
            Case 5
                GoTo RETORNO5
            Case 6
                GoTo RETORNO6
            Case 8
                GoTo RETORNO8
            Case 9
                GoTo RETORNO9
            Case 10
                GoTo RETORNO10
            Case 23
                GoTo RETORNO23
            Case 24
                GoTo RETORNO24
            Case 25
                GoTo RETORNO25
            Case 27
                GoTo RETORNO27
            Case 28
                GoTo RETORNO28
        End Select
    End Sub
#End Region

End Class
