' Loads person types from TIPO_PESSOA through an ADO connection and turns each row into an
' HTipoPessoa. All Carrega overloads go through CarregaTPessoa, which builds one of two queries: a
' plain query on the table, or a join that keeps only the types linked to a user's profiles. The
' result is stored for the TiposPessoa property. BuscaTipoPessoa reads one type by code and
' returns it without touching that stored list. Both loaders need a connection and a database type
' other than -1; on any failure they show an error through CR77Lib and set Retorno to 2.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class HCadTipoPessoa
	
	
	Private mvarChaveExiste As Boolean
	Private mvarBuscaChave As Boolean
	Private oCon As ADODB.Connection
	Private mvarDset As ADODB.Recordset
	Private mvarRetorno As Short
	Private mvarTotalSet As Boolean
	Private mvarOrdemSet As Short
	Private mvarTiposPessoa As HTiposPessoa
	''' <summary>
	''' -1 means no database type was given; while it holds, both loaders show error 1020 and set
	''' Retorno to 2 without querying.
	''' </summary>
	Private mvarTipoBanco As Short = -1
	
	Public Sub New(ByVal pCon As ADODB.Connection, ByVal pTipoBanco As Short)
		oCon = pCon
		mvarTipoBanco = pTipoBanco
	End Sub
	
	Public Property BD() As ADODB.Connection
		Get
			BD = oCon
		End Get
		Set(ByVal Value As ADODB.Connection)
			oCon = Value
			' Replacing the connection also raises the same flag that the TotalSet property
			' writes.
			mvarTotalSet = True
		End Set
	End Property
	
	''' <summary>
	''' Set to 2 by the loaders on a missing connection, an unset database type or an exception;
	''' successful calls do not write it.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mvarTotalSet = Value
		End Set
	End Property
	
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mvarOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Person types filled by the last call to Carrega.
	''' </summary>
	Public ReadOnly Property TiposPessoa() As HTiposPessoa
		Get
			TiposPessoa = mvarTiposPessoa
		End Get
	End Property
	
	Public Sub Carrega()
		mvarTiposPessoa = CarregaTPessoa("", False)
	End Sub
	
	''' <summary>
	''' A blank or whitespace-only code loads every type ordered by code, as the parameterless
	''' overload does; otherwise only the row with that code, if any.
	''' </summary>
	Public Sub Carrega(ByVal CodTipoPessoa As String)
		mvarTiposPessoa = CarregaTPessoa(CodTipoPessoa, False)
	End Sub
	
	''' <summary>
	''' With Restricao False the first argument is treated as a type code, not a user ID, so
	''' Carrega("X", False) behaves like Carrega("X").
	''' </summary>
	Public Sub Carrega(ByVal UserID As String, ByVal Restricao As Boolean)
		mvarTiposPessoa = CarregaTPessoa(UserID, Restricao)
	End Sub
	
	Private Function CarregaTPessoa(ByVal pArg As String, ByVal pRestricao As Boolean) As HTiposPessoa
		Dim oRs As ADODB.Recordset
		Dim oTipoPessoa As HTipoPessoa
		Dim oTiposPessoa As New HTiposPessoa
		Dim vSQL As String
		
		' Assigned first so the early exits and the Catch still return a collection, empty or
		' holding the rows read before an error, rather than Nothing.
		CarregaTPessoa = oTiposPessoa
		Try
			
			If oCon Is Nothing Then
				CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & Reflection.MethodInfo.GetCurrentMethod.Name, 1)
				mvarRetorno = 2
				Exit Function
			End If
			
			If mvarTipoBanco = -1 Then
				CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & Reflection.MethodInfo.GetCurrentMethod.Name, 1)
				mvarRetorno = 2
				Exit Function
			End If
			
			If pRestricao Then
				
				' DISTINCT keeps each type once even when several of the user's profiles link to
				' it through SIS_PERFIL_TIPOPESSOA.
				vSQL = "SELECT DISTINCT TP.*  "
				vSQL = vSQL & " FROM TIPO_PESSOA TP, SIS_PERFIL_TIPOPESSOA PTP"
				vSQL = vSQL & " WHERE TP.tppCodTipoPessoa=PTP.CodTipoPessoa"
				vSQL = vSQL & " AND PTP.CodPerfil IN"
				vSQL = vSQL & " (SELECT UP.CodPerfil "
				vSQL = vSQL & " FROM  SIS_USUARIO_PERFIL UP"
				' The user ID is upper-cased and each single quote doubled so it stays inside the
				' SQL literal; for example o'neil becomes O''NEIL.
				vSQL = vSQL & " WHERE UP.CodUsuario='" & Replace(UCase(pArg), "'", "''")
				vSQL = vSQL & "') ORDER BY TP.tppCodTipoPessoa"
				
			Else
				vSQL = "SELECT * FROM TIPO_PESSOA"
				
				' The trim is only for this test; a non-blank code goes into the WHERE clause
				' untrimmed, and that filtered query has no ORDER BY.
				If VB.Trim(pArg) <> "" Then
					vSQL = vSQL & " WHERE tppCodTipoPessoa='" & Replace(pArg, "'", "''") & "'"
				Else
					vSQL = vSQL & " ORDER BY tppCodTipoPessoa"
				End If
				
			End If
			
			oRs = oCon.Execute(vSQL)
			
			Do While Not oRs.EOF
				
				oTipoPessoa = New HTipoPessoa
				With oTipoPessoa
					' Only Codigo is assigned raw; the other text columns are concatenated with an
					' empty string so a null column becomes an empty string.
					.Codigo = oRs.Fields("tppCodTipoPessoa").Value
					.Denominacao = "" & oRs.Fields("tppDenominacao").Value
					.CodAgrupMatricula = "" & oRs.Fields("tppCodAgrupMatr").Value
					.CodRetencao = "" & oRs.Fields("tppCodRetencao").Value
					' A null or 1 in tppTipoFisJur gives hPessoaFisica; any other value, such as
					' 2, gives hPessoaJuridica.
					If IsDBNull(oRs.Fields("tppTipoFisJur").Value) Then
						.Tipo = HTipoPessoa.hTipoDePessoa.hPessoaFisica
					Else
						If oRs.Fields("tppTipoFisJur").Value = 1 Then
							.Tipo = HTipoPessoa.hTipoDePessoa.hPessoaFisica
						Else
							.Tipo = HTipoPessoa.hTipoDePessoa.hPessoaJuridica
						End If
					End If
					' Same rule for tppPesFisCadastro: null or 1 gives hCadNormal, anything else
					' hCadReduzido.
					If IsDBNull(oRs.Fields("tppPesFisCadastro").Value) Then
						.Cadastro = HTipoPessoa.hTipoCadastro.hCadNormal
					Else
						If oRs.Fields("tppPesFisCadastro").Value = 1 Then
							.Cadastro = HTipoPessoa.hTipoCadastro.hCadNormal
						Else
							.Cadastro = HTipoPessoa.hTipoCadastro.hCadReduzido
						End If
					End If
				End With
				
				' Items are appended in recordset order, so the collection index follows the
				' query's ordering.
				oTiposPessoa.Inclui(oTipoPessoa)
				oRs.MoveNext()
			Loop 
			
			oRs.Close()
			
		Catch ex As Exception
			CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbCrLf & ex.StackTrace, vbCritical, "HTiposPessoa - " & Reflection.MethodInfo.GetCurrentMethod.Name, 0)
			mvarRetorno = 2
		End Try
	End Function
	
	''' <summary>
	''' Always returns a new HTipoPessoa. When no row matches or a check fails, its Codigo stays
	''' Nothing and Tipo and Cadastro stay 0. Callers must therefore test Codigo, not compare the
	''' result with Nothing.
	''' </summary>
	Public Function BuscaTipoPessoa(ByVal pCodTipoPessoa As String) As HTipoPessoa
		Dim oRs As ADODB.Recordset
		Dim oTipoPessoa As HTipoPessoa
		Dim vSQL As String
		
		oTipoPessoa = New HTipoPessoa
		
		Try
			
			If oCon Is Nothing Then
				CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & Reflection.MethodInfo.GetCurrentMethod.Name, 1)
				mvarRetorno = 2
				Return oTipoPessoa
			End If
			
			If mvarTipoBanco = -1 Then
				CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & Reflection.MethodInfo.GetCurrentMethod.Name, 1)
				mvarRetorno = 2
				Return oTipoPessoa
			End If
			
			vSQL = "SELECT * FROM TIPO_PESSOA"
			vSQL = vSQL & " WHERE tppCodTipoPessoa='" & Replace(pCodTipoPessoa, "'", "''") & "'"
			
			oRs = oCon.Execute(vSQL)
			If Not oRs.EOF Then
				With oTipoPessoa
					' This mapping repeats the one in CarregaTPessoa, including the null-or-1
					' defaults, so the two must change together.
					.Codigo = oRs.Fields("tppCodTipoPessoa").Value
					.Denominacao = "" & oRs.Fields("tppDenominacao").Value
					.CodAgrupMatricula = "" & oRs.Fields("tppCodAgrupMatr").Value
					.CodRetencao = "" & oRs.Fields("tppCodRetencao").Value
					If IsDBNull(oRs.Fields("tppTipoFisJur").Value) Then
						.Tipo = HTipoPessoa.hTipoDePessoa.hPessoaFisica
					Else
						If oRs.Fields("tppTipoFisJur").Value = 1 Then
							.Tipo = HTipoPessoa.hTipoDePessoa.hPessoaFisica
						Else
							.Tipo = HTipoPessoa.hTipoDePessoa.hPessoaJuridica
						End If
					End If
					If IsDBNull(oRs.Fields("tppPesFisCadastro").Value) Then
						.Cadastro = HTipoPessoa.hTipoCadastro.hCadNormal
					Else
						If oRs.Fields("tppPesFisCadastro").Value = 1 Then
							.Cadastro = HTipoPessoa.hTipoCadastro.hCadNormal
						Else
							.Cadastro = HTipoPessoa.hTipoCadastro.hCadReduzido
						End If
					End If
				End With
			End If
			
			oRs.Close()
			
		Catch ex As Exception
			CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbCrLf & ex.StackTrace, vbCritical, "HTiposPessoa - " & Reflection.MethodInfo.GetCurrentMethod.Name, 0)
			mvarRetorno = 2
		End Try
		BuscaTipoPessoa = oTipoPessoa
	End Function
End Class
