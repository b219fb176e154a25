' Maps rows of the GRUPAMENTO table, keyed by company, group and subgroup, onto this object's
' properties. A caller assigns the BD connection and the key properties, then calls MontaSet to
' load one row, or with TotalSet on, every subgroup of a group; LeProximo steps through the rest.
' Salva inserts or updates the current values, and Exclui removes the row and its
' GRUPAMENTO_RUBRICA rows. Failures are shown through oErr.CR_ExibeErros rather than raised, so
' callers must read Retorno after each call.
Option Strict Off
Option Explicit On
Friend Class o76Grupamento
    Implements System.IDisposable

	Dim mvarCn As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet and kept open so that LeProximo can walk it; sMoveDados copies
	''' its current row into the fields below.
	''' </summary>
	Private mvarDset As ADODB.Recordset = Nothing
	
	''' <summary>
	''' Outcome of the last call: 0 success, 1 no row or end of set, 2 error; Salva also uses 15 and
	''' 45.
	''' </summary>
	Private mvarRetorno As Short
	
	''' <summary>
	''' When True, MontaSet drops the subgroup filter and returns the whole group ordered by
	''' subgroup.
	''' </summary>
	Private mvarTotalSet As Boolean
	
	Private mvarBDClasse As Short
	
	Private mgsgCodEmpresa As String = ""
	Private mgsgCodGrupo As Short
	Private mgsgCodSubGrupo As Short
	Private mgsgDenomGrupamento As String = ""
	Private mgsgCodGrupamento As String = ""

    Property CodEmpresa() As String
        Get
            Return mgsgCodEmpresa
        End Get
        Set(ByVal Value As String)
            mgsgCodEmpresa = Value
        End Set
    End Property

    Property CodGrupo() As Short
        Get
            Return mgsgCodGrupo
        End Get
        Set(ByVal Value As Short)
            mgsgCodGrupo = Value
        End Set
    End Property

    Property CodSubGrupo() As Short
        Get
            Return mgsgCodSubGrupo
        End Get
        Set(ByVal Value As Short)
            mgsgCodSubGrupo = Value
        End Set
    End Property

    Property DenomGrupamento() As String
        Get
            Return mgsgDenomGrupamento
        End Get
        Set(ByVal Value As String)
            mgsgDenomGrupamento = Value
        End Set
    End Property

    Property CodGrupamento() As String
        Get
            Return mgsgCodGrupamento
        End Get
        Set(ByVal Value As String)
            mgsgCodGrupamento = Value
        End Set
    End Property

    Property BD() As ADODB.Connection
        Get
            Return mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            mvarCn = Value
        End Set
    End Property

    ReadOnly Property Retorno() As Short
        Get
            Return mvarRetorno
        End Get
    End Property
	
	
    WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property
	
    WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mvarBDClasse = Value
        End Set
    End Property
	
	''' <summary>
	''' Builds the query from the key fields, doubling single quotes in the company code, so a
	''' company A'B is sent as 'A''B'. With TotalSet False the subgroup is matched exactly; with
	''' TotalSet True all subgroups of the group come back in ascending order for LeProximo to
	''' iterate.
	''' </summary>
	Sub MontaSet()
		On Error GoTo TrataErro
		
		Dim vSql As String
		
		vSql = ""
		
		If mvarCn Is Nothing Then
			oErr.CR_ExibeErros(2002, "", vbCritical, "Método: MontaSet", 1)
			mvarRetorno = 2
			Exit Sub
		End If
		
		' The previous recordset is dropped first, so a failed query leaves Nothing here and a
		' later LeProximo reports 1 instead of reading stale rows.
		mvarDset = Nothing
		
		vSql = "SELECT * FROM GRUPAMENTO "
		vSql = vSql & " WHERE gsgCodEmpresa = '" & Replace(mgsgCodEmpresa, "'", "''") & "'"
		vSql = vSql & " AND gsgCodGrupo=" & mgsgCodGrupo
		
		If Not mvarTotalSet Then 
			vSql = vSql & " AND gsgCodSubGrupo = " & mgsgCodSubGrupo
		Else
			vSql = vSql & " ORDER BY gsgCodSubGrupo ASC"
        End If

        mvarDset = mvarCn.Execute(vSql, , 0)

        ' No match gives Retorno 1; the properties keep whatever values they already held.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

		' The first row is copied, and sMoveDados sets Retorno to 0 or 2.
		sMoveDados()
		Exit Sub
		
TrataErro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mvarRetorno = 2
		
	End Sub

    Property Reserva() As String
        Get
            Return mgsgReserva
        End Get
        Set(ByVal Value As String)
            mgsgReserva = Value
        End Set
    End Property

    Private mgsgReserva As String = ""




    ''' <summary>
    ''' pModo 1 requests an insert; any other value requests an update. The key is looked up first:
    ''' an insert on an existing key stops with 15, and an update on a missing key stops with 45,
    ''' both before any write.
    ''' </summary>
    Sub Salva(ByVal pModo As Short)
        On Error GoTo TrataErro

        Dim RsValida As ADODB.Recordset
        Dim vSql As String
        Dim vInclui As Short


        vSql = "SELECT * FROM GRUPAMENTO"
        vSql = vSql & " WHERE "
        vSql = vSql & " gsgCodEmpresa ='" & Replace(mgsgCodEmpresa, "'", "''") & "'"
        vSql = vSql & " AND gsgCodGrupo = " & mgsgCodGrupo
        vSql = vSql & " AND gsgCodSubGrupo = " & mgsgCodSubGrupo


        RsValida = mvarCn.Execute(vSql, , 0)
        If RsValida.EOF Then
            If pModo = 1 Then
                vInclui = 1
            Else
                oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 1)
                mvarRetorno = 45
                Exit Sub
            End If
        ElseIf pModo = 1 Then
            oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 1)
            mvarRetorno = 15
            Exit Sub
        Else
            vInclui = 0
        End If

        If vInclui = 1 Then

            vSql = "INSERT INTO GRUPAMENTO("
            vSql = vSql & " gsgCodEmpresa,"
            vSql = vSql & " gsgCodGrupo,"
            vSql = vSql & " gsgCodSubGrupo,"
            vSql = vSql & " gsgDenomGrupamento,"
            vSql = vSql & " gsgCodGrupamento,"
            vSql = vSql & "gsgReserva)"
            vSql = vSql & " VALUES ("
            vSql = vSql & "'" & Replace(mgsgCodEmpresa, "'", "''") & "',"
            vSql = vSql & mgsgCodGrupo & ","
            vSql = vSql & mgsgCodSubGrupo & ","
            ' The description and reserve columns pass through oLib.CR_fCheckTexto, while the
            ' company and grouping codes only have their quotes doubled.
            vSql = vSql & "'" & oLib.CR_fCheckTexto(mgsgDenomGrupamento) & "',"
            vSql = vSql & "'" & Replace(mgsgCodGrupamento, "'", "''") & "',"
            vSql = vSql & "'" & oLib.CR_fCheckTexto(mgsgReserva) & "')"
        Else
            ' Only the non-key columns are rewritten; the three key fields select the row, so the
            ' key itself is never changed here.
            vSql = "UPDATE GRUPAMENTO SET "
            vSql = vSql & "gsgDenomGrupamento ='" & oLib.CR_fCheckTexto(mgsgDenomGrupamento) & "',"
            vSql = vSql & "gsgCodGrupamento ='" & Replace(mgsgCodGrupamento, "'", "''") & "',"
            vSql = vSql & "gsgReserva ='" & oLib.CR_fCheckTexto(mgsgReserva) & "'"
            vSql = vSql & " WHERE "
            vSql = vSql & " gsgCodEmpresa ='" & Replace(mgsgCodEmpresa, "'", "''") & "'"
            vSql = vSql & " AND gsgCodGrupo = " & mgsgCodGrupo
            vSql = vSql & " AND gsgCodSubGrupo = " & mgsgCodSubGrupo
        End If

        mvarCn.Execute(vSql)
 
        ' Retorno becomes 0 only after the write statement has run without error.
        mvarRetorno = 0
SaiSalva:
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)
        mvarRetorno = 2
        Resume SaiSalva

    End Sub
	
	
	
	''' <summary>
	''' Copies the current recordset row into the fields, mapping NULL to an empty string or 0.
	''' Values go to Short fields by implicit conversion under Option Strict Off, so a value outside
	''' the Short range raises an error; fields assigned before that point keep the new row's
	''' values, and Retorno becomes 2.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo TrataErro
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mvarDset.Fields("gsgCodEmpresa").Value) Then
			mgsgCodEmpresa = ""
		Else
			mgsgCodEmpresa = mvarDset.Fields("gsgCodEmpresa").Value
        End If

        If IsDBNull(mvarDset.Fields("gsgCodGrupo").Value) Then
            mgsgCodGrupo = 0
        Else
            mgsgCodGrupo = mvarDset.Fields("gsgCodGrupo").Value
        End If

        If IsDBNull(mvarDset.Fields("gsgCodSubGrupo").Value) Then
            mgsgCodSubGrupo = 0
        Else
            mgsgCodSubGrupo = mvarDset.Fields("gsgCodSubGrupo").Value
        End If

        If IsDBNull(mvarDset.Fields("gsgDenomGrupamento").Value) Then
            mgsgDenomGrupamento = ""
        Else
            mgsgDenomGrupamento = mvarDset.Fields("gsgDenomGrupamento").Value
        End If

        If IsDBNull(mvarDset.Fields("gsgCodGrupamento").Value) Then
            mgsgCodGrupamento = ""
        Else
            mgsgCodGrupamento = mvarDset.Fields("gsgCodGrupamento").Value
        End If

        If IsDBNull(mvarDset.Fields("gsgReserva").Value) Then
            mgsgReserva = ""
        Else
            mgsgReserva = mvarDset.Fields("gsgReserva").Value
        End If


        mvarRetorno = 0
		Exit Sub
		
TrataErro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Two separate statements delete the grouping row and then its GRUPAMENTO_RUBRICA rows for the
	''' same key. If the second statement fails, the first deletion has already run and Retorno is
	''' 2.
	''' </summary>
	Sub Exclui()
		On Error GoTo TrataErro
		
		Dim vSql As String
		
		vSql = "DELETE FROM GRUPAMENTO WHERE gsgCodEmpresa='" & Replace(mgsgCodEmpresa, "'", "''") & "'"
        vSql = vSql & " AND gsgCodGrupo=" & mgsgCodGrupo
        vSql = vSql & " AND gsgCodSubgrupo=" & mgsgCodSubGrupo

        mvarCn.Execute(vSql)

        vSql = "DELETE FROM GRUPAMENTO_RUBRICA WHERE grrCodEmpresa='" & Replace(mgsgCodEmpresa, "'", "''") & "'"
        vSql = vSql & " AND grrCodGrupo=" & mgsgCodGrupo
        vSql = vSql & " AND grrCodSubgrupo=" & mgsgCodSubGrupo

        mvarCn.Execute(vSql)

		mvarRetorno = 0
		Exit Sub

TrataErro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Advances the set opened by MontaSet. Because of Resume Next, any error is passed over
	''' without being shown; Retorno becomes 1 when there is no set or the end is reached, and
	''' otherwise sMoveDados sets it.
	''' </summary>
	Sub LeProximo()
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
		Else
			mvarDset.MoveNext()
			If mvarDset.EOF Then
				mvarRetorno = 1
			Else
				sMoveDados()
			End If
		End If
		
	End Sub


    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Only the recordset reference is released; the connection belongs to the caller and stays
    ''' open.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        mvarDset = Nothing
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not examined; termination runs on every call.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
