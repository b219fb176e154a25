' Reads and writes rows of the DCN_CAMPO field-dictionary table through an ADO connection that the
' caller supplies, and exposes one row at a time as properties. The query methods (MontaSet,
' BuscaCamposImp, BuscaRelacion, PesquisaCampo and BuscaTabChEstr) each replace a single shared
' cursor and copy its first row into the property fields through sMoveDados, and LeProximo then
' walks the rest. Salva, Exclui and GeraChavePrimaria write back from the same fields. Results are
' reported through Retorno rather than exceptions: 0 means success, 1 means no row or end of
' cursor, 2 means an error or no connection, and 3 means an insert or update conflict in Salva.
' The connection must be set through BD before any query.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary

Friend Class oCampos
	Implements System.IDisposable
	' ---- Variaveis Private -------------------------
	Private mvarCn As ADODB.Connection 'local copy
	''' <summary>
	''' The one cursor shared by every query method and by LeProximo. Each new query closes it
	''' first, so only one result set is walkable at a time.
	''' </summary>
	Private mvarDset As ADODB.Recordset 'local copy
	''' <summary>
	''' Status of the last operation: 0 means ok, 1 means no row or end of cursor, 2 means an error
	''' or no connection, and 3 means Salva found a conflict.
	''' </summary>
	Private mvarRetorno As Short
	''' <summary>
	''' When True, MontaSet lists every field of the table. When False, it narrows the query to the
	''' one field whose name and number are loaded.
	''' </summary>
	Private mvarTotalSet As Boolean
	''' <summary>
	''' Zero makes PesquisaCampo compare with plain LIKE whatever pMaiusc says. Any other value lets
	''' pMaiusc choose between plain and case-folded comparison.
	''' </summary>
	Private mvarTipoBanco As Short
	
	Private mcmpTabNome As String
	Private mcmpNroCampo As Short
	Private mcmpNome As String
	Private mcmpDescricao As String
	Private mcmpTipo As Short
	Private mcmpTamanho As Short
	''' <summary>
	''' A layout width. MontaSet and NumeroRegistros treat a nonzero value as marking a field that
	''' takes part in import.
	''' </summary>
	Private mcmpTamLayOut As Single
	Private mcmpChaveEstrang As Short
	Private mcmpTabChvEstrang As String
	Private mcmpChavePrimaria As Short
	Private mcmpObrigatorio As Short
	Private mcmpObserv As String
	Private mcmpLista As Short

    Public Property Lista() As Short
        Get

            Lista = mcmpLista

        End Get
        Set(ByVal Value As Short)

            mcmpLista = Value

        End Set
    End Property
	
    Public Property TabNome() As String
        Get

            TabNome = mcmpTabNome

        End Get
        Set(ByVal Value As String)

            mcmpTabNome = Value

        End Set
    End Property
	
    Public Property Nome() As String
        Get

            Nome = mcmpNome

        End Get
        Set(ByVal Value As String)

            mcmpNome = Value

        End Set
    End Property
	
    Public Property NroCampo() As Short
        Get

            NroCampo = mcmpNroCampo

        End Get
        Set(ByVal Value As Short)

            mcmpNroCampo = Value

        End Set
    End Property
	
    Public Property Descricao() As String
        Get

            Descricao = mcmpDescricao

        End Get
        Set(ByVal Value As String)

            mcmpDescricao = Value

        End Set
    End Property
	
    Public Property Tipo() As Short
        Get

            Tipo = mcmpTipo

        End Get
        Set(ByVal Value As Short)

            mcmpTipo = Value

        End Set
    End Property
	
    Public Property Tamanho() As Short
        Get

            Tamanho = mcmpTamanho

        End Get
        Set(ByVal Value As Short)

            mcmpTamanho = Value

        End Set
    End Property
	
    Public Property TamLayOut() As Single
        Get

            TamLayOut = mcmpTamLayOut

        End Get
        Set(ByVal Value As Single)

            mcmpTamLayOut = Value

        End Set
    End Property
	
    Public Property ChaveEstrang() As Short
        Get

            ChaveEstrang = mcmpChaveEstrang

        End Get
        Set(ByVal Value As Short)

            mcmpChaveEstrang = Value

        End Set
    End Property
	
    Public Property TabChvEstrang() As String
        Get

            TabChvEstrang = mcmpTabChvEstrang

        End Get
        Set(ByVal Value As String)

            mcmpTabChvEstrang = Value

        End Set
    End Property
	
    ''' <summary>
    ''' Read-only here. The flag is only changed in the database by GeraChavePrimaria and is picked
    ''' up on the next row read.
    ''' </summary>
    Public ReadOnly Property ChavePrimaria() As Short
        Get

            ChavePrimaria = mcmpChavePrimaria

        End Get
    End Property
	
    Public Property Obrigatorio() As Short
        Get

            Obrigatorio = mcmpObrigatorio

        End Get
        Set(ByVal Value As Short)

            mcmpObrigatorio = Value

        End Set
    End Property
	
    Public Property Observ() As String
        Get

            Observ = mcmpObserv

        End Get
        Set(ByVal Value As String)

            mcmpObserv = Value

        End Set
    End Property
	
    ''' <summary>
    ''' Setting the connection also switches on total-set mode. To fetch a single field, write
    ''' TotalSet = False after BD, not before.
    ''' </summary>
    Public WriteOnly Property BD() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)

            mvarCn = Value
            mvarTotalSet = True

        End Set
    End Property
	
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
	
    ''' <summary>
    ''' Drops the cursor reference without calling Close, unlike the query methods and
    ''' Class_Terminate_VB6, which close it first.
    ''' </summary>
    Public Sub FechaSet()

        mvarDset = Nothing

    End Sub
	
    ''' <summary>
    ''' Loads the fields of the table in mcmpTabNome and copies the first row into the properties.
    ''' Walk the remaining rows with LeProximo.
    ''' </summary>
    Public Sub MontaSet(ByVal pImportacao As Boolean)

        On Error GoTo ErrorHandler

        Dim mSQL As String = ""

        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oUsuarios:Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If Not mvarDset Is Nothing Then
            Call mvarDset.Close()
            mvarDset = Nothing
        End If

        mSQL = "SELECT * FROM DCN_CAMPO "
        mSQL = mSQL & " WHERE cmpTabNome = '" & fSqlTexto(mcmpTabNome) & "'"
        ' In import mode, fields with a zero layout width are left out.
        If pImportacao Then
            mSQL = mSQL & " AND cmpTamLayOut <> 0"
        End If
        ' With total-set mode off, both name and number must match, so at most the one loaded
        ' field comes back. With it on, all fields come back in field-number order.
        If Not mvarTotalSet Then
            mSQL = mSQL & " AND cmpNome='" & fSqlTexto(mcmpNome) & "'"
            mSQL = mSQL & " AND cmpNroCampo=" & mcmpNroCampo
        Else
            mSQL = mSQL & " ORDER BY cmpNroCampo"
        End If

        mvarDset = mvarCn.Execute(mSQL, , 0)

        ' An empty result leaves the properties holding their previous values and only sets
        ' Retorno to 1.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

        Exit Sub

ErrorHandler:
        VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: MontaSet")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' Counts the fields of mcmpTabNome, using the same import filter as MontaSet. It reuses the
    ''' shared cursor, so calling it in the middle of a LeProximo walk discards that walk.
    ''' </summary>
    Public Function NumeroRegistros(ByVal pImportacao As Boolean) As Long

        On Error GoTo ErrorHandler

        Dim mSql As String = "SELECT Count(cmpNome) as c FROM DCN_CAMPO "
        mSql = mSql & " WHERE cmpTabNome = '" & fSqlTexto(mcmpTabNome) & "'"
        If (pImportacao) Then
            mSql = mSql & " AND cmpTamLayOut <> 0"
        End If
        If Not mvarDset Is Nothing Then
            Call mvarDset.Close()
            mvarDset = Nothing
        End If
        ' There is no connection check here. With no connection, or on any failure, the handler
        ' simply returns 0 and shows no message.
        mvarDset = mvarCn.Execute(mSql, , 0)

        If (mvarDset.EOF) Then
            NumeroRegistros = 0
        Else
            NumeroRegistros = mvarDset.Fields("c").Value
        End If

        Exit Function

ErrorHandler:

        NumeroRegistros = 0

    End Function
	
    ''' <summary>
    ''' Rebuilds the primary-key flags of one table's fields from its primary index definition. It
    ''' returns False on any error after showing the message.
    ''' </summary>
    Function GeraChavePrimaria(ByVal pTabNome As String) As Boolean
        Dim mSQL As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo ErrorHandler

        ' Every field of the table is cleared first, so fields that left the primary index lose
        ' the flag.
        mSQL = "UPDATE DCN_CAMPO SET cmpChavePrimaria=0"
        mSQL = mSQL & " WHERE cmpTabNome='" & fSqlTexto(pTabNome) & "'"
        mvarCn.Execute(mSQL)

        ' Joins each primary index of the table (idxPrimario nonzero) with its member rows to get
        ' the field names in the key.
        mSQL = "SELECT cixNomeCampo FROM DCN_INDICE,DCN_CMPINDICE WHERE"
        mSQL = mSQL & " idxTabNome='" & fSqlTexto(pTabNome) & "'"
        mSQL = mSQL & " AND idxPrimario<>0"
        mSQL = mSQL & " AND idxTabNome=cixTabNome"
        mSQL = mSQL & " AND idxNome=cixIdxNome"
        rs = mvarCn.Execute(mSQL, , 0)

        Do While Not rs.EOF
            ' Each key field is marked as both primary and required.
            mSQL = "UPDATE DCN_CAMPO SET cmpChavePrimaria=1,"
            mSQL = mSQL & " cmpObrigatorio=1"
            mSQL = mSQL & " WHERE cmpTabNome='" & fSqlTexto(pTabNome) & "'"
            mSQL = mSQL & " AND cmpNome='" & rs.Fields("CixNomeCampo").Value & "'"
            mvarCn.Execute(mSQL)
            rs.MoveNext()
        Loop

        GeraChavePrimaria = True

L0:
        ' Reached on success and, through Resume L0, on failure. A failure inside the loop leaves
        ' the flags already written in place.
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function

ErrorHandler:
        VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: GeraChavePrimaria")
        GeraChavePrimaria = False
        Resume L0

    End Function
	
    ''' <summary>
    ''' Lists the fields of mcmpTabNome that are flagged as foreign keys, ordered by name, and loads
    ''' the first one.
    ''' </summary>
    Public Sub BuscaCamposImp()

        Dim mSQL As String = ""

        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oUsuarios:Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaRelacImport")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        If Not mvarDset Is Nothing Then
            Call mvarDset.Close()
            mvarDset = Nothing
        End If

        mSQL = "SELECT * "
        mSQL = mSQL & " FROM DCN_CAMPO"
        mSQL = mSQL & " WHERE cmpTabNome='" & fSqlTexto(mcmpTabNome) & "'"
        mSQL = mSQL & " AND cmpChaveEstrang=1"
        mSQL = mSQL & " ORDER BY cmpNome ASC"

        mvarDset = mvarCn.Execute(mSQL, , 0)

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

        Exit Sub

ErrorHandler:
        VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: BuscaRelacImport")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' With pModo 1, it finds fields in any table whose foreign-key table is pCodTab, ordered by
    ''' owning table. With any other value, it finds the fields of pCodTab that reference another
    ''' table, ordered by that table.
    ''' </summary>
    Public Sub BuscaRelacion(ByVal pCodTab As String, ByVal pModo As Short)

        Dim mSQL As String = ""

        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oUsuarios:Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaRelacion")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        If Not mvarDset Is Nothing Then
            Call mvarDset.Close()
            mvarDset = Nothing
        End If

        mSQL = "SELECT * FROM DCN_CAMPO "

        If pModo = 1 Then
            mSQL = mSQL & " WHERE cmpTabChvEstrang = '" & fSqlTexto(pCodTab) & "'"
            mSQL = mSQL & " ORDER BY cmpTabNome ASC"
        Else
            mSQL = mSQL & " WHERE cmpTabNome = '" & fSqlTexto(pCodTab) & "'"
            mSQL = mSQL & " AND cmpTabChvEstrang is not null"
            mSQL = mSQL & " ORDER BY cmpTabChvEstrang ASC"
        End If

        mvarDset = mvarCn.Execute(mSQL, , 0)

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

        Exit Sub

ErrorHandler:
        VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: BuscaRelacion")
        mvarRetorno = 2

    End Sub
	
    ''' <summary>
    ''' Searches the fields of tables with tabTipo 0. pArg is used as a LIKE pattern exactly as
    ''' given, so the caller supplies any wildcards.
    ''' </summary>
    Public Sub PesquisaCampo(ByVal pArg As String, ByVal pMaiusc As Short, ByVal pTipo As Short)

        Dim mSQL As String = ""

        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oUsuarios:Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaRelacion")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        If Not mvarDset Is Nothing Then
            Call mvarDset.Close()
            mvarDset = Nothing
        End If

        mSQL = "SELECT * FROM DCN_TABELA,DCN_CAMPO "
        mSQL = mSQL & " WHERE tabNome=cmpTabNome"
        mSQL = mSQL & " AND tabTipo=0"
        ' When the database type is 0 or pMaiusc is 1, the comparison is plain LIKE, and case
        ' sensitivity is left to the database.
        If (mvarTipoBanco = 0) Then
            ' pTipo 1 matches the description, 2 matches the name, and 3 matches either. Any other
            ' value adds no condition and returns every field of those tables.
            Select Case pTipo
                Case 1
                    mSQL = mSQL & " AND cmpDescricao like '" & fSqlTexto(pArg) & "'"
                Case 2
                    mSQL = mSQL & " AND cmpNome like '" & fSqlTexto(pArg) & "'"
                Case 3
                    mSQL = mSQL & " AND (cmpDescricao like '" & fSqlTexto(pArg) & "'"
                    mSQL = mSQL & " OR cmpNome like '" & fSqlTexto(pArg) & "')"
            End Select
        ElseIf (pMaiusc = 1) Then
            Select Case pTipo
                Case 1
                    mSQL = mSQL & " AND cmpDescricao like '" & fSqlTexto(pArg) & "'"
                Case 2
                    mSQL = mSQL & " AND cmpNome like '" & fSqlTexto(pArg) & "'"
                Case 3
                    mSQL = mSQL & " AND (cmpDescricao like '" & fSqlTexto(pArg) & "'"
                    mSQL = mSQL & " OR cmpNome like '" & fSqlTexto(pArg) & "')"
            End Select
        Else
            ' Case-insensitive path: both the column and the argument are upper-cased, so "preco%"
            ' and "PRECO%" find the same rows.
            Select Case pTipo
                Case 1
                    mSQL = mSQL & " AND UPPER(cmpDescricao) like '" & fSqlTexto(UCase(pArg)) & "'"
                Case 2
                    mSQL = mSQL & " AND UPPER(cmpNome) like '" & fSqlTexto(UCase(pArg)) & "'"
                Case 3
                    mSQL = mSQL & " AND (UPPER(cmpDescricao) like '" & fSqlTexto(UCase(pArg)) & "'"
                    mSQL = mSQL & " OR UPPER(cmpNome) like '" & fSqlTexto(UCase(pArg)) & "')"
            End Select
        End If

        mSQL = mSQL & " ORDER BY cmpNome ASC"

        mvarDset = mvarCn.Execute(mSQL, , 0)

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

        Exit Sub

ErrorHandler:
        VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: PesquisaCampo")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' Consulted only by PesquisaCampo.
    ''' </summary>
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Returns tabClasse of the named table when its tabTipo is 0. It returns 0 when no such row
    ''' exists or the query fails, so a class of 0 cannot be told apart from a miss.
    ''' </summary>
    Function IsTabImport(ByVal pTab As String) As Short
        Dim mSQL As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo ErrorHandler

        mSQL = "SELECT tabClasse FROM DCN_TABELA "
        mSQL = mSQL & " WHERE tabNome = '" & fSqlTexto(pTab) & "'"
        mSQL = mSQL & " AND tabTipo=0"

        rs = mvarCn.Execute(mSQL, , 0)

        If rs.EOF Then
            IsTabImport = 0
        Else
            IsTabImport = rs.Fields("TabClasse").Value
        End If

L0:
        ' The guard covers the error path, where rs may never have been assigned.
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function

ErrorHandler:
        IsTabImport = 0
        Resume L0

    End Function
	
    ''' <summary>
    ''' True when the named table exists with tabClasse 0. Any error also yields False.
    ''' </summary>
    Function IsTabCarac(ByVal pTab As String) As Boolean
        Dim mSQL As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo ErrorHandler

        mSQL = "SELECT * FROM DCN_TABELA "
        mSQL = mSQL & " WHERE tabNome = '" & fSqlTexto(pTab) & "'"
        mSQL = mSQL & " AND tabClasse=0"

        rs = mvarCn.Execute(mSQL, , 0)

        If rs.EOF Then
            IsTabCarac = False
        Else
            IsTabCarac = True
        End If

L0:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function

ErrorHandler:
        IsTabCarac = False
        Resume L0

    End Function
	
    ''' <summary>
    ''' pModo 1 means insert only and fails with Retorno 3 if the table-and-name pair exists. Any
    ''' other value means update only and fails with Retorno 3 if the pair is missing.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim mSQL As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo ErrorHandler

        mSQL = "SELECT * FROM DCN_CAMPO "
        mSQL = mSQL & " WHERE cmpTabNome = '" & fSqlTexto(mcmpTabNome) & "'"
        mSQL = mSQL & " AND cmpNome='" & fSqlTexto(mcmpNome) & "'"
        rs = mvarCn.Execute(mSQL, , 0)

        ' Existence is tested on table and name alone, so the field number plays no part in
        ' deciding between insert and update.
        If rs.EOF Then
            If pModo <> 1 Then
                VB6Methods.MsgBox6("Campo não existe!", MsgBoxStyle.Critical, "Método: Salva")
                mvarRetorno = 3
                GoTo L1
            End If
            ' The primary-key and list flags are not written here. Primary-key flags come from
            ' GeraChavePrimaria.
            mSQL = "INSERT INTO DCN_CAMPO ("
            mSQL = mSQL & "cmpTabNome,cmpNroCampo,cmpNome,cmpDescricao,cmpTipo,"
            mSQL = mSQL & "cmpTamanho,cmpTamLayOut,cmpChaveEstrang,cmpTabChvEstrang,cmpObrigatorio,cmpObserv)"
            mSQL = mSQL & " VALUES ("
            mSQL = mSQL & "'" & fSqlTexto(mcmpTabNome) & "',"
            mSQL = mSQL & mcmpNroCampo & ","
            mSQL = mSQL & "'" & fSqlTexto(mcmpNome) & "',"
            ' Description and observation text go through CR_fCheckTexto, while names go through
            ' fSqlTexto.
            mSQL = mSQL & "'" & CRLibDicion.oLib.CR_fCheckTexto(mcmpDescricao) & "',"
            mSQL = mSQL & mcmpTipo & ","
            mSQL = mSQL & mcmpTamanho & ","
            ' The invariant culture forces a dot decimal separator, so 2.5 is written as "2.5" and
            ' not as "2,5", which would split into two values in the list.
            mSQL = mSQL & mcmpTamLayOut.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
            mSQL = mSQL & mcmpChaveEstrang & ","
            ' An empty foreign-table name is stored as NULL. BuscaRelacion's "is not null" test
            ' depends on this.
            mSQL = mSQL & If(mcmpTabChvEstrang = "", "Null", "'" & fSqlTexto(mcmpTabChvEstrang) & "'") & ","
            mSQL = mSQL & mcmpObrigatorio & ","
            mSQL = mSQL & "'" & CRLibDicion.oLib.CR_fCheckTexto(mcmpObserv) & "')"
        Else
            If pModo = 1 Then
                VB6Methods.MsgBox6("Campo já existe!", MsgBoxStyle.Critical, "Método: Salva")
                mvarRetorno = 3
                GoTo L1
            End If
            ' The update keeps the table, name and number. Only descriptive, size and key
            ' attributes change.
            mSQL = "UPDATE DCN_CAMPO "
            mSQL = mSQL & " SET cmpDescricao ='" & CRLibDicion.oLib.CR_fCheckTexto(mcmpDescricao) & "'"
            mSQL = mSQL & ",cmpTipo = " & mcmpTipo
            mSQL = mSQL & ",cmpTamanho =" & mcmpTamanho
            mSQL = mSQL & ",cmpTamLayOut =" & mcmpTamLayOut.ToString(System.Globalization.CultureInfo.InvariantCulture)
            mSQL = mSQL & ",cmpChaveEstrang =" & mcmpChaveEstrang
            mSQL = mSQL & ",cmpTabChvEstrang=" & If(mcmpTabChvEstrang = "", "Null", "'" & fSqlTexto(mcmpTabChvEstrang) & "'")
            mSQL = mSQL & ",cmpObrigatorio =" & mcmpObrigatorio
            mSQL = mSQL & ",cmpObserv ='" & CRLibDicion.oLib.CR_fCheckTexto(mcmpObserv) & "'"
            mSQL = mSQL & " WHERE cmpTabNome = '" & fSqlTexto(mcmpTabNome) & "'"
            mSQL = mSQL & " AND cmpNome='" & fSqlTexto(mcmpNome) & "'"
        End If


        mvarCn.Execute(mSQL)
        mvarRetorno = 0

L1:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Sub

ErrorHandler:
        VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: Salva")
        mvarRetorno = 2
        Resume L1
    End Sub

    ''' <summary>
    ''' Copies the current cursor row into the property fields and sets Retorno to 0. It needs a
    ''' cursor over DCN_CAMPO columns, which PesquisaCampo's join also provides.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo ErrorHandler

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mvarDset.Fields("cmpTabNome").Value) Then
            mcmpTabNome = ""
        Else
            mcmpTabNome = "" & mvarDset.Fields("cmpTabNome").Value
        End If
        mcmpNroCampo = mvarDset.Fields("cmpNroCampo").Value
        If IsDBNull(mvarDset.Fields("cmpNome").Value) Then
            mcmpNome = ""
        Else
            mcmpNome = mvarDset.Fields("cmpNome").Value
        End If
        If IsDBNull(mvarDset.Fields("cmpDescricao").Value) Then
            ' A missing description falls back to the name with its first three characters
            ' dropped: a name "ABCPreco" gives "Preco".
            mcmpDescricao = Mid(mvarDset.Fields("cmpNome").Value, 4) & ""
        Else
            mcmpDescricao = "" & mvarDset.Fields("cmpDescricao").Value
        End If
        mcmpTipo = mvarDset.Fields("cmpTipo").Value
        mcmpTamanho = mvarDset.Fields("cmpTamanho").Value
        If IsDBNull(mvarDset.Fields("cmpTamLayOut").Value) Then
            mcmpTamLayOut = 0
        Else
            mcmpTamLayOut = mvarDset.Fields("cmpTamLayOut").Value
        End If
        ' Prefixing "0" makes a NULL column read as "0", which is 0, and a value of 1 read as
        ' "01", which is 1. Late-bound conversion (Option Strict Off) turns the text into Short.
        mcmpChaveEstrang = 0 & mvarDset.Fields("cmpChaveEstrang").Value
        mcmpChavePrimaria = 0 & mvarDset.Fields("cmpChavePrimaria").Value
        mcmpObrigatorio = 0 & mvarDset.Fields("cmpObrigatorio").Value
        mcmpTabChvEstrang = "" & mvarDset.Fields("cmpTabChvEstrang").Value
        If IsDBNull(mvarDset.Fields("cmpObserv").Value) Then
            mcmpObserv = ""
        Else
            mcmpObserv = mvarDset.Fields("cmpObserv").Value
        End If

        ' The same "0" prefix applies here. If the column is absent, error 5 is handled below by
        ' skipping this line.
        mcmpLista = 0 & mvarDset.Fields("cmpLista").Value

        mvarRetorno = 0

        Exit Sub

ErrorHandler:
        VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: MoveDados")
        ' Error 5 shows the message but resumes at the next statement, so the remaining columns
        ' still load and Retorno still ends as 0. Other errors stop the copy and set Retorno to 2.
        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        mvarRetorno = 2
    End Sub
	
    ''' <summary>
    ''' Deletes the row matching table, number and name, which are usually loaded first by a query.
    ''' Matching no row still reports success.
    ''' </summary>
    Public Sub Exclui()

        Dim mSQL As String = ""

        On Error GoTo ErrorHandler

        mSQL = "DELETE FROM DCN_CAMPO WHERE cmpTabNome = '" & fSqlTexto(mcmpTabNome) & "'"
        mSQL = mSQL & " AND cmpNroCampo=" & mcmpNroCampo
        mSQL = mSQL & " AND cmpNome='" & fSqlTexto(mcmpNome) & "'"
        mvarCn.Execute(mSQL)
        mvarRetorno = 0

        Exit Sub

ErrorHandler:
        VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: Exclui")
        mvarRetorno = 2

    End Sub
	
    ''' <summary>
    ''' Finds fields in other tables whose name ends with pCodCmp minus its first three characters.
    ''' For example, "ABCCodigo" becomes the pattern '%Codigo'.
    ''' </summary>
    Public Sub BuscaTabChEstr(ByVal pCodCmp As String)

        Dim mSQL As String = ""

        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oUsuarios:Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaTabChEstr")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        If Not mvarDset Is Nothing Then
            Call mvarDset.Close()
            mvarDset = Nothing
        End If

        mSQL = "SELECT * FROM DCN_CAMPO WHERE cmpTabNome<>'" & fSqlTexto(mcmpTabNome) & "'"
        mSQL = mSQL & " AND cmpNome like '%" & fSqlTexto(Mid(pCodCmp, 4)) & "'"

        mvarDset = mvarCn.Execute(mSQL, , 0)

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

        Exit Sub

ErrorHandler:
        VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: BuscaTabChEstr")
        mvarRetorno = 2

    End Sub
	
    ''' <summary>
    ''' Retorno 1 marks the end of the cursor or no cursor at all; a failed read gives 2.
    ''' </summary>
    Public Sub LeProximo()

        On Error GoTo ErrorHandler

        If mvarDset Is Nothing Then
            mvarRetorno = 1
        Else
            ' Advances before copying, so after a query, the first LeProximo call yields the
            ' second row.
            Call mvarDset.MoveNext()
            If mvarDset.EOF Then
                mvarRetorno = 1
            Else
                sMoveDados()
            End If
        End If

        Exit Sub

ErrorHandler:
        VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: LeProximo")
        mvarRetorno = 2

    End Sub
	
    ''' <summary>
    ''' Doubles single quotes so text can sit inside a quoted SQL literal: "d'agua" becomes
    ''' 'd''agua'.
    ''' </summary>
    Private Function fSqlTexto(ByVal pTexto As String) As String

        fSqlTexto = Replace(pTexto, "'", "''")

    End Function
	
    Private Sub Class_Initialize_VB6()
    End Sub
	
    Private Sub Class_Terminate_VB6()

        ' Errors are ignored so that disposal never raises, even if the cursor is already closed.
        On Error Resume Next

        If Not mvarDset Is Nothing Then
            Call mvarDset.Close()
        End If
        mvarDset = Nothing

    End Sub
	
    ''' <summary>
    ''' The text fields start as empty strings so the SQL built from them, and Salva's NULL test for
    ''' the foreign table, never meet Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarCn = Nothing
        mvarDset = Nothing
        mcmpTabNome = ""
        mcmpNome = ""
        mcmpDescricao = ""
        mcmpTabChvEstrang = ""
        mcmpObserv = ""
        Class_Initialize_VB6()
    End Sub
	
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
	
    ''' <summary>
    ''' Both disposing paths do the same thing: they close and release the shared cursor. The
    ''' connection belongs to the caller and is left open.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
