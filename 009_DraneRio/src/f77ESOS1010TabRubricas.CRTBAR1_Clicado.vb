' Handles the toolbar of the S1010 rubric table form: it leaves, switches between read-only and
' edit states, saves and deletes records through the shared oEsoS1010 object, and reloads the
' list, grid and audit trail afterwards. Saving either creates a new event when the operation on
' screen differs from the loaded one, updates the loaded record in place, or, when the collective
' option is chosen, regenerates every row of one generation date and time. Deleting removes either
' the loaded record or a whole generation picked in lstLista, depending on iExclGeracao. Any
' runtime error, such as non-numeric text in a Short field, is shown by oErr and ends at
' FimClicado.
Option Strict Off
Option Explicit On

Imports ADODB
Imports CRSegMgr80
Imports CRToolBar80
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOS1010TabRubricas
	Inherits VBLibrary.VB6Form
	
	
	''' <summary>
	''' Fills oEsoS1010 from the form fields before deciding what to save, so the object carries
	''' screen values into BuscaChave, Salva and Exclui.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo TrataErro
		
		Dim ls_msg As String = ""
		
		
		Select Case Button.Key
			
			Case "SAI"
				Me.Close()
				Exit Sub
				
			Case "EDITA"
				
				sBloqueiaCampos(False)
				
				CRTBAR1.CR_SetBarra("2211100")
				' Clearing iExclGeracao here makes a later delete act on the loaded record, not on
				' a generation selected in the list.
				iExclGeracao = False
				
			Case "CANCELA"
				
				sLimpaCampos()
				sBloqueiaCampos(True)
				CRTBAR1.CR_SetBarra("2222200")
				
			Case "SALVA"
				
				' An Exit Sub here skips FimClicado, so nothing is saved and the mouse pointer is
				' left unchanged.
				If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crEnumPrivilegios.crPrivGrava, 0) Then Exit Sub 'Usuário sem privilegio de Grava
				
				With oEsoS1010
					.CodEmpresa = txCampo(2).Text
					.NroFilial = CType(txCampo(3).Text, Short)
					.CodRubrica = CType(txCampo(12).Text, Short)
					
					.IndExportacao = txCampo(6).Text
					.Exportado = txCampo(7).Text
					.Evento = txCampo(8).Text
					.DataGeracao = txCampo(0).Text
					.HoraGeracao = txCampo(1).Text
					
					.tpInscricao = CType(txCampo(10).Text, Short)
					.nrInscricao = txCampo(11).Text
					
					.dtIniValidade = txeCampo(0).FormattedText
					.dtFimValidade = txeCampo(1).FormattedText
					.dtIniNovaValidadeAlt = txeCampo(2).FormattedText
					.dtFimNovaValidadeAlt = txeCampo(3).FormattedText
					
					If optAlteracao(1).Value Then
						Call fSalvaColetivoEventosTabela(CType(txCampo(0).Text, String), CType(txCampo(1).Text, String))
					Else
						
						' A different operation on screen means a new event must be generated,
						' stamped with the current date and time; the same operation means the
						' existing row is rewritten.
						If .Operacao <> txCampo(5).Text Then
							
							If MsgBox6(" Você confirma a geração de um evento novo para a operação indicada (" & txCampo(5).Text & ") - Data: " & Format6(Today, "dd/mm/yyyy", 0, 0) & "  Hora: " & Format6(TimeOfDay, "hh:mm:ss", 0, 0), MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Evento Exclusão") = MsgBoxResult.Yes Then
								.DataGeracao = Format6(Today, "dd/mm/yyyy", 0, 0)
								.HoraGeracao = Format6(TimeOfDay, "hh:mm:ss", 0, 0)
								.Operacao = txCampo(5).Text
								.nroRecibo = ""
								
								' The new event gets an idEvento from oModObj only when no record
								' with this key exists; if the key exists, nothing is saved here
								' but the audit and refresh below still run on Retorno.
								If Not .BuscaChave() Then
									' se não achou a chave, cria uma nova...
									.idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
									.Salva(1)
								End If
								
								If .Retorno = 0 Then
									Call oAudit.CR_Registra("S1010 Rubricas/Inclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Rubrica " & .CodRubrica)
									CmdBusca_Click()
									CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.SaiEdicao)
								End If
								
								Call sCarregaLista()
							End If
						Else
							.DataGeracao = txCampo(0).Text
							.HoraGeracao = txCampo(1).Text
							.Operacao = txCampo(5).Text
							
							' Compared before the overwrite below, so the audit text notes a
							' receipt number that the user changed.
							If .nroRecibo <> txCampo(15).Text Then
								ls_msg = " *Recibo Retorno Informado: " & txCampo(15).Text
							Else
								ls_msg = ""
							End If
							
							.nroRecibo = txCampo(15).Text
							
							' The result of BuscaChave is ignored; Salva(2) runs whether or not
							' the key was found.
							.BuscaChave()
							
							.Salva(2) 'Salva em modo edicao
							
							If .Retorno = 0 Then
								Call oAudit.CR_Registra("S1010 Rubricas/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Rubrica " & .CodRubrica & ls_msg)
								Call CmdBusca_Click()
								CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.SaiEdicao)
							End If
						End If
					End If
				End With
				
			Case "EXCLUI"
				
				If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crEnumPrivilegios.crPrivExclui, 0) Then Exit Sub 'Usuário sem privilegio de Cancel
				
				If Not iExclGeracao Then
					' GoTo jumps into the confirmed branch of the Else, so a single-record delete
					' confirmed by the standard message shares the same deletion code.
					If oErr.CR_Msg(12, 292, "Exclusão") = MsgBoxResult.Yes Then GoTo ExclFunc
				Else
					If MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Exclusão") = MsgBoxResult.Yes Then
ExclFunc: 
						
						' The pointer is set back to 0 at FimClicado, which both the normal end
						' and the error handler reach.
						MousePointer = 11
						
						
						With oEsoS1010
							
							If iExclGeracao Then
								' a exclusao esta sendo feita com base na tela inicial
								' onde uma grade grande contendo todas as geracoes de lancamentos
								' para a escala escolhida é montado
								' Neste caso, nao consta a sequencia do colaborador e sim o FolhaMovimEvento
								' neste caso, pode-se excluir apenas a selecao
								.DataGeracao = Strings.Left(lstLista.Text, 10)
								' lstLista rows are read by position: characters 1 to 10 hold the
								' date and 14 to 21 the time, so text shaped "dd/mm/yyyy -
								' hh:mm:ss" yields both parts.
								.HoraGeracao = Mid(lstLista.Text, 14, 8)
								.CodEmpresa = HSIS.CodEmpresa
								' Zero filial and rubric with the current company key the deletion
								' to the whole generation rather than one rubric.
								.NroFilial = 0
								.CodRubrica = 0
								
							Else
								.DataGeracao = txCampo(0).Text
								.HoraGeracao = txCampo(1).Text
								.CodEmpresa = txCampo(2).Text
								.NroFilial = CType(txCampo(3).Text, Short)
								.CodRubrica = CType(txCampo(12).Text, Short)
							End If
							
							.Exclui()
							
							If .Retorno = 0 Then 
								Call oAudit.CR_Registra("S1010 Rubricas/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Rubrica " & .CodRubrica)
								CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.SaiEdicao)
								Call sLimpaCampos()
								Call sMontaGrid()
							End If
							
						End With
						
						' A generation delete reloads the list and returns to single-record mode;
						' a record delete only repeats the search.
						If iExclGeracao Then
							Call sCarregaLista()
							iExclGeracao = False
							Call sMontaGrid()
						Else
							Call CmdBusca_Click()
						End If
					End If
				End If
		End Select
		
		
		
FimClicado: 
		MousePointer = 0
		Exit Sub
		
TrataErro: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume FimClicado
	End Sub
	
	
	
	''' <summary>
	''' Rewrites every row of one generation as new events, using the operation and validity dates
	''' on screen.
	''' </summary>
	Private Function fSalvaColetivoEventosTabela(ByRef DataGeracao As String, ByRef HoraGeracao As String) As Object
		
		Dim lsSql As String = ""
		Dim rs As ADODB.Recordset
		
		Dim msgHistAlt As String
		
		'Pega datas para preencher os campos
		Dim ldtData As Date = Format6(Today, "dd/mm/yyyy", 0, 0)
		Dim lsHora As String = Format6(TimeOfDay, "hh:mm:ss", 0, 0)
		msgHistAlt = ""
		' pega o recordset a ser atualizado
		lsSql = ""
		' If either filter contains any character other than digits, slash, colon, space or
		' hyphen, the function exits before any query is run.
		lsSql = lsSql & " SELECT * FROM ESO_S1010_TAB_RUBRICA"
		
		' aceita apenas caracteres de data e hora nos filtros
		If DataGeracao Like "*[!0-9/: -]*" Or HoraGeracao Like "*[!0-9/: -]*" Then Exit Function
		
		'*******************   Codigo novo - com campos DATETIME  *********************************/
		lsSql = lsSql & " WHERE DataGeracao = @" & DataGeracao
		lsSql = lsSql & " AND HoraGeracao = $[" & HoraGeracao & "]"
		'*******************************************************/
		
		
		If oSQL.CR_Traduz(lsSql, False) Then
			' oSQL converts the query text into the database's own syntax; on failure the error
			' and generated SQL are shown and nothing is saved.
			rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			Dim lCodigoErro As Short = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
			Exit Function
		End If
		
		Try
		If Not rs.EOF Then
			With oEsoS1010
				' Only the first row's operation is compared; if it already matches the screen, no
				' row is rewritten.
				If rs.Fields("Operacao").Value <> Me.txCampo(5).Text Then
					
					Do While Not rs.EOF
						.idEvento = CType(rs.Fields("idEvento").Value, String)
						' Each row is reloaded into oEsoS1010 by its idEvento, so fields not set
						' below keep the stored values.
						.MontaSetID()
						
						.DataGeracao = ldtData
						.HoraGeracao = lsHora
						
						' Receipt and export mark are cleared because each rewritten row becomes a
						' new event not yet sent.
						.nroRecibo = ""
						.Exportado = ""
						
						.Operacao = txCampo(5).Text
						
						
						
						.dtIniValidade = txeCampo(0).FormattedText
						.dtFimValidade = txeCampo(1).FormattedText
						
						.dtIniNovaValidadeAlt = txeCampo(2).FormattedText
						.dtFimNovaValidadeAlt = txeCampo(3).FormattedText
						
						
						' The new idEvento is taken from each row's own Evento value, then
						' Salva(1) stores it as a new record.
						.idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(CType(rs.Fields("Evento").Value, Object)))
						.Salva(1)
						
						rs.MoveNext()
					Loop 
					
					
					' The audit entry is built once after the loop, from the values of the last
					' row processed.
					msgHistAlt = ""
					
					msgHistAlt = msgHistAlt & "S1010 "
					msgHistAlt = msgHistAlt & "Alteração Coletiva "
					msgHistAlt = msgHistAlt & .DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao
					
					
					If .dtIniValidade <> "" Then
						msgHistAlt = msgHistAlt & " dtIniValidade: " & .dtIniValidade
					End If
					
					If .dtFimValidade <> "" Then
						msgHistAlt = msgHistAlt & " dtFimValidade: " & .dtFimValidade
					End If
					
					If .dtIniNovaValidadeAlt <> "" Then
						msgHistAlt = msgHistAlt & " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
					End If
					
					If .dtFimNovaValidadeAlt <> "" Then
						msgHistAlt = msgHistAlt & " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt
					End If
					
					
					Call oAudit.CR_Registra(msgHistAlt)
					
				End If
				
			End With
			
			' List reload and field clearing happen whenever the generation had rows, even if no
			' row was rewritten.
			Call sCarregaLista()
			
			Call sLimpaCampos()
			
		End If
		Finally
			' Runs on every path after the query, closing the recordset even when saving fails.
			rs.Close()
		End Try
		Exit Function
		
	End Function
	
End Class
