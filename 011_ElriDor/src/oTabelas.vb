' Loads, lists and saves rows of the DCN_TABELA catalog table through an ADODB connection supplied
' by the caller, and exposes the current row's columns as properties. A caller assigns BD,
' optionally sets TotalSet to False and TabNome, then calls MontaSet or BuscaTabImport. Either
' call opens a recordset whose first row sMoveDados copies into the fields, and LeProximo walks
' the remaining rows the same way. Salva and Exclui write the fields back by table name, while the
' Get functions, CalcNroRegs and CalcVolumes run their own separate queries. Outcomes are reported
' through Retorno rather than exceptions, and several methods also show a message box on error.
Imports ADODB
Imports VBLibrary
Imports JalvoRa.oLib

Friend Class oTabelas
    Implements IDisposable

    ''' <summary>
    ''' The connection arrives through BD and is never closed by this class, so its lifetime stays
    ''' with the caller.
    ''' </summary>
    Private mvarCn As Connection   'local copy
    ''' <summary>
    ''' Recordset opened by MontaSet or BuscaTabImport and walked by LeProximo; it is closed before
    ''' each reopen and again on Dispose.
    ''' </summary>
    Private mvarDset As Recordset    'local copy
    ''' <summary>
    ''' Status of the last list, move, save or delete: 0 is success, 1 means no row was found or the
    ''' end was reached, 2 is an error, and 3 means Salva refused because the row's existence did
    ''' not match the requested mode.
    ''' </summary>
    Private mvarRetorno As Int16
    ''' <summary>
    ''' When True, MontaSet lists every row owned by 0 or 1; when False, it fetches only the row
    ''' named by TabNome. Setting BD forces this back to True, so TotalSet must be set after BD.
    ''' </summary>
    Private mvarTotalSet As Boolean
    Private mvarNroRegs As Integer
    Private mvarTipoBanco As String = ""

    Private mtabNome As String = ""
    Private mtabDescricao As String = ""
    Private mtabObserv As String = ""
    Private mtabClasse As Int16
    Private mtabOcorrencia As Integer
    Private mtabTamRegistro As Int16
    Private mtabNomeExterno As String = ""
    Private mtabTipo As Int16

    Private mtabFatorIndividual As Int16
    Private mtabFamiliaDados As Int16
    Private mtabPodeImportar As Int16
    Private mtabOrdemImport As Int16
    Private mtabGeraChave As Int16
    Private mtabDono As Int16

    ''' <summary>
    ''' Results of CalcVolumes, each reset to zero at the start of every call.
    ''' </summary>
    Private mvarVolumeCadastros As Double
    Private mvarVolumeIndivAno As Double
    Private mvarVolumeIndivMes As Double

    Public Property TabNome() As String
        Get
            Return mtabNome
        End Get
        Set(ByVal Value As String)
            mtabNome = Value
        End Set
    End Property
    Public Property Descricao() As String
        Get
            Return mtabDescricao
        End Get
        Set(ByVal Value As String)
            mtabDescricao = Value
        End Set
    End Property
    Public Property Classe() As Int16
        Get
            Return mtabClasse
        End Get
        Set(ByVal Value As Int16)
            mtabClasse = Value
        End Set
    End Property
    Public Property Ocorrencias() As Integer
        Get
            Return mtabOcorrencia
        End Get
        Set(ByVal Value As Integer)
            mtabOcorrencia = Value
        End Set
    End Property
    Public Property TamRegistro() As Int16
        Get
            Return mtabTamRegistro
        End Get
        Set(ByVal Value As Int16)
            mtabTamRegistro = Value
        End Set
    End Property
    Public Property Observ() As String
        Get
            Return mtabObserv
        End Get
        Set(ByVal Value As String)
            mtabObserv = Value
        End Set
    End Property
    Public Property NomeExterno() As String
        Get
            NomeExterno = mtabNomeExterno
        End Get
        Set(ByVal Value As String)
            mtabNomeExterno = Value
        End Set
    End Property
    Public Property Tipo() As Int16
        Get
            Tipo = mtabTipo
        End Get
        Set(ByVal Value As Int16)
            mtabTipo = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as String over an Int16 field, so every get and set converts the value, and a
    ''' non-numeric string fails with a conversion error in the setter.
    ''' </summary>
    Public Property FatorIndividual() As String
        Get
            Return mtabFatorIndividual
        End Get
        Set(ByVal Value As String)
            mtabFatorIndividual = Value
        End Set
    End Property

    Public Property PodeImportar() As Int16
        Get
            Return mtabPodeImportar
        End Get
        Set(ByVal Value As Int16)
            mtabPodeImportar = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only: it is filled from tabDono by sMoveDados and never written back by Salva.
    ''' </summary>
    Public ReadOnly Property Dono() As Int16
        Get
            Return mtabDono
        End Get
    End Property

    ''' <summary>
    ''' Besides holding the loaded row, this value filters BuscaTabImport when pModo is not 0, so it
    ''' must be set before that call.
    ''' </summary>
    Public Property FamiliaDados() As Int16
        Get
            Return mtabFamiliaDados
        End Get
        Set(ByVal Value As Int16)
            mtabFamiliaDados = Value
        End Set
    End Property
    Public Property ImportOrdem() As Int16
        Get
            Return mtabOrdemImport
        End Get
        Set(ByVal Value As Int16)
            mtabOrdemImport = Value
        End Set
    End Property

    Public Property GeraChave() As Int16
        Get
            Return mtabGeraChave
        End Get
        Set(ByVal Value As Int16)
            mtabGeraChave = Value
        End Set
    End Property

    Public ReadOnly Property VolumeCadastros() As Double
        Get
            Return mvarVolumeCadastros
        End Get
    End Property
    Public ReadOnly Property VolumeIndivAno() As Double
        Get
            Return mvarVolumeIndivAno
        End Get
    End Property
    Public ReadOnly Property VolumeIndivMes() As Double
        Get
            Return mvarVolumeIndivMes
        End Get
    End Property

    ''' <summary>
    ''' Counts catalog rows, limited to tabTipo=0 when pTipo is 0; any other pTipo counts all rows.
    ''' The count is returned and not stored. An error shows a message and yields 0, and a count
    ''' above 32767 overflows the Int16 result and lands in that same error path.
    ''' </summary>
    Public Function CalcNroRegs(ByVal pTipo As Int16) As Int16
        Dim SQL As String
        On Error GoTo TrataErro
        SQL = "SELECT Count(*) as C FROM DCN_TABELA"
        If pTipo = 0 Then
            SQL = SQL & " WHERE tabTipo=0"
        End If
        With mvarCn.Execute(SQL)
            If .EOF Then
                CalcNroRegs = 0
            Else
                CalcNroRegs = .Fields("c").Value
            End If
            .Close()
        End With
FIM:
        Exit Function
TrataErro:
        Call MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: CalcNroRegs")
        CalcNroRegs = 0
        Resume FIM
    End Function

    ''' <summary>
    ''' Looks up one table's import order by name. A missing row or any error returns 0 with no
    ''' message, so those cases cannot be told apart from a stored 0.
    ''' </summary>
    Public Function GetTabOrdem(ByVal pTab As String) As Int16
        Dim SQL As String = ""
        Dim mRs As Recordset

        On Error GoTo Erro
        SQL = "SELECT tabOrdemImport FROM DCN_TABELA "
        SQL = SQL & " WHERE tabNome = '" & Replace(pTab, "'", "''") & "'"

        mRs = mvarCn.Execute(SQL)
        If mRs.EOF Then
            GetTabOrdem = 0
        Else
            ' Prefixing the string "0" turns a null column into "0" and leaves digits intact, e.g.
            ' 4 becomes "04" and converts back to 4.
            GetTabOrdem = 0 & mRs.Fields("TabOrdemImport").Value
        End If
FIM:
        ' Errors raised by Close are ignored so cleanup always reaches Exit Function; a failed
        ' Execute leaves mRs Nothing and skips the Close.
        On Error Resume Next
        If Not mRs Is Nothing Then
            mRs.Close()
        End If
        mRs = Nothing
        Exit Function
Erro:
        GetTabOrdem = 0
        Resume FIM
    End Function

    ''' <summary>
    ''' Same lookup for the data family: -1 marks a missing row or an error, and a null column
    ''' yields 0 through the "0" prefix.
    ''' </summary>
    Public Function GetTabFamilia(ByVal pTab As String) As Int16
        Dim SQL As String = ""
        Dim mRs As Recordset

        On Error GoTo Erro
        SQL = "SELECT tabFamiliaDados FROM DCN_TABELA "
        SQL = SQL & " WHERE tabNome = '" & Replace(pTab, "'", "''") & "'"

        mRs = mvarCn.Execute(SQL)
        If mRs.EOF Then
            GetTabFamilia = -1
        Else
            GetTabFamilia = 0 & mRs.Fields("TabFamiliaDados").Value
        End If
FIM:
        On Error Resume Next
        If Not mRs Is Nothing Then
            mRs.Close()
        End If
        mRs = Nothing
        Exit Function
Erro:
        GetTabFamilia = -1
        Resume FIM
    End Function

    ''' <summary>
    ''' Returns the class only for rows with tabTipo=0, so a name whose tabTipo is not 0 gives -1
    ''' just like an unknown name. With no "0" prefix here, a null column fails the Int16 assignment
    ''' and also ends as -1.
    ''' </summary>
    Public Function GetTabClasse(ByVal pTab As String) As Int16
        Dim SQL As String = ""
        Dim mRs As Recordset

        On Error GoTo Erro
        SQL = "SELECT tabClasse FROM DCN_TABELA "
        SQL = SQL & " WHERE tabNome = '" & Replace(pTab, "'", "''") & "'"
        SQL = SQL & " AND tabTipo=0"

        mRs = mvarCn.Execute(SQL)
        If mRs.EOF Then
            GetTabClasse = -1
        Else
            GetTabClasse = mRs.Fields("TabClasse").Value
        End If
FIM:
        On Error Resume Next
        If Not mRs Is Nothing Then
            mRs.Close()
        End If
        mRs = Nothing
        Exit Function
Erro:
        GetTabClasse = -1
        Resume FIM
    End Function

    ''' <summary>
    ''' Opens the import list. pModo 0 takes every row with a non-zero class; any other value takes
    ''' importable rows (tabPodeImportar=1) of the family currently in FamiliaDados. Rows are sorted
    ''' by family, then import order, and the first row is loaded at once; follow with LeProximo.
    ''' </summary>
    Public Sub BuscaTabImport(ByVal pModo As Int16)
        Dim SQL As String = ""

        On Error GoTo Erro

        ' Closing the previous set first keeps at most one open recordset per instance.
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If
        SQL = "SELECT * FROM DCN_TABELA "
        If pModo = 0 Then
            SQL = SQL & " WHERE tabClasse<>0"
        Else
            SQL = SQL & " WHERE tabPodeImportar=1"
            SQL = SQL & " AND TabFamiliaDados=" & mtabFamiliaDados
        End If
        SQL = SQL & " ORDER BY tabfamiliadados,tabordemimport"
        mvarDset = mvarCn.Execute(SQL)
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            Call sMoveDados()
        End If

        Exit Sub
Erro:
        Call MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: BuscaTabImport")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Opens the list used by LeProximo. With TotalSet True it returns rows whose owner is 0 or 1,
    ''' limited to tabTipo=0 when pTipo is 0, sorted by name when pOrdem is 0 and by description
    ''' otherwise. When TotalSet is False both arguments are ignored and only the TabNome row is
    ''' fetched.
    ''' </summary>
    Public Sub MontaSet(ByVal pOrdem As Int16, ByVal pTipo As Int16)
        On Error GoTo Erro

        Dim SQL As String = ""

        ' Without a connection it reports 2 instead of failing inside Execute.
        If mvarCn Is Nothing Then
            Call MsgBox6("oTabelas:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            GoTo FIM
        End If

        If Not mvarDset Is Nothing Then
            mvarDset.Close()
        End If
        mvarDset = Nothing
        SQL = "SELECT * FROM DCN_TABELA "
        If mvarTotalSet Then
            SQL = SQL & " WHERE (tabDono=0 OR tabDono=1)"
            If pTipo = 0 Then
                SQL = SQL & " AND tabTipo=0"
            End If
            If pOrdem = 0 Then
                SQL = SQL & " ORDER BY tabNome ASC"
            Else
                SQL = SQL & " ORDER BY tabDescricao ASC"
            End If
        Else
            SQL = SQL & " WHERE tabNome='" & Replace(mtabNome, "'", "''") & "'"
        End If

        mvarDset = mvarCn.Execute(SQL)

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            Call sMoveDados()
        End If

FIM:
        Exit Sub
Erro:
        ' Error 3078 still returns 2, but without a message box.
        If Err.Number <> 3078 Then
            Call MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: MontaSet")
        End If
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Computes storage volumes from the tabTipo=0 rows. For each class it sums occurrences times
    ''' individual factor times record size. Classes 0, 1, 4, 5 and 6 add into the register volume,
    ''' and classes 2 and 3 add into the yearly individual volume; other classes and null sums are
    ''' skipped. An error shows a message and leaves whatever partial totals had been reached.
    ''' </summary>
    Public Sub CalcVolumes()
        On Error GoTo TrataErro
        Dim SQL As String
        Dim mRs As Recordset

        SQL = "SELECT tabClasse,"

        mvarVolumeCadastros = 0
        mvarVolumeIndivAno = 0
        mvarVolumeIndivMes = 0

        SQL = SQL & " Sum(tabOcorrencias * tabFatorIndividual * tabTamRegistro) as S "
        SQL = SQL & " FROM DCN_TABELA "
        SQL = SQL & " WHERE tabTipo=0"
        SQL = SQL & " GROUP BY tabClasse"
        SQL = SQL & " ORDER BY tabClasse ASC"

        mRs = mvarCn.Execute(SQL)

        Do While Not mRs.EOF
            If Not IsDBNull(mRs.Fields("S").Value) Then
                Select Case mRs.Fields("TabClasse").Value
                    Case 0, 1, 4, 5, 6
                        mvarVolumeCadastros = mvarVolumeCadastros + mRs.Fields("S").Value
                    Case 2, 3
                        mvarVolumeIndivAno = mvarVolumeIndivAno + mRs.Fields("S").Value
                End Select
            End If
            mRs.MoveNext()
        Loop

        ' Both totals are divided by 1024, e.g. register sums of 40960 and 10240 give 51200 / 1024
        ' = 50. The yearly figure first has a fixed 7508 removed: class sums of 100000 and 20000
        ' give (120000 - 7508) / 1024 ≈ 109.86.
        mvarVolumeCadastros = mvarVolumeCadastros / 1024
        ' VolumeIndivMes only carries 7508 for the subtraction and is then replaced by the fixed
        ' 7.332, which is 7508 / 1024 rounded to three places. No query result feeds the monthly
        ' figure.
        mvarVolumeIndivMes = 7508
        mvarVolumeIndivAno = mvarVolumeIndivAno - mvarVolumeIndivMes
        mvarVolumeIndivMes = 7.332
        mvarVolumeIndivAno = mvarVolumeIndivAno / 1024

FIM:
        On Error Resume Next
        If Not mRs Is Nothing Then
            mRs.Close()
        End If
        mRs = Nothing
        Exit Sub
TrataErro:
        Call MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: CalculaVolumes")
        Resume FIM
    End Sub

    ''' <summary>
    ''' Returns the external name stored for a table. An unknown name, a null column or an error all
    ''' give an empty string, and an error also shows a message.
    ''' </summary>
    Public Function GetNomeExterno(ByVal pTab As String) As String

        Dim SQL As String = ""
        Dim mRs As Recordset

        On Error GoTo Erro
        SQL = "SELECT * FROM DCN_TABELA "
        SQL = SQL & " WHERE tabNome='" & Replace(pTab, "'", "''") & "'"

        mRs = mvarCn.Execute(SQL)
        If mRs.EOF Then
            GetNomeExterno = ""
        Else
            GetNomeExterno = "" & mRs.Fields("tabNomeExterno").Value
        End If
FIM:
        On Error Resume Next
        If Not mRs Is Nothing Then
            mRs.Close()
        End If
        mRs = Nothing
        Exit Function
Erro:
        Call MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: GetNomeExterno")
        GetNomeExterno = ""
        Resume FIM
    End Function

    ''' <summary>
    ''' Writes the external name and import order for one table, matched by name. Errors are
    ''' suppressed and Retorno is left untouched, so a failed or unmatched update is invisible to
    ''' the caller.
    ''' </summary>
    Public Sub SetNomeExterno(ByVal pTab As String, ByVal pPath As String,
            ByVal pOrdem As Int16)

        Dim SQL As String = ""

        On Error Resume Next
        SQL = "UPDATE DCN_TABELA "
        SQL = SQL & " SET tabNomeExterno='" & Replace(pPath, "'", "''") & "',"
        SQL = SQL & " tabOrdemImport=" & pOrdem
        SQL = SQL & " WHERE tabNome='" & Replace(pTab, "'", "''") & "'"
        mvarCn.Execute(SQL)

    End Sub

    ''' <summary>
    ''' Writes the current fields to the row named by TabNome. pModo 1 inserts, and refuses with
    ''' Retorno 3 if the name already exists; any other pModo updates, and refuses with 3 if the
    ''' name does not exist. Success sets 0 and an error sets 2. TamRegistro, FamiliaDados and Dono
    ''' are written by neither statement.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Int16)

        Dim SQL As String = ""
        Dim mRs As Recordset

        On Error GoTo Erro

        SQL = "SELECT * FROM DCN_TABELA "
        SQL = SQL & " WHERE tabNome='" & Replace(mtabNome, "'", "''") & "'"

        mRs = mvarCn.Execute(SQL)
        If mRs.EOF Then
            If pModo <> 1 Then
                Call MsgBox6("Tabela não existe!", MsgBoxStyle.Critical, "Método: Salva")
                mvarRetorno = 3
                GoTo FIM
            Else
                SQL = "INSERT INTO DCN_TABELA ("
                SQL = SQL & "TabNome,tabDescricao,tabClasse,tabOcorrencias,"
                SQL = SQL & "tabNomeExterno,tabTipo,tabObserv,tabFatorIndividual,"
                SQL = SQL & "tabPodeImportar,tabOrdemImport,tabGeraChave) "
                SQL = SQL & "VALUES ("
                SQL = SQL & "'" & Replace(mtabNome, "'", "''") & "',"
                ' Free-text fields go through CR_fCheckTexto, while names are escaped here by
                ' doubling single quotes.
                SQL = SQL & "'" & CR_fCheckTexto(mtabDescricao) & "',"
                SQL = SQL & mtabClasse & ","
                SQL = SQL & mtabOcorrencia & ","
                SQL = SQL & "'" & Replace(mtabNomeExterno, "'", "''") & "',"
                SQL = SQL & mtabTipo & ","
                SQL = SQL & "'" & CR_fCheckTexto(mtabObserv) & "',"
                SQL = SQL & mtabFatorIndividual & ","
                SQL = SQL & mtabPodeImportar & ","
                SQL = SQL & mtabOrdemImport & ","
                SQL = SQL & mtabGeraChave & ")"
            End If
        Else
            If pModo = 1 Then
                Call MsgBox6("Tabela já existe!", MsgBoxStyle.Critical, "Método: Salva")
                mvarRetorno = 3
                GoTo FIM
            Else
                SQL = "UPDATE DCN_TABELA SET    "
                SQL = SQL & "tabDescricao ='" & CR_fCheckTexto(mtabDescricao) & "'"
                SQL = SQL & ",tabClasse =" & mtabClasse
                SQL = SQL & ",tabObserv ='" & CR_fCheckTexto(mtabObserv) & "'"
                SQL = SQL & ",tabOcorrencias =" & mtabOcorrencia
                SQL = SQL & ",tabNomeExterno ='" & Replace(mtabNomeExterno, "'", "''") & "'"
                SQL = SQL & ",tabTipo =" & mtabTipo
                SQL = SQL & ",tabFatorIndividual =" & mtabFatorIndividual
                SQL = SQL & ",tabPodeImportar=" & mtabPodeImportar
                SQL = SQL & ",tabOrdemImport=" & mtabOrdemImport
                SQL = SQL & ",tabGeraChave=" & mtabGeraChave
                SQL = SQL & " WHERE tabNome='" & Replace(mtabNome, "'", "''") & "'"
            End If
        End If
        mvarCn.Execute(SQL)
        mvarRetorno = 0
' mRs is still open from the existence check, and it is closed on every exit, including after an
' error.
FIM:
        If Not mRs Is Nothing Then
            mRs.Close()
        End If
        mRs = Nothing
        Exit Sub
Erro:
        Call MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: Salva")
        mvarRetorno = 2
        Resume FIM
    End Sub

    ''' <summary>
    ''' Copies the current recordset row into the fields and sets Retorno to 0, or to 1 when no set
    ''' is open or it is at EOF. Error 5 shows a message and resumes with the next field, so one bad
    ''' value leaves that field unchanged while the rest still load. Any other error sets 2.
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


        mtabNome = mvarDset.Fields("TabNome").Value
        mtabDescricao = "" & mvarDset.Fields("tabDescricao").Value
        mtabClasse = Val(mvarDset.Fields("TabClasse").Value)
        mtabObserv = "" & mvarDset.Fields("tabObserv").Value
        ' The "0" prefix maps a null column to 0, e.g. 250 becomes "0250" and converts back to
        ' 250.
        mtabOcorrencia = 0 & mvarDset.Fields("tabOcorrencias").Value
        mtabTamRegistro = 0 & mvarDset.Fields("tabTamRegistro").Value
        mtabNomeExterno = "" & mvarDset.Fields("tabNomeExterno").Value
        mtabTipo = 0 & mvarDset.Fields("tabTipo").Value

        ' A null individual factor loads as 1.
        If IsDBNull(mvarDset.Fields("tabFatorIndividual").Value) Then
            mtabFatorIndividual = 1
        Else
            mtabFatorIndividual = mvarDset.Fields("tabFatorIndividual").Value
        End If
        mtabPodeImportar = 0 & mvarDset.Fields("tabPodeImportar").Value
        ' Reset first so a null family loads as 0. A stored -1 is copied directly because
        ' prefixing "0" would give "0-1", which does not convert to a number.
        mtabFamiliaDados = 0
        If Not IsDBNull(mvarDset.Fields("TabFamiliaDados").Value) Then
            mtabFamiliaDados = If(mvarDset.Fields("TabFamiliaDados").Value = -1,
                    mvarDset.Fields("TabFamiliaDados").Value,
                    0 & mvarDset.Fields("TabFamiliaDados").Value)
        End If

        mtabOrdemImport = 0 & mvarDset.Fields("TabOrdemImport").Value
        mtabGeraChave = 0 & mvarDset.Fields("tabGeraChave").Value
        mtabDono = 0 & mvarDset.Fields("tabDono").Value

        mvarRetorno = 0
        Exit Sub
TrataErro:
        Call MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: MoveDados")
        If Err.Number = 5 Then
            Resume Next
        End If
        mvarRetorno = 2
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Deletes the row named by TabNome. Retorno is 0 even when no row matched, since the affected
    ''' row count is not checked.
    ''' </summary>
    Public Sub Exclui()
        Dim SQL As String = ""

        On Error GoTo Erro

        SQL = "DELETE FROM DCN_TABELA WHERE tabNome='" & Replace(mtabNome, "'", "''") & "'"

        mvarCn.Execute(SQL)
        mvarRetorno = 0
        Exit Sub
Erro:
        Call MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: Exclui")
        mvarRetorno = 2
        Exit Sub
    End Sub

    Public WriteOnly Property TipoBanco() As Int16
        Set(ByVal Value As Int16)
            mvarTipoBanco = Value
        End Set
    End Property

    ''' <summary>
    ''' Advances the set opened by MontaSet or BuscaTabImport and loads the new row. Retorno 1 means
    ''' the end was reached or no set is open, which serves as the loop's stop signal.
    ''' </summary>
    Public Sub LeProximo()
        On Error GoTo TrataErro
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        mvarDset.MoveNext()
        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            Call sMoveDados()
        End If
        Exit Sub
TrataErro:
        Call MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Método: LeProximo")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Assigning a connection also turns TotalSet back on.
    ''' </summary>
    Public WriteOnly Property BD() As Connection
        Set(ByVal Value As Connection)
            mvarCn = Value
            mvarTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Int16
        Get
            Return mvarRetorno
        End Get
    End Property

    Public ReadOnly Property NroRegistros() As Integer
        Get
            Return mvarNroRegs
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property

    Private Sub Class_Initialize_VB6()
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Closes only the recordset; the connection received through BD stays open for its owner.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        If Not mvarDset Is Nothing Then
            mvarDset.Close()
        End If
        mvarDset = Nothing

    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not consulted, and since the class has no finalizer, this cleanup runs
    ''' only through an explicit Dispose call.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
