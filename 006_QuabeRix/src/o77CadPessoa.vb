Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Friend Class o77CadPessoa
	Implements IDisposable
	
	'local variable(s) to hold property value(s)

	Const ctObj As String = "o77CadCadPessoa:"
	Const ctErr As String = "MITADEX"
	
	Private mCodErro As Integer
	Private mDescErro As String = ""
	Private mTipoErro As Short
	
	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	Private mOrdemSet As Short
	Private mTipoBanco As Short = -1
	
	Public Sub AlteraHorario(pHistHorario As o77HistoricoHorario)
		
		Dim vObjHist As New o77CadHistoricoHorario
		Dim wSQL As String
		
		wSQL = ""
		
		If pHistHorario Is Nothing Then
			
		Else
			
			vObjHist.BDClasse = mTipoBanco
			vObjHist.BDConexao = mCnx
			
			vObjHist.Inclui(pHistHorario)
			
			'UPGRADE_WARNING: O objeto wSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			wSQL = "UPDATE PESSOA_FIS_FUNC"
			wSQL = wSQL & " SET pffCodHorario = $[" & pHistHorario.CodHorario
			wSQL = wSQL & "] WHERE pffCodPessoa=%" & pHistHorario.CodPessoa
			
			With oSQL
				If Not .CR_Traduz((wSQL), False) Then
					Err.Raise(1019, ctObj & "AlteraHorario", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
				Else
					mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				End If
			End With
			
			vObjHist = Nothing
			
		End If
		
	End Sub
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(Value As ADODB.Connection)
			
			mCnx = New ADODB.Connection
			mCnx = Value
			
		End Set
	End Property
	
	Public WriteOnly Property BDClasse() As Short
		Set(Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	Public Function CrachaEmUso(pNroCracha As String) As Boolean
		
		Dim wSQL As String
		Dim dSetCracha As ADODB.Recordset
		
		wSQL = "SELECT * FROM CPA_PESSOA"
		wSQL = wSQL & " WHERE Cracha = $[" & pNroCracha & "]"
		
		With oSQL
			If Not .CR_Traduz((wSQL), False) Then
				Err.Raise(1019, ctObj & "CrachaEmUso", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			Else
				dSetCracha = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		If dSetCracha.EOF Then
			CrachaEmUso = False
		Else
			CrachaEmUso = True
		End If
		
		dSetCracha.Close()
		dSetCracha = Nothing
		
	End Function
	
	Public Function Carrega(pCodPessoa As Integer) As o77PessoaPto
		
		Dim mComando As String
		Dim mObjeto As o77PessoaPto
		
		mComando = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Carrega", Nothing, ctErr)
		End If
		
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "Carrega", Nothing, ctErr)
		End If
		
		Err.Clear()
		'Limpa o recordset
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		'Aloca o objeto de retorno
		mObjeto = New o77PessoaPto
		mObjeto.CodPessoa = 0
		
		'monta o sql
		mComando = "SELECT P.*,mteNomeExtenso,pfiPISNumeroDigito,pfuCodLotacao,pesEmail "
		mComando = mComando & " FROM CPA_PESSOA P, MATRICULA_EXTERNA,PESSOA_FISICA,PESSOA_FUNC,PESSOA_PESS"
		mComando = mComando & " WHERE P.CodPessoa=mteCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pfiCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pfuCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pesCodPessoa"
		'UPGRADE_WARNING: O objeto mComando pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		mComando = mComando & " AND P.CodPessoa = %" & pCodPessoa
		
		With oSQL
			If Not .CR_Traduz((mComando), False) Then
				Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			Else
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		If Not mDset.EOF Then
			mObjeto.CodPessoa = 0 & mDset.Fields("CodPessoa").Value
			mObjeto.Nome = "" & mDset.Fields("mteNomeExtenso").Value
			mObjeto.Cracha = "" & mDset.Fields("Cracha").Value
			mObjeto.VIP = 0 & mDset.Fields("VIP").Value
			mObjeto.TipoMarcacao = 0 & mDset.Fields("TipoMarcacao").Value
			mObjeto.MarcaIntervalo = 0 & mDset.Fields("MarcaIntervalo").Value
			mObjeto.TipoHorario = 0 & mDset.Fields("TipoHorario").Value
			mObjeto.NroPIS = "" & mDset.Fields("pfiPISNumeroDigito").Value
			mObjeto.CodLotacao = "" & mDset.Fields("pfuCodLotacao").Value
			mObjeto.CodEscala = "" & mDset.Fields("CodEscala").Value
			mObjeto.Geolocalizacao = 0 & mDset.Fields("Geolocalizacao").Value
			mObjeto.Email = "" & mDset.Fields("pesEmail").Value
		End If
		
		mDset.Close()
		
		If mObjeto.CodPessoa <> 0 Then
			mObjeto.Horario = BuscaHorarioPessoa(pCodPessoa)
		End If
		
		Carrega = mObjeto
		
		mDset = Nothing
		
	End Function
	
	Public Function IsVazio() As Integer
		
		Dim comando As String
		Dim dSet As ADODB.Recordset
		
		comando = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "IsVazio", Nothing, ctErr)
		End If
		
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "IsVazio", Nothing, ctErr)
		End If
		
		comando = "SELECT count(CodPessoa) as Numero FROM CPA_PESSOA"
		
		With oSQL
			If Not .CR_Traduz((comando), False) Then
				Err.Raise(1019, ctObj & "IsVazio", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			Else
				dSet = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		If dSet.EOF Then
			
			IsVazio = 0
			
		Else
			
			IsVazio = dSet.Fields("numero").Value
			
		End If
		
		dSet.Close()
		'UPGRADE_NOTE: O objeto dSet foi atualizado para conter um valor Null. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		dSet = Nothing
		
	End Function
	
	Public Function BuscaPessoa(pIUP As Integer) As o77PessoaPto
		
		Dim wComando As String
		Dim dSet As o77PessoaPto
		
		wComando = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaPessoa", Nothing, ctErr)
		End If
		
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "BuscaPessoa", Nothing, ctErr)
		End If
		
		Err.Clear()
		'Limpa o recordset
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		'Aloca o objeto de retorno
		'UPGRADE_WARNING: uma exceção Set poderá não funcionar se o objeto do Verificador de Documentos da Microsoft estiver desabilitado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="F015CF08-A86B-475D-AC55-D4D6B954E291"'
		dSet = New o77PessoaPto
		
		'monta o sql
		wComando = "SELECT P.*,ME.*,pfiPISNumeroDigito,pfuCodLotacao,pffCodSindicato, pesTipoPessoa, pesEmail "
		wComando = wComando & " FROM CPA_PESSOA P, MATRICULA_EXTERNA ME,PESSOA_FISICA,PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS " 
		wComando = wComando & " WHERE P.CodPessoa=ME.mteCodPessoa"
		wComando = wComando & " AND P.CodPessoa=pfuCodPessoa"
		wComando = wComando & " AND P.CodPessoa=pfiCodPessoa"
		wComando = wComando & " AND P.CodPessoa=pffCodPessoa"
		wComando = wComando & " AND P.CodPessoa=pesCodPessoa"
		
		wComando = wComando & " AND P.CodPessoa = %" & pIUP
		
		With oSQL
			If Not .CR_Traduz((wComando), False) Then
				Err.Raise(1019, ctObj & "BuscaPessoa", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			Else
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		If Not mDset.EOF Then
			With dSet
				.CodPessoa = 0 & mDset.Fields("CodPessoa").Value
				.Nome = "" & mDset.Fields("mteNomeExtenso").Value
				.Cracha = "" & mDset.Fields("Cracha").Value
				.Matricula = 0 & mDset.Fields("mteNroMatrExterno").Value
				.CodLotacao = "" & mDset.Fields("pfuCodLotacao").Value

				.VIP = 0 & mDset.Fields("VIP").Value
				.TipoMarcacao = 0 & mDset.Fields("TipoMarcacao").Value
				.MarcaIntervalo = 0 & mDset.Fields("MarcaIntervalo").Value
				.TipoHorario = 0 & mDset.Fields("TipoHorario").Value
				.NroPIS = "" & mDset.Fields("pfiPISNumeroDigito").Value
				.NroFilial = 0 & mDset.Fields("mteNroFilial").Value
				.CodAgrupMatriculas = "" & mDset.Fields("mteCodAgrupMatr").Value
				.CodSindicato = "" & mDset.Fields("pffCodSindicato").Value
                .TpPes = "" & mDset.Fields("pesTipoPessoa").Value
                .Email = "" & mDset.Fields("pesEmail").Value

                If oRegParam.TipoAbragOcor = 2 Then
                    .CodLotDP = oModObj.CR_fBuscaLotPonto(oModObj.CR_fGetCodLotPessoa(.CodPessoa))
                End If
                
            End With
		End If
		
		mDset.Close()
		'UPGRADE_NOTE: O objeto mDset foi atualizado para conter um valor Null. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		mDset = Nothing
		
		If dSet.CodPessoa <> 0 Then
			dSet.Horario = BuscaHorarioPessoa(dSet.CodPessoa)
		End If
		
		BuscaPessoa = dSet
		
        If mDset Is Nothing Then
        Else
            mDset.Close()
        End If
        mDset = Nothing
		
	End Function
	
	Public Function BuscaImagem(pIUP As Integer, pCompet As String) As o77PessoaPto
		
		Dim wComando As String
		Dim dSet As o77PessoaPto
		
		wComando = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaImagem", Nothing, ctErr)
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "BuscaImagem", Nothing, ctErr)
		End If
		
		Err.Clear()
		
		'Limpa o recordset
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		'Aloca o objeto de retorno
		'UPGRADE_WARNING: uma exceção Set poderá não funcionar se o objeto do Verificador de Documentos da Microsoft estiver desabilitado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="F015CF08-A86B-475D-AC55-D4D6B954E291"'
		dSet = New o77PessoaPto
		
		'monta o sql
		wComando = "SELECT * FROM CPA_IMAGEM_PONTO where CodPessoa=" & pIUP
		wComando = wComando & " and Competencia = '" & Replace(pCompet, "'", "''") & "'"
		
		With oSQL
			If Not .CR_Traduz((wComando), True) Then
				Err.Raise(1019, ctObj & "BuscaImagem", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			Else
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		If Not mDset.EOF Then
			With dSet
				.CodPessoa = 0 & mDset.Fields("CodPessoa").Value
				.Cracha = "" & mDset.Fields("Cracha").Value

                If oRegParam.TipoAbragOcor = 2 Then
                    .CodLotDP = oModObj.CR_fBuscaLotPonto(oModObj.CR_fGetCodLotPessoa(.CodPessoa))
                End If
			End With
		End If
		
		mDset.Close()
		'UPGRADE_NOTE: O objeto mDset foi atualizado para conter um valor Null. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		mDset = Nothing
		
		If dSet.CodPessoa <> 0 Then
			dSet.Horario = BuscaHorarioPessoa(dSet.CodPessoa)
		End If
		
		BuscaImagem = dSet
		
        If mDset Is Nothing Then
        Else
            mDset.Close()
        End If
        mDset = Nothing
		
	End Function
	
	Public Function BuscaMatricula(pMatricula As Integer) As o77PessoaPto
		
		Dim mComando As String
		Dim mObjeto As o77PessoaPto
		
		mComando = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaMatricula", Nothing, ctErr)
		End If
		
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "BuscaMatricula", Nothing, ctErr)
		End If
		
		Err.Clear()
		'Limpa o recordset
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		'Aloca o objeto de retorno
		'UPGRADE_WARNING: uma exceção Set poderá não funcionar se o objeto do Verificador de Documentos da Microsoft estiver desabilitado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="F015CF08-A86B-475D-AC55-D4D6B954E291"'
		mObjeto = New o77PessoaPto
		mObjeto.CodPessoa = 0
		
		'monta o sql
		mComando = "SELECT P.*,ME.*,pfiPISNumeroDigito,pfuCodLotacao"
		mComando = mComando & " FROM CPA_PESSOA P, MATRICULA_EXTERNA ME,PESSOA_PESS,PESSOA_FISICA,PESSOA_FUNC" 
		mComando = mComando & " WHERE P.CodPessoa=ME.mteCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pfiCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pesCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pfuCodPessoa"
		
		'UPGRADE_WARNING: O objeto mComando pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		mComando = mComando & " AND pesMatrExterna = %" & pMatricula
		
		With oSQL
			If Not .CR_Traduz((mComando), False) Then
				Err.Raise(1019, ctObj & "BuscaMatricula", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			Else
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		If Not mDset.EOF Then
			mObjeto.CodPessoa = 0 & mDset.Fields("CodPessoa").Value
			mObjeto.Nome = "" & mDset.Fields("mteNomeExtenso").Value
			mObjeto.Cracha = "" & mDset.Fields("Cracha").Value
			mObjeto.Matricula = 0 & mDset.Fields("mteNroMatrExterno").Value
			mObjeto.CodLotacao = "" & mDset.Fields("pfuCodLotacao").Value
			mObjeto.VIP = 0 & mDset.Fields("VIP").Value
			mObjeto.TipoMarcacao = 0 & mDset.Fields("TipoMarcacao").Value
			mObjeto.MarcaIntervalo = 0 & mDset.Fields("MarcaIntervalo").Value
			mObjeto.TipoHorario = 0 & mDset.Fields("TipoHorario").Value
			mObjeto.NroPIS = "" & mDset.Fields("pfiPISNumeroDigito").Value
			mObjeto.NroFilial = 0 & mDset.Fields("mteNroFilial").Value
			mObjeto.CodAgrupMatriculas = "" & mDset.Fields("mteCodAgrupMatr").Value
		End If
		
		mDset.Close()
		'UPGRADE_NOTE: O objeto mDset foi atualizado para conter um valor Null. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		mDset = Nothing
		
		If mObjeto.CodPessoa <> 0 Then
			mObjeto.Horario = BuscaHorarioPessoa(mObjeto.CodPessoa)
		End If
		
		BuscaMatricula = mObjeto
		
	End Function
	
	
	Public Function BuscaPIS(pPIS As String) As o77PessoaPto
		
		Dim mComando As String
		Dim mObjeto As o77PessoaPto
		
		mComando = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaPIS", Nothing, ctErr)
		End If
		
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "BuscaPIS", Nothing, ctErr)
		End If
		
		Err.Clear()
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		'Aloca o objeto de retorno
		'UPGRADE_WARNING: uma exceção Set poderá não funcionar se o objeto do Verificador de Documentos da Microsoft estiver desabilitado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="F015CF08-A86B-475D-AC55-D4D6B954E291"'
		mObjeto = New o77PessoaPto
		mObjeto.CodPessoa = 0
		
		'monta o sql
		mComando = "SELECT P.*,ME.*,pfiPISNumeroDigito,pfuCodLotacao, pffCodSindicato, pesTipoPessoa "
		mComando = mComando & " FROM CPA_PESSOA P, MATRICULA_EXTERNA ME,PESSOA_FISICA,PESSOA_FIS_FUNC,PESSOA_FUNC, PESSOA_PESS"
		mComando = mComando & " WHERE P.CodPessoa=ME.mteCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pfiCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pfuCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pffCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pesCodPessoa"
		
		'UPGRADE_WARNING: O objeto mComando pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		mComando = mComando & " AND pfiPISNumeroDigito = $[" & pPIS & "]"
		'UPGRADE_WARNING: O objeto mComando pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		mComando = mComando & " AND ME.mteCodEmpresa = $[" & HSIS.CodEmpresa & "]"
		
		With oSQL
			If Not .CR_Traduz((mComando), False) Then
				Err.Raise(1019, ctObj & "BuscaPIS", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			Else
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		If Not mDset.EOF Then
			mObjeto.CodPessoa = 0 & mDset.Fields("CodPessoa").Value
			mObjeto.Nome = "" & mDset.Fields("mteNomeExtenso").Value
			mObjeto.Cracha = "" & mDset.Fields("Cracha").Value
			mObjeto.Matricula = 0 & mDset.Fields("mteNroMatrExterno").Value
			mObjeto.CodLotacao = "" & mDset.Fields("pfuCodLotacao").Value
			mObjeto.VIP = 0 & mDset.Fields("VIP").Value
			mObjeto.TipoMarcacao = 0 & mDset.Fields("TipoMarcacao").Value
			mObjeto.MarcaIntervalo = 0 & mDset.Fields("MarcaIntervalo").Value
			mObjeto.TipoHorario = 0 & mDset.Fields("TipoHorario").Value
			mObjeto.NroPIS = "" & mDset.Fields("pfiPISNumeroDigito").Value
			mObjeto.NroFilial = 0 & mDset.Fields("mteNroFilial").Value
			mObjeto.CodAgrupMatriculas = "" & mDset.Fields("mteCodAgrupMatr").Value
			mObjeto.CodSindicato = "" & mDset.Fields("pffCodSindicato").Value
            mObjeto.TpPes = "" & mDset.Fields("pesTipoPessoa").Value
		End If
		
		mDset.Close()
		mDset = Nothing
		
		If mObjeto.CodPessoa <> 0 Then
			mObjeto.Horario = BuscaHorarioPessoa(mObjeto.CodPessoa)
		End If
		
		BuscaPIS = mObjeto
		
	End Function
	
	Public Function BuscaCracha(pCracha As String) As o77PessoaPto
		
		Dim mComando As String
		Dim mObjeto As o77PessoaPto
		
		mComando = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaCracha", Nothing, ctErr)
		End If
		
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "BuscaCracha", Nothing, ctErr)
		End If
		
		Err.Clear()
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		'Aloca o objeto de retorno
		'UPGRADE_WARNING: uma exceção Set poderá não funcionar se o objeto do Verificador de Documentos da Microsoft estiver desabilitado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="F015CF08-A86B-475D-AC55-D4D6B954E291"'
		mObjeto = New o77PessoaPto
		mObjeto.CodPessoa = 0
		
		'monta o sql
		mComando = "SELECT P.*,ME.*,pfiPISNumeroDigito,pfuCodLotacao,pesTipoPessoa,pffCodSindicato"
		mComando = mComando & " FROM CPA_PESSOA P, MATRICULA_EXTERNA ME,PESSOA_FISICA, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS " 
		mComando = mComando & " WHERE P.CodPessoa=ME.mteCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pfiCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pfuCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pffCodPessoa"
		mComando = mComando & " AND P.CodPessoa=pesCodPessoa"
		
		'UPGRADE_WARNING: O objeto mComando pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		mComando = mComando & " AND P.Cracha = '" & Replace(pCracha, "'", "''") & "'"
		mComando = mComando & " AND ME.mteCodEmpresa = '" & HSIS.CodEmpresa & "'"
		
		mComando = mComando & CR_GetSqlAplRestricao(HSIS.CodEmpresa, "mteNroFilial", "pfuCodLotacao", oModObj.CR_TipoRestricao)
		
		With oSQL
			If Not .CR_Traduz((mComando), True) Then
				Err.Raise(1019, ctObj & "BuscaCracha", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			Else
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		If Not mDset.EOF Then
			With mObjeto
				.CodPessoa = 0 & mDset.Fields("CodPessoa").Value
				.Nome = "" & mDset.Fields("mteNomeExtenso").Value
				.Cracha = "" & mDset.Fields("Cracha").Value
				.Matricula = 0 & mDset.Fields("mteNroMatrExterno").Value
				.CodLotacao = "" & mDset.Fields("pfuCodLotacao").Value
				.VIP = 0 & mDset.Fields("VIP").Value
				.TipoMarcacao = 0 & mDset.Fields("TipoMarcacao").Value
				.MarcaIntervalo = 0 & mDset.Fields("MarcaIntervalo").Value
				.TipoHorario = 0 & mDset.Fields("TipoHorario").Value
				.NroPIS = "" & mDset.Fields("pfiPISNumeroDigito").Value
				.NroFilial = 0 & mDset.Fields("mteNroFilial").Value
				.CodAgrupMatriculas = "" & mDset.Fields("mteCodAgrupMatr").Value
				.CodEscala = "" & mDset.Fields("CodEscala").Value
				.CodSindicato = "" & mDset.Fields("pffCodSindicato").Value
                .TpPes = "" & mDset.Fields("pesTipoPessoa").Value

                If oRegParam.TipoAbragOcor = 2 Then
                    .CodLotDP = oModObj.CR_fBuscaLotPonto(oModObj.CR_fGetCodLotPessoa(.CodPessoa))
                End If
            End With
		End If
		
		mDset.Close()
		'UPGRADE_NOTE: O objeto mDset foi atualizado para conter um valor Null. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		mDset = Nothing
		
		If mObjeto.CodPessoa <> 0 Then
			mObjeto.Horario = BuscaHorarioPessoa(mObjeto.CodPessoa)
		End If
		
		BuscaCracha = mObjeto
		
	End Function
	
	Public Function BuscaHorarioPessoa(pIUP As Integer) As o77HorarioPessoa
		
		'Método que traz o último horário da pessoa
		
		Dim rsSQL As ADODB.Recordset
		Dim objResp As o77HorarioPessoa
		Dim wSQL As String
		
		objResp = New o77HorarioPessoa
		
		'inclusão em 30/12/2008
        wSQL = "SELECT pffCodHorario,H.CodEmpresa,H.Descricao,H.CodGrupo,GH.CHMensal,GH.CHSemanal" & " FROM PESSOA_FIS_FUNC, RGL_HORARIO H, RGL_GRUPO_HORARIO GH"
		wSQL = wSQL & " WHERE pffCodHorario=H.CodHorario"
		wSQL = wSQL & " AND H.CodEmpresa = GH.CodEmpresa"
		wSQL = wSQL & " AND H.CodGrupo = GH.CodGrupo"
		'UPGRADE_WARNING: O objeto wSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		wSQL = wSQL & " AND pffCodPessoa=" & pIUP
		
		'chamada do método de querys
		rsSQL = mCnx.Execute(wSQL, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.CommandTypeEnum.adCmdUnspecified)
		
		'verificação do recordset
		If Not rsSQL.EOF Then
			With objResp
				.CodEmpresa = "" & rsSQL.Fields("CodEmpresa").Value
				.CodHorario = "" & rsSQL.Fields("pffCodHorario").Value
				.Descricao = "" & rsSQL.Fields("Descricao").Value
				.CHMensal = 0 & rsSQL.Fields("CHMensal").Value
				.CHSemanal = 0 & rsSQL.Fields("CHSemanal").Value
				.CodGrupo = "" & rsSQL.Fields("CodGrupo").Value
			End With
		End If
		
		rsSQL.Close()
		'UPGRADE_NOTE: O objeto rsSQL foi atualizado para conter um valor Null. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		rsSQL = Nothing
		
		'retorno da função
		BuscaHorarioPessoa = objResp
		
	End Function
	
	Public Function BuscaHorario(pCodHorario As String) As o77HorarioPessoa
		
		'Método que traz o último horário da pessoa
		
		Dim rsSQL As ADODB.Recordset
		Dim objResp As o77HorarioPessoa
		Dim wSQL As String
		
		objResp = New o77HorarioPessoa
		
		'inclusão em 30/12/2008
		wSQL = "SELECT HR.Descricao as HDescricao,GH.*"
		objResp.CodHorario = pCodHorario
		wSQL = wSQL & " FROM RGL_HORARIO HR, RGL_GRUPO_HORARIO GH"
		wSQL = wSQL & " WHERE HR.CodEmpresa = GH.CodEmpresa"
		wSQL = wSQL & " AND HR.CodGrupo = GH.CodGrupo"
		wSQL = wSQL & " AND HR.CodHorario = '" & Replace(pCodHorario, "'", "''") & "'"
		
		'chamada do método de querys
		rsSQL = mCnx.Execute(wSQL, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.CommandTypeEnum.adCmdUnspecified)
		
		'verificação do recordset
		If Not rsSQL.EOF Then
			With objResp
				.CodEmpresa = "" & rsSQL.Fields("CodEmpresa").Value
				.Descricao = "" & rsSQL.Fields("HDescricao").Value
				.CHMensal = 0 & rsSQL.Fields("CHMensal").Value
				.CHSemanal = 0 & rsSQL.Fields("CHSemanal").Value
				.CodGrupo = "" & rsSQL.Fields("CodGrupo").Value
				.DescricaoGrupo = "" & rsSQL.Fields("Descricao").Value
			End With
		End If
		
		rsSQL.Close()
		'UPGRADE_NOTE: O objeto rsSQL foi atualizado para conter um valor Null. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		rsSQL = Nothing
		
		'retorno da função
		BuscaHorario = objResp
		
	End Function
	
	Public Sub Salva(pObjeto As o77PessoaPto)
		
		'    objeto.CodPessoa   codigo de identificação do
		'    objeto.Cracha   Numero do cracha
		'    objeto.VIP   VIP
		' objeto.TipoMarcacao   tipo de marcacao
		' objeto.MarcaIntervalo   marca intervalo (intervalo variavel)
		' objeto.TipoHorario   tipo de horario
		' objeto.TipoHorario   tipo de horario
		' objeto.CodEscala   tipo de horario
		
		Dim wCMDSQL As String
		
		wCMDSQL = ""

		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Edita", Nothing, ctErr)
		End If

		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "Edita", Nothing, ctErr)
		End If

		'Salva objeto:

		'insere um registro novo?
		If Not BuscaChave(pObjeto.CodPessoa) Then

			wCMDSQL = "INSERT INTO CPA_PESSOA("
			wCMDSQL = wCMDSQL & "CodPessoa,"
			wCMDSQL = wCMDSQL & "Cracha,"
			wCMDSQL = wCMDSQL & "VIP,"
			wCMDSQL = wCMDSQL & "TipoMarcacao,"
			wCMDSQL = wCMDSQL & "MarcaIntervalo,"
			wCMDSQL = wCMDSQL & "TipoHorario,"
			wCMDSQL = wCMDSQL & "CarregadoREP,"
			wCMDSQL = wCMDSQL & "CodEscala,"
			wCMDSQL = wCMDSQL & "Geolocalizacao)"
			wCMDSQL = wCMDSQL & " VALUES ("
			
			With pObjeto
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .CodPessoa & ","
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "$[" & .Cracha & "],"
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .VIP & ","
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .TipoMarcacao & ","
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .MarcaIntervalo & ","
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .TipoHorario & ","
				wCMDSQL = wCMDSQL & "%0,"
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "$[" & .CodEscala & "],"
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .Geolocalizacao & ")"
			End With

		Else

			'Se não insere, atualiza um registro existente
			'monta os dados que serão atualizados no registro
			With pObjeto
				wCMDSQL = "UPDATE CPA_PESSOA SET "
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "VIP = %" & .VIP
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & ",Cracha = $[" & .Cracha & "]"
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & ",TipoMarcacao = %" & .TipoMarcacao
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & ",MarcaIntervalo = %" & .MarcaIntervalo
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & ",TipoHorario = %" & .TipoHorario
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & ",CodEscala = $[" & .CodEscala & "]"
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & ",Geolocalizacao = %" & .Geolocalizacao
				'monta a clausula WHERE para identificar o registro
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & " WHERE CodPessoa = %" & .CodPessoa
			End With
		End If
		
		With oSQL
			If Not .CR_Traduz((wCMDSQL), False) Then
				Err.Raise(1019, ctObj & "Edita", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			Else
				mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
			End If
		End With
		
	End Sub
	
	Public Sub SalvaSomenteNovos(pObjeto As o77PessoaPto)
		
		'    objeto.CodPessoa   codigo de identificação do
		'    objeto.Cracha   Numero do cracha
		'    objeto.VIP   VIP
		' objeto.TipoMarcacao   tipo de marcacao
		' objeto.MarcaIntervalo   marca intervalo (intervalo variavel)
		' objeto.TipoHorario   tipo de horario
		' objeto.TipoHorario   tipo de horario
		' objeto.CodEscala   tipo de horario
		
		Dim wCMDSQL As String
		
		wCMDSQL = ""

		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Edita", Nothing, ctErr)
		End If

		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "Edita", Nothing, ctErr)
		End If

		'Salva objeto:

		'insere um registro novo?
		If Not BuscaChave(pObjeto.CodPessoa) Then

			wCMDSQL = "INSERT INTO CPA_PESSOA("
			wCMDSQL = wCMDSQL & "CodPessoa,"
			wCMDSQL = wCMDSQL & "Cracha,"
			wCMDSQL = wCMDSQL & "VIP,"
			wCMDSQL = wCMDSQL & "TipoMarcacao,"
			wCMDSQL = wCMDSQL & "MarcaIntervalo,"
			wCMDSQL = wCMDSQL & "TipoHorario,"
			wCMDSQL = wCMDSQL & "CarregadoREP,"
			wCMDSQL = wCMDSQL & "CodEscala,"
			wCMDSQL = wCMDSQL & "Geolocalizacao)"
			wCMDSQL = wCMDSQL & " VALUES ("
			
			With pObjeto
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .CodPessoa & ","
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "$[" & .Cracha & "],"
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .VIP & ","
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .TipoMarcacao & ","
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .MarcaIntervalo & ","
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .TipoHorario & ","
				wCMDSQL = wCMDSQL & "%0,"
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "$[" & .CodEscala & "],"
				'UPGRADE_WARNING: O objeto wCMDSQL pode precisar de um novo parâmetro padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				wCMDSQL = wCMDSQL & "%" & .Geolocalizacao & ")"
			End With
			
			With oSQL
				If Not .CR_Traduz((wCMDSQL), False) Then
					Err.Raise(1019, ctObj & "Edita", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
				Else
					mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				End If
			End With
			
		End If
		
	End Sub
	
	Private Function BuscaChave(pCodPessoa As Integer) As Boolean
		
		Dim comando As String
		Dim dSet As ADODB.Recordset
		
		comando = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaChave", Nothing, ctErr)
		End If
		
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "BuscaChave", Nothing, ctErr)
		End If
		
		'Cria o comando sql
		comando = "SELECT * FROM CPA_PESSOA"
		
		comando = comando & " WHERE CodPessoa = %" & pCodPessoa

		With oSQL
			If Not .CR_Traduz((comando), False) Then
				Err.Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			Else
				dSet = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With

		If dSet.EOF Then
			BuscaChave = False
		Else
			BuscaChave = True
		End If

		dSet.Close()
		dSet = Nothing

	End Function


	Public Sub LimpaLocal(pIUP As Integer)

        Dim mcomando As String

        mcomando = "DELETE FROM CPA_PESSOA_LOCAL WHERE CodPessoa=%" & pIUP

        With oSQL
            If Not .CR_Traduz((mcomando), False) Then
                Err.Raise(1019, ctObj & "LimpaLocal", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
            Else
                mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
            End If
        End With

    End Sub

    Public Sub SalvaLocal(pIUP As Integer, pCodLocal As Short)

        Dim mcomando As String

        mcomando = "INSERT INTO CPA_PESSOA_LOCAL VALUES "
        mcomando = mcomando & "(%" & pIUP & ",%" & pCodLocal & ")"

        With oSQL
            If Not .CR_Traduz((mcomando), False) Then
                Err.Raise(1019, ctObj & "BuscaLocais", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
            Else
                mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
            End If
        End With

    End Sub




    Public Function GetNroPessoasAtivas() As Integer

        Dim wSQL As String
        Dim dSetRecupera As ADODB.Recordset

        wSQL = "SELECT Count(mteCodPessoa) as Numero FROM MATRICULA_EXTERNA WHERE mteUltSituacao<> $[3]"

        With oSQL
            If Not .CR_Traduz((wSQL), False) Then
                Err.Raise(1019, ctObj & "GetNroPessoasAtivas", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
            Else
                dSetRecupera = mCnx.Execute(.CR_SQLGerado, , 0)
            End If
        End With

        If dSetRecupera.EOF Then
            GetNroPessoasAtivas = 0
        Else
            GetNroPessoasAtivas = dSetRecupera.Fields("numero").Value
        End If

        dSetRecupera.Close()
        dSetRecupera = Nothing

    End Function


    Public Function GetNroPessoas(pCodLotacao As String, pCodCargo As String, pCodHorario As String, ByRef pListaTPes() As String) As Integer

        Dim wSQL As String
        Dim dSetRecupera As ADODB.Recordset
        Dim iCont As Short

        'soh os ativos
        wSQL = "SELECT Count(pesCodPessoa) as Numero FROM MATRICULA_EXTERNA,PESSOA_PESS,PESSOA_FUNC,PESSOA_FIS_FUNC WHERE mteCodPessoa=pesCodPessoa AND pesCodPessoa=pfuCodPessoa AND pfuCodPessoa=pffCodPessoa AND mteUltSituacao<> $[3]"
        If pListaTPes(0) <> "*" Then
            wSQL = wSQL & " AND ("
            For iCont = 0 To VBLibrary.VB6ArrayMethods.UBound6(pListaTPes, 1)
                If pListaTPes(iCont) <> "" Then
                    wSQL = wSQL & " (" & "pesTipoPessoa = $[" & pListaTPes(iCont) & "]) OR"
                End If
            Next iCont
            If Right(wSQL, 2) = "OR" Then
                wSQL = Left(wSQL, VBLibrary.VB6Methods.Len6(wSQL) - 2)
            End If
            wSQL = wSQL & ")"
        End If

        If pCodLotacao <> "" Then
            wSQL = wSQL & " AND pfuCodLotacao = $[" & pCodLotacao & "]"
        End If

        If pCodCargo <> "" Then
            wSQL = wSQL & " AND pffCodCargo = $[" & pCodCargo & "]"
        End If

        If pCodHorario <> "" Then
            wSQL = wSQL & " AND pffCodHorario = $[" & pCodHorario & "]"
        End If


        With oSQL
            If Not .CR_Traduz((wSQL), False) Then
                Err.Raise(1019, ctObj & "GetNroPessoas", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
            Else
                dSetRecupera = mCnx.Execute(.CR_SQLGerado, , 0)
            End If
        End With

        If dSetRecupera.EOF Then
            GetNroPessoas = 0
        Else
            GetNroPessoas = dSetRecupera.Fields("numero").Value
        End If

        dSetRecupera.Close()
        dSetRecupera = Nothing

    End Function


    Public Function GetPessoas(pCodLotacao As String, pCodCargo As String, pCodHorario As String, ByRef pListaTPes() As String) As Collection

        Dim dSetRecupera As ADODB.Recordset
        Dim wSQL As String
        Dim oPessoa As o77PessoaPto
        Dim iCont As Short

        GetPessoas = New Collection

        'soh os ativos
        wSQL = "SELECT pesCodPessoa, pesMatrExterna, pesTipoPessoa FROM MATRICULA_EXTERNA,PESSOA_PESS,PESSOA_FUNC,PESSOA_FIS_FUNC WHERE mteCodPessoa=pesCodPessoa AND pesCodPessoa=pfuCodPessoa AND pfuCodPessoa=pffCodPessoa AND mteUltSituacao<> $[3]"
        If pListaTPes(0) <> "*" Then
            wSQL = wSQL & " AND ("
            For iCont = 0 To VBLibrary.VB6ArrayMethods.UBound6(pListaTPes, 1)
                If pListaTPes(iCont) <> "" Then
                    wSQL = wSQL & " (" & "pesTipoPessoa = $[" & pListaTPes(iCont) & "]) OR"
                End If
            Next iCont
            If Right(wSQL, 2) = "OR" Then
                wSQL = Left(wSQL, VBLibrary.VB6Methods.Len6(wSQL) - 2)
            End If
            wSQL = wSQL & ")"
        End If

        If pCodLotacao <> "" Then
            wSQL = wSQL & " AND pfuCodLotacao = $[" & pCodLotacao & "]"
        End If

        If pCodCargo <> "" Then
            wSQL = wSQL & " AND pffCodCargo = $[" & pCodCargo & "]"
        End If

        If pCodHorario <> "" Then
            wSQL = wSQL & " AND pffCodHorario = $[" & pCodHorario & "]"
        End If

        wSQL = wSQL & " ORDER BY pesMatrExterna, pesTipoPessoa"

        With oSQL
            If Not .CR_Traduz((wSQL), False) Then
                Err.Raise(1019, ctObj & "GetPessoas", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
            Else
                dSetRecupera = mCnx.Execute(.CR_SQLGerado, , 0)
            End If
        End With

        Do While Not dSetRecupera.EOF
            oPessoa = New o77PessoaPto
            oPessoa.CodPessoa = dSetRecupera.Fields("pesCodPessoa").Value
            oPessoa.Matricula = dSetRecupera.Fields("pesMatrExterna").Value
            GetPessoas.Add(oPessoa)
            dSetRecupera.MoveNext()
            VBLibrary.VB6Methods.DoEvents6()
        Loop

        dSetRecupera.Close()
        dSetRecupera = Nothing

    End Function

    Public Function GetNomePessoa(pCracha As String) As String

        Dim wSQL As String
        Dim dSetRecupera As ADODB.Recordset

        wSQL = "SELECT mteNomeExtenso FROM CPA_PESSOA, MATRICULA_EXTERNA WHERE CodPessoa=mteCodPessoa AND Cracha = $[" & pCracha & "]"

        With oSQL
            If Not .CR_Traduz((wSQL), False) Then
                Err.Raise(1019, ctObj & "GetNomePessoa", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
            Else
                dSetRecupera = mCnx.Execute(.CR_SQLGerado, , 0)
            End If
        End With

        If Not dSetRecupera.EOF Then
            GetNomePessoa = dSetRecupera.Fields("mteNomeExtenso").Value
        Else
            GetNomePessoa = ""
        End If

        dSetRecupera.Close()
        dSetRecupera = Nothing

    End Function

    Public Function GetCracha(pCodPes As Integer) As Integer

        Dim wSQL As String
        Dim dSetRecupera As ADODB.Recordset

        wSQL = "SELECT cracha FROM CPA_PESSOA WHERE CodPessoa = %" & pCodPes

        With oSQL
            If Not .CR_Traduz((wSQL), False) Then
                Err.Raise(1019, ctObj & "GetCracha", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
            Else
                dSetRecupera = mCnx.Execute(.CR_SQLGerado, , 0)
            End If
        End With

        If Not dSetRecupera.EOF Then
            GetCracha = dSetRecupera.Fields("Cracha").Value
        Else
            GetCracha = 0
        End If

        dSetRecupera.Close()
        dSetRecupera = Nothing

    End Function


    Private Sub Class_Initialize_VB6()

    End Sub

    Private Sub Class_Terminate_VB6()

        '=======================================================================
        ' Destruicao
        '=======================================================================

        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub

    Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
