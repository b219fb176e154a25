' Maps rows of the TIPO_PESSOA table to in-memory fields and back through ADO, building each SQL
' statement as text. A caller assigns the connection through BD, which also checks for the
' optional tppDVAtivo and tppImpCurriculo columns. It then either loads rows with MontaSet and
' walks them with LeProximo, or fills the properties and calls Salva, SalvaEsp or Exclui. Each
' operation reports its outcome in Retorno instead of raising: 0 for success, 1 when no row is
' available, 2 on failure, and SalvaEsp also uses 45. The shared recordset mvarDset carries the
' cursor between MontaSet, LeProximo and sMoveDados and is closed on Dispose, while the connection
' itself is never closed here.
Option Strict Off
Option Explicit On
Imports VBLibrary.VB6Methods
Friend Class o77TipoPessoa
	Implements System.IDisposable
	Private mvarCn As ADODB.Connection
	Private mvarDset As ADODB.Recordset
	Private mvarRetorno As Short
	''' <summary>
	''' When True, MontaSet loads every row ordered by code. When False, it loads only the row
	''' matching CodTipoPessoa. Assigning BD turns this on, so SetTotal = False must be set after
	''' BD.
	''' </summary>
	Private mvarSetTotal As Boolean
	Private mtppCodTipoPessoa As String
	Private mtppDenominacao As String
	Private mtppTipoFisJur As Short
	Private mtppPesFisCadastro As Short
	Private mtppCodAgrupMatr As String
	Private mtppCodRetencao As String
	Private mtppReserva As String
	Private mtppCodEspAgrupMatr As String
	Private mtppCodCustom As String
	
	' Campos voltados para o e-Social
	Private mtppESTipoCategoria As Short
	Private mtppESTipoVinculo As Short
	Private mtppESParticipaESocial As Short
	Private mtppESTpRegimeTrab As Short
	Private mtppESTpRegimePrev As Short
	Private mtppESNatAtividade As Short
	Private mtppDVAtivo As Short
	Private mtppImpCurriculo As Short
	''' <summary>
	''' Set by the BD setter and read by sMoveDados, so the optional columns are looked up in Fields
	''' only when the table has them. Once True, these flags are never set back to False.
	''' </summary>
	Private mExistetppDVAtivo As Boolean
	Private mExistetppImpCurriculo As Boolean

    Public Property CodEspAgrupMatr() As String
        Get
            CodEspAgrupMatr = mtppCodEspAgrupMatr
        End Get
        Set(pValue As String)
            mtppCodEspAgrupMatr = pValue
        End Set
    End Property

    Public Property CodTipoPessoa() As String
        Get
            CodTipoPessoa = mtppCodTipoPessoa
        End Get
        Set(pValue As String)
            mtppCodTipoPessoa = pValue
        End Set
    End Property

    Public Property Denominacao() As String
        Get
            Denominacao = mtppDenominacao
        End Get
        Set(pValue As String)
            mtppDenominacao = pValue
        End Set
    End Property

    Public Property TipoFisJur() As Short
        Get
            TipoFisJur = mtppTipoFisJur
        End Get
        Set(pValue As Short)
            mtppTipoFisJur = pValue
        End Set
    End Property

    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mtppESTipoCategoria
        End Get
        Set(pValue As Short)
            mtppESTipoCategoria = pValue
        End Set
    End Property

    Public Property ESParticipaESocial() As Short
        Get
            ESParticipaESocial = mtppESParticipaESocial
        End Get
        Set(pValue As Short)
            mtppESParticipaESocial = pValue
        End Set
    End Property

    Public Property ESTpRegimeTrab() As Short
        Get
            ESTpRegimeTrab = mtppESTpRegimeTrab
        End Get
        Set(pValue As Short)
            mtppESTpRegimeTrab = pValue
        End Set
    End Property

    Public Property ESTpRegimePrev() As Short
        Get
            ESTpRegimePrev = mtppESTpRegimePrev
        End Get
        Set(pValue As Short)
            mtppESTpRegimePrev = pValue
        End Set
    End Property

    Public Property ESNatAtividade() As Short
        Get
            ESNatAtividade = mtppESNatAtividade
        End Get
        Set(pValue As Short)
            mtppESNatAtividade = pValue
        End Set
    End Property

    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mtppESTipoVinculo
        End Get
        Set(pValue As Short)
            mtppESTipoVinculo = pValue
        End Set
    End Property

    Public Property PesFisCadastro() As Short
        Get
            PesFisCadastro = mtppPesFisCadastro
        End Get
        Set(pValue As Short)
            mtppPesFisCadastro = pValue
        End Set
    End Property

    Public Property CodAgrupMatr() As String
        Get
            CodAgrupMatr = mtppCodAgrupMatr
        End Get
        Set(pValue As String)
            mtppCodAgrupMatr = pValue
        End Set
    End Property

    Public Property CodRetencao() As String
        Get
            CodRetencao = mtppCodRetencao
        End Get
        Set(pValue As String)
            mtppCodRetencao = pValue
        End Set
    End Property

    Public Property DVAtivo() As Short
        Get
            DVAtivo = mtppDVAtivo
        End Get
        Set(pValue As Short)
            mtppDVAtivo = pValue
        End Set
    End Property

    Public Property ImpCurriculo() As Short
        Get
            ImpCurriculo = mtppImpCurriculo
        End Get
        Set(pValue As Short)
            mtppImpCurriculo = pValue
        End Set
    End Property


	Public Property Reserva() As String
		Get 
			Reserva = mtppReserva
		End Get
		Set(ByVal pValue As String)
			mtppReserva = pValue
		End Set
	End Property
	
	
	
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			mvarCn = Value
			' Assigning a connection always switches to full-table loading, overriding any earlier
			' SetTotal = False.
			mvarSetTotal = True
            ' DVAtivo is reset only here, so if the column is absent it keeps this 0 across loads.
            ' ImpCurriculo is also reset on every sMoveDados.
            mtppDVAtivo = 0
            If CR77Lib.oModObj.CR_f77ExisteColunaTabela("TIPO_PESSOA", "tppDVAtivo") Then
                mExistetppDVAtivo = True
            End If

            mtppImpCurriculo = 0
            If CR77Lib.oModObj.CR_f77ExisteColunaTabela("TIPO_PESSOA", "tppImpCurriculo") Then
                mExistetppImpCurriculo = True
            End If
        End Set
	End Property
	
	
	Public WriteOnly Property CodCustom() As String
		Set(ByVal Value As String)
			' Must be set before MontaSet or Salva. A value of "CST0007" makes sMoveDados read
			' tppCodEspAgrupMatr and makes the update path in Salva write it.
			mtppCodCustom = Value
		End Set
	End Property
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	Public WriteOnly Property SetTotal() As Boolean
		Set(ByVal Value As Boolean)
			mvarSetTotal = Value
		End Set
	End Property

	''' <summary>
	''' Opens the recordset that LeProximo later advances. Leaves Retorno at 1 when nothing matches;
	''' otherwise the first row is copied into the fields by sMoveDados.
	''' </summary>
	Public Sub MontaSet()
		Dim vSql As String = ""
		
		On Error GoTo Erro_Sub
		
		If mvarCn Is Nothing Then
			MsgBox6("o77TipoPessoa:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		' Closes any cursor from an earlier call before replacing it, so calling MontaSet again
		' starts a fresh read.
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
		vSql = "SELECT * FROM TIPO_PESSOA"
		If Not mvarSetTotal Then
			' Single quotes are doubled to fit inside the SQL literal. For example, code O'X
			' becomes 'O''X'.
			vSql = vSql & " WHERE tppCodTipoPessoa = '" & Replace(mtppCodTipoPessoa, "'", "''") & "'"
		Else
			vSql = vSql & " ORDER BY tppCodTipoPessoa"
		End If
		mvarDset = mvarCn.Execute(vSql,  , 0)
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		Else
			sMoveDados()
		End If
		
		Exit Sub
Erro_Sub: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' pModo = 1 requests an insert and any other value requests an update. The lookup below checks
	''' the request against whether the code already exists before any write is made.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		Dim vSql As String
		Dim vFlag As Short
		Dim vRec As ADODB.Recordset
		Dim x As Short
		
		On Error GoTo Erro_Salva
		'Verifica se é inclusao ou alteracao utilizando a mesma variavel
		'Usada originalmente na salva
		vSql = "SELECT * FROM TIPO_PESSOA"
		vSql = vSql & " WHERE "
		vSql = vSql & " tppCodTipoPessoa ='" & Replace(mtppCodTipoPessoa, "'", "''") & "'"
		
		vRec = mvarCn.Execute(vSql,  , 0)
		
		' No row with mode 1 leads to an insert, and a row with another mode leads to an update.
		' The two mismatches, a missing row for update or an existing row for insert, pass codes
		' 45 and 15 to CR_ExibeErros and end with Retorno 2 without writing.
		If vRec.EOF Then
			If pModo = 1 Then
				vFlag = 1
			Else
				x = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Salva", 1)
				mvarRetorno = 2
				GoTo Sai_Salva
			End If
		Else
			If pModo = 1 Then 
				x = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Salva", 1)
				mvarRetorno = 2
				GoTo Sai_Salva
			Else
				vFlag = 0
			End If
		End If
		
Salva: 
		If vFlag = 1 Then
			vSql = "INSERT INTO TIPO_PESSOA("
			vSql = vSql & " tppCodTipoPessoa,"
			vSql = vSql & " tppDenominacao,"
			vSql = vSql & " tppTipoFisJur,"
			vSql = vSql & " tppPesFisCadastro,"
			vSql = vSql & " tppCodAgrupMatr,"
			vSql = vSql & " tppCodRetencao,"
			vSql = vSql & "tppReserva, tppESTipoCategoria, tppESTipoVinculo,tppESParticipaESocial,"
			vSql = vSql & "tppESTpRegimeTrab, tppESTpRegimePrev, tppESNatAtividade "
			' The column list and the value list below check each optional column separately, with
			' the same test. The two checks must stay paired, or the INSERT would have more
			' columns than values.
			If CR77Lib.oModObj.CR_f77ExisteColunaTabela("TIPO_PESSOA", "tppDVAtivo") Then
				vSql = vSql & ", tppDVAtivo"
			End If
			If CR77Lib.oModObj.CR_f77ExisteColunaTabela("TIPO_PESSOA", "tppImpCurriculo") Then
				vSql = vSql & ", tppImpCurriculo"
			End If
			vSql = vSql & " ) VALUES ("
			vSql = vSql & "'" & Replace(mtppCodTipoPessoa, "'", "''") & "',"
			' Denominacao and Reserva go through CR_fCheckTexto, while the code fields only have
			' their quotes doubled.
			vSql = vSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mtppDenominacao) & "',"
			vSql = vSql & mtppTipoFisJur & ","
			vSql = vSql & mtppPesFisCadastro & ","
			vSql = vSql & "'" & Replace(mtppCodAgrupMatr, "'", "''") & "',"
			vSql = vSql & "'" & Replace(mtppCodRetencao, "'", "''") & "',"
			vSql = vSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mtppReserva) & "',"
			vSql = vSql & mtppESTipoCategoria & ","
			vSql = vSql & mtppESTipoVinculo & ","
			vSql = vSql & mtppESParticipaESocial & ","
			vSql = vSql & mtppESTpRegimeTrab & ","
			vSql = vSql & mtppESTpRegimePrev & ","
			vSql = vSql & mtppESNatAtividade
			If CR77Lib.oModObj.CR_f77ExisteColunaTabela("TIPO_PESSOA", "tppDVAtivo") Then
				vSql = vSql & ", " & mtppDVAtivo
			End If
			If CR77Lib.oModObj.CR_f77ExisteColunaTabela("TIPO_PESSOA", "tppImpCurriculo") Then
				vSql = vSql & ", " & mtppImpCurriculo
			End If
			vSql = vSql & ")"
		Else
			vSql = "UPDATE TIPO_PESSOA SET "
			vSql = vSql & "tppDenominacao ='" & CR77Lib.oLib.CR_fCheckTexto(mtppDenominacao) & "',"
			vSql = vSql & "tppTipoFisJur = " & mtppTipoFisJur & ","
			vSql = vSql & "tppPesFisCadastro = " & mtppPesFisCadastro & ","
			vSql = vSql & "tppCodAgrupMatr ='" & Replace(mtppCodAgrupMatr, "'", "''") & "',"
			vSql = vSql & "tppCodRetencao ='" & Replace(mtppCodRetencao, "'", "''") & "',"
			
			' Both branches write tppReserva. Only the "CST0007" branch also writes
			' tppCodEspAgrupMatr, which the INSERT never includes.
			If mtppCodCustom <> "CST0007" Then
				vSql = vSql & "tppReserva ='" & CR77Lib.oLib.CR_fCheckTexto(mtppReserva) & "',"
			Else
				vSql = vSql & "tppReserva ='" & CR77Lib.oLib.CR_fCheckTexto(mtppReserva) & "',"
				vSql = vSql & "tppCodEspAgrupMatr ='" & Replace(mtppCodEspAgrupMatr, "'", "''") & "',"
			End If
			
			vSql = vSql & "tppESTipoCategoria = " & mtppESTipoCategoria & ","
			vSql = vSql & "tppESTipoVinculo = " & mtppESTipoVinculo & ","
			vSql = vSql & "tppESParticipaESocial = " & mtppESParticipaESocial & ","
			vSql = vSql & "tppESTpRegimeTrab = " & mtppESTpRegimeTrab & ","
			vSql = vSql & "tppESTpRegimePrev = " & mtppESTpRegimePrev & ","
			vSql = vSql & "tppESNatAtividade = " & mtppESNatAtividade
			If CR77Lib.oModObj.CR_f77ExisteColunaTabela("TIPO_PESSOA", "tppDVAtivo") Then
				vSql = vSql & ", tppDVAtivo = " & mtppDVAtivo
			End If
			If CR77Lib.oModObj.CR_f77ExisteColunaTabela("TIPO_PESSOA", "tppImpCurriculo") Then
				vSql = vSql & ", tppImpCurriculo = " & mtppImpCurriculo
			End If
			
			vSql = vSql & " WHERE "
			vSql = vSql & " tppCodTipoPessoa ='" & Replace(mtppCodTipoPessoa, "'", "''") & "'"
		End If
		
		' Retorno becomes 0 only when this Execute returns without raising. Any error jumps to
		' Erro_Salva, which sets it to 2.
		mvarCn.Execute(vSql,  , ADODB.CommandTypeEnum.adCmdUnspecified)
		mvarRetorno = 0
		
' Reached on success, on a mode mismatch and after an error, so the lookup recordset is always
' released before leaving.
Sai_Salva: 
		If Not vRec Is Nothing Then
			vRec.Close()
		End If
		vRec = Nothing
		
		Exit Sub
		
Erro_Salva: 
		x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 0, "Método: Salva", 0)
		mvarRetorno = 2
		Resume Sai_Salva
		Resume 
	End Sub
	
	''' <summary>
	''' Changes only tppCodEspAgrupMatr, and only for a code that already exists. A missing row sets
	''' Retorno to 45 and skips the UPDATE.
	''' </summary>
	Public Sub SalvaEsp()
		Dim vSql As String
		Dim vFlag As Short
		Dim vRec As ADODB.Recordset
		
		On Error GoTo Erro_SalvaEsp
		vSql = "SELECT * FROM TIPO_PESSOA"
		vSql = vSql & " WHERE "
		vSql = vSql & " tppCodTipoPessoa ='" & Replace(mtppCodTipoPessoa, "'", "''") & "'"
		
		vRec = mvarCn.Execute(vSql, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.CommandTypeEnum.adCmdUnspecified)
		
		If vRec.EOF Then
			mvarRetorno = 45
			GoTo Sai_SalvaEsp
		End If
		
SalvaEsp: 
		vSql = "UPDATE TIPO_PESSOA SET "
		vSql = vSql & "tppCodEspAgrupMatr ='" & Replace(mtppCodEspAgrupMatr, "'", "''") & "'"
		vSql = vSql & " WHERE "
		vSql = vSql & " tppCodTipoPessoa ='" & Replace(mtppCodTipoPessoa, "'", "''") & "'"
		
		mvarCn.Execute(vSql,  , ADODB.CommandTypeEnum.adCmdUnspecified)
		mvarRetorno = 0
		
Sai_SalvaEsp: 
		If Not vRec Is Nothing Then
			vRec.Close()
		End If
		vRec = Nothing
		
		Exit Sub
		
Erro_SalvaEsp: 
		' If CR_TrataErros returns 4, execution resumes at the UPDATE and skips the existence
		' check. Any other result ends with Retorno 2.
		If CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva") = 4 Then
			Resume SalvaEsp
		End If
		mvarRetorno = 2
		Resume Sai_SalvaEsp
	End Sub
	
	''' <summary>
	''' Copies the current row of mvarDset into the fields. It is called by MontaSet and LeProximo
	''' after they confirm a row exists, and it sets Retorno to 0 on success.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo SubErro
		
		Dim x As Short
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		
		' These five columns are assigned without a DBNull check, unlike the ones below. A null in
		' them goes to SubErro.
		mtppCodTipoPessoa = mvarDset.Fields("tppCodTipoPessoa").Value
		mtppDenominacao = mvarDset.Fields("tppDenominacao").Value
		mtppTipoFisJur = mvarDset.Fields("tppTipoFisJur").Value
		mtppPesFisCadastro = mvarDset.Fields("tppPesFisCadastro").Value
		mtppCodAgrupMatr = mvarDset.Fields("tppCodAgrupMatr").Value
		
		' Null columns become "" or 0, so later string and number concatenation in Salva has a
		' value to work with.
		If IsDBNull(mvarDset.Fields("tppCodRetencao").Value) Then
			mtppCodRetencao = ""
		Else
			mtppCodRetencao = mvarDset.Fields("tppCodRetencao").Value
		End If
		
		' With any other custom code, the field is cleared rather than left from an earlier row.
		If mtppCodCustom = "CST0007" Then
			If IsDBNull(mvarDset.Fields("tppCodEspAgrupMatr").Value) Then
				mtppCodEspAgrupMatr = ""
			Else
				mtppCodEspAgrupMatr = mvarDset.Fields("tppCodEspAgrupMatr").Value
			End If
		Else
			mtppCodEspAgrupMatr = ""
		End If
		
		If IsDBNull(mvarDset.Fields("tppESTipoCategoria").Value) Then
			mtppESTipoCategoria = 0
		Else
			mtppESTipoCategoria = mvarDset.Fields("tppESTipoCategoria").Value
		End If
		
		If IsDBNull(mvarDset.Fields("tppESTipoVinculo").Value) Then
			mtppESTipoVinculo = 0
		Else
			mtppESTipoVinculo = mvarDset.Fields("tppESTipoVinculo").Value
		End If
		
		If IsDBNull(mvarDset.Fields("tppESParticipaESocial").Value) Then
			mtppESParticipaESocial = 0
		Else
			mtppESParticipaESocial = mvarDset.Fields("tppESParticipaESocial").Value
		End If
		
		If IsDBNull(mvarDset.Fields("tppESTpRegimeTrab").Value) Then
			mtppESTpRegimeTrab = 0
		Else
			mtppESTpRegimeTrab = mvarDset.Fields("tppESTpRegimeTrab").Value
		End If
		
		If IsDBNull(mvarDset.Fields("tppESTpRegimePrev").Value) Then
			mtppESTpRegimePrev = 0
		Else
			mtppESTpRegimePrev = mvarDset.Fields("tppESTpRegimePrev").Value
		End If
		
		If IsDBNull(mvarDset.Fields("tppESNatAtividade").Value) Then
			mtppESNatAtividade = 0
		Else
			mtppESNatAtividade = mvarDset.Fields("tppESNatAtividade").Value
		End If
		
		' Reading Fields("tppDVAtivo") on a table without that column would raise, so the flag set
		' by BD guards the lookup.
		If mExistetppDVAtivo Then
            If IsDBNull(mvarDset.Fields("tppDVAtivo").Value) Then
                mtppDVAtivo = 0
            Else
                mtppDVAtivo = mvarDset.Fields("tppDVAtivo").Value
            End If
        End If

        ' Cleared before the check, so a row from a table without this column never keeps the
        ' previous row's value.
        mtppImpCurriculo = 0
        If mExistetppImpCurriculo Then
            If IsDBNull(mvarDset.Fields("tppImpCurriculo").Value) Then
                mtppImpCurriculo = 0
            Else
                mtppImpCurriculo = mvarDset.Fields("tppImpCurriculo").Value
            End If
        End If

        mvarRetorno = 0
		Exit Sub
		
SubErro: 
		' A result of 5 resumes at the statement after the failing one. The failing field then
		' keeps its old value, and the remaining fields are still copied.
		x = CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		If x = 5 Then
			Resume Next
		End If
		mvarRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Retorno is 0 whenever the DELETE runs without error, including when no row had the code,
	''' because the affected-row count is not checked.
	''' </summary>
	Public Sub Exclui()
		
		Dim vSql As String = ""
		
		On Error GoTo Erro_Exclui_Tipo_Pessoa
		
		vSql = "DELETE FROM TIPO_PESSOA"
		vSql = vSql & " WHERE tppCodTipoPessoa = '" & Replace(mtppCodTipoPessoa, "'", "''") & "'"
		
		mvarCn.Execute(vSql,  , ADODB.CommandTypeEnum.adCmdUnspecified)
		
		mvarRetorno = 0
		Exit Sub
		
Erro_Exclui_Tipo_Pessoa: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Returns False when any tppCodAgrupMatr has more than one distinct tppDVAtivo value. If the
	''' column does not exist, it returns True without querying.
	''' </summary>
	Public Function VerificaAgrupamentoDV() As Boolean
		
		Dim vRAux As ADODB.Recordset = Nothing
		Dim vSql As String = ""
		Dim vUltimoAgrupamento As String = ""
		Dim vPrimeiro As Boolean = True
		
		On Error GoTo Erro_Exclui_Tipo_Pessoa
		VerificaAgrupamentoDV = True
		
		If CR77Lib.oModObj.CR_f77ExisteColunaTabela("TIPO_PESSOA", "tppDVAtivo") Then
			' DISTINCT with this ORDER BY puts the pairs for one grouping code next to each other.
			' For example, (A,0),(A,1),(B,1) gives A twice in a row, so the result is False;
			' (A,1),(B,0) gives True.
			vSql = "SELECT DISTINCT tppCodAgrupMatr, tppDVAtivo "
			vSql = vSql & " FROM TIPO_PESSOA"
			vSql = vSql & " ORDER BY tppCodAgrupMatr ASC, tppDVAtivo ASC"
			
			vRAux = mvarCn.Execute(vSql,  , 0)
			
			vUltimoAgrupamento = ""
			While Not vRAux.EOF 
				' vPrimeiro keeps the first row from matching the initial "" when its grouping
				' code is itself empty.
				If Not vPrimeiro AndAlso vUltimoAgrupamento = vRAux.Fields("tppCodAgrupMatr").Value Then
					VerificaAgrupamentoDV = False
					Exit While
				Else
					vUltimoAgrupamento = vRAux.Fields("tppCodAgrupMatr").Value
					vPrimeiro = False
				End If
				
				vRAux.MoveNext()
			End While
			vRAux.Close()
			vRAux = Nothing
		End If
		
		mvarRetorno = 0
		Exit Function
		
Erro_Exclui_Tipo_Pessoa: 
		VerificaAgrupamentoDV = False
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		FechaRecordset(vRAux)
		vRAux = Nothing
		mvarRetorno = 2
		Exit Function
	End Function
	
	''' <summary>
	''' Call after MontaSet, repeating until Retorno is 1. Each successful step reloads every field
	''' from the new current row.
	''' </summary>
	Public Sub LeProximo()
		
		' Errors here do not jump to a handler, so a failure in MoveNext simply continues with the
		' EOF test.
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		mvarDset.MoveNext()
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		Else
			sMoveDados()
		End If
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Releases only the recordset. The connection passed through BD belongs to the caller and is
	''' left open.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
		End If
		mvarDset = Nothing
	End Sub
	
	''' <summary>
	''' String fields start as "", so SQL built before any setter runs has empty literals and not
	''' Nothing.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mvarCn = Nothing
		mvarDset = Nothing
		mtppCodTipoPessoa = ""
		mtppDenominacao = ""
		mtppCodAgrupMatr = ""
		mtppCodRetencao = ""
		mtppReserva = ""
		mtppCodEspAgrupMatr = ""
		mtppCodCustom = ""
		Class_Initialize_VB6()
	End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose(True) runs the same cleanup as Class_Terminate_VB6, and finalization is then
        ' suppressed because nothing else remains to release.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
	
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
