' Keeps one GPS_VALORES row in memory, identified by company code, GPS code and competence, and
' moves it to and from the database through an ADO connection the caller supplies. Reading starts
' with MontaSet, which loads the first matching row into the fields and keeps the recordset open
' so LeProximo can step through the rest. Writing is BuscaChave followed by Salva: BuscaChave
' records whether the key already exists, and Salva uses that to choose INSERT or UPDATE. Most
' methods report their outcome in Retorno (0 success, 1 no row or end of set, 2 error), while
' BuscaChave returns a Boolean instead. Statements are written with $[...], % and # markers and
' passed to the shared CR_Traduz translator before running, except in SalvaRetGer, which builds a
' plain statement.
Option Strict Off
Option Explicit On

Imports VBLibrary

Friend Class o76GpsValores
    Implements IDisposable

    Private Const ctObj As String = "o76GpsValores"

    ''' <summary>
    ''' Result of the last BuscaChave: True when a row with the current three key values was found,
    ''' which makes Salva issue an UPDATE instead of an INSERT.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after a BuscaChave whose query actually ran. Salva refuses to run while this is
    ''' False, and nothing resets it afterwards, so later Salva calls reuse the earlier existence
    ''' result.
    ''' </summary>
    Private mBuscaChave As Boolean

    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Status read through Retorno: 0 success, 1 empty set or end of set, 2 error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet drops the GPS-code filter and returns every GPS code for the company and
    ''' competence.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 in New. MontaSet and BuscaChave refuse to run until BDClasse sets another
    ''' value.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' Filled only from the GPRS side of the MontaSet join, so it stays empty after BuscaChave or
    ''' Salva.
    ''' </summary>
    Private mgrpDenominacao As String

    Private mgpsCodEmpresa As String
    Private mgpsCodGPS As Short
    Private mgpsCompet As Integer
    Private mgpsValorRet As Double
    Private mgpsVlrPgCoop As Double
    Private mgpsVlrFatTom As Double
    Private mgpsValor1 As Double
    Private mgpsValor2 As Double
    Private mgpsValor3 As Double

    '--> Propriedades publicas
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mgpsCodEmpresa
        End Get
        Set(ByVal Value As String)
            mgpsCodEmpresa = Value
        End Set
    End Property

    Public Property CodGPS() As Short
        Get
            CodGPS = mgpsCodGPS
        End Get
        Set(ByVal Value As Short)
            mgpsCodGPS = Value
        End Set
    End Property

    Public Property Compet() As Integer
        Get
            Compet = mgpsCompet
        End Get
        Set(ByVal Value As Integer)
            mgpsCompet = Value
        End Set
    End Property

    ''' <summary>
    ''' Zeroes all six value columns for every GPS code of the current company and competence,
    ''' because mgpsCodGPS is not part of the filter. Single quotes are doubled by hand, so a
    ''' company code AB'C is sent as 'AB''C'. Errors go through CR_TrataErros and leave Retorno at
    ''' 2.
    ''' </summary>
    Public Sub SalvaRetGer()

        Dim mSQL As String
        '--> Inicializacao de variaveis
        mSQL = ""

        On Error GoTo LeTrataErro

        mSQL = "UPDATE GPS_VALORES SET "
        mSQL = mSQL & "gpsValorRet = 0,"
        mSQL = mSQL & "gpsVlrPgCoop = 0,"
        mSQL = mSQL & "gpsVlrFatTom = 0,"

        mSQL = mSQL & "gpsValor1 = 0,"
        mSQL = mSQL & "gpsValor2 = 0,"
        mSQL = mSQL & "gpsValor3 = 0"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " gpsCodEmpresa ='" & Replace(mgpsCodEmpresa, "'", "''") & "'"
        mSQL = mSQL & " AND gpsCompet = " & mgpsCompet

        mCnx.Execute(mSQL)
        mRetorno = 0
LeTrataFim:
        Exit Sub

LeTrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mRetorno = 2
        Resume LeTrataFim

    End Sub
    Public Property ValorRet() As Double
        Get
            ValorRet = mgpsValorRet
        End Get
        Set(ByVal Value As Double)
            mgpsValorRet = Value
        End Set
    End Property

    Public Property VlrPgCoop() As Double
        Get
            VlrPgCoop = mgpsVlrPgCoop
        End Get
        Set(ByVal Value As Double)
            mgpsVlrPgCoop = Value
        End Set
    End Property

    Public Property VlrFatTom() As Double
        Get
            VlrFatTom = mgpsVlrFatTom
        End Get
        Set(ByVal Value As Double)
            mgpsVlrFatTom = Value
        End Set
    End Property

    Public Property Valor1() As Double
        Get
            Valor1 = mgpsValor1
        End Get
        Set(ByVal Value As Double)
            mgpsValor1 = Value
        End Set
    End Property

    Public Property Valor2() As Double
        Get
            Valor2 = mgpsValor2
        End Get
        Set(ByVal Value As Double)
            mgpsValor2 = Value
        End Set
    End Property

    Public Property Valor3() As Double
        Get
            Valor3 = mgpsValor3
        End Get
        Set(ByVal Value As Double)
            mgpsValor3 = Value
        End Set
    End Property

    '--> Propriedade para recebimento do objeto Connection
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection also switches mTotalSet on. To filter by CodGPS, set TotalSet
            ' = False after BDConexao, not before it.
            mTotalSet = True
        End Set
    End Property

    '--> Propriedade com o retorno do ultimo metodo executado
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property


    '--> Retorna um set de dados a partir da propriedade OrdemSet
    Public Sub MontaSet()
        On Error GoTo LeTrataErro

        Dim mSQL As String
        '--> Inicializacao de variaveis
        mSQL = ""

        '--> Declaracoes de propriedade para uso
        If mCnx Is Nothing Then
            mRetorno = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        '--> Declaracoes de propriedade para uso
        If mTipoBanco = -1 Then
            mRetorno = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset

        '--> Montagem da instrucao SQL
        mSQL = "SELECT * FROM GPRS, GPS_VALORES"
        mSQL = mSQL & " WHERE "
        ' The company code goes inside $[...] and integer keys take a % prefix. CR_Traduz turns
        ' this marked text into the statement that is executed.
        mSQL = mSQL & " gpsCodEmpresa =$[" & mgpsCodEmpresa & "]"
        mSQL = mSQL & " AND gpsCompet = %" & mgpsCompet
        mSQL = mSQL & " AND gpsCodEmpresa =grpCodEmpresa"
        mSQL = mSQL & " AND gpsCodgps =grpCodGrps"

        ' With mTotalSet False only the single GPS code in CodGPS is returned. For example,
        ' company "01" with competence 202301 and TotalSet True yields one row per GPS code.
        If Not mTotalSet Then
            mSQL = mSQL & " AND gpsCodGPS = %" & mgpsCodGPS
        End If

        Dim mSQLGer As CRSql80.CRSql = oSQL

        If mSQLGer.CR_Traduz(mSQL, False) Then
            mDset = mCnx.Execute(mSQLGer.CR_SQLGerado, , 0)
        Else
            mRetorno = oErr.CR_ExibeErros(1019, mSQLGer.CR_MsgErro & vbNewLine & mSQLGer.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        mSQLGer = Nothing

        ' An empty result leaves the fields as they were and sets Retorno to 1.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        ' Copies the first row into the fields and sets Retorno to 0. The recordset stays open for
        ' LeProximo.
        Call sMoveDados()

        Exit Sub

LeTrataErro:
        mRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    Public ReadOnly Property Denominacao() As String
        Get
            Denominacao = mgrpDenominacao
        End Get
    End Property

    '--> Retorna o sucesso ou nao da pesquisa direta
    Public Function BuscaChave() As Boolean
        On Error GoTo LeTrataErro

        Dim mSQL As String
        '--> Inicializacao de variaveis
        mSQL = ""

        '--> Assume a variavel como falsa
        mBuscaChave = False
        ' Both flags start False, so any early exit leaves Salva blocked.
        BuscaChave = False

        '--> Verifica se o comando Connection foi instanciado
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        '--> Verifica se o comando Connection foi instanciado
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        '--> Montagem da instrucao SQL
        mSQL = "SELECT * FROM GPS_VALORES"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " gpsCodEmpresa =$[" & mgpsCodEmpresa & "]"
        mSQL = mSQL & " AND gpsCodGPS = %" & mgpsCodGPS
        mSQL = mSQL & " AND gpsCompet = %" & mgpsCompet

        Dim rs As ADODB.Recordset
        Dim mSQLGer As CRSql80.CRSql = oSQL

        ' If translation fails, control jumps to LeTrataFim with mBuscaChave still False, so Salva
        ' reports error 1024.
        If mSQLGer.CR_Traduz(mSQL, False) Then
            rs = mCnx.Execute(mSQLGer.CR_SQLGerado, , 0)
        Else
            Call oErr.CR_ExibeErros(1019, mSQLGer.CR_MsgErro & vbNewLine & mSQLGer.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            GoTo LeTrataFim
        End If

        mSQLGer = Nothing

        ' Only the presence of a row matters. Its values are not copied into the fields.
        If rs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        rs.Close()

        ' Reached only after the query ran, whether or not a row was found. This is what enables
        ' Salva.
        mBuscaChave = True

LeTrataFim:
        rs = Nothing

        Exit Function

LeTrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume LeTrataFim
    End Function

    '--> Inclui ou uplica os dados da classe em um novo elemento da base de
    '    dados conforme parametro passado
    Public Sub Salva(ByVal pModo As Short)
        ' BuscaChave must run first for the same three key values. Salva does not re-check
        ' existence, so changing CodEmpresa, CodGPS or Compet in between makes it act on the
        ' earlier result.
        On Error GoTo LeTrataErro

        Dim mSQL As String

        '--> Inicializacao de variaveis
        mSQL = ""

        '--> Tratamento para permitir update ou insert
        If Not mBuscaChave Then
            '--> Apresenta erro - executar o metodo BuscaChave para
            '    determinar a estapa da instancia da classe.
            mRetorno = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        '--> Faz o tratamento do comando SQL
        Select Case mChaveExiste
            Case False
                ' The key comes from the current properties. Double values take a # prefix for
                ' CR_Traduz.
                mSQL = "INSERT INTO GPS_VALORES("
                mSQL = mSQL & "gpsCodEmpresa,"
                mSQL = mSQL & "gpsCodGPS,"
                mSQL = mSQL & "gpsCompet,"
                mSQL = mSQL & "gpsValorRet,"
                mSQL = mSQL & "gpsVlrPgCoop,"
                mSQL = mSQL & "gpsVlrFatTom,"
                mSQL = mSQL & "gpsValor1,"
                mSQL = mSQL & "gpsValor2,"
                mSQL = mSQL & "gpsValor3)"
                mSQL = mSQL & " VALUES ("
                mSQL = mSQL & "$[" & mgpsCodEmpresa & "],"
                mSQL = mSQL & "%" & mgpsCodGPS & ","
                mSQL = mSQL & "%" & mgpsCompet & ","
                mSQL = mSQL & "#" & mgpsValorRet & ","
                mSQL = mSQL & "#" & mgpsVlrPgCoop & ","
                mSQL = mSQL & "#" & mgpsVlrFatTom & ","
                mSQL = mSQL & "#" & mgpsValor1 & ","
                mSQL = mSQL & "#" & mgpsValor2 & ","
                mSQL = mSQL & "#" & mgpsValor3 & ")"

            Case Else
                ' The three key columns are only in the WHERE clause, so an UPDATE never changes
                ' the key.
                mSQL = "UPDATE GPS_VALORES SET "
                mSQL = mSQL & "gpsValorRet = #" & mgpsValorRet & ","
                mSQL = mSQL & "gpsVlrPgCoop = #" & mgpsVlrPgCoop & ","
                mSQL = mSQL & "gpsVlrFatTom = #" & mgpsVlrFatTom & ","
                mSQL = mSQL & "gpsValor1 = #" & mgpsValor1 & ","
                mSQL = mSQL & "gpsValor2 = #" & mgpsValor2 & ","
                mSQL = mSQL & "gpsValor3 = #" & mgpsValor3
                mSQL = mSQL & " WHERE "
                mSQL = mSQL & " gpsCodEmpresa =$[" & mgpsCodEmpresa & "]"
                mSQL = mSQL & " AND gpsCodGPS = %" & mgpsCodGPS
                mSQL = mSQL & " AND gpsCompet = %" & mgpsCompet
        End Select

        Dim mSQLGer As CRSql80.CRSql = oSQL

        If mSQLGer.CR_Traduz(mSQL, False) Then
            mCnx.Execute(mSQLGer.CR_SQLGerado)
        Else
            Call oErr.CR_ExibeErros(1019, mSQLGer.CR_MsgErro & vbNewLine & mSQLGer.CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If

        mSQLGer = Nothing

        '--> Retorno para tratamento de erro no aplicativo chamador
        mRetorno = 0

LeTrataFim:
        Exit Sub

LeTrataErro:
        ' When CR_ExibeErros returns 4, Resume re-runs the statement that failed. Any other answer
        ' sets Retorno to 2 and exits.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then Resume
        mRetorno = 2
        Resume LeTrataFim

    End Sub

    '--> Move os dados do RecordSet para a Classe
    Private Sub sMoveDados()
        On Error GoTo LeTrataErro


        ' Called by MontaSet and LeProximo. When no current row exists it signals 1 and changes no
        ' field.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If


        ' A database NULL becomes "" for the company code and 0 for numeric columns, so the
        ' properties never carry Null.
        If VB6VariantMethods.IsNull6(mDset.Fields("gpsCodEmpresa").Value) Then
            mgpsCodEmpresa = ""
        Else
            mgpsCodEmpresa = mDset.Fields("gpsCodEmpresa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("gpsCodGPS").Value) Then
            mgpsCodGPS = 0
        Else
            ' The key fields are overwritten from the row, so a later Salva or Exclui targets the
            ' row most recently loaded.
            mgpsCodGPS = mDset.Fields("gpsCodGPS").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("gpsCompet").Value) Then
            mgpsCompet = 0
        Else
            mgpsCompet = mDset.Fields("gpsCompet").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("gpsValorRet").Value) Then
            mgpsValorRet = 0
        Else
            ' Non-null amounts go through CR_fFormataValor before being stored as Double.
            mgpsValorRet = oLib.CR_fFormataValor(mDset.Fields("gpsValorRet").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("gpsVlrPgCoop").Value) Then
            mgpsVlrPgCoop = 0
        Else
            mgpsVlrPgCoop = oLib.CR_fFormataValor(mDset.Fields("gpsVlrPgCoop").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("gpsVlrFatTom").Value) Then
            mgpsVlrFatTom = 0
        Else
            mgpsVlrFatTom = oLib.CR_fFormataValor(mDset.Fields("gpsVlrFatTom").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("gpsValor1").Value) Then
            mgpsValor1 = 0
        Else
            mgpsValor1 = oLib.CR_fFormataValor(mDset.Fields("gpsValor1").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("gpsValor2").Value) Then
            mgpsValor2 = 0
        Else
            mgpsValor2 = oLib.CR_fFormataValor(mDset.Fields("gpsValor2").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("gpsValor3").Value) Then
            mgpsValor3 = 0
        Else
            mgpsValor3 = oLib.CR_fFormataValor(mDset.Fields("gpsValor3").Value)
        End If
        ' This column exists only in the MontaSet join, so reading a recordset without GPRS
        ' columns fails here and returns 2.
        If VB6VariantMethods.IsNull6(mDset.Fields("grpDenominacao").Value) Then
            mgrpDenominacao = ""
        Else
            mgrpDenominacao = mDset.Fields("grpDenominacao").Value
        End If

        '--> Retorno para tratamento de erro no aplicativo chamador
        mRetorno = 0

LeTrataFim:
        Exit Sub

LeTrataErro:
        mRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
        Resume LeTrataFim

    End Sub

    '--> Apaga a instancia da classe ativa da base de dados
    Public Sub Exclui()
        On Error GoTo LeTrataErro

        Dim mSQL As String

        '--> Inicializacao de variaveis
        mSQL = ""

        '--> Montagem da instrucao SQL
        mSQL = "DELETE FROM GPS_VALORES"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " gpsCodEmpresa =$[" & mgpsCodEmpresa & "]"
        mSQL = mSQL & " AND gpsCodGPS = %" & mgpsCodGPS
        mSQL = mSQL & " AND gpsCompet = %" & mgpsCompet

        Dim mSQLGer As CRSql80.CRSql = oSQL

        If mSQLGer.CR_Traduz(mSQL, False) Then
            mCnx.Execute(mSQLGer.CR_SQLGerado)
        Else
            mRetorno = oErr.CR_ExibeErros(1019, mSQLGer.CR_MsgErro & vbNewLine & mSQLGer.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        mSQLGer = Nothing

        mRetorno = 0

LeTrataFim:
        Exit Sub

LeTrataErro:
        mRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Resume LeTrataFim

    End Sub

    '--> Move o set de dados para o proximo elemento
    '    se fim do set, avisa atraves de retorno de valor
    '    e nao move as propriedades
    Public Sub LeProximo()
        ' Resume Next lets a failed MoveNext fall through to the EOF test instead of going to a
        ' handler.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        Else
            mDset.MoveNext()

            ' At end of set Retorno becomes 1 and the fields keep the last row's values.
            If mDset.EOF Then
                mRetorno = 1
            Else
                Call sMoveDados()
            End If

        End If
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        ' The recordset is closed and the references dropped. The connection received through BDConexao is not closed
        ' here.
        FechaRecordset(mDset)
        ' Dropping mDset makes a later LeProximo return 1.
        mDset = Nothing
        mCnx = Nothing

    End Sub
    Public Sub New()
        MyBase.New()
        '--> Inicializa as proprieades
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        ' -1 marks the database type as unset. It is checked by MontaSet and BuscaChave but not by
        ' Salva, Exclui or SalvaRetGer.
        mTipoBanco = -1
        mgpsCodEmpresa = ""
        mgrpDenominacao = ""
        Class_Initialize_VB6()
    End Sub


    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    Protected Overridable Overloads Sub Dispose(
   ByVal disposing As Boolean)
        ' Runs the VB6-style teardown whatever the disposing flag is.
        Class_Terminate_VB6()
    End Sub

End Class
