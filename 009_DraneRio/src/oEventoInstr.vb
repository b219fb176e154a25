''' <summary>
''' Reads, inserts, updates and deletes the links between an event discipline and its instructors in
''' TRN_EVENTO_INSTRUTOR, joined to TRN_INSTRUTOR for the instructor's name. The caller first hands
''' over an open connection through BD and fills the key properties. MontaSet then selects every
''' instructor row for the company, course, event and discipline, and copies the first row into the
''' properties through sMoveDados. LeProximo advances through the same recordset. Salva and Exclui
''' act on the full five-field key. Every public method reports its outcome through Retorno rather
''' than by raising errors.
''' </summary>
Friend Class oEventoInstr
    Implements IDisposable
    '##MODELID=3DB931D502CC
    Private mvarCn As ADODB.Connection
    '##MODELID=3DC7CD491EA6
    Private mvarDset As ADODB.Recordset
    '##MODELID=3DC995530032
    Private mvarRetorno As Short

    '##ModelId=4001F76903D9
    Private mievCodEmpresa As String
    '##ModelId=4001F77201DE
    Private mievCodCurso As String
    '##ModelId=4001F7750172
    Private mievCodEvento As String
    '##ModelId=4001F79900E0
    Private mievCodDisciplina As String
    '##ModelId=4001F7DC033F
    Private mievCodInstrutor As String
    '##ModelId=4001FADB02CE
    Private mitrNome As String

    '##ModelId=4001F76903D9
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mievCodEmpresa
        End Get
        Set(ByVal Value As String)
            ' These key fields serve both as query filters and as holders of the current row,
            ' because sMoveDados overwrites all five with the values it reads.
            mievCodEmpresa = Value
        End Set
    End Property

    '##ModelId=4001F77201DE
    Public Property CodCurso() As String
        Get
            CodCurso = mievCodCurso
        End Get
        Set(ByVal Value As String)
            mievCodCurso = Value
        End Set
    End Property

    '##ModelId=4001F7750172
    Public Property CodEvento() As String
        Get
            CodEvento = mievCodEvento
        End Get
        Set(ByVal Value As String)
            mievCodEvento = Value
        End Set
    End Property

    '##ModelId=4001F79900E0
    Public Property CodDisciplina() As String
        Get
            CodDisciplina = mievCodDisciplina
        End Get
        Set(ByVal Value As String)
            mievCodDisciplina = Value
        End Set
    End Property

    '##ModelId=4001F7DC033F
    Public Property CodInstrutor() As String
        Get
            CodInstrutor = mievCodInstrutor
        End Get
        Set(ByVal Value As String)
            mievCodInstrutor = Value
        End Set
    End Property

    '##ModelId=4001FADB02CE
    Public ReadOnly Property NomeInstrutor() As String
        Get
            ' Has no setter; it is filled only by sMoveDados from the joined itrNome column, so it
            ' stays empty until MontaSet finds a row.
            NomeInstrutor = mitrNome
        End Get
    End Property

    '##ModelId=3DB9333502CC
    Public Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' The class never opens or closes this connection. Only MontaSet tests it for Nothing;
            ' in Salva and Exclui a missing connection makes Execute fail, and the error handler
            ' turns that into Retorno 2.
            mvarCn = Value
        End Set
    End Property

    '##ModelId=3DC99576029C
    Public ReadOnly Property Retorno() As Short
        Get
            ' Codes set in this class: 0 success, 1 no row or past the last row, 2 error, 15 the
            ' key already exists on insert, 45 the key is not found when not inserting.
            Retorno = mvarRetorno
        End Get
    End Property

    Private Function SqlTexto(ByVal pValor As String) As String
        ' Doubles each single quote so that a value can sit inside a quoted SQL literal; for
        ' example a'b becomes a''b.
        SqlTexto = Replace(pValor, "'", "''")
    End Function

    '##ModelId=3DB94A86000F
    Public Sub MontaSet(ByVal pModo As Short)
        Dim ssql As String

        ssql = ""
        ' Checked before the error handler is armed, so this case shows its own message box and
        ' sets Retorno 2 instead of going through CR_TrataErros.
        If mvarCn Is Nothing Then
            VBLibrary.VB6Methods.MsgBox6("oEventoInstr:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If
        On Error GoTo Trata_Erro
        'Desfaz o set anterior, caso esteja montado.
        If Not mvarDset Is Nothing Then
            ' Closing the previous recordset lets MontaSet be called again with new keys without
            ' leaving the earlier result open.
            mvarDset.Close()
            mvarDset = Nothing
        End If
        ssql = "SELECT TRN_EVENTO_INSTRUTOR.*,TRN_INSTRUTOR.itrNome "
        ssql = ssql & " FROM TRN_EVENTO_INSTRUTOR, TRN_INSTRUTOR"
        ssql = ssql & " WHERE "
        ' Joins each link to its instructor on both company and instructor code. A link whose
        ' instructor is missing from TRN_INSTRUTOR is therefore left out of the result.
        ssql = ssql & " ievCodEmpresa=itrCodEmpresa"
        ssql = ssql & " AND ievCodInstrutor=itrCodInstrutor"
        ssql = ssql & " AND ievCodEmpresa ='" & SqlTexto(mievCodEmpresa) & "'"
        ssql = ssql & " AND ievCodCurso ='" & SqlTexto(mievCodCurso) & "'"
        ssql = ssql & " AND ievCodEvento ='" & SqlTexto(mievCodEvento) & "'"
        ssql = ssql & " AND ievCodDisciplina ='" & SqlTexto(mievCodDisciplina) & "'"
        ' The instructor ordering fixes the order in which LeProximo returns rows.
        ssql = ssql & " ORDER BY ievCodInstrutor ASC"

        mvarDset = mvarCn.Execute(ssql, , 0)

        ' With no matching rows the properties keep their current values and Retorno becomes 1.
        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            sMoveDados()
        End If
        Exit Sub
Trata_Erro:
        ' Any failure in building or running the query ends here, and Retorno becomes 2.
        CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub

    '##ModelId=3DBBC74D02BD
    Public Sub Salva(ByVal pModo As Short)
        Dim ssql As String
        Dim wrs As ADODB.Recordset
        Dim wModo As Short

        ssql = ""
        'verifica se é insert ou update
        On Error GoTo Trata_Erro

        ssql = "SELECT * FROM TRN_EVENTO_INSTRUTOR"
        ssql = ssql & " WHERE "
        ssql = ssql & " ievCodEmpresa ='" & SqlTexto(mievCodEmpresa) & "'"
        ssql = ssql & " AND ievCodCurso ='" & SqlTexto(mievCodCurso) & "'"
        ssql = ssql & " AND ievCodEvento ='" & SqlTexto(mievCodEvento) & "'"
        ssql = ssql & " AND ievCodDisciplina ='" & SqlTexto(mievCodDisciplina) & "'"
        ssql = ssql & " AND ievCodInstrutor ='" & SqlTexto(mievCodInstrutor) & "'"

        wrs = mvarCn.Execute(ssql, , 0)
        ' The lookup result combined with pModo decides the action. No row with pModo 1 means
        ' insert, and an existing row with pModo 1 gives 15. No row with another pModo gives 45,
        ' and an existing row with another pModo means update. For example, pModo 2 with no
        ' matching row writes nothing and returns 45.
        If wrs.EOF Then
            If pModo = 1 Then
                wModo = 1
            Else
                'não é pra inserir, então deu erro
                mvarRetorno = 45
                'Arquivo não encontrado no banco de dados
                GoTo Sai_Ok
            End If
        Else
            If pModo = 1 Then
                mvarRetorno = 15
                'Arquivo já está cadastrado no banco de dados
                GoTo Sai_Ok
            Else
                wModo = 0
            End If
        End If
        If wModo = 1 Then
            'inserir
            ssql = "INSERT INTO TRN_EVENTO_INSTRUTOR("
            ssql = ssql & "ievCodEmpresa,"
            ssql = ssql & "ievCodCurso,"
            ssql = ssql & "ievCodEvento,"
            ssql = ssql & "ievCodDisciplina,"
            ssql = ssql & "ievCodInstrutor)"
            ssql = ssql & " VALUES ("
            ssql = ssql & "'" & SqlTexto(mievCodEmpresa) & "',"
            ssql = ssql & "'" & SqlTexto(mievCodCurso) & "',"
            ssql = ssql & "'" & SqlTexto(mievCodEvento) & "',"
            ssql = ssql & "'" & SqlTexto(mievCodDisciplina) & "',"
            ssql = ssql & "'" & SqlTexto(mievCodInstrutor) & "')"
        Else
            'update
            ssql = "UPDATE TRN_EVENTO_INSTRUTOR SET "
            ssql = ssql & " ievCodInstrutor ='" & SqlTexto(mievCodInstrutor) & "'"
            ssql = ssql & " WHERE "
            ssql = ssql & " ievCodEmpresa ='" & SqlTexto(mievCodEmpresa) & "'"
            ssql = ssql & " AND ievCodCurso ='" & SqlTexto(mievCodCurso) & "'"
            ssql = ssql & " AND ievCodEvento ='" & SqlTexto(mievCodEvento) & "'"
            ssql = ssql & " AND ievCodDisciplina ='" & SqlTexto(mievCodDisciplina) & "'"
            ssql = ssql & " AND ievCodInstrutor ='" & SqlTexto(mievCodInstrutor) & "'"
        End If

        ' Retorno is set to 0 only after Execute returns without raising an error.
        mvarCn.Execute(ssql, , ADODB.CommandTypeEnum.adCmdUnspecified)
        mvarRetorno = 0
Sai_Ok:
        ' Reached on success, on the 15 and 45 exits, and through Resume after an error, so the
        ' lookup recordset is closed on every path that opened it.
        If Not wrs Is Nothing Then
            wrs.Close()
        End If
        wrs = Nothing
        Exit Sub
Trata_Erro:
        CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Método: Salva")
        mvarRetorno = 2
        Resume Sai_Ok
    End Sub

    '##ModelId=3DB94BF5000F
    Private Sub sMoveDados()

        On Error GoTo Trata_Erro
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            'Recordset não montado
            Exit Sub
        End If
        If mvarDset.EOF Then
            mvarRetorno = 1
            'Recordset EOF
            Exit Sub
        End If
        ' A null column becomes an empty string, so the properties never hold DBNull.
        If IsDBNull(mvarDset.Fields!ievCodEmpresa.Value) Then
            mievCodEmpresa = ""
        Else
            mievCodEmpresa = mvarDset.Fields!ievCodEmpresa.Value
        End If
        If IsDBNull(mvarDset.Fields!ievCodCurso.Value) Then
            mievCodCurso = ""
        Else
            mievCodCurso = mvarDset.Fields!ievCodCurso.Value
        End If
        If IsDBNull(mvarDset.Fields!ievCodEvento.Value) Then
            mievCodEvento = ""
        Else
            mievCodEvento = mvarDset.Fields!ievCodEvento.Value
        End If
        If IsDBNull(mvarDset.Fields!ievCodDisciplina.Value) Then
            mievCodDisciplina = ""
        Else
            mievCodDisciplina = mvarDset.Fields!ievCodDisciplina.Value
        End If
        If IsDBNull(mvarDset.Fields!ievCodInstrutor.Value) Then
            mievCodInstrutor = ""
        Else
            mievCodInstrutor = mvarDset.Fields!ievCodInstrutor.Value
        End If
        ' Uses concatenation with an empty string in place of the IsDBNull checks used for the key
        ' columns.
        mitrNome = "" & mvarDset.Fields!itrNome.Value
        mvarRetorno = 0
        Exit Sub
Trata_Erro:
        'O retorno da função depende do erro. Se for geral coloco o "2", mas se for
        'algum erro que eu queira tratar, fazer uma descrição específica, coloco os
        'abaixo de 0 e acima de 6400 ex: não encontrei nenhum registro com o codigo
        'passado, coloco um retorno = 1, sem trace nem nada, e na tela exibo a msg
        'pois sei no que deu...

        CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Método: MoveDados")
        ' Errors while copying fields leave some properties updated and others not, and Retorno
        ' becomes 2.
        mvarRetorno = 2
    End Sub

    '##ModelId=3DC7C8E10119
    Public Sub Exclui()
        Dim sSql As String

        sSql = ""
        On Error GoTo Trata_Erro

        sSql = "DELETE FROM TRN_EVENTO_INSTRUTOR"
        sSql = sSql & " WHERE "
        sSql = sSql & " ievCodEmpresa ='" & SqlTexto(mievCodEmpresa) & "'"
        sSql = sSql & " AND ievCodCurso ='" & SqlTexto(mievCodCurso) & "'"
        sSql = sSql & " AND ievCodEvento ='" & SqlTexto(mievCodEvento) & "'"
        sSql = sSql & " AND ievCodDisciplina ='" & SqlTexto(mievCodDisciplina) & "'"
        sSql = sSql & " AND ievCodInstrutor ='" & SqlTexto(mievCodInstrutor) & "'"
        ' Deletes the rows that match all five keys. Retorno is 0 even when nothing matched,
        ' because the affected row count is not checked.
        mvarCn.Execute(sSql, , ADODB.CommandTypeEnum.adCmdUnspecified)
        mvarRetorno = 0
        Exit Sub
Trata_Erro:
        CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Método: Exclui")
        mvarRetorno = 2
    End Sub

    '##ModelId=3DC7CADA00F0
    Public Sub LeProximo()
        Dim sSql As String

        sSql = ""
        ' Errors here are not routed to CR_TrataErros; execution simply continues at the next
        ' statement.
        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            'Recordset não montado
            GoTo Fim
        End If
        mvarDset.MoveNext()
        ' After the last row has been read, Retorno becomes 1 and the properties keep that row's
        ' values, so callers can loop while Retorno is 0.
        If mvarDset.EOF Then
            mvarRetorno = 1
            'última linha da tabela já foi lida
            GoTo Fim
        End If
        ' Replaces all five key properties with those of the new row, so a later Salva or Exclui
        ' acts on this row.
        sMoveDados()
Fim:
    End Sub

    '##ModelId=3DB934AA00EA
    Private Sub Class_Initialize_VB6()
    End Sub

    '##ModelId=3DB934AA00FA
    Private Sub Class_Terminate_VB6()
        ' Errors are ignored so that closing an already closed recordset does not stop cleanup;
        ' the connection is left for its owner to close.
        On Error Resume Next
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
        End If
        mvarDset = Nothing
    End Sub

    '##ModelId=4001F7EA02F8
    Public Sub New()
        MyBase.New()

        'Inicializações
        mvarCn = Nothing
        mvarDset = Nothing
        ' The keys start as empty strings, so queries compare against empty text until the caller
        ' sets them.
        mievCodEmpresa = ""
        mievCodCurso = ""
        mievCodEvento = ""
        mievCodDisciplina = ""
        mievCodInstrutor = ""
        mitrNome = ""

        Class_Initialize_VB6()
    End Sub

    '##ModelId=4001F7EA031C
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    '##ModelId=4001F7EA031C
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The recordset is released whatever the value of disposing.
        Class_Terminate_VB6()
    End Sub
End Class
