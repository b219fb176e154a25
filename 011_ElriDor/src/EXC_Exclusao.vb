' Shows one person's registration data and, after confirmation, physically deletes every row tied
' to that person across a fixed list of tables inside one transaction. Form_Load reads the
' selection held by Exclusor, prepares the notice object and calls sBusca, which runs the query
' that sMontaSql writes into the shared SqlG field and fills either the individual or the
' legal-entity frame. The toolbar handler checks the deletion privilege and calls sExclui. sExclui
' walks the tables through a stack of return numbers, commits, sets Exclusor.E_fHouveExclusao,
' audits and may save a notice. The CANCELA button sets Pare, which the deletion loop polls
' between statements.
Imports CRLibFAD80.CRFAD
Imports VBLibrary
Imports VB6 = VBLibrary.VB6Methods

Partial Friend Class EXC_Exclusao
	Inherits VBLibrary.VB6Form
	'=========================================================================
	'== Rotina de Exclusão Física de Pessoal=================================
	'=========================================================================
	Private SqlG As String = ""   'Sql que vai ser passado como parâmetro

	''' <summary>
	''' Cancel flag. sExclui clears it when a confirmed run starts, the CANCELA button sets it (so
	''' does the clear click after every run, which lands on CANCELA), and sExclui reads it after
	''' each DELETE.
	''' </summary>
	Private Pare As Boolean

	''' <summary>
	''' Notice object used once, after a committed deletion, and only when sCodUsrCtrAvs is not
	''' blank; Form_Load gives it the connection and the BDTipo value before sExclui fills the
	''' notice fields and calls Salva.
	''' </summary>
	Private oEmlCtrAvs As New o77EmlControleAviso

	''' <summary>
	''' lMatricula, sTpPessoa and sNomePessoa are copied from the row sBusca reads and are used only
	''' in the notice text that sExclui builds; if sBusca found no row they keep their starting
	''' values, 0 and empty strings, and the notice shows those.
	''' </summary>
	Private lMatricula As Integer    'No de Matrícula da pessoa
	Private sTpPessoa As String = "" 'Tipo da Pessoa (Func/Cand)
	Private sNomePessoa As String = "" 'Nome da pessoa
	''' <summary>
	''' Gets a value in this form only from the module-option lookup in Form_Load; sExclui trims it
	''' and saves a notice only when something remains, so a blank option turns the notice off.
	''' </summary>
	Private sCodUsrCtrAvs As String = "" 'Codigo Usuario Cadastrado no Sistema de Controle de Avisos
	
	''' <summary>
	''' Runs the query built by sMontaSql and copies the first row into the labels of either the
	''' legal-entity frame or the individual frame, choosing by Exclusor.E_colPesFisJur = 2. On both
	''' the found and the not-found path it clears Pare, sets the same toolbar state and restores
	''' the pointer, so a missing record differs only by the message and the hidden frames. Any
	''' error shows its number and text, closes the recordset if it is open and restores the
	''' pointer.
	''' </summary>
	Private Sub sBusca()

		On Error GoTo Trata_erro

		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		'=== Prepara sql ===
		Call sMontaSql()
		'== Executa o Select =======================================
		Dim rs As ADODB.Recordset = CRLibCnx.I_Db.Execute(SqlG, , 0)
		With rs
			' An empty result means no row passed all joins and filters in SqlG, for example a
			' person with no PESSOA_PESS row or, for individuals, no PESSOA_FISICA row, since
			' those are inner joins in every version of the query.
			If .EOF() = False Then

                ' Any value other than 1 in E_colCandidato is shown as an employee, matching the
                ' <> 1 test used for the admission, lotação and cargo labels further down.
                If (Exclusor.E_colCandidato <> 1) Then
                    lblTipo.Caption = "Colaborador"
                Else
                    lblTipo.Caption = "Candidato"
                End If


                ' Legal-entity branch: only fields from PESSOA_PESS and PESSOA_JURIDICA are read,
                ' matching the six columns sMontaSql selects when E_colPesFisJur is 2.
                If Exclusor.E_colPesFisJur = 2 Then
                    'Pessoa Jurídica
                    frPesFis.Visible = False
                    frPesJur.Visible = True
                    lblRzSocial.Caption = .Fields("pesNomeExtenso").Value
                    sTpPessoa = .Fields("pesTipoPessoa").Value           'Tp. Pessoa
                    lMatricula = .Fields("pesMatrExterna").Value           'Mat. Pessoa
                    sNomePessoa = .Fields("pesNomeExtenso").Value           'Nom. Pessoa

                    ' pjuTipoPJuridica decides which identifier is shown: 1 shows the CNPJ from
                    ' pjuCGCCompleto, any other non-null value shows pjuCEINumero, and a null type
                    ' leaves both labels empty.
                    If Not IsDBNull(.Fields("pjuTipoPJuridica").Value) Then
                        If .Fields("pjuTipoPJuridica").Value = 1 Then
                            lblTpEmp.Caption = "CNPJ"
                            ' Prefixing with an empty string turns a null pjuCGCCompleto into an
                            ' empty caption, so the mask below is applied only when there are
                            ' digits to lay out.
                            lblCGC.Caption = "" & .Fields("pjuCGCCompleto").Value
                            If lblCGC.Caption <> "" Then
                                ' With 14 digits the mask yields groups of two, three, three, four
                                ' and two digits separated by dot, dot, slash and dash; the
                                ' backslashes make those separators literal.
                                lblCGC.Caption = VB6.Format6(lblCGC.Caption, "00\.000\.000\/000#-0#")
                            End If
                        Else
                            lblTpEmp.Caption = "CEI"
                            ' The CEI number is assigned without the empty-string prefix, so a
                            ' null value here raises and the handler shows the error instead of
                            ' filling the frame.
                            lblCGC.Caption = .Fields("pjuCEINumero").Value
                        End If
                    Else
                        lblTpEmp.Caption = ""
                        lblCGC.Caption = ""
                    End If
                Else
                    'Pessoa Física
                    frPesFis.Visible = True
                    frPesJur.Visible = False
                    sTpPessoa = .Fields("pesTipoPessoa").Value
                    lMatricula = .Fields("pesMatrExterna").Value           'Mat. Pessoa
                    sNomePessoa = .Fields("pesNomeExtenso").Value           'Nom. Pessoa
                    lblNome.Caption = .Fields("pesNomeExtenso").Value
                    lblMae.Caption = "" & .Fields("pfiNomeMae").Value
                    lblPai.Caption = "" & .Fields("pfiNomePai").Value

                    ' Dates are laid out as day/month/year. Place and state are joined with a
                    ' slash, so a person with neither value still shows a lone "/".
                    lblDtNasc.Caption = VB6.Format6(.Fields("pfiDataNascim").Value, "dd/mm/yyyy")
                    lblLocNasc.Caption = "" & .Fields("pfiLocalNascim").Value & "/" & .Fields("pfiEstadoNascim").Value

                    ' Admission, lotação and cargo come from left-joined tables and may be null;
                    ' the empty-string prefix keeps lotação and cargo blank then. Candidates get
                    ' dashes instead, and their cargo is the pretended position with a suffix: a
                    ' cargo text X shows as "X (Pretendido)", or " (Pretendido)" alone when no
                    ' cargo matched.
                    If (Exclusor.E_colCandidato <> 1) Then
                        lblAdmissao.Caption = VB6.Format6(.Fields("pfuDtInicioContrato").Value, "dd/mm/yyyy")
                        lblLotacao.Caption = "" & .Fields("lotDenominacao").Value
                        lblCargo.Caption = "" & .Fields("Denominacao").Value
                    Else
                        lblAdmissao.Caption = "-"
                        lblLotacao.Caption = "-"
                        lblCargo.Caption = "" & .Fields("Denominacao").Value & " (Pretendido)"
                    End If
                End If

                ' Pare is cleared here as well as when sExclui starts a confirmed run.
                Pare = False

                ' The toolbar gets the same state string on both branches, so it ends the same
                ' whether or not a record was found.
                CRTBAR1.CR_SetBarra("00100")
                Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Else
                '== Não achou cadastro.
                VB6.MsgBox6("O cadastro está incompleto!", MsgBoxStyle.Critical, "Busca")
                Pare = False
                CRTBAR1.CR_SetBarra("00100")
                Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        End With
        ' Closes the recordset on the normal path; the handler does the same only when an error
        ' left it open.
        rs.Close()

        Exit Sub

Trata_erro:

        ' The message reads "(number)-description" with the values of the error that jumped here;
        ' Pare and the toolbar keep whatever they held before sBusca ran.
        VB6.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Busca")
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        End If
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        Resume
	End Sub

	''' <summary>
	''' Deletes the selected person's rows from each listed table in a fixed order, one DELETE per
	''' table built from "DELETE FROM ", the table name and a WHERE on that table's person column,
	''' sometimes narrowed by a company code. Each block sets Tabela, shows it, builds Sql2, pushes
	''' the number of the label after it and jumps to Executa. Executa runs the statement, advances
	''' the bar, yields to events, checks Pare and pops the number to jump back. Everything between
	''' BeginTrans and CommitTrans is one unit unless BDTipo is 2.
	''' </summary>
	Private Sub sExclui()
		' Pilha acts as the return address for the shared Executa block: one number is pushed
		' before each jump and popped right after the DELETE, so the stack never holds more than
		' one entry.
		Dim Pilha As New Stack(Of Integer)


        ' Until the handler below is set, errors are ignored, so a failure in the confirmation
        ' box, the resize, the toolbar call or BeginTrans does not stop the run.
        On Error Resume Next

        Dim Sql1 As String = ""   'Parte principal do Sql que vai ser passado como parâmetro
        Dim Tabela As String = "" 'Tabela que está sendo excluída
        Dim Sql2 As String = ""   'Parte Where do Sql que vai ser passado como parâmetro

        ' DefaultButton2 makes No the default answer; any answer other than Yes leaves before Pare
        ' or the database are touched.
        If VB6.MsgBox6("Confirma a Exclusão?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        Pare = False

        Me.Height = 6120

        CRTBAR1.CR_SetBarra("00200")

        ' With BDTipo 2 no transaction is opened and the commit and both rollbacks below are
        ' skipped as well, so each DELETE stands on its own and a cancel or error leaves the
        ' tables already processed without the person's rows.
        If CRLibCnx.HDIC.BDTipo <> 2 Then
            CRLibCnx.I_Db.BeginTrans()
        End If
        ' From here on any raised error goes to Trata_Erro, which either resumes after the failing
        ' statement or rolls back and leaves.
        On Error GoTo Trata_Erro

        ' I_brProc is the percentage added per executed DELETE and I_nrTotProc counts the DELETEs
        ' run so far; Executa computes the bar from both before incrementing the count.
        Dim I_brProc As Single
        Dim I_nrTotProc As Short = 0

        ' lblTitulo shows the phase of the run and lblProc the table currently being deleted, set
        ' again by every block.
        lblTitulo.Caption = "Excluindo..."

        ' At 0.5555556 per step the bar would reach 100 only after 180 steps; with 176 steps the
        ' last one shows 175 × 0.5555556 ≈ 97.2, so the cap of 100 in Executa is not reached by
        ' the present list.
        I_brProc = 0.5555556

        ' Sql1 never changes; the per-table text lives in Tabela and Sql2. Tabela also feeds the
        ' table-exists check in Trata_Erro, so it must name the table actually being deleted.
        Sql1 = "DELETE FROM "

        Tabela = "ALJ_VINC_ALOJAMENTO"
        lblProc.Caption = Tabela
        ' The number pushed names the label to return to, here 1 for Ret1, and each later block
        ' does the same with the next number. To add a table, insert a block that pushes a new
        ' number, put a matching label after it and add the Case in Executa; a popped number
        ' without a Case falls through to the end of the method without reaching the commit.
        Sql2 = " WHERE alvCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(1)
        GoTo Executa
Ret1:
        Tabela = "AVD_AVALIADOR"
        lblProc.Caption = Tabela
        ' Tables filtered only by the person code lose the person's rows under every company, not
        ' only under the selected Exclusor.I_sCodEmp.
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(2)
        GoTo Executa
Ret2:
        Tabela = "AVD_COLAB_NAO_AVALIADOS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(3)
        GoTo Executa
Ret3:
        Tabela = "AVD_FICHA_PESSOA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(4)
        GoTo Executa
Ret4:
        Tabela = "AVD_FICHA_PESSOA_HEADER"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(5)
        GoTo Executa
Ret5:
        Tabela = "BENEF_COLAB"
        lblProc.Caption = Tabela
        Sql2 = " WHERE bncCodPessoa=" & Exclusor.E_colCodPessoa
        ' BENEF_COLAB is narrowed by the company in IMPORTACAO.P_EmpBenef rather than by
        ' Exclusor.I_sCodEmp, so the person's rows under any other bncCodEmpresa stay in place.
        Sql2 = Sql2 & " AND bncCodEmpresa='" & IMPORTACAO.P_EmpBenef & "'"
        Pilha.Push(6)
        GoTo Executa
Ret6:
        Tabela = "BNF_BENEF_ALTPROG"
        lblProc.Caption = Tabela
        Sql2 = " WHERE apbCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(7)
        GoTo Executa
Ret7:
        Tabela = "BNF_BENEFICIO_RESUMO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE crrCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(8)
        GoTo Executa
Ret8:
        'Histórico Individual de Benefícios
        Tabela = "BNF_HIST_INDIV"
        lblProc.Caption = Tabela
        Sql2 = " WHERE bhiCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(9)
        GoTo Executa
Ret9:
        Tabela = "BNF_OPCAO_PESSOA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE bopCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(10)
        GoTo Executa
Ret10:
        Tabela = "BXD_BAIXADA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(11)
        GoTo Executa
Ret11:
        Tabela = "BXD_BAIXADA_DET"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(12)
        GoTo Executa
Ret12:
        Tabela = "BXD_HIST_BAIXADA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(13)
        GoTo Executa
Ret13:
        Tabela = "CAGED_ESPELHO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cgeCodPessoa=" & Exclusor.E_colCodPessoa
        ' CAGED_ESPELHO and CAGED_OCORR are limited to the selected company, while CAGED_TRAB
        ' below is deleted for the person without a company condition.
        Sql2 = Sql2 & " AND cgeCodEmpresa='" & Exclusor.I_sCodEmp & "'"
        Pilha.Push(14)
        GoTo Executa
Ret14:
        Tabela = "CAGED_OCORR"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cgdCodPessoa=" & Exclusor.E_colCodPessoa
        Sql2 = Sql2 & " AND cgdCodEmpresa='" & Exclusor.I_sCodEmp & "'"
        Pilha.Push(15)
        GoTo Executa
Ret15:
        Tabela = "CAGED_TRAB"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cgtCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(16)
        GoTo Executa
Ret16:
        Tabela = "CAMPO_USUARIO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cusCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(17)
        GoTo Executa
Ret17:
        Tabela = "CART_VACINA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE vacCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(18)
        GoTo Executa
Ret18:
        Tabela = "CES_FAIXAS_RTG"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(19)
        GoTo Executa
Ret19:
        Tabela = "CES_LOG_REAJUSTE"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(20)
        GoTo Executa
Ret20:
        Tabela = "CES_QL_APROVADOR"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(21)
        GoTo Executa
Ret21:
        Tabela = "CES_QL_VAGA_OCUPACAO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(22)
        GoTo Executa
Ret22:
        Tabela = "CES_SALARIO_ALTPROG"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(23)
        GoTo Executa
Ret23:
        Tabela = "CHEQUE_PAGTO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE chqCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(24)
        GoTo Executa
Ret24:
        Tabela = "COMP_CED_BCOCX"
        lblProc.Caption = Tabela
        Sql2 = " WHERE ccxCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(25)
        GoTo Executa
Ret25:
        Tabela = "COMP_CED_INDIV"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cciCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(26)
        GoTo Executa
Ret26:
        Tabela = "COMPR_REND_PAGOS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cprCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(27)
        GoTo Executa
Ret27:
        Tabela = "CONTABIL_TRAB"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cttCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(28)
        GoTo Executa
Ret28:
        Tabela = "CONTABIL_TRAB_PROJ_ATIV"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cttCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(29)
        GoTo Executa
Ret29:
        Tabela = "CONTABIL_TRAB_PROJ_ATIV_CPAG"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cttCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(30)
        GoTo Executa
Ret30:
        Tabela = "CPA_ESCALA_TURMA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(31)
        GoTo Executa
Ret31:
        Tabela = "CPA_IMAGEM_PONTO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(32)
        GoTo Executa
Ret32:
        Tabela = "CPA_MOVIMENTO_APURADO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(33)
        GoTo Executa
Ret33:
        Tabela = "CPA_OCORRENCIA_PONTO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(34)
        GoTo Executa
Ret34:
        Tabela = "CPA_PESSOA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(35)
        GoTo Executa
Ret35:
        Tabela = "CPA_PESSOA_LOCAL"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(36)
        GoTo Executa
Ret36:
        Tabela = "CRL_CONHEC_ESPECIF"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(37)
        GoTo Executa
Ret37:
        Tabela = "CRL_CURSO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(38)
        GoTo Executa
Ret38:
        Tabela = "CRL_ENTRADM_INDIV"
        lblProc.Caption = Tabela
        Sql2 = " WHERE einCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(39)
        GoTo Executa
Ret39:
        Tabela = "CRL_EXPERIENCIA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(40)
        GoTo Executa
Ret40:
        Tabela = "CRL_FORMACAO_ESCOLAR"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(41)
        GoTo Executa
Ret41:
        Tabela = "CRL_HISTORICO_PESSOA_PERFIL"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(42)
        GoTo Executa
Ret42:
        Tabela = "CRL_INTERESSE"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(43)
        GoTo Executa
Ret43:
        Tabela = "CRL_OUTRA_EXPERIENCIA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(44)
        GoTo Executa
Ret44:
        Tabela = "CRL_PESSOA_PERFIL"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(45)
        GoTo Executa
Ret45:
        Tabela = "CRL_PESSOA_PERFIL_HIST"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(46)
        GoTo Executa
Ret46:
        Tabela = "CRL_REFERENCIA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(47)
        GoTo Executa
Ret47:
        Tabela = "CRL_TREINAMENTO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(48)
        GoTo Executa
Ret48:
        Tabela = "DEPENDENTE"
        lblProc.Caption = Tabela
        Sql2 = " WHERE depCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(49)
        GoTo Executa
Ret49:
        Tabela = "DEPENDENTE_SAL_FAMILIA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE dsfCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(50)
        GoTo Executa
Ret50:
        Tabela = "DIR_SINDICAL"
        lblProc.Caption = Tabela
        Sql2 = " WHERE disCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(51)
        GoTo Executa
Ret51:
        Tabela = "DIRF"
        lblProc.Caption = Tabela
        Sql2 = " WHERE drfCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(52)
        GoTo Executa
Ret52:
        Tabela = "DIRF_OCORR"
        lblProc.Caption = Tabela
        Sql2 = " WHERE dfoCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(53)
        GoTo Executa
Ret53:
        Tabela = "EML_AVISO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE emlCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(54)
        GoTo Executa
Ret54:
        Tabela = "EQUIPAMENTO_PESSOA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE eqpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(55)
        GoTo Executa
Ret55:
        Tabela = "EQUIP_VENC"
        lblProc.Caption = Tabela
        Sql2 = " WHERE eqvCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(56)
        GoTo Executa
Ret56:
        Tabela = "EXAME_MEDICO_PESSOA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE expCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(57)
        GoTo Executa
Ret57:
        Tabela = "FICHAFINANC_DETALHE"
        lblProc.Caption = Tabela
        Sql2 = " WHERE finCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(58)
        GoTo Executa
Ret58:
        Tabela = "FICHAFINANC_HEADER"
        lblProc.Caption = Tabela
        Sql2 = " WHERE fihCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(59)
        ' FICHAFINANC_DETALHE_BENEF is matched on finCodPessoa, the same column name used for
        ' FICHAFINANC_DETALHE, and runs after the header table.
        GoTo Executa
Ret59:
        Tabela = "FICHAFINANC_DETALHE_BENEF"
        lblProc.Caption = Tabela
        Sql2 = " WHERE finCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(60)
        GoTo Executa
Ret60:
        Tabela = "GRATIF_PESSOA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE gpsCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(61)
        GoTo Executa
Ret61:
        Tabela = "GRFP_FGTSANT"
        lblProc.Caption = Tabela
        Sql2 = " WHERE grfCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(62)
        GoTo Executa
Ret62:
        Tabela = "HEADCOUNT"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cghCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(63)
        GoTo Executa
Ret63:
        Tabela = "HEADCOUNTCOMP"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(64)
        GoTo Executa
Ret64:
        Tabela = "HIST_ACIDTRAB_DOENCA_OCUP"
        lblProc.Caption = Tabela
        Sql2 = " WHERE hacCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(65)
        GoTo Executa
Ret65:
        Tabela = "HIST_ACIDTRAB_DOENCA_P_ATING"
        lblProc.Caption = Tabela
        Sql2 = " WHERE hapCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(66)
        GoTo Executa
Ret66:
        Tabela = "HIST_AFASTAMENTO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE hafCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(67)
        GoTo Executa
Ret67:
        Tabela = "HIST_COD_GFIP"
        lblProc.Caption = Tabela
        Sql2 = " WHERE hcgCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(68)
        GoTo Executa
Ret68:
        Tabela = "HIST_FERIAS_AQS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE hfaCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(69)
        GoTo Executa
Ret69:
        Tabela = "HIST_FERIAS_GOZO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE hfgCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(70)
        GoTo Executa
Ret70:
        Tabela = "HIST_LOTACAO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE hltCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(71)
        GoTo Executa
Ret71:
        Tabela = "HIST_MOVIMENTACAO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE hmvCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(72)
        GoTo Executa
Ret72:
        Tabela = "LINHA_INDIV_DATA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE lidCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(73)
        GoTo Executa
Ret73:
        Tabela = "LOG_CALCULO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE logCodPessoa=" & Exclusor.E_colCodPessoa
        ' LOG_CALCULO and MATRICULA_EXTERNA keep rows the person has under other companies,
        ' because both are narrowed to Exclusor.I_sCodEmp.
        Sql2 = Sql2 & " AND logCodEmpresa='" & Exclusor.I_sCodEmp & "'"
        Pilha.Push(74)
        GoTo Executa
Ret74:
        Tabela = "MATRICULA_EXTERNA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE mteCodPessoa=" & Exclusor.E_colCodPessoa
        Sql2 = Sql2 & " AND mteCodEmpresa='" & Exclusor.I_sCodEmp & "'"
        Pilha.Push(75)
        GoTo Executa
Ret75:
        Tabela = "MEMORIA_CALCULO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE memCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(76)
        GoTo Executa
Ret76:
        Tabela = "MOVIMENTO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE movCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(77)
        GoTo Executa
Ret77:
        Tabela = "MULTI_CONTRATO"
        lblProc.Caption = Tabela
        ' MULTI_CONTRATO matches the person on mltCodPessoaInterno, the only table in this list
        ' whose person column carries that name.
        Sql2 = " WHERE mltCodPessoaInterno=" & Exclusor.E_colCodPessoa
        Pilha.Push(78)
        GoTo Executa
Ret78:
        Tabela = "PESQ_CAND"
        lblProc.Caption = Tabela
        Sql2 = " WHERE psqCodPessoa=" & Exclusor.E_colCodPessoa
        Sql2 = Sql2 & " AND psqCodEmpresa='" & Exclusor.I_sCodEmp & "'"
        Pilha.Push(79)
        GoTo Executa
Ret79:
        Tabela = "PESSOA_ACESSO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(80)
        GoTo Executa
Ret80:
        Tabela = "PESSOA_ASSINATURA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(81)
        GoTo Executa
Ret81:
        Tabela = "PESSOA_CANDIDATO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pcaCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(82)
        GoTo Executa
Ret82:
        Tabela = "PESSOA_CANDIDATO_HIST_SEL"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pcpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(83)
        GoTo Executa
Ret83:
        Tabela = "PESSOA_CANDIDATO_HIST_SIT"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pchCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(84)
        GoTo Executa
Ret84:
        Tabela = "PESSOA_CANDIDATO_TREIN"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pctCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(85)
        GoTo Executa
Ret85:
        Tabela = "PESSOA_DEFICIENTE"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pdfCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(86)
        GoTo Executa
Ret86:
        Tabela = "PESSOA_FIS_FUNC"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pffCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(87)
        GoTo Executa
Ret87:
        Tabela = "PESSOA_FISICA"
        lblProc.Caption = Tabela
        ' PESSOA_FISICA, PESSOA_JURIDICA and PESSOA_PESS are inner-joined by the lookup in
        ' sMontaSql, so once this run commits, a new sBusca for the same person finds no row and
        ' shows the incomplete-record message.
        Sql2 = " WHERE pfiCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(88)
        GoTo Executa
Ret88:
        Tabela = "PESSOA_FOTO1"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pesCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(89)
        GoTo Executa
Ret89:
        Tabela = "PESSOA_FUNC"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pfuCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(90)
        GoTo Executa
Ret90:
        Tabela = "PESSOA_HIST_SENHA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(91)
        GoTo Executa
Ret91:
        Tabela = "PESSOA_JURIDICA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pjuCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(92)
        GoTo Executa
Ret92:
        Tabela = "PESSOA_PESS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pesCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(93)
        GoTo Executa
Ret93:
        Tabela = "PESSOA_PREFERENCIA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(94)
        GoTo Executa
Ret94:
        Tabela = "PESSOA_STATUS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pstCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(95)
        GoTo Executa
Ret95:
        Tabela = "PROGFER_CONSOL"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cprCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(96)
        GoTo Executa
Ret96:
        Tabela = "PROGRAMACAO_FERIAS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE prfCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(97)
        GoTo Executa
Ret97:
        Tabela = "PROJETO_PESSOA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pjpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(98)
        GoTo Executa
Ret98:
        Tabela = "PROJETO_PESSOA_ATIV"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pjpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(99)
        GoTo Executa
Ret99:
        Tabela = "PROJETO_PESSOA_ATIV_HORAS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pjpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(100)
        GoTo Executa
Ret100:
        Tabela = "PROJETO_PESSOA_ATIV_LOTAC"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pjpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(101)
        GoTo Executa
Ret101:
        Tabela = "RAIS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE raiCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(102)
        GoTo Executa
Ret102:
        Tabela = "RAIS_TRAB"
        lblProc.Caption = Tabela
        Sql2 = " WHERE ratCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(103)
        GoTo Executa
Ret103:
        Tabela = "RATEIO_CCUSTO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rtcCodPessoa=" & Exclusor.E_colCodPessoa
        ' RATEIO_CCUSTO and RATEIO_LOTAC take their company codes from separate IMPORTACAO values,
        ' P_EmpCCusto and P_EmpLotac; RATEIO_INDIVIDUAL, RATEIO_PERC and the project apportionment
        ' tables have no company condition.
        Sql2 = Sql2 & " AND rtcCodEmpresa='" & IMPORTACAO.P_EmpCCusto & "'"
        Pilha.Push(104)
        GoTo Executa
Ret104:
        Tabela = "RATEIO_INDIVIDUAL"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rtiCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(105)
        GoTo Executa
Ret105:
        Tabela = "RATEIO_LOTAC"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rtlCodPessoa=" & Exclusor.E_colCodPessoa
        Sql2 = Sql2 & " AND rtlCodEmpresa='" & IMPORTACAO.P_EmpLotac & "'"
        Pilha.Push(106)
        GoTo Executa
Ret106:
        Tabela = "RATEIO_PERC"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rapCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(107)
        GoTo Executa
Ret107:
        Tabela = "RATEIO_PROJETO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rtpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(108)
        GoTo Executa
Ret108:
        Tabela = "RATEIO_PROJETO_ATIV"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rtpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(109)
        GoTo Executa
Ret109:
        Tabela = "REL_ADICIONAIS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE radCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(110)
        GoTo Executa
Ret110:
        Tabela = "REL_SAL_CONTRIB"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rscCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(111)
        GoTo Executa
Ret111:
        Tabela = "REM_LOG_DADOS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(112)
        GoTo Executa
Ret112:
        'Log de Processamento do Remag
        Tabela = "REMAG_LOG"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rmlCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(113)
        GoTo Executa
Ret113:
        'Ocorrências do Remag ...
        Tabela = "REMAG_OCORR"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rmoCodPessoa=" & Exclusor.E_colCodPessoa
        Sql2 = Sql2 & " AND rmoCodEmpresa='" & Exclusor.I_sCodEmp & "'"
        Pilha.Push(114)
        GoTo Executa
Ret114:
        Tabela = "REMAG_TRAB"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rmtCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(115)
        GoTo Executa
Ret115:
        Tabela = "RES_ENTRDESL_INDIV"
        lblProc.Caption = Tabela
        Sql2 = " WHERE einCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(116)
        GoTo Executa
Ret116:
        Tabela = "RES_FASES_SELECAO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE fasCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(117)
        GoTo Executa
Ret117:
        Tabela = "RES_PROC_CANDIDATO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cnpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(118)
        GoTo Executa
Ret118:
        Tabela = "RES_RESULT_PESQ"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rrpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(119)
        GoTo Executa
Ret119:
        Tabela = "RGL_HISTORICO_DISCIPLINAR"
        lblProc.Caption = Tabela
        Sql2 = " WHERE hdcCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(120)
        GoTo Executa
Ret120:
        Tabela = "RGL_HISTORICO_GRATIFICACAO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(121)
        GoTo Executa
Ret121:
        Tabela = "RGL_HISTORICO_HORARIO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(122)
        GoTo Executa
Ret122:
        Tabela = "RGL_HISTORICO_SALARIAL"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(123)
        GoTo Executa
Ret123:
        Tabela = "RGL_LOG_APROVACAO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(124)
        GoTo Executa
Ret124:
        Tabela = "RUBRICA_FIXA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rfxCriCodPessoa=" & Exclusor.E_colCodPessoa
        ' The WHERE becomes rfxCriCodPessoa = person AND rfxCodEmpresa = P_EmpRubrica AND
        ' (rfxCriCodEmpresa = '000' OR rfxCodEmpresa = I_sCodEmp). Since rfxCodEmpresa is already
        ' fixed to P_EmpRubrica, the OR holds for every row of the person when P_EmpRubrica equals
        ' I_sCodEmp; when they differ, for example 'A' and 'B', only rows whose rfxCriCodEmpresa
        ' is '000' are deleted.
        Sql2 = Sql2 & " AND rfxCodEmpresa='" & IMPORTACAO.p_EmpRubrica & "'"
        Sql2 = Sql2 & " AND (rfxCriCodEmpresa='000'"
        Sql2 = Sql2 & " OR  rfxCodEmpresa='" & Exclusor.I_sCodEmp & "')"
        Pilha.Push(125)
        GoTo Executa
Ret125:
        Tabela = "SAU_ASO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE asoCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(126)
        GoTo Executa
Ret126:
        Tabela = "SAU_AVALIACAO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE savCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(127)
        GoTo Executa
Ret127:
        Tabela = "SAU_AVALIACAO_QUISITOS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE saqCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(128)
        GoTo Executa
Ret128:
        Tabela = "SAU_AVALIACAO_QUISITOS_COM"
        lblProc.Caption = Tabela
        Sql2 = " WHERE sacCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(129)
        GoTo Executa
Ret129:
        Tabela = "SAU_CIPA_MEMBRO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cipCodPessoa=" & Exclusor.E_colCodPessoa
        ' SAU_CIPA_MEMBRO is the only health table in this run narrowed to the selected company;
        ' the other SAU_ tables are deleted by person code alone.
        Sql2 = Sql2 & " AND cipCodEmpresa='" & Exclusor.I_sCodEmp & "'"
        Pilha.Push(130)
        GoTo Executa
Ret130:
        Tabela = "SAU_CONS_EXAMES"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(131)
        GoTo Executa
Ret131:
        Tabela = "SAU_CONS_RISCOS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(132)
        GoTo Executa
Ret132:
        Tabela = "SAU_CONSULTA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cslCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(133)
        GoTo Executa
Ret133:
        Tabela = "SAU_CONSULTA_MEDICAMENTO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE scmCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(134)
        GoTo Executa
Ret134:
        Tabela = "SAU_CONSULTA_PROVID"
        lblProc.Caption = Tabela
        Sql2 = " WHERE cspCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(135)
        GoTo Executa
Ret135:
        Tabela = "SAU_CONVOCACAO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE scnCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(136)
        GoTo Executa
Ret136:
        Tabela = "SAU_CTL_EML_EXAME"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(137)
        GoTo Executa
Ret137:
        Tabela = "SAU_DOENCA_PESSOA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE sdpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(138)
        GoTo Executa
Ret138:
        Tabela = "SAU_ESTATIS_MEDICA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(139)
        GoTo Executa
Ret139:
        Tabela = "SAU_EXAME_AUDIO_IMPRESSAO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(140)
        GoTo Executa
Ret140:
        Tabela = "SAU_EXAME_AUDIOMETRICO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE seaCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(141)
        GoTo Executa
Ret141:
        Tabela = "SAU_EXAME_INDIV"
        lblProc.Caption = Tabela
        Sql2 = " WHERE seiCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(142)
        GoTo Executa
Ret142:
        Tabela = "SAU_EXAME_MEDICO_CUSTO_PESSOA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(143)
        GoTo Executa
Ret143:
        Tabela = "SAU_EXAME_PER_INDIV"
        lblProc.Caption = Tabela
        Sql2 = " WHERE sepCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(144)
        GoTo Executa
Ret144:
        Tabela = "SAU_FICHA_AVAL"
        lblProc.Caption = Tabela
        Sql2 = " WHERE sfaCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(145)
        GoTo Executa
Ret145:
        Tabela = "SAU_PERFIL_PROF"
        lblProc.Caption = Tabela
        Sql2 = " WHERE sppCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(146)
        GoTo Executa
Ret146:
        Tabela = "SAU_PERFIL_PROF_CARGOS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE spfCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(147)
        GoTo Executa
Ret147:
        Tabela = "SAU_PERFIL_PROF_CAT"
        lblProc.Caption = Tabela
        Sql2 = " WHERE spcCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(148)
        GoTo Executa
Ret148:
        Tabela = "SAU_PERFIL_PROF_DESCR"
        lblProc.Caption = Tabela
        Sql2 = " WHERE spdCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(149)
        GoTo Executa
Ret149:
        Tabela = "SAU_PERFIL_PROF_EXAMES"
        lblProc.Caption = Tabela
        Sql2 = " WHERE spxCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(150)
        GoTo Executa
Ret150:
        Tabela = "SAU_PERFIL_PROF_EXPOS"
        lblProc.Caption = Tabela
        Sql2 = " WHERE speCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(151)
        GoTo Executa
Ret151:
        Tabela = "SAU_PERFIL_PROF_LOTAC"
        lblProc.Caption = Tabela
        Sql2 = " WHERE spgCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(152)
        GoTo Executa
Ret152:
        Tabela = "SAU_PERFIL_PROF_REQ"
        lblProc.Caption = Tabela
        Sql2 = " WHERE sprCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(153)
        GoTo Executa
Ret153:
        Tabela = "SEG_DESEMPR"
        lblProc.Caption = Tabela
        Sql2 = " WHERE sdeCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(154)
        GoTo Executa
Ret154:
        Tabela = "SELECAO_RESCISAO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE rscCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(155)
        GoTo Executa
Ret155:
        Tabela = "SIS_COMUNICADO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(156)
        GoTo Executa
Ret156:
        Tabela = "SITUACAO_PESSOA"
        lblProc.Caption = Tabela
        Sql2 = " WHERE sitCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(157)
        GoTo Executa
Ret157:
        Tabela = "TERMO_RESC_DETALHE"
        lblProc.Caption = Tabela
        Sql2 = " WHERE trdCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(158)
        GoTo Executa
Ret158:
        Tabela = "TERMO_RESC_HEADER"
        lblProc.Caption = Tabela
        Sql2 = " WHERE trhCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(159)
        GoTo Executa
Ret159:
        Tabela = "TREINAM_NR"
        lblProc.Caption = Tabela
        Sql2 = " WHERE tnrCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(160)
        GoTo Executa
Ret160:
        Tabela = "TRN_AVAL_DESEMP"
        lblProc.Caption = Tabela
        Sql2 = " WHERE avdCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(161)
        GoTo Executa
Ret161:
        Tabela = "TRN_EVENTO_HABILIDADE"
        lblProc.Caption = Tabela
        Sql2 = " WHERE ehpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(162)
        GoTo Executa
Ret162:
        Tabela = "TRN_EVENTO_PARTICIP"
        lblProc.Caption = Tabela
        Sql2 = " WHERE evpCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(163)
        GoTo Executa
Ret163:
        Tabela = "TRN_HIST_TREIN_TEMP"
        lblProc.Caption = Tabela
        Sql2 = " WHERE htrCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(164)
        GoTo Executa
Ret164:
        Tabela = "TRN_HIST_TREINAMENTO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE htrCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(165)
        GoTo Executa
Ret165:
        Tabela = "TRN_IMPORT_PARTICIP"
        lblProc.Caption = Tabela
        Sql2 = " WHERE ippCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(166)
        GoTo Executa
Ret166:
        Tabela = "TRN_DISC_INSTRUTOR "
        lblProc.Caption = Tabela
        ' The subquery reads TRN_INSTRUTOR, so this step must run before the TRN_INSTRUTOR step
        ' below; in the reverse order the subquery would find no instructor rows and the
        ' disciplines would stay.
        Sql2 = " WHERE tidCodInstrutor IN (SELECT itrCodInstrutor "
        Sql2 = Sql2 & " FROM TRN_INSTRUTOR "
        Sql2 = Sql2 & " WHERE itrCodPessoa=" & Exclusor.E_colCodPessoa & ")"
        Pilha.Push(167)
        GoTo Executa
Ret167:
        Tabela = "TRN_INSTRUTOR"
        lblProc.Caption = Tabela
        Sql2 = " WHERE itrCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(168)
        GoTo Executa
Ret168:
        Tabela = "TRN_PLANOCAP_ACOMP"
        lblProc.Caption = Tabela
        ' The training tables from here to TRN_TEMP are narrowed by IMPORTACAO.P_EmpCurso; in
        ' TRN_TEMP the company column is CodEmp and the person column mteCodPessoa.
        Sql2 = " WHERE pcaCodEmpresa='" & IMPORTACAO.P_EmpCurso & "'"
        Sql2 = Sql2 & " AND pcaCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(169)
        GoTo Executa
Ret169:
        Tabela = "TRN_PLANOCAP_DETALHE"
        lblProc.Caption = Tabela
        Sql2 = " WHERE pcdCodEmpresa='" & IMPORTACAO.P_EmpCurso & "'"
        Sql2 = Sql2 & " AND pcdCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(170)
        GoTo Executa
Ret170:
        Tabela = "TRN_RESULT_PSQATR"
        lblProc.Caption = Tabela
        Sql2 = " WHERE setCodEmpresa='" & IMPORTACAO.P_EmpCurso & "'"
        Sql2 = Sql2 & " AND setCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(171)
        GoTo Executa
Ret171:
        Tabela = "TRN_TEMP"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodEmp='" & IMPORTACAO.P_EmpCurso & "'"
        Sql2 = Sql2 & " AND mteCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(172)
        GoTo Executa
Ret172:
        Tabela = "VALE_TRANSP_INDIV"
        lblProc.Caption = Tabela
        Sql2 = " WHERE vtiCodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(173)
        GoTo Executa
Ret173:
        'Dados Pessoais para empresas E-SOCIAL
        Tabela = "WEB_PESSOA_DADO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(174)
        GoTo Executa
Ret174:
        'Endereço Pessoa para empresas E-SOCIAL
        Tabela = "WEB_PESSOA_ENDERECO"
        lblProc.Caption = Tabela
        Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
        Pilha.Push(175)
        GoTo Executa
Ret175:
        Dim sTabela As String = "CST_PESSOA_CPM" 'Dados pessoais do cadastro do pessoal em TA
        ' CST_PESSOA_CPM is checked before use: when the table is absent the block is skipped
        ' entirely, no DELETE or progress step happens, and control goes straight to Ret176, so
        ' the bar keeps the value of the previous step.
        If Exclusor.CR_fExisteTabela(sTabela) Then
            Tabela = "CST_PESSOA_CPM"
            lblProc.Caption = Tabela
            Sql2 = " WHERE CodPessoa=" & Exclusor.E_colCodPessoa
            Pilha.Push(176)
            GoTo Executa
        End If
Ret176:

        ' Only this path commits; the deletion flag, the audit line and the notice all depend on
        ' reaching it.
        If CRLibCnx.HDIC.BDTipo <> 2 Then
            CRLibCnx.I_Db.CommitTrans()
        End If
        On Error Resume Next

        '== Marca que houve exclusão, pois é fisica ...
        Exclusor.E_fHouveExclusao = True
        ' After the flag is raised the labels report completion and the toolbar gets the same
        ' state string it had before the run.
        lblTitulo.Caption = "Processo concluído..."
        lblProc.Caption = ""
        CRTBAR1.CR_SetBarra("00200")

        ' Audita
        Call CRLibDicion.oAudit.CR_Registra("Dicionário - Exclusão Física -  Empresa: " & Exclusor.I_sCodEmp & " " & If(Exclusor.E_colCandidato = 1, "Candidato", "Colaborador") & " Tipo Pessoa: " & Exclusor.E_colTpPesExt & " Matr.: " & Exclusor.E_colNroMatric & " Nome: " & Exclusor.E_colNomePessoa)

        ' The notice records the current user id in upper case and the deleted person's code. With
        ' company 01, company name N, matrícula 500, name P and type T, the text ends "Empresa:
        ' 01-N Matrícula: 500-P(T)".
        If Trim(sCodUsrCtrAvs) <> "" Then
            With oEmlCtrAvs
                .TipoAviso = 3
                .CodUsuario = UCase(CRLibCnx.HDIC.UsrID)
                .CodPessoa = Exclusor.E_colCodPessoa

                .TextoMens = "Exclusão de Colaborador Empresa: " & Exclusor.I_sCodEmp & "-" & Exclusor.I_sEmpNome & " Matrícula: " & lMatricula & "-" & sNomePessoa & "(" & sTpPessoa & ")"

                .Situacao = 0
                .Salva(1)
            End With
        End If
        ' Exit Sub keeps the normal path from running into the labels below, which are reached
        ' only by jumps.
        Exit Sub

' Reached when a statement raises between the start of the transaction and the commit. A DELETE
' on a table that this installation does not have is passed over, and the run goes on with the
' next table. Any other error is shown and the transaction is rolled back, so the commit, the
' flag, the audit and the notice are not reached. Statements before that span and after the
' commit continue past errors.
Trata_Erro:
        ' The text is captured before CR_fExisteTabela runs, so the message shows the number and
        ' description of the failing statement.
        Dim sErro As String = "(" & Err.Number & ")-" & Err.Description
        If Not Exclusor.CR_fExisteTabela(Tabela) Then
            ' Resume Next continues at the statement after the one that raised; for a failed
            ' DELETE that is the progress update in Executa, so the skipped table still counts as
            ' a step and the popped number still returns to the right block.
            Resume Next
        End If
        ' After the message the rollback undoes every DELETE already run in this transaction, and
        ' E_fHouveExclusao is not set on this path.
        VB6.MsgBox6(sErro, MsgBoxStyle.Critical, "Exclusão")
        If CRLibCnx.HDIC.BDTipo <> 2 Then
            CRLibCnx.I_Db.RollbackTrans()
        End If
        Exit Sub

' Reached from Executa when Pare is set; the DELETE of the current table has already run and is
' undone with the earlier ones by the rollback.
Interrompido:
        '== Se foi interrompido, apenas sai da rotina
        '== (processo é demorado)
        VB6.MsgBox6("Interrompido pelo usuário!", MsgBoxStyle.Critical, "Exclusão")
        If CRLibCnx.HDIC.BDTipo <> 2 Then
            CRLibCnx.I_Db.RollbackTrans()
        End If
        Exit Sub

' Shared body for every step; it relies on Tabela, Sql2 and one pushed return number, all set by
' the block that jumped here.
Executa:
        '== Executa o Delete da tabela ===============================
        Call CRLibCnx.I_Db.Execute(Sql1 & Tabela & Sql2)
        ' The bar uses the count before it is incremented, so the first DELETE shows 0 and the
        ' tenth shows 9 × 0.5555556 ≈ 5.0.
        pnlProgs.Value = If(I_brProc * I_nrTotProc > 100, 100, I_brProc * I_nrTotProc)
        I_nrTotProc = I_nrTotProc + 1
        ' DoEvents lets queued toolbar clicks run; a CANCELA click handled here sets Pare, which
        ' is tested right after, so a cancel stops the run before the next table.
        VB6.DoEvents6()
        If Pare = True Then
            GoTo Interrompido
        End If
        ' A jump to Executa without a push lands here and raises error 3, which the handler above
        ' treats as a failure.
        If Pilha.Count = 0 Then
            Err.Raise(3)
        End If
        ' Each Case jumps to the label named by the popped number; each number must be unique and
        ' match exactly one label, or the run returns to the wrong table or falls out of the
        ' method.
        Select Case Pilha.Pop()
            Case 1 : GoTo Ret1
            Case 2 : GoTo Ret2
            Case 3 : GoTo Ret3
            Case 4 : GoTo Ret4
            Case 5 : GoTo Ret5
            Case 6 : GoTo Ret6
            Case 7 : GoTo Ret7
            Case 8 : GoTo Ret8
            Case 9 : GoTo Ret9
            Case 10 : GoTo Ret10
            Case 11 : GoTo Ret11
            Case 12 : GoTo Ret12
            Case 13 : GoTo Ret13
            Case 14 : GoTo Ret14
            Case 15 : GoTo Ret15
            Case 16 : GoTo Ret16
            Case 17 : GoTo Ret17
            Case 18 : GoTo Ret18
            Case 19 : GoTo Ret19
            Case 20 : GoTo Ret20
            Case 21 : GoTo Ret21
            Case 22 : GoTo Ret22
            Case 23 : GoTo Ret23
            Case 24 : GoTo Ret24
            Case 25 : GoTo Ret25
            Case 26 : GoTo Ret26
            Case 27 : GoTo Ret27
            Case 28 : GoTo Ret28
            Case 29 : GoTo Ret29
            Case 30 : GoTo Ret30
            Case 31 : GoTo Ret31
            Case 32 : GoTo Ret32
            Case 33 : GoTo Ret33
            Case 34 : GoTo Ret34
            Case 35 : GoTo Ret35
            Case 36 : GoTo Ret36
            Case 37 : GoTo Ret37
            Case 38 : GoTo Ret38
            Case 39 : GoTo Ret39
            Case 40 : GoTo Ret40
            Case 41 : GoTo Ret41
            Case 42 : GoTo Ret42
            Case 43 : GoTo Ret43
            Case 44 : GoTo Ret44
            Case 45 : GoTo Ret45
            Case 46 : GoTo Ret46
            Case 47 : GoTo Ret47
            Case 48 : GoTo Ret48
            Case 49 : GoTo Ret49
            Case 50 : GoTo Ret50
            Case 51 : GoTo Ret51
            Case 52 : GoTo Ret52
            Case 53 : GoTo Ret53
            Case 54 : GoTo Ret54
            Case 55 : GoTo Ret55
            Case 56 : GoTo Ret56
            Case 57 : GoTo Ret57
            Case 58 : GoTo Ret58
            Case 59 : GoTo Ret59
            Case 60 : GoTo Ret60
            Case 61 : GoTo Ret61
            Case 62 : GoTo Ret62
            Case 63 : GoTo Ret63
            Case 64 : GoTo Ret64
            Case 65 : GoTo Ret65
            Case 66 : GoTo Ret66
            Case 67 : GoTo Ret67
            Case 68 : GoTo Ret68
            Case 69 : GoTo Ret69
            Case 70 : GoTo Ret70
            Case 71 : GoTo Ret71
            Case 72 : GoTo Ret72
            Case 73 : GoTo Ret73
            Case 74 : GoTo Ret74
            Case 75 : GoTo Ret75
            Case 76 : GoTo Ret76
            Case 77 : GoTo Ret77
            Case 78 : GoTo Ret78
            Case 79 : GoTo Ret79
            Case 80 : GoTo Ret80
            Case 81 : GoTo Ret81
            Case 82 : GoTo Ret82
            Case 83 : GoTo Ret83
            Case 84 : GoTo Ret84
            Case 85 : GoTo Ret85
            Case 86 : GoTo Ret86
            Case 87 : GoTo Ret87
            Case 88 : GoTo Ret88
            Case 89 : GoTo Ret89
            Case 90 : GoTo Ret90
            Case 91 : GoTo Ret91
            Case 92 : GoTo Ret92
            Case 93 : GoTo Ret93
            Case 94 : GoTo Ret94
            Case 95 : GoTo Ret95
            Case 96 : GoTo Ret96
            Case 97 : GoTo Ret97
            Case 98 : GoTo Ret98
            Case 99 : GoTo Ret99
            Case 100 : GoTo Ret100
            Case 101 : GoTo Ret101
            Case 102 : GoTo Ret102
            Case 103 : GoTo Ret103
            Case 104 : GoTo Ret104
            Case 105 : GoTo Ret105
            Case 106 : GoTo Ret106
            Case 107 : GoTo Ret107
            Case 108 : GoTo Ret108
            Case 109 : GoTo Ret109
            Case 110 : GoTo Ret110
            Case 111 : GoTo Ret111
            Case 112 : GoTo Ret112
            Case 113 : GoTo Ret113
            Case 114 : GoTo Ret114
            Case 115 : GoTo Ret115
            Case 116 : GoTo Ret116
            Case 117 : GoTo Ret117
            Case 118 : GoTo Ret118
            Case 119 : GoTo Ret119
            Case 120 : GoTo Ret120
            Case 121 : GoTo Ret121
            Case 122 : GoTo Ret122
            Case 123 : GoTo Ret123
            Case 124 : GoTo Ret124
            Case 125 : GoTo Ret125
            Case 126 : GoTo Ret126
            Case 127 : GoTo Ret127
            Case 128 : GoTo Ret128
            Case 129 : GoTo Ret129
            Case 130 : GoTo Ret130
            Case 131 : GoTo Ret131
            Case 132 : GoTo Ret132
            Case 133 : GoTo Ret133
            Case 134 : GoTo Ret134
            Case 135 : GoTo Ret135
            Case 136 : GoTo Ret136
            Case 137 : GoTo Ret137
            Case 138 : GoTo Ret138
            Case 139 : GoTo Ret139
            Case 140 : GoTo Ret140
            Case 141 : GoTo Ret141
            Case 142 : GoTo Ret142
            Case 143 : GoTo Ret143
            Case 144 : GoTo Ret144
            Case 145 : GoTo Ret145
            Case 146 : GoTo Ret146
            Case 147 : GoTo Ret147
            Case 148 : GoTo Ret148
            Case 149 : GoTo Ret149
            Case 150 : GoTo Ret150
            Case 151 : GoTo Ret151
            Case 152 : GoTo Ret152
            Case 153 : GoTo Ret153
            Case 154 : GoTo Ret154
            Case 155 : GoTo Ret155
            Case 156 : GoTo Ret156
            Case 157 : GoTo Ret157
            Case 158 : GoTo Ret158
            Case 159 : GoTo Ret159
            Case 160 : GoTo Ret160
            Case 161 : GoTo Ret161
            Case 162 : GoTo Ret162
            Case 163 : GoTo Ret163
            Case 164 : GoTo Ret164
            Case 165 : GoTo Ret165
            Case 166 : GoTo Ret166
            Case 167 : GoTo Ret167
            Case 168 : GoTo Ret168
            Case 169 : GoTo Ret169
            Case 170 : GoTo Ret170
            Case 171 : GoTo Ret171
            Case 172 : GoTo Ret172
            Case 173 : GoTo Ret173
            Case 174 : GoTo Ret174
            Case 175 : GoTo Ret175
            Case 176 : GoTo Ret176
        End Select
    End Sub

    ''' <summary>
    ''' Dispatches on the button key: SAI closes the form, EXCLUI checks the deletion privilege and
    ''' runs sExclui, CANCELA raises Pare. Because sExclui yields with DoEvents, this handler can
    ''' run again for a CANCELA click while sExclui is still working, which is how the deletion loop
    ''' learns to stop. Errors go to the shared error display and then to Fim.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro

        Select Case Button.Key
            Case "SAI"
                VB6.Unload6(Me)
                Exit Sub

            Case "EXCLUI"
                ' A failed privilege check leaves without running sExclui and without the clear
                ' click below.
                If CRLibDicion.CR_f76ChecaUsrPriv(CRLibDicion.P_Priv.Exclusor, CRSegMgr80.crEnumPrivilegios.crPrivExclusao, 0) = False Then
                    Exit Sub
                End If
                Call sExclui()
                Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' Clicks the clear button in code once sExclui returns, whether it committed, was
                ' cancelled or was answered No. It is CANCELA on this bar and sets Pare, which
                ' sExclui clears when the next run is confirmed.
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbrBotaoLimpar)

            Case "CANCELA"
                Pare = True
        End Select

Fim:
        VB6.DoEvents6()
        Exit Sub

Trata_Erro:
        Dim i As Short ' Codigo de Erro
        ' Shows the error through the shared error display, then resumes at Fim so the handler
        ' still yields once before leaving.
        i = CRLibDicion.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", vbOKOnly)
        Resume Fim
    End Sub

	''' <summary>
	''' Centers the form, prepares the toolbar and the notice object, reads the notice option and
	''' titles the form by person kind, then asks Exclusor to initialize. If that fails the form is
	''' unloaded; otherwise the status bar shows the selection, the frames and labels are cleared
	''' and sBusca loads the details.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load

		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Centering uses the height the form had before it is fixed at 6120 below, the same height
        ' sExclui sets.
        Me.Top = (My.Forms.MDIDicionario.Height - Me.Height) / 2
        Me.Left = (My.Forms.MDIDicionario.Width - Me.Width) / 2

        Me.Height = 6120

        CRTBAR1.CR_MostraTitulo(CRLibDicion.gfMostraTitulo)
        CRTBAR1.CR_SetBarra("00200")

        ' The notice object gets its connection and BDTipo here, before any deletion can ask it to
        ' save.
        With oEmlCtrAvs
            .BDConexao = CRLibCnx.HDIC.Cnx
            .BDClasse = CRLibCnx.HDIC.BDTipo
        End With

        ' The option is read once per load, so a change to it takes effect the next time the form
        ' is opened.
        CRLibDicion.oFAD.CR_fGetOpcaoModulo(9, 18, sCodUsrCtrAvs)

        ' Only 0 gives the employee title; any other value titles the form as a candidate
        ' exclusion.
        If Exclusor.E_colCandidato = 0 Then
            lblTituloTela.Caption = "Exclusão Física de Colaborador"
        Else
            lblTituloTela.Caption = "Exclusão Física de Candidato"
        End If

        ' CR_fInicializa receives the previous-instance flag and the command line; the Exclusor
        ' fields read below are used only after it returns True.
        If Exclusor.CR_fInicializa(VisualBasic6_Support.App6.PrevInstance, Command(), 0) = False Then
            VB6.Unload6(Me)
        Else

            stBar.Panels(1).Text = Exclusor.E_colNroMatric
            stBar.Panels(2).Text = Exclusor.E_colNomePessoa
            stBar.Panels(3).Text = Exclusor.E_colTpPesExt

            frPesFis.Visible = False
            frPesJur.Visible = False
            lblTitulo.Caption = ""
            lblProc.Caption = ""
            ' The flag is reset before the lookup, so it turns True only after a deletion commits
            ' while this form is open.
            Exclusor.E_fHouveExclusao = False
            Call sBusca()

            ' Audita
            Call CRLibDicion.oAudit.CR_Registra("Exclusão Física - Exclusor")

        End If
    End Sub

    ''' <summary>
    ''' Hides both detail frames and resets the toolbar to the state Form_Load sets; the labels
    ''' inside the frames keep their text.
    ''' </summary>
    Private Sub sLimpaTela(ByVal pModo As Short)
        frPesFis.Visible = False
        frPesJur.Visible = False
        CRTBAR1.CR_SetBarra("00200")
        Exit Sub
    End Sub
	
	''' <summary>
	''' Builds the lookup SELECT into SqlG in one of three forms chosen by BDTipo: 0 mixes table
	''' lists with explicit joins, 1 writes outer joins with the (+) notation in the WHERE, and any
	''' other value nests explicit joins in parentheses. Each form picks the column list by person
	''' kind (legal entity, employee, candidate) that sBusca reads, and ends with the same five
	''' filters on MATRICULA_EXTERNA.
	''' </summary>
	Private Sub sMontaSql()
		
		If CRLibCnx.HDIC.BDTipo = 0 Then

			' Legal entities select the six columns sBusca reads in its first branch; the person
			' tables are named again in the join clauses below.
			If Exclusor.E_colPesFisJur = 2 Then
				SqlG = "SELECT pesNomeExtenso, pesMatrExterna, pesTipoPessoa, pjuTipoPJuridica, pjuCGCCompleto, pjuCEINumero" & " FROM "
				SqlG = SqlG & " MATRICULA_EXTERNA,PESSOA_PESS,"
				SqlG = SqlG & "  PESSOA_FUNC,PESSOA_JURIDICA"
			Else
				' Employees add admission date, lotação and cargo name; candidates add only the
				' cargo name, which sBusca shows with the "(Pretendido)" suffix.
				If Exclusor.E_colCandidato <> 1 Then
                    SqlG = "SELECT pesNomeExtenso, pesMatrExterna, pesTipoPessoa, pfiNomeMae, pfiNomePai ,pfiDataNascim,pfiLocalNascim,pfiEstadoNascim" & ",pfuDtInicioContrato,lotDenominacao,Denominacao" & " FROM "
                    SqlG = SqlG & " PESSOA_FUNC,LOTACAO,PESSOA_FIS_FUNC,CES_CARGO"
				Else
					SqlG = "SELECT pesNomeExtenso, pesMatrExterna, pesTipoPessoa, pfiNomeMae, pfiNomePai ,pfiDataNascim,pfiLocalNascim,pfiEstadoNascim" & ",Denominacao" & " FROM "
					SqlG = SqlG & " PESSOA_CANDIDATO,CES_CARGO"
				End If
				SqlG = SqlG & " ,MATRICULA_EXTERNA,PESSOA_PESS,"
				SqlG = SqlG & "  PESSOA_FISICA"
			End If
			SqlG = SqlG & " ,MATRICULA_EXTERNA INNER JOIN PESSOA_PESS ON "
			SqlG = SqlG & "  mteCodPessoa=pesCodPessoa,"

			If Exclusor.E_colPesFisJur = 2 Then
				SqlG = SqlG & " MATRICULA_EXTERNA INNER JOIN PESSOA_JURIDICA ON "
				SqlG = SqlG & "  mteCodPessoa=pjuCodPessoa"
			Else
				SqlG = SqlG & " MATRICULA_EXTERNA INNER JOIN PESSOA_FISICA ON "
				SqlG = SqlG & "  mteCodPessoa=pfiCodPessoa,"
				If Exclusor.E_colCandidato = 0 Then
					SqlG = SqlG & " MATRICULA_EXTERNA LEFT JOIN PESSOA_FUNC ON "
					SqlG = SqlG & "  mteCodPessoa=pfuCodPessoa,"
					SqlG = SqlG & " MATRICULA_EXTERNA LEFT JOIN PESSOA_FIS_FUNC ON "
					SqlG = SqlG & "  mteCodPessoa=pffCodPessoa,"
					SqlG = SqlG & " PESSOA_FUNC LEFT JOIN LOTACAO ON "
					' The join accepts LOTACAO rows of company P_EmpLotac or with no company; as a
					' left join, a person with no matching lotação still returns a row with
					' lotDenominacao null, and CES_CARGO below follows the same rule with
					' P_EmpCargo.
					SqlG = SqlG & "  (pfuCodLotacao=lotCodLotacao AND (lotCodEmpresa='" & IMPORTACAO.P_EmpLotac & "'"
					SqlG = SqlG & "     OR lotCodEmpresa is null)),"
					SqlG = SqlG & " PESSOA_FIS_FUNC LEFT JOIN CES_CARGO ON "
					SqlG = SqlG & "  (pffCodCargo=CodCargo AND (CodEmpresa='" & IMPORTACAO.P_EmpCargo & "'"
					SqlG = SqlG & "     OR CodEmpresa is null))"
				Else
					SqlG = SqlG & " MATRICULA_EXTERNA LEFT JOIN PESSOA_CANDIDATO ON "
					SqlG = SqlG & "  mteCodPessoa=pcaCodPessoa,"
					SqlG = SqlG & " PESSOA_CANDIDATO LEFT JOIN CES_CARGO ON "
					SqlG = SqlG & "  (pcaCodCargoPretend=CodCargo AND (CodEmpresa='" & IMPORTACAO.P_EmpCargo & "'"
					SqlG = SqlG & "     OR CodEmpresa is null))"
				End If
			End If

			SqlG = SqlG & " WHERE "
			SqlG = SqlG & "  mteCodEmpresa = '" & Exclusor.I_sCodEmp & "' "
			' When IMPORTACAO.P_InsNumMatr is 1 the key branch is compared with 0; otherwise with
			' the selected branch. With branch 3 the filters read "mteNroFilialChave = 0 … AND
			' mteNroFilial = 3" in the first case and compare both with 3 in the second.
			SqlG = SqlG & "  AND mteNroFilialChave = " & If(IMPORTACAO.P_InsNumMatr = 1, 0, Exclusor.E_colNroFilial)
			SqlG = SqlG & "  AND mteCodAgrupMatr = '" & Exclusor.E_colCodAgrupMatr & "'"
			SqlG = SqlG & "  AND mteNroFilial = " & Exclusor.E_colNroFilial
			SqlG = SqlG & "  AND mteCodPessoa=" & Exclusor.E_colCodPessoa
			
		ElseIf CRLibCnx.HDIC.BDTipo = 1 Then 

			' Outer joins are written with (+) on the optional side; putting (+) on lotCodEmpresa
			' and CES_CARGO.CodEmpresa too keeps the company test inside the outer join, so a
			' missing lotação or cargo does not drop the row.
			If Exclusor.E_colPesFisJur = 2 Then
				SqlG = "SELECT  pesNomeExtenso, pesMatrExterna, pesTipoPessoa, pjuTipoPJuridica, pjuCGCCompleto, pjuCEINumero  FROM MATRICULA_EXTERNA,PESSOA_PESS"
				SqlG = SqlG & ",PESSOA_FUNC,PESSOA_JURIDICA"
            ElseIf Exclusor.E_colCandidato <> 1 Then
                SqlG = "SELECT pesNomeExtenso, pesMatrExterna, pesTipoPessoa, pfiNomeMae, pfiNomePai ,pfiDataNascim,pfiLocalNascim,pfiEstadoNascim" & ",pfuDtInicioContrato,lotDenominacao,Denominacao" & " FROM MATRICULA_EXTERNA,PESSOA_PESS"
                SqlG = SqlG & ",PESSOA_FISICA"
                SqlG = SqlG & ",PESSOA_FUNC,LOTACAO,PESSOA_FIS_FUNC,CES_CARGO"
            Else
                SqlG = "SELECT pesNomeExtenso, pesMatrExterna, pesTipoPessoa, pfiNomeMae, pfiNomePai ,pfiDataNascim,pfiLocalNascim,pfiEstadoNascim" & ",Denominacao" & " FROM MATRICULA_EXTERNA,PESSOA_PESS"
                SqlG = SqlG & ",PESSOA_FISICA"
                SqlG = SqlG & ",PESSOA_CANDIDATO,CES_CARGO"
            End If
			
			' The joins to PESSOA_PESS and to the PESSOA_FISICA or PESSOA_JURIDICA row are plain
			' equalities, so those rows must exist for a result.
			SqlG = SqlG & " WHERE mteCodPessoa=pesCodPessoa"
			
			If Exclusor.E_colPesFisJur = 2 Then
				SqlG = SqlG & " AND pjuCodPessoa = mteCodPessoa"
			Else
				SqlG = SqlG & " AND pfiCodPessoa = mteCodPessoa"
				
				If Exclusor.E_colCandidato = 0 Then
					SqlG = SqlG & "  AND mteCodPessoa=pfuCodPessoa(+)"
					SqlG = SqlG & "  AND pfuCodLotacao=LOTACAO.lotCodLotacao(+)"
					SqlG = SqlG & "  AND lotCodEmpresa(+)='" & IMPORTACAO.P_EmpLotac & "'"
					SqlG = SqlG & "  AND mteCodPessoa=pffCodPessoa(+)"
					SqlG = SqlG & "  AND pffCodCargo=CES_CARGO.CodCargo(+)"
					SqlG = SqlG & "  AND CES_CARGO.CodEmpresa(+)='" & IMPORTACAO.P_EmpCargo & "'"
				Else
					SqlG = SqlG & "  AND mteCodPessoa=pcaCodPessoa(+)"
					SqlG = SqlG & "  AND pcaCodCargoPretend=CES_CARGO.CodCargo(+)"
					SqlG = SqlG & "  AND CES_CARGO.CodEmpresa(+)='" & IMPORTACAO.P_EmpCargo & "'"
				End If
			End If
			
			SqlG = SqlG & "  AND mteCodEmpresa = '" & Exclusor.I_sCodEmp & "'"
			SqlG = SqlG & "  AND mteNroFilialChave = " & If(IMPORTACAO.P_InsNumMatr = 1, 0, Exclusor.E_colNroFilial)
			SqlG = SqlG & "  AND mteCodAgrupMatr = '" & Exclusor.E_colCodAgrupMatr & "' "
			SqlG = SqlG & "  AND mteNroFilial = " & Exclusor.E_colNroFilial
			SqlG = SqlG & "  AND mteCodPessoa=" & Exclusor.E_colCodPessoa
		Else
			
			' Joins are nested left to right with one opening parenthesis per join after the
			' first: the legal-entity query has two joins and one parenthesis, the employee query
			' six and five, the candidate query four and three. Adding a join needs one more
			' opening parenthesis at the front and a closing one before the new join.
			If Exclusor.E_colPesFisJur = 2 Then
				SqlG = "SELECT  pesNomeExtenso, pesMatrExterna, pesTipoPessoa, pjuTipoPJuridica, pjuCGCCompleto, pjuCEINumero  FROM "
				SqlG = SqlG & "(MATRICULA_EXTERNA INNER JOIN PESSOA_PESS ON "
				SqlG = SqlG & "  mteCodPessoa=pesCodPessoa"
				SqlG = SqlG & ")INNER JOIN PESSOA_JURIDICA ON "
				SqlG = SqlG & "  mteCodPessoa=pjuCodPessoa"
            ElseIf Exclusor.E_colCandidato <> 1 Then
                SqlG = "SELECT pesNomeExtenso, pesMatrExterna, pesTipoPessoa, pfiNomeMae, pfiNomePai ,pfiDataNascim,pfiLocalNascim,pfiEstadoNascim" & ",pfuDtInicioContrato,lotDenominacao,Denominacao" & " FROM "
                SqlG = SqlG & "(((((" & "MATRICULA_EXTERNA INNER JOIN PESSOA_PESS ON "
                SqlG = SqlG & "  mteCodPessoa=pesCodPessoa"
                SqlG = SqlG & ") INNER JOIN PESSOA_FISICA ON "
                SqlG = SqlG & "  mteCodPessoa=pfiCodPessoa"
                SqlG = SqlG & ") LEFT JOIN PESSOA_FUNC ON "
                SqlG = SqlG & "  mteCodPessoa=pfuCodPessoa"
                SqlG = SqlG & ") LEFT JOIN LOTACAO ON "
                SqlG = SqlG & "  (pfuCodLotacao=lotCodLotacao AND (lotCodEmpresa='" & IMPORTACAO.P_EmpLotac & "'"
                SqlG = SqlG & "   OR lotCodEmpresa is null))"
                SqlG = SqlG & ") LEFT JOIN PESSOA_FIS_FUNC ON "
                SqlG = SqlG & "  mteCodPessoa=pffCodPessoa"
                SqlG = SqlG & ") LEFT JOIN CES_CARGO ON "
                SqlG = SqlG & "  (pffCodCargo=CodCargo AND (CodEmpresa='" & IMPORTACAO.P_EmpCargo & "'"
                SqlG = SqlG & "   OR CodEmpresa is null))"
            Else
                SqlG = "SELECT pesNomeExtenso, pesMatrExterna, pesTipoPessoa, pfiNomeMae, pfiNomePai ,pfiDataNascim,pfiLocalNascim,pfiEstadoNascim" & ",Denominacao" & " FROM "
                SqlG = SqlG & "(((" & "MATRICULA_EXTERNA INNER JOIN PESSOA_PESS ON "
                SqlG = SqlG & "  mteCodPessoa=pesCodPessoa"
                SqlG = SqlG & ") INNER JOIN PESSOA_FISICA ON "
                SqlG = SqlG & "  mteCodPessoa=pfiCodPessoa"
                SqlG = SqlG & ") LEFT JOIN PESSOA_CANDIDATO ON "
                SqlG = SqlG & "  mteCodPessoa=pcaCodPessoa"
                SqlG = SqlG & ") LEFT JOIN CES_CARGO ON "
                SqlG = SqlG & "  (pcaCodCargoPretend=CodCargo AND (CodEmpresa='" & IMPORTACAO.P_EmpCargo & "'"
                SqlG = SqlG & "     OR CodEmpresa is null))"
            End If
			' The same five MATRICULA_EXTERNA filters as in the first form apply after the whole
			' join chain.
			SqlG = SqlG & " WHERE "
			SqlG = SqlG & "  mteCodEmpresa = '" & Exclusor.I_sCodEmp & "' "
			SqlG = SqlG & "  AND mteNroFilialChave = " & If(IMPORTACAO.P_InsNumMatr = 1, 0, Exclusor.E_colNroFilial)
			SqlG = SqlG & "  AND mteCodAgrupMatr = '" & Exclusor.E_colCodAgrupMatr & "'"
			SqlG = SqlG & "  AND mteNroFilial = " & Exclusor.E_colNroFilial
			SqlG = SqlG & "  AND mteCodPessoa=" & Exclusor.E_colCodPessoa
		End If
	End Sub
End Class
