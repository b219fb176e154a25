' Reads and writes rows of the ESO_COND_AMB_TRAB_COD_ATIV table through an ADODB connection,
' holding one row's columns in private fields exposed as properties. Callers set BDConexao and
' BDClasse first. MontaSet then loads the matching rows into the recordset kept in mDset and
' copies the first one into the fields through sMoveDados, and LeProximo advances through the
' rest. Writes need BuscaChave to run before Salva, which uses the existence flag BuscaChave
' leaves to choose between INSERT and UPDATE, while Exclui deletes by the same key. Each SQL text
' passes through oSQL.CR_Traduz before execution, and MontaSet, Salva, Exclui and LeProximo report
' their outcome through Retorno.
Imports VBLibrary
Friend Class o77EsoCnAmTrAtivCdAt
Implements IDisposable
    Private Const ctObj As string = "o77EsoCnAmTrAtivCdAt"

    ''' <summary>
    ''' Set by BuscaChave to whether a row with the full key exists; Salva uses it to choose between
    ''' INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after BuscaChave has run its query without error; Salva refuses to write while it
    ''' is False.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    Private mCnx As ADODB.Connection = Nothing
    Private mDset As ADODB.Recordset = Nothing
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet leaves codAtiv out of its filter and returns every activity under the
    ''' rest of the key.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means BDClasse was never set; MontaSet and BuscaChave stop with error 1020 in that case.
    ''' </summary>
    Private mTipoBanco As Short = -1
    ''' <summary>
    ''' Declared as Object so sMoveDados can store an empty string for a NULL column, which Salva
    ''' then writes back as SQL NULL.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As string = ""
    Private mCodEmpresa As string = ""
    Private mNroFilial As Short
    Private mcpfTrab As string = ""
    Private mnisTrab As string = ""
    Private mCodPessoa As Integer
    Private mchvIdentificacao As string = ""
    Private mmatricula As string = ""
    Private mCodAmbiente As string = ""
    Private mcodAtiv As string = ""
    Private mChaveAlteracao As string = ""
    '#Uso Exclusivo Framework - Inicio
    Public Property DataGeracao() As Object
        Set (ByVal Value As Object)
            mDataGeracao = Value
        End Set
        Get
            DataGeracao = mDataGeracao
        End Get
    End Property
    Public Property HoraGeracao() As string
        Set (ByVal Value As string)
            mHoraGeracao = Value
        End Set
        Get
            HoraGeracao = mHoraGeracao
        End Get
    End Property
    Public Property CodEmpresa() As string
        Set (ByVal Value As string)
            mCodEmpresa = Value
        End Set
        Get
            CodEmpresa = mCodEmpresa
        End Get
    End Property
    Public Property NroFilial() As Short
        Set (ByVal Value As Short)
            mNroFilial = Value
        End Set
        Get
            NroFilial = mNroFilial
        End Get
    End Property
    Public Property cpfTrab() As string
        Set (ByVal Value As string)
            mcpfTrab = Value
        End Set
        Get
            cpfTrab = mcpfTrab
        End Get
    End Property
    Public Property nisTrab() As string
        Set (ByVal Value As string)
            mnisTrab = Value
        End Set
        Get
            nisTrab = mnisTrab
        End Get
    End Property
    Public Property CodPessoa() As Integer
        Set (ByVal Value As Integer)
            mCodPessoa = Value
        End Set
        Get
            CodPessoa = mCodPessoa
        End Get
    End Property
    Public Property chvIdentificacao() As string
        Set (ByVal Value As string)
            mchvIdentificacao = Value
        End Set
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
    End Property
    Public Property matricula() As string
        Set (ByVal Value As string)
            mmatricula = Value
        End Set
        Get
            matricula = mmatricula
        End Get
    End Property
    Public Property CodAmbiente() As string
        Set (ByVal Value As string)
            mCodAmbiente = Value
        End Set
        Get
            CodAmbiente = mCodAmbiente
        End Get
    End Property
    Public Property codAtiv() As string
        Set (ByVal Value As string)
            mcodAtiv = Value
        End Set
        Get
            codAtiv = mcodAtiv
        End Get
    End Property
    Public Property ChaveAlteracao() As string
        Set (ByVal Value As string)
            mChaveAlteracao = Value
        End Set
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
    End Property

    Public WriteOnly Property BDConexao() As ADODB.Connection
        Set (ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection also switches TotalSet on, so a caller who wants MontaSet to
            ' filter by codAtiv must set TotalSet = False after BDConexao, not before.
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' 0 after success, 1 when no row was found or the recordset is exhausted, and 2 after any
    ''' error reported through oErr.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set (ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set (ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set (ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads every row matching the key fields into mDset and copies the first row into the
    ''' properties; the recordset stays open so LeProximo can walk the remaining rows. Both guards
    ''' return 2 before any query is built.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo TrataErro
        Dim vCmdSQL As string = ""
        Dim vResp As Short

        If mCnx Is Nothing Then
            vResp = oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            vResp = oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any earlier recordset reference is dropped, so a new MontaSet call restarts iteration
        ' from the first matching row.
        mDset = Nothing
        mDset = New ADODB.Recordset

        vCmdSQL = "SELECT * FROM ESO_COND_AMB_TRAB_COD_ATIV"
        vCmdSQL = vCmdSQL & " WHERE "
        ' Key values are appended after marker prefixes ($[...] around text, @ before the date, %
        ' before numbers) that CR_Traduz receives; only its CR_SQLGerado output reaches the
        ' connection.
        vCmdSQL = vCmdSQL & " DataGeracao = @" & mDataGeracao
        vCmdSQL = vCmdSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vCmdSQL = vCmdSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vCmdSQL = vCmdSQL & " AND NroFilial = %" & CStr(mNroFilial)
        vCmdSQL = vCmdSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vCmdSQL = vCmdSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        ' Example: after BDConexao is set and TotalSet is left alone, a call with codAtiv = A
        ' still returns rows for every activity under the same environment; with TotalSet = False,
        ' only activity A's row comes back.
        If mTotalSet = False Then
			vCmdSQL = vCmdSQL & " AND codAtiv = $[" & mcodAtiv & "]"
		End If

        With oSQL
            If .CR_Traduz(vCmdSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                vResp = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result sets 1 and leaves the properties holding the values the caller supplied.
        If mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If
        Exit Sub

TrataErro:
        ' Any runtime error, including one raised by Execute, is shown through oErr and turned
        ' into Retorno 2.
        vResp = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Checks whether a row with the full key, codAtiv included, exists. It records the answer in
    ''' mChaveExiste and marks the check as done in mBuscaChave, but touches neither Retorno nor the
    ''' properties.
    ''' </summary>
    Public Function BuscaChave() As Boolean
    On Error GoTo TrataErro
        Dim vCmdSQL As String = ""
        Dim vDset As ADODB.Recordset
        Dim vResp As Short

        ' Both flags start False, so a failed check leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            vResp = oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical,"Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            vResp = oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical,"Método: BuscaChave", 1)
            Exit Function
        End If

        vCmdSQL = "SELECT * FROM ESO_COND_AMB_TRAB_COD_ATIV"
        vCmdSQL = vCmdSQL & " WHERE "
        vCmdSQL = vCmdSQL & " DataGeracao = @" & mDataGeracao
        vCmdSQL = vCmdSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vCmdSQL = vCmdSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vCmdSQL = vCmdSQL & " AND NroFilial = %" & CStr(mNroFilial)
        vCmdSQL = vCmdSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		vCmdSQL = vCmdSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		vCmdSQL = vCmdSQL & " AND codAtiv = $[" & mcodAtiv & "]"

        With oSQL
            If .CR_Traduz(vCmdSQL, False) Then
                vDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                vResp = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: BuscaChave", 0)
                ' A translation failure skips the EOF test, so mBuscaChave stays False.
                GoTo SaiFunction
            End If
        End With

        If vDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after the query has run, whether or not a row was found.
        mBuscaChave = True
SaiFunction:
        ' The local recordset is passed to FechaRecordset on every exit path, including the error
        ' path through Resume.
        FechaRecordset(vDset)
        vDset = Nothing
        Exit Function

TrataErro:
        vResp = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume SaiFunction
    End Function

    ''' <summary>
    ''' Writes the current property values. pModo = 1 asks for an INSERT and any other value asks
    ''' for an UPDATE, and the request must agree with the last BuscaChave result.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo TrataErro
        Dim vCmdSQL As string = ""
        Dim vResp As Short

        ' Without a completed BuscaChave the existence of the row is unknown, so nothing is
        ' written.
        If mBuscaChave = False Then
            vResp = oErr.CR_ExibeErros(1024, "", MsgBoxStyle.Critical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        Dim vModo As Short
        ' Example: key absent and pModo = 1 gives an INSERT; key absent and pModo = 2 stops with
        ' error 45; key present and pModo = 1 stops with error 15; key present and pModo = 0 gives
        ' an UPDATE.
        If mChaveExiste = False Then
            If pModo <> 1 Then
                vResp = oErr.CR_ExibeErros(45, "", MsgBoxStyle.Critical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                vModo = 1
            End If
        Else
            If pModo = 1 Then
                vResp = oErr.CR_ExibeErros(15, "", MsgBoxStyle.Critical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                vModo = 0
            End If
        End If

' Target of the retry path in the error handler, which rebuilds the statement from the current
' fields.
MontaSQL:
        If vModo = 1 Then
            vCmdSQL = "INSERT INTO ESO_COND_AMB_TRAB_COD_ATIV("
            vCmdSQL = vCmdSQL & "DataGeracao,"
            vCmdSQL = vCmdSQL & "HoraGeracao,"
            vCmdSQL = vCmdSQL & "CodEmpresa,"
            vCmdSQL = vCmdSQL & "NroFilial,"
            vCmdSQL = vCmdSQL & "cpfTrab,"
            vCmdSQL = vCmdSQL & "nisTrab,"
            vCmdSQL = vCmdSQL & "CodPessoa,"
            vCmdSQL = vCmdSQL & "chvIdentificacao,"
            vCmdSQL = vCmdSQL & "matricula,"
            vCmdSQL = vCmdSQL & "CodAmbiente,"
            vCmdSQL = vCmdSQL & "codAtiv,"
            vCmdSQL = vCmdSQL & "ChaveAlteracao)"
            vCmdSQL = vCmdSQL & " VALUES ("
            ' A date emptied by sMoveDados from a NULL column is written as SQL NULL instead of a
            ' bare @ marker.
            If Trim(mDataGeracao) = "" Then
                vCmdSQL = vCmdSQL & "NULL,"
            Else
                vCmdSQL = vCmdSQL & "@" & mDataGeracao & ","
            End If
            vCmdSQL = vCmdSQL & "$[" & mHoraGeracao & "],"
            vCmdSQL = vCmdSQL & "$[" & mCodEmpresa & "],"
            vCmdSQL = vCmdSQL & "%" & CStr(mNroFilial) & ","
            vCmdSQL = vCmdSQL & "$[" & mcpfTrab & "],"
            vCmdSQL = vCmdSQL & "$[" & mnisTrab & "],"
            vCmdSQL = vCmdSQL & "%" & mCodPessoa & ","
            vCmdSQL = vCmdSQL & "$[" & mchvIdentificacao & "],"
            vCmdSQL = vCmdSQL & "$[" & mmatricula & "],"
            vCmdSQL = vCmdSQL & "$[" & mCodAmbiente & "],"
            vCmdSQL = vCmdSQL & "$[" & mcodAtiv & "],"
            vCmdSQL = vCmdSQL & "$[" & mChaveAlteracao & "])"
        Else
            ' The update rewrites only the non-key columns and locates the row by the key
            ' properties, so changing a key property before Salva targets a different row.
            vCmdSQL = "UPDATE ESO_COND_AMB_TRAB_COD_ATIV SET "
            vCmdSQL = vCmdSQL & "cpfTrab =$[" & mcpfTrab & "],"
            vCmdSQL = vCmdSQL & "nisTrab =$[" & mnisTrab & "],"
            vCmdSQL = vCmdSQL & "CodPessoa = %" & mCodPessoa & ","
            vCmdSQL = vCmdSQL & "matricula =$[" & mmatricula & "],"
            vCmdSQL = vCmdSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            vCmdSQL = vCmdSQL & " WHERE "
            vCmdSQL = vCmdSQL & " DataGeracao = @" & mDataGeracao
            vCmdSQL = vCmdSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vCmdSQL = vCmdSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vCmdSQL = vCmdSQL & " AND NroFilial = %" & CStr(mNroFilial)
			vCmdSQL = vCmdSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			vCmdSQL = vCmdSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			vCmdSQL = vCmdSQL & " AND codAtiv = $[" & mcodAtiv & "]"
        End If

        With oSQL
            If .CR_Traduz(vCmdSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                vResp = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Success is recorded only after Execute returns; the flags from BuscaChave are left as
        ' they were.
        mRetorno = 0
SaiSub:
        Exit Sub

TrataErro:
        ' When CR_ExibeErros returns 4, the whole statement is built and executed again; any other
        ' answer ends with Retorno 2.
        Select Case oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: Salva", 0)
        Case 4
            Resume MontaSQL
        End Select
        mRetorno = 2
        Resume SaiSub
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into every private field, mapping NULL columns to an empty
    ''' string for the text and date fields and to 0 for the numeric ones.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo TrataErro
        Dim vResp As Short

        ' Both guards set 1, so callers treat a missing recordset and an exhausted one the same
        ' way.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

		If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) = True Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
		If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) = True Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
		If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) = True Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
		If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) = True Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
		If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) = True Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
		If VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) = True Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If
		If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) = True Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
		If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) = True Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
		If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) = True Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
		If VB6VariantMethods.IsNull6(mDset.Fields("CodAmbiente").Value) = True Then
            mCodAmbiente = ""
        Else
            mCodAmbiente = mDset.Fields("CodAmbiente").Value
        End If
		If VB6VariantMethods.IsNull6(mDset.Fields("codAtiv").Value) = True Then
            mcodAtiv = ""
        Else
            mcodAtiv = mDset.Fields("codAtiv").Value
        End If
		If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) = True Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        ' Reached only when every column was read. A missing column or a failed conversion goes to
        ' the handler and sets 2, with the fields read before it already overwritten.
        mRetorno = 0
        Exit Sub

TrataErro:
        vResp = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Deletes the row matching the full key currently held in the properties. It calls no
    ''' BuscaChave and checks neither the connection nor BDClasse first, so an unset connection
    ''' fails inside Execute and ends in the handler with Retorno 2.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro
        Dim vCmdSQL As string = ""
        Dim vResp As Short
        vCmdSQL = "DELETE FROM ESO_COND_AMB_TRAB_COD_ATIV"
        vCmdSQL = vCmdSQL & " WHERE "
        vCmdSQL = vCmdSQL & " DataGeracao = @" & mDataGeracao
        vCmdSQL = vCmdSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vCmdSQL = vCmdSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vCmdSQL = vCmdSQL & " AND NroFilial = %" & CStr(mNroFilial)
        vCmdSQL = vCmdSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vCmdSQL = vCmdSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        vCmdSQL = vCmdSQL & " AND codAtiv = $[" & mcodAtiv & "]"
        With oSQL
            If .CR_Traduz(vCmdSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                vResp = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Retorno 0 means the DELETE ran; it is also 0 when no row matched.
        mRetorno = 0
        Exit Sub

TrataErro:
        vResp = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Advances the recordset opened by MontaSet and loads the next row into the properties;
    ''' Retorno becomes 1 at the end.
    ''' </summary>
    Public Sub LeProximo()
        ' Errors are skipped here, so a failing MoveNext leaves Retorno unchanged unless
        ' sMoveDados or the EOF test sets it.
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                Call sMoveDados()
            End If
        End If
    End Sub

    '************************************
    'Construtor de Classe - NÃO ALTERAR
    '************************************
    Private Sub Class_Initialize_VB6()
    End Sub

    '************************************
    'Destrutor de Classe - NÃO ALTERAR
    '************************************
    Private Sub Class_Terminate_VB6()
        ' Errors are skipped so the cleanup runs to the end even if FechaRecordset raises one.
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        ' Only the reference is dropped; the connection passed in through BDConexao is not closed
        ' here.
        mCnx = Nothing
    End Sub

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Disposal delegates to Class_Terminate_VB6, which releases mDset and drops both
        ' references.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted; both kinds of call run the same cleanup.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class

'*******************************************************
'FIM DE o77EsoCnAmTrAtivCdAt
