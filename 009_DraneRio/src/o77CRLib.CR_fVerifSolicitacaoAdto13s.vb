' Checks a company's database for pending requests or upcoming hearings and, in mode 2, writes a
' text summary that lists them. Each function builds SQL text with single quotes doubled and runs
' it on the shared connection in CR77LibLogin.HSIS. Each returns a Short where nonzero means rows
' were found, except CR_fVerifTpPessFolha, which returns 0 for a match and -1 otherwise. In mode 2
' the summary manager is set up before the query, rows are appended with CR_GravaTexto, and
' CR_ExibeResumo runs only after the loop. Errors go to CR_TrataErros, and once a query has been
' started, exits pass through NotPoolFinally, which closes the recordset.
Imports VBLibrary

Partial Class o77CRLib
	''' <summary>
	''' Returns 1 when REM_SOLICITACAO_ADTO13 has any row for the company with status 0, and 0 when
	''' none exist or an error occurs. With pTipoPesquisa = 2 it also lists each request number and
	''' requester name in a summary named SolicADTO13s.
	''' </summary>
	Function CR_fVerifSolicitacaoAdto13s(ByVal pCodEmpresa As String, ByRef pTipoPesquisa As Short) As Short
		'Chave de Retorno - False(0) / True(<>0)
		'Pesquisa <> 0
		Dim oRes As CRResMgr80.CRGerenciadorResumos
		Dim lngSolicitante As Integer

		On Error GoTo NotPoolError

		Dim sSQL As String = ""
		Dim rs As ADODB.Recordset

		' The summary object is created only in mode 2, and every later use of oRes is behind the
		' same test, so other modes never touch it.
		If pTipoPesquisa = 2 Then
			oRes = New CRResMgr80.CRGerenciadorResumos
			With oRes
				.CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
				.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.resNomeArqTXT
				.CR_NomeArquivo = "SolicADTO13s"
				.CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
				.CR_Titulo = "Relação das Solicitações de Adiantamento de 13º existentes"
				.CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
				.CR_GravaTexto("Existem solicitações pendentes:")
				.CR_GravaTexto("Data da verificação: " & Today)
				.CR_GravaTexto("Arquivo: SolicADTO13s")
				.CR_GravaTexto("*---------------------------------")
			End With
		End If

		' False converts to 0 in a Short, so the result stays 0 if the query finds nothing and the
		' code jumps straight to cleanup.
		CR_fVerifSolicitacaoAdto13s = False

		sSQL = "SELECT * FROM REM_SOLICITACAO_ADTO13"
		' Doubling quotes keeps the value inside the SQL literal, so a code such as O'X is sent as
		' 'O''X'.
		sSQL = sSQL & " WHERE CodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
		sSQL = sSQL & " AND status = 0"
		rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

		' An empty result ends the call here with 0, so no summary is shown when nothing is
		' pending.
		If rs.EOF Then
			GoTo NotPoolFinally
		End If

		If rs.EOF Then
			CR_fVerifSolicitacaoAdto13s = False
		Else
			CR_fVerifSolicitacaoAdto13s = 1
		End If

		If pTipoPesquisa = 2 Then
			Do While Not rs.EOF
				' Space(10 - length) pads the request number to 10 characters so the requester
				' column lines up; a number "123" gets 7 spaces. The requester code is converted
				' with CLng before the name lookup.
				oRes.CR_GravaTexto("Número da solicitação: " & rs("NroSolicitacao").Value & Space(10 - VB6Methods.Len6(rs("NroSolicitacao").Value)) & " Requisitante: " & CR77Lib.oModObj.CR_fGetNomePessoa(CLng(rs("CodSolicitante").Value)))
				rs.MoveNext()
			Loop

			' The summary is shown only after every row has been written.
			oRes.CR_ExibeResumo(True)
		End If

		GoTo NotPoolFinally

' The result is reset to 0 and the error is reported with a context text. Resume NotPoolFinally
' clears the error and continues at cleanup.
NotPoolError:
		CR_fVerifSolicitacaoAdto13s = False
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Solicitações de Adiantamentos 13º")
		Resume NotPoolFinally
		Resume

NotPoolFinally:
		' rs is still Nothing if the error happened before Execute returned, so it is closed only
		' when it was assigned.
		If rs IsNot Nothing Then
			rs.Close()
		End If
		rs = Nothing
	End Function

	''' <summary>
	''' Same flow as CR_fVerifSolicitacaoAdto13s, applied to REM_SOLICITACAO_DEPEND with the summary
	''' file SolicDEPENDs.
	''' </summary>
	Function CR_fVerifSolicitacaoDEPENDs(ByVal pCodEmpresa As String, ByRef pTipoPesquisa As Short) As Short
		'Chave de Retorno - False(0) / True(<>0)
		'Pesquisa <> 0
		Dim oRes As CRResMgr80.CRGerenciadorResumos
		Dim lngSolicitante As Integer

		On Error GoTo NotPoolError

		Dim sSQL As String = ""
		Dim rs As ADODB.Recordset

		If pTipoPesquisa = 2 Then
			oRes = New CRResMgr80.CRGerenciadorResumos
			With oRes
				.CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
				.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.resNomeArqTXT
				.CR_NomeArquivo = "SolicDEPENDs"
				.CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
				.CR_Titulo = "Relação das Solicitações de Adiantamento de 13º existentes"
				.CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
				.CR_GravaTexto("Existem solicitações pendentes:")
				.CR_GravaTexto("Data da verificação: " & Today)
				.CR_GravaTexto("Arquivo: SolicDEPENDs")
				.CR_GravaTexto("*---------------------------------")
			End With
		End If

		CR_fVerifSolicitacaoDEPENDs = False

		sSQL = "SELECT * FROM REM_SOLICITACAO_DEPEND"
		sSQL = sSQL & " WHERE CodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
		sSQL = sSQL & " AND status = 0"
		rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

		If rs.EOF Then
			GoTo NotPoolFinally
		End If

		If rs.EOF Then
			CR_fVerifSolicitacaoDEPENDs = False
		Else
			CR_fVerifSolicitacaoDEPENDs = 1
		End If

		If pTipoPesquisa = 2 Then
			Do While Not rs.EOF
				oRes.CR_GravaTexto("Número da solicitação: " & rs("NroSolicitacao").Value & Space(10 - VB6Methods.Len6(rs("NroSolicitacao").Value)) & " Requisitante: " & CR77Lib.oModObj.CR_fGetNomePessoa(CLng(rs("CodSolicitante").Value)))
				rs.MoveNext()
			Loop

			oRes.CR_ExibeResumo(True)
		End If

		GoTo NotPoolFinally

NotPoolError:
		CR_fVerifSolicitacaoDEPENDs = False
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Solicitações de Adiantamentos 13º")
		Resume NotPoolFinally
		Resume

NotPoolFinally:
		If rs IsNot Nothing Then
			rs.Close()
		End If
		rs = Nothing
	End Function

	''' <summary>
	''' Same flow as CR_fVerifSolicitacaoAdto13s, applied to SOLICITACAO_BENEF with the summary file
	''' SolicBENEFs.
	''' </summary>
	Function CR_fVerifSolicitacaoBENEFs(ByVal pCodEmpresa As String, ByRef pTipoPesquisa As Short) As Short
		'Chave de Retorno - False(0) / True(<>0)
		'Pesquisa <> 0
		Dim oRes As CRResMgr80.CRGerenciadorResumos
		Dim lngSolicitante As Integer

		On Error GoTo NotPoolError

		Dim sSQL As String = ""
		Dim rs As ADODB.Recordset

		If pTipoPesquisa = 2 Then
			oRes = New CRResMgr80.CRGerenciadorResumos
			With oRes
				.CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
				.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.resNomeArqTXT
				.CR_NomeArquivo = "SolicBENEFs"
				.CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
				.CR_Titulo = "Relação das Solicitações de Beneficios existentes"
				.CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
				.CR_GravaTexto("Existem solicitações pendentes:")
				.CR_GravaTexto("Data da verificação: " & Today)
				.CR_GravaTexto("Arquivo: SolicBENEFs")
				.CR_GravaTexto("*---------------------------------")
			End With
		End If

		CR_fVerifSolicitacaoBENEFs = False

		sSQL = "SELECT * FROM SOLICITACAO_BENEF"
		sSQL = sSQL & " WHERE CodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
		sSQL = sSQL & " AND status = 0"
		rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

		If rs.EOF Then
			GoTo NotPoolFinally
		End If

		If rs.EOF Then
			CR_fVerifSolicitacaoBENEFs = False
		Else
			CR_fVerifSolicitacaoBENEFs = 1
		End If

		If pTipoPesquisa = 2 Then
			Do While Not rs.EOF
				oRes.CR_GravaTexto("Número da solicitação: " & rs("NroSolicitacao").Value & Space(10 - VB6Methods.Len6(rs("NroSolicitacao").Value)) & " Requisitante: " & CR77Lib.oModObj.CR_fGetNomePessoa(CLng(rs("CodSolicitante").Value)))
				rs.MoveNext()
			Loop

			oRes.CR_ExibeResumo(True)
		End If

		GoTo NotPoolFinally

NotPoolError:
		CR_fVerifSolicitacaoBENEFs = False
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Solicitações de Adiantamentos 13º")
		Resume NotPoolFinally
		Resume

NotPoolFinally:
		If rs IsNot Nothing Then
			rs.Close()
		End If
		rs = Nothing
	End Function

	''' <summary>
	''' Runs two queries. It first reads the person's pesTipoPessoa, then looks for a
	''' TIPOFOLHA_TIPOPESSOA row that pairs that type with the given company and payroll type. It
	''' returns -1 if the person is missing, the type is Null, no pairing exists, or an error
	''' occurs.
	''' </summary>
	Function CR_fVerifTpPessFolha(ByVal pCodPessoa As Integer, ByVal pEmpTpFolha As String, ByVal pTpFolha As String) As Short
		'Função que verifica se existe vinculaçao entre o tipo de pessoa e um tipo de folha
		'retorno: -1) ERRO - 0) SUCESSO
		Dim sSQL As String = ""
		Dim sTpPessoa As String = ""
		Dim rs As ADODB.Recordset

		On Error GoTo NotPoolError

		' pCodPessoa is an Integer, so it is appended as a number with no quotes.
		sSQL = "SELECT * FROM PESSOA_PESS WHERE pesCodPessoa = " & pCodPessoa
		rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

		If Not rs.EOF Then
			If Not VB6VariantMethods.IsNull6(rs("pesTipoPessoa").Value) Then
				' Concatenating with "" turns the field value into a String for the next query.
				sTpPessoa = "" & rs("pesTipoPessoa").Value
			Else
				CR_fVerifTpPessFolha = -1
				GoTo NotPoolFinally
			End If
		Else
			CR_fVerifTpPessFolha = -1
			GoTo NotPoolFinally
		End If

		sSQL = "SELECT * FROM TIPOFOLHA_TIPOPESSOA"
		sSQL = sSQL & " WHERE ttpCodEmpresa='" & Replace(pEmpTpFolha, "'", "''") & "'"
		sSQL = sSQL & " AND ttpTipoFolha='" & Replace(pTpFolha, "'", "''") & "'"
		sSQL = sSQL & " AND ttpTipoPessoa='" & Replace(sTpPessoa, "'", "''") & "'"
		' The first recordset is closed and released before the variable is reused, so cleanup
		' later closes only the second one.
		rs.Close()
		rs = Nothing
		rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

		If Not rs.EOF Then
			CR_fVerifTpPessFolha = 0
		Else
			CR_fVerifTpPessFolha = -1
			GoTo NotPoolFinally
		End If

		GoTo NotPoolFinally

NotPoolError:
		' ErrorToString() with no argument gives the message of the current error.
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica TipoPessoa Folha")
		CR_fVerifTpPessFolha = -1
		Resume NotPoolFinally

NotPoolFinally:
		If rs IsNot Nothing Then
			rs.Close()
		End If

		rs = Nothing
		sSQL = ""
	End Function

	''' <summary>
	''' Returns 1 when the logged-in company, taken from HSIS.CodEmpresa, has open processes
	''' (DataEncerramento Null) with a hearing dated from today through today plus pDiasPrazo days.
	''' In mode 2 it also writes each hearing to the AudienciaVenc summary.
	''' </summary>
	Function CR_fVerifVctoAudiencias(ByVal pCodEmpresa As String, ByRef pDiasPrazo As Short, ByRef pTipoPesquisa As Short) As Short
		'* Chave de Retorno - True(1) False(0)
		'* Esta rotina possui duas formas de pesquisa:
		'* 1)se pPesquisa=<> 2 faz a pesquisa sem gerar o resumo, apenas retornando o resultado;
		'* 2)se pPesquisa=2 faz a pesquisa e gera o resumo das audiências a vencer.

		Dim oRes As CRResMgr80.CRGerenciadorResumos
		Dim rs As ADODB.Recordset
		Dim sSQL As String = ""
		Dim dtPrazo As Date

		On Error GoTo NotPoolError

		CR_fVerifVctoAudiencias = 0

		' A zero window returns 0 right away, before any summary or recordset is created, so
		' skipping cleanup here leaves nothing open.
		If pDiasPrazo = 0 Then Exit Function

		If pTipoPesquisa = 2 Then
			oRes = New CRResMgr80.CRGerenciadorResumos
			With oRes
				.CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
				.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.resNomeArqTXT
				.CR_NomeArquivo = "AudienciaVenc"
				.CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
				.CR_Titulo = "Relação de audiências a Vencer em " & pDiasPrazo & " Dias"
				.CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
				.CR_GravaTexto("Data Corrente: " & Today)
				.CR_GravaTexto("Arquivo: AudienciaVenc")
				.CR_GravaTexto("*---------------------------------")
			End With
		End If

		' Formatting Today as dd/mm/yyyy drops any time part before DateAdd adds the days. With
		' pDiasPrazo = 15 the window runs from today through today + 15 days, and BETWEEN includes
		' both ends. A negative value puts the end before today, so BETWEEN matches no rows.
		dtPrazo = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
		dtPrazo = VB6VariantMethods.DateAdd6("d", pDiasPrazo, dtPrazo)

		' Modes other than 2 only report whether any hearing is due. The other branch also lists each hearing
		' in the summary, which is created above only for mode 2.
		If pTipoPesquisa <> 2 Then
			sSQL = "SELECT "
			sSQL = sSQL & " CPJ_PROCESSO.CodEmpresa, CPJ_PROCESSO.Reclamacao1, CPJ_PROCESSO.Reclamacao2, CPJ_PROCESSO.Reclamacao3, CPJ_PROCESSO.Reclamacao4, "
			sSQL = sSQL & " CPJ_FASE_AUDIENCIA.DataAudiencia , CPJ_FASE_AUDIENCIA.HoraAudiencia, "
			sSQL = sSQL & " CPJ_FASE_AUDIENCIA.Processo, CPJ_ADVOGADO_DEFESA.Nome, CPJ_MOTIVO_AUDIENCIA.Denominacao, CPJ_PROCESSO.DataEncerramento "
			' The inner joins keep only processes that have a phase and a hearing matching on
			' number, phase type and phase date. The left joins keep hearings that have no defense
			' lawyer or motive, and Nome or Denominacao is then Null.
			sSQL = sSQL & " FROM (((CPJ_PROCESSO CPJ_PROCESSO INNER JOIN CPJ_PROCESSO_FASE CPJ_PROCESSO_FASE "
			sSQL = sSQL & " ON CPJ_PROCESSO.NUMERO=CPJ_PROCESSO_FASE.NUMERO) "
			sSQL = sSQL & " LEFT OUTER JOIN CPJ_ADVOGADO CPJ_ADVOGADO_DEFESA "
			sSQL = sSQL & " ON CPJ_PROCESSO.CODADVDEFESA=CPJ_ADVOGADO_DEFESA.CODIGO) "
			sSQL = sSQL & " INNER JOIN CPJ_FASE_AUDIENCIA CPJ_FASE_AUDIENCIA "
			sSQL = sSQL & " ON ((CPJ_PROCESSO_FASE.NUMERO=CPJ_FASE_AUDIENCIA.PROCESSO) AND (CPJ_PROCESSO_FASE.TIPOFASE=CPJ_FASE_AUDIENCIA.CODFASE)) "
			sSQL = sSQL & " AND (CPJ_PROCESSO_FASE.DATAFASE=CPJ_FASE_AUDIENCIA.DATAFASE)) "
			sSQL = sSQL & " LEFT OUTER JOIN CPJ_MOTIVO_AUDIENCIA CPJ_MOTIVO_AUDIENCIA "
			sSQL = sSQL & " ON CPJ_FASE_AUDIENCIA.CODMOTIVO=CPJ_MOTIVO_AUDIENCIA.CODIGO"
			sSQL = sSQL & " WHERE CPJ_PROCESSO.DATAENCERRAMENTO IS NULL AND CPJ_PROCESSO.CODEMPRESA= '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "' "
			' Both date literals come from CR_FormatData, which is given the connection's
			' BDClasse.
			sSQL = sSQL & " AND (CPJ_FASE_AUDIENCIA.DataAudiencia Between " & CR77Lib.oLib.CR_FormatData(Today, CR77LibLogin.HSIS.BDClasse)
			sSQL = sSQL & " AND " & CR77Lib.oLib.CR_FormatData(dtPrazo, CR77LibLogin.HSIS.BDClasse) & ")"
			sSQL = sSQL & " ORDER BY CPJ_FASE_AUDIENCIA.DATAAUDIENCIA "

			rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

			If rs.EOF Then
				CR_fVerifVctoAudiencias = 0
			Else
				CR_fVerifVctoAudiencias = 1
			End If
		Else
			sSQL = "SELECT "
			sSQL = sSQL & " CPJ_PROCESSO.CodEmpresa, CPJ_PROCESSO.Reclamacao1, CPJ_PROCESSO.Reclamacao2, CPJ_PROCESSO.Reclamacao3, CPJ_PROCESSO.Reclamacao4, "
			sSQL = sSQL & " CPJ_FASE_AUDIENCIA.DataAudiencia , CPJ_FASE_AUDIENCIA.HoraAudiencia, "
			sSQL = sSQL & " CPJ_FASE_AUDIENCIA.Processo, CPJ_ADVOGADO_DEFESA.Nome, CPJ_MOTIVO_AUDIENCIA.Denominacao, CPJ_PROCESSO.DataEncerramento "
			sSQL = sSQL & " FROM (((CPJ_PROCESSO CPJ_PROCESSO INNER JOIN CPJ_PROCESSO_FASE CPJ_PROCESSO_FASE "
			sSQL = sSQL & " ON CPJ_PROCESSO.NUMERO=CPJ_PROCESSO_FASE.NUMERO) "
			sSQL = sSQL & " LEFT OUTER JOIN CPJ_ADVOGADO CPJ_ADVOGADO_DEFESA "
			sSQL = sSQL & " ON CPJ_PROCESSO.CODADVDEFESA=CPJ_ADVOGADO_DEFESA.CODIGO) "
			sSQL = sSQL & " INNER JOIN CPJ_FASE_AUDIENCIA CPJ_FASE_AUDIENCIA "
			sSQL = sSQL & " ON ((CPJ_PROCESSO_FASE.NUMERO=CPJ_FASE_AUDIENCIA.PROCESSO) AND (CPJ_PROCESSO_FASE.TIPOFASE=CPJ_FASE_AUDIENCIA.CODFASE)) "
			sSQL = sSQL & " AND (CPJ_PROCESSO_FASE.DATAFASE=CPJ_FASE_AUDIENCIA.DATAFASE)) "
			sSQL = sSQL & " LEFT OUTER JOIN CPJ_MOTIVO_AUDIENCIA CPJ_MOTIVO_AUDIENCIA "
			sSQL = sSQL & " ON CPJ_FASE_AUDIENCIA.CODMOTIVO=CPJ_MOTIVO_AUDIENCIA.CODIGO"
			sSQL = sSQL & " WHERE CPJ_PROCESSO.DATAENCERRAMENTO IS NULL AND CPJ_PROCESSO.CODEMPRESA= '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "' "
			sSQL = sSQL & " AND (CPJ_FASE_AUDIENCIA.DataAudiencia Between " & CR77Lib.oLib.CR_FormatData(Today, CR77LibLogin.HSIS.BDClasse)
			sSQL = sSQL & " AND " & CR77Lib.oLib.CR_FormatData(dtPrazo, CR77LibLogin.HSIS.BDClasse) & ")"
			sSQL = sSQL & " ORDER BY CPJ_FASE_AUDIENCIA.DATAAUDIENCIA "
			rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

			If rs.EOF Then
				CR_fVerifVctoAudiencias = 0
			Else
				CR_fVerifVctoAudiencias = 1
			End If

			' Mode 2 runs the same SQL again after the EOF test, so the listing loop starts at the
			' first row of a fresh recordset.
			rs.Close()
			rs = Nothing
			rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

			' If the second run returns no rows, the code goes to cleanup without showing the
			' summary.
			If rs.EOF Then GoTo NotPoolFinally

			Do While Not rs.EOF
				' Left(value & Space(n), n) pads or cuts each field to a fixed width. A process
				' "123" becomes "123" plus 27 spaces, which keeps the hearing column aligned.
				oRes.CR_GravaTexto("Processo: " & Left(rs("Processo").Value & Space(30), 30) & "   Audiência.: " & Left(rs("Denominacao").Value & Space(70), 70))
				' The "@@:@@" format inserts a colon into a four-character time, so "1430" is
				' shown as "14:30".
				oRes.CR_GravaTexto("Data Audiência: " & VB6Methods.Format6(rs("DataAudiencia").Value, "dd/mm/yyyy", 0, 0) & " - Hora: " & VB6Methods.Format6(rs("HoraAudiencia").Value, "@@:@@", 0, 0))
				rs.MoveNext()
			Loop

			oRes.CR_ExibeResumo(True)
		End If

		GoTo NotPoolFinally

NotPoolError:
		' Any failure reports "no hearings" (0), so callers cannot tell an error apart from an
		' empty window.
		CR_fVerifVctoAudiencias = 0
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Audiências a Vencer - Verifique o parâmetro 1 em OPÇÕES do Módulo")
		Resume NotPoolFinally
		Resume

NotPoolFinally:
		If rs IsNot Nothing Then
			rs.Close()
		End If

		rs = Nothing
	End Function
End Class
