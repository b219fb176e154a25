' Reads and writes rows of table ESO_S1200_REMUN_REC_ITENS_PA through an ADODB connection, holding
' one row at a time in the private fields and exposing it as properties. Callers first assign the
' connection (BDConexao) and the database type (BDClasse). MontaSet then selects either one row by
' the ten key columns or, in total mode, every row sharing the first six key columns. It loads the
' current row through sMoveDados, and LeProximo walks the rest. BuscaChave checks whether the
' current key exists and must run before Salva, which inserts or updates from that answer and the
' mode passed in; SalvaDireto inserts without the check, either at once or, for database types 1
' and 2, by queuing statements in SqlDr until a pModo 9 call runs them, and Exclui deletes by key.
' Every statement is written with $[ ], %, # and @ markers and passed through oSQL.CR_Traduz, and
' the outcome is reported in Retorno as 0 done, 1 no row, 2 error.
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoS1200RemRecItPAnt
    Implements IDisposable

    Const ctObj As String = "o77EsoS1200RemRecItPAnt"

    ''' <summary>
    ''' Set by BuscaChave: True when a row with the current ten key values was found. Salva reads it
    ''' to choose INSERT or UPDATE and does not reset it, so after an INSERT it still reads False
    ''' until BuscaChave runs again.
    ''' </summary>
    Dim mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only when the last BuscaChave completed its query. Salva refuses to run while it is
    ''' False, so BuscaChave must come before the first Salva on an instance.
    ''' </summary>
    Dim mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection given through BDConexao. It is never opened or closed here. When it is Nothing,
    ''' MontaSet stops with Retorno 2 and BuscaChave returns False.
    ''' </summary>
    Dim mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo. sMoveDados copies its current row
    ''' into the fields below.
    ''' </summary>
    Dim mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Status of the last operation: 0 done, 1 no row or end of set, 2 error already reported
    ''' through oErr.
    ''' </summary>
    Dim mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters on the first six key columns and orders by the other four. When
    ''' False, it also filters on perRef, ideChaveLocal, CodPessoa and codRubr.
    ''' </summary>
    Dim mTotalSet As Boolean
    Dim mOrdemSet As Short
    ''' <summary>
    ''' -1 means BDClasse was never written, and MontaSet and BuscaChave stop on it. SalvaDireto
    ''' queues statements instead of executing them when this is 1 or 2.
    ''' </summary>
    Dim mTipoBanco As Short = -1
    ''' <summary>
    ''' Declared as Object so it can hold either the date read from the database or the empty string
    ''' sMoveDados stores for NULL. Its text is placed after @ in every statement.
    ''' </summary>
    Dim mDataGeracao As Object
    Dim mHoraGeracao As String = ""
    Dim mCodEmpresa As String = ""
    Dim mCompetencia As Integer
    Dim mcpfTrab As String = ""
    Dim mideChavePeriodo As String = ""
    Dim mperRef As String = ""
    Dim mideEstabLotTpInsc As Short
    Dim mideEstabLotNrInsc As String = ""
    Dim mideEstabLotCodLotacao As String = ""
    Dim mideChaveLocal As String = ""
    Dim mCodPessoa As Integer
    Dim mmatricula As String = ""
    Dim mcodRubr As String = ""
    Dim mideTabRubr As String = ""
    Dim mqtdRubr As Double
    Dim mfatorRubr As Double
    Dim mvrUnit As Double
    Dim mvrRubr As Double
    Dim mindSimples As Short
    Dim mgrauExp As Short
    Dim mcodConv0 As String = ""
    Dim mcodConv1 As String = ""
    Dim mcodConv2 As String = ""
    Dim mcodConv3 As String = ""
    Dim mcodConv4 As String = ""
    Dim mcodConv5 As String = ""
    Dim mcodConv6 As String = ""
    Dim mcodConv7 As String = ""
    Dim mcodConv8 As String = ""
    Dim mcodConv9 As String = ""
    ''' <summary>
    ''' Buffer of translated INSERT statements that SalvaDireto queues for database types 1 and 2.
    ''' For type 1 it starts as "Begin " so the batch can be closed as a block on flush.
    ''' </summary>
    Dim SqlDr As String = ""


    Public Property fatorRubr() As Double
        Get
            fatorRubr = mfatorRubr
        End Get
        Set(ByVal Value As Double)
            mfatorRubr = Value
        End Set
    End Property

    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property

    Public Property ideChavePeriodo() As String
        Get
            ideChavePeriodo = mideChavePeriodo
        End Get
        Set(ByVal Value As String)
            mideChavePeriodo = Value
        End Set
    End Property

    Public Property perRef() As String
        Get
            perRef = mperRef
        End Get
        Set(ByVal Value As String)
            mperRef = Value
        End Set
    End Property

    Public Property ideEstabLotTpInsc() As Short
        Get
            ideEstabLotTpInsc = mideEstabLotTpInsc
        End Get
        Set(ByVal Value As Short)
            mideEstabLotTpInsc = Value
        End Set
    End Property

    Public Property ideEstabLotNrInsc() As String
        Get
            ideEstabLotNrInsc = mideEstabLotNrInsc
        End Get
        Set(ByVal Value As String)
            mideEstabLotNrInsc = Value
        End Set
    End Property

    Public Property ideEstabLotCodLotacao() As String
        Get
            ideEstabLotCodLotacao = mideEstabLotCodLotacao
        End Get
        Set(ByVal Value As String)
            mideEstabLotCodLotacao = Value
        End Set
    End Property

    Public Property ideChaveLocal() As String
        Get
            ideChaveLocal = mideChaveLocal
        End Get
        Set(ByVal Value As String)
            mideChaveLocal = Value
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property

    Public Property codRubr() As String
        Get
            codRubr = mcodRubr
        End Get
        Set(ByVal Value As String)
            mcodRubr = Value
        End Set
    End Property

    Public Property ideTabRubr() As String
        Get
            ideTabRubr = mideTabRubr
        End Get
        Set(ByVal Value As String)
            mideTabRubr = Value
        End Set
    End Property

    Public Property qtdRubr() As Double
        Get
            qtdRubr = mqtdRubr
        End Get
        Set(ByVal Value As Double)
            mqtdRubr = Value
        End Set
    End Property

    Public Property vrUnit() As Double
        Get
            vrUnit = mvrUnit
        End Get
        Set(ByVal Value As Double)
            mvrUnit = Value
        End Set
    End Property

    Public Property vrRubr() As Double
        Get
            vrRubr = mvrRubr
        End Get
        Set(ByVal Value As Double)
            mvrRubr = Value
        End Set
    End Property

    Public Property indSimples() As Short
        Get
            indSimples = mindSimples
        End Get
        Set(ByVal Value As Short)
            mindSimples = Value
        End Set
    End Property

    Public Property grauExp() As Short
        Get
            grauExp = mgrauExp
        End Get
        Set(ByVal Value As Short)
            mgrauExp = Value
        End Set
    End Property

    Public Property codConv0() As String
        Get
            codConv0 = mcodConv0
        End Get
        Set(ByVal Value As String)
            mcodConv0 = Value
        End Set
    End Property

    Public Property codConv1() As String
        Get
            codConv1 = mcodConv1
        End Get
        Set(ByVal Value As String)
            mcodConv1 = Value
        End Set
    End Property

    Public Property codConv2() As String
        Get
            codConv2 = mcodConv2
        End Get
        Set(ByVal Value As String)
            mcodConv2 = Value
        End Set
    End Property

    Public Property codConv3() As String
        Get
            codConv3 = mcodConv3
        End Get
        Set(ByVal Value As String)
            mcodConv3 = Value
        End Set
    End Property

    Public Property codConv4() As String
        Get
            codConv4 = mcodConv4
        End Get
        Set(ByVal Value As String)
            mcodConv4 = Value
        End Set
    End Property

    Public Property codConv5() As String
        Get
            codConv5 = mcodConv5
        End Get
        Set(ByVal Value As String)
            mcodConv5 = Value
        End Set
    End Property

    Public Property codConv6() As String
        Get
            codConv6 = mcodConv6
        End Get
        Set(ByVal Value As String)
            mcodConv6 = Value
        End Set
    End Property

    Public Property codConv7() As String
        Get
            codConv7 = mcodConv7
        End Get
        Set(ByVal Value As String)
            mcodConv7 = Value
        End Set
    End Property

    Public Property codConv8() As String
        Get
            codConv8 = mcodConv8
        End Get
        Set(ByVal Value As String)
            mcodConv8 = Value
        End Set
    End Property

    Public Property codConv9() As String
        Get
            codConv9 = mcodConv9
        End Get
        Set(ByVal Value As String)
            mcodConv9 = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a connection also switches mTotalSet to True. TotalSet False must therefore be
    ''' written after this property whenever MontaSet should fetch a single row.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Overrides the True that BDConexao sets, so it only takes effect when written after the
    ''' connection.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Type 1 also seeds SqlDr with "Begin ". Any other value leaves SqlDr as it already is.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs the select for the current key values and loads the first row. Retorno is 0 when a row
    ''' was loaded and 1 when none matched. It is 2 for a missing connection, a missing type, a
    ''' failed translation or a runtime error.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo MontaSetErro

        Dim SqlMont As String = ""
        Dim retErr As Short

        If mCnx Is Nothing Then
            retErr = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            retErr = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' A recordset left by an earlier call is closed before the new one replaces it, so at most
        ' one stays open per instance.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset


        ' The first six key columns always filter. For example, with TotalSet True and six given
        ' values, every row sharing them comes back ordered by perRef, ideChaveLocal, CodPessoa
        ' and codRubr, and LeProximo walks them in that order.
        SqlMont = "SELECT * FROM ESO_S1200_REMUN_REC_ITENS_PA"
        SqlMont = SqlMont & " WHERE "
        ' A blank DataGeracao is concatenated here as it stands. Only the INSERT branches turn a
        ' blank date into NULL.
        SqlMont = SqlMont & " DataGeracao = @" & mDataGeracao


        SqlMont = SqlMont & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SqlMont = SqlMont & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SqlMont = SqlMont & " AND Competencia = %" & mCompetencia
        SqlMont = SqlMont & " AND cpfTrab =$[" & mcpfTrab & "]"
        SqlMont = SqlMont & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"

        ' Without total mode, the last four key columns narrow the select to rows matching all ten
        ' current key values.
        If Not mTotalSet Then
            SqlMont = SqlMont & " AND perRef =$[" & mperRef & "]"
            SqlMont = SqlMont & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            SqlMont = SqlMont & " AND CodPessoa = %" & mCodPessoa
            SqlMont = SqlMont & " AND codRubr =$[" & mcodRubr & "]"
        Else
            SqlMont = SqlMont & " ORDER BY perRef, ideChaveLocal, CodPessoa, codRubr ASc"
        End If

        With oSQL
            ' Only CR_SQLGerado, the text CR_Traduz produced, reaches the connection. A False
            ' result is reported with CR_MsgErro and the generated text, and the database is not
            ' touched.
            If .CR_Traduz(SqlMont) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                retErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result leaves every property with its previous value and gives Retorno 1.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            ' sMoveDados sets Retorno itself, to 0 on a full load or 2 on an error.
            Call sMoveDados()
        End If
        Exit Sub

MontaSetErro:

        retErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Checks whether a row with all ten current key values exists and returns True if so. The
    ''' answer is recorded in mChaveExiste and mBuscaChave for Salva. When the connection or type is
    ''' missing, it returns False, leaves Retorno unchanged and leaves mBuscaChave False.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        Dim SqlMont As String = ""
        Dim mDsetBuscaChave As ADODB.Recordset
        Dim retErr As Short

        On Error GoTo BuscaChaveErro
        mBuscaChave = False
        BuscaChave = False
        If mCnx Is Nothing Then
            retErr = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            retErr = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If


        SqlMont = "SELECT * FROM ESO_S1200_REMUN_REC_ITENS_PA"
        SqlMont = SqlMont & " WHERE "
        SqlMont = SqlMont & " DataGeracao = @" & mDataGeracao


        SqlMont = SqlMont & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SqlMont = SqlMont & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SqlMont = SqlMont & " AND Competencia = %" & mCompetencia
        SqlMont = SqlMont & " AND cpfTrab =$[" & mcpfTrab & "]"
        SqlMont = SqlMont & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
        SqlMont = SqlMont & " AND perRef =$[" & mperRef & "]"
        SqlMont = SqlMont & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        SqlMont = SqlMont & " AND CodPessoa = %" & mCodPessoa
        SqlMont = SqlMont & " AND codRubr =$[" & mcodRubr & "]"

        With oSQL
            If .CR_Traduz(SqlMont) Then
                ' A local recordset is used so the set opened by MontaSet and read by LeProximo
                ' keeps its position.
                mDsetBuscaChave = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                retErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo BuscaChaveOut
            End If
        End With

        If mDsetBuscaChave.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' Reached only when the query ran. The normal path and both failure paths all end at
        ' BuscaChaveOut, where the local recordset is closed.
        mBuscaChave = True
BuscaChaveOut:
        FechaRecordset(mDsetBuscaChave)
        mDsetBuscaChave = Nothing
        Exit Function
BuscaChaveErro:

        retErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' Resume BuscaChaveOut clears the error and still passes through the closing of the local
        ' recordset.
        Resume BuscaChaveOut
    End Function
    ''' <summary>
    ''' Chooses the statement from the last BuscaChave and pModo. If no row was found and pModo is
    ''' 1, it inserts; if a row was found and pModo is 2, it updates. Each of the other two
    ''' combinations is reported, with code 45 or 15, and gives Retorno 2 without touching the
    ''' database.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim TpOperSQL As Short
        Dim SqlSalv As String = ""
        Dim retErr As Short

        On Error GoTo SalvaErro
        If Not mBuscaChave Then
            retErr = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo = 1 Then
                TpOperSQL = 1
            Else
                retErr = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                TpOperSQL = 0
            Else
                retErr = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If

' The error handler resumes here when oErr answers 4. The statement is then rebuilt from the
' current field values and executed again.
SalvaRepete:
        If TpOperSQL = 1 Then

            SqlSalv = "INSERT INTO ESO_S1200_REMUN_REC_ITENS_PA("

            SqlSalv = SqlSalv & "DataGeracao,"
            SqlSalv = SqlSalv & "HoraGeracao,"
            SqlSalv = SqlSalv & "CodEmpresa,"
            SqlSalv = SqlSalv & "Competencia,"
            SqlSalv = SqlSalv & "cpfTrab,"
            SqlSalv = SqlSalv & "ideChavePeriodo,"
            SqlSalv = SqlSalv & "perRef,"
            SqlSalv = SqlSalv & "ideEstabLotTpInsc,"
            SqlSalv = SqlSalv & "ideEstabLotNrInsc,"
            SqlSalv = SqlSalv & "ideEstabLotCodLotacao,"
            SqlSalv = SqlSalv & "ideChaveLocal,"
            SqlSalv = SqlSalv & "CodPessoa,"
            SqlSalv = SqlSalv & "matricula,"
            SqlSalv = SqlSalv & "codRubr,"
            SqlSalv = SqlSalv & "ideTabRubr,"
            SqlSalv = SqlSalv & "qtdRubr,"
            SqlSalv = SqlSalv & "fatorRubr,"
            SqlSalv = SqlSalv & "vrUnit,"
            SqlSalv = SqlSalv & "indSimples,"
            SqlSalv = SqlSalv & "grauExp,"
            SqlSalv = SqlSalv & "codConv0,"
            SqlSalv = SqlSalv & "codConv1,"
            SqlSalv = SqlSalv & "codConv2,"
            SqlSalv = SqlSalv & "codConv3,"
            SqlSalv = SqlSalv & "codConv4,"
            SqlSalv = SqlSalv & "codConv5,"
            SqlSalv = SqlSalv & "codConv6,"
            SqlSalv = SqlSalv & "codConv7,"
            SqlSalv = SqlSalv & "codConv8,"
            SqlSalv = SqlSalv & "codConv9,"
            SqlSalv = SqlSalv & "vrRubr)"
            SqlSalv = SqlSalv & " VALUES ("

            ' A blank DataGeracao, such as the empty string sMoveDados stores for NULL, is written
            ' as NULL in the insert.
            If Trim(mDataGeracao) = "" Then
                SqlSalv = SqlSalv & "NULL,"
            Else
                SqlSalv = SqlSalv & "@" & mDataGeracao & ","
            End If

            ' Values are marked by type for CR_Traduz: text inside $[ ], Short and Integer after
            ' %, Double after #, and the date after @. The same markers appear in every statement
            ' of this class.
            SqlSalv = SqlSalv & "$[" & mHoraGeracao & "],"
            SqlSalv = SqlSalv & "$[" & mCodEmpresa & "],"
            SqlSalv = SqlSalv & "%" & mCompetencia & ","
            SqlSalv = SqlSalv & "$[" & mcpfTrab & "],"
            SqlSalv = SqlSalv & "$[" & mideChavePeriodo & "],"
            SqlSalv = SqlSalv & "$[" & mperRef & "],"
            SqlSalv = SqlSalv & "%" & mideEstabLotTpInsc & ","
            SqlSalv = SqlSalv & "$[" & mideEstabLotNrInsc & "],"
            SqlSalv = SqlSalv & "$[" & mideEstabLotCodLotacao & "],"
            SqlSalv = SqlSalv & "$[" & mideChaveLocal & "],"
            SqlSalv = SqlSalv & "%" & mCodPessoa & ","
            SqlSalv = SqlSalv & "$[" & mmatricula & "],"
            SqlSalv = SqlSalv & "$[" & mcodRubr & "],"
            SqlSalv = SqlSalv & "$[" & mideTabRubr & "],"
            SqlSalv = SqlSalv & "#" & mqtdRubr & ","
            SqlSalv = SqlSalv & "#" & mfatorRubr & ","
            SqlSalv = SqlSalv & "#" & mvrUnit & ","
            SqlSalv = SqlSalv & "%" & mindSimples & ","
            SqlSalv = SqlSalv & "%" & mgrauExp & ","
            SqlSalv = SqlSalv & "$[" & mcodConv0 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv1 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv2 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv3 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv4 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv5 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv6 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv7 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv8 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv9 & "],"
            SqlSalv = SqlSalv & "#" & mvrRubr & ")"

        Else

            ' The ten key columns stay out of SET and form the WHERE clause. A changed key
            ' property therefore makes the UPDATE address a different row rather than rename this
            ' one.
            SqlSalv = "UPDATE ESO_S1200_REMUN_REC_ITENS_PA SET "

            SqlSalv = SqlSalv & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
            SqlSalv = SqlSalv & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            SqlSalv = SqlSalv & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
            SqlSalv = SqlSalv & "matricula =$[" & mmatricula & "],"
            SqlSalv = SqlSalv & "ideTabRubr =$[" & mideTabRubr & "],"
            SqlSalv = SqlSalv & "qtdRubr = #" & mqtdRubr & ","
            SqlSalv = SqlSalv & "fatorRubr = #" & mfatorRubr & ","
            SqlSalv = SqlSalv & "vrUnit = #" & mvrUnit & ","
            SqlSalv = SqlSalv & "indSimples = %" & mindSimples & ","
            SqlSalv = SqlSalv & "grauExp = %" & mgrauExp & ","
            SqlSalv = SqlSalv & "codConv0 =$[" & mcodConv0 & "],"
            SqlSalv = SqlSalv & "codConv1 =$[" & mcodConv1 & "],"
            SqlSalv = SqlSalv & "codConv2 =$[" & mcodConv2 & "],"
            SqlSalv = SqlSalv & "codConv3 =$[" & mcodConv3 & "],"
            SqlSalv = SqlSalv & "codConv4 =$[" & mcodConv4 & "],"
            SqlSalv = SqlSalv & "codConv5 =$[" & mcodConv5 & "],"
            SqlSalv = SqlSalv & "codConv6 =$[" & mcodConv6 & "],"
            SqlSalv = SqlSalv & "codConv7 =$[" & mcodConv7 & "],"
            SqlSalv = SqlSalv & "codConv8 =$[" & mcodConv8 & "],"
            SqlSalv = SqlSalv & "codConv9 =$[" & mcodConv9 & "],"
            SqlSalv = SqlSalv & "vrRubr = #" & mvrRubr
            SqlSalv = SqlSalv & " WHERE "

            SqlSalv = SqlSalv & " DataGeracao = @" & mDataGeracao

            SqlSalv = SqlSalv & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            SqlSalv = SqlSalv & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            SqlSalv = SqlSalv & " AND Competencia = %" & mCompetencia
            SqlSalv = SqlSalv & " AND cpfTrab =$[" & mcpfTrab & "]"
            SqlSalv = SqlSalv & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
            SqlSalv = SqlSalv & " AND perRef =$[" & mperRef & "]"
            SqlSalv = SqlSalv & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            SqlSalv = SqlSalv & " AND CodPessoa = %" & mCodPessoa
            SqlSalv = SqlSalv & " AND codRubr =$[" & mcodRubr & "]"
        End If

        With oSQL
            If .CR_Traduz(SqlSalv) Then
                ' The count of affected rows is not read, so an UPDATE that matches no row still
                ' ends with Retorno 0.
                mCnx.Execute(.CR_SQLGerado)
            Else
                retErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Retorno 0 is set only after Execute returned without raising.
        mRetorno = 0

SalvaOut:
        Exit Sub
SalvaErro:
        ' When oErr answers 4, control returns to SalvaRepete and the statement is rebuilt and
        ' retried. Any other answer gives Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then Resume SalvaRepete

        mRetorno = 2
        Resume SalvaOut
    End Sub


    ''' <summary>
    ''' Always inserts and makes no BuscaChave check. pModo 9 flushes the queue instead of
    ''' inserting. For database types 1 and 2, each translated INSERT is appended to SqlDr and
    ''' nothing reaches the database until a pModo 9 call; any other type executes each INSERT at
    ''' once.
    ''' </summary>
    Public Sub SalvaDireto(ByVal pModo As Short)

        Dim TpOperSQL As Short
        Dim SqlSalv As String = ""
        Dim retErr As Short

        On Error GoTo SalvaDiretoErro

        If pModo = 9 Then
            If mTipoBanco = 1 Or mTipoBanco = 2 Then

                ' The buffer runs only when it holds statements, since an empty buffer or the bare
                ' "Begin " seed trims to "" or BEGIN. For example, with type 1 after two inserts,
                ' SqlDr reads "Begin INSERT ...;INSERT ...;" and becomes "Begin INSERT ...;INSERT
                ' ...;End;" before Execute.
                If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then

                    If mTipoBanco = 1 Then
                        SqlDr += "End;"
                    End If

                    mCnx.Execute(SqlDr)
                End If

                ' After a flush the buffer is emptied. For type 1 it is seeded again so the next
                ' batch opens its own block.
                mRetorno = 0
                SqlDr = ""
                If mTipoBanco = 1 Then SqlDr = "Begin "
            Else
                ' These types never queue, so a flush only resets the status and the buffer.
                mRetorno = 0
                SqlDr = ""
            End If
            Exit Sub
        End If
        ' This method has only the INSERT branch, so TpOperSQL is fixed at 1 and the label below
        ' rebuilds that same INSERT on a retry.
        TpOperSQL = 1

SalvaDiretoRepete:
        If TpOperSQL = 1 Then

            SqlSalv = "INSERT INTO ESO_S1200_REMUN_REC_ITENS_PA("

            SqlSalv = SqlSalv & "DataGeracao,"
            SqlSalv = SqlSalv & "HoraGeracao,"
            SqlSalv = SqlSalv & "CodEmpresa,"
            SqlSalv = SqlSalv & "Competencia,"
            SqlSalv = SqlSalv & "cpfTrab,"
            SqlSalv = SqlSalv & "ideChavePeriodo,"
            SqlSalv = SqlSalv & "perRef,"
            SqlSalv = SqlSalv & "ideEstabLotTpInsc,"
            SqlSalv = SqlSalv & "ideEstabLotNrInsc,"
            SqlSalv = SqlSalv & "ideEstabLotCodLotacao,"
            SqlSalv = SqlSalv & "ideChaveLocal,"
            SqlSalv = SqlSalv & "CodPessoa,"
            SqlSalv = SqlSalv & "matricula,"
            SqlSalv = SqlSalv & "codRubr,"
            SqlSalv = SqlSalv & "ideTabRubr,"
            SqlSalv = SqlSalv & "qtdRubr,"
            SqlSalv = SqlSalv & "fatorRubr,"
            SqlSalv = SqlSalv & "vrUnit,"
            SqlSalv = SqlSalv & "indSimples,"
            SqlSalv = SqlSalv & "grauExp,"
            SqlSalv = SqlSalv & "codConv0,"
            SqlSalv = SqlSalv & "codConv1,"
            SqlSalv = SqlSalv & "codConv2,"
            SqlSalv = SqlSalv & "codConv3,"
            SqlSalv = SqlSalv & "codConv4,"
            SqlSalv = SqlSalv & "codConv5,"
            SqlSalv = SqlSalv & "codConv6,"
            SqlSalv = SqlSalv & "codConv7,"
            SqlSalv = SqlSalv & "codConv8,"
            SqlSalv = SqlSalv & "codConv9,"
            SqlSalv = SqlSalv & "vrRubr)"
            SqlSalv = SqlSalv & " VALUES ("

            If Trim(mDataGeracao) = "" Then
                SqlSalv = SqlSalv & "NULL,"
            Else
                SqlSalv = SqlSalv & "@" & mDataGeracao & ","
            End If

            SqlSalv = SqlSalv & "$[" & mHoraGeracao & "],"
            SqlSalv = SqlSalv & "$[" & mCodEmpresa & "],"
            SqlSalv = SqlSalv & "%" & mCompetencia & ","
            SqlSalv = SqlSalv & "$[" & mcpfTrab & "],"
            SqlSalv = SqlSalv & "$[" & mideChavePeriodo & "],"
            SqlSalv = SqlSalv & "$[" & mperRef & "],"
            SqlSalv = SqlSalv & "%" & mideEstabLotTpInsc & ","
            SqlSalv = SqlSalv & "$[" & mideEstabLotNrInsc & "],"
            SqlSalv = SqlSalv & "$[" & mideEstabLotCodLotacao & "],"
            SqlSalv = SqlSalv & "$[" & mideChaveLocal & "],"
            SqlSalv = SqlSalv & "%" & mCodPessoa & ","
            SqlSalv = SqlSalv & "$[" & mmatricula & "],"
            SqlSalv = SqlSalv & "$[" & mcodRubr & "],"
            SqlSalv = SqlSalv & "$[" & mideTabRubr & "],"
            SqlSalv = SqlSalv & "#" & mqtdRubr & ","
            SqlSalv = SqlSalv & "#" & mfatorRubr & ","
            SqlSalv = SqlSalv & "#" & mvrUnit & ","
            SqlSalv = SqlSalv & "%" & mindSimples & ","
            SqlSalv = SqlSalv & "%" & mgrauExp & ","
            SqlSalv = SqlSalv & "$[" & mcodConv0 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv1 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv2 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv3 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv4 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv5 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv6 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv7 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv8 & "],"
            SqlSalv = SqlSalv & "$[" & mcodConv9 & "],"
            SqlSalv = SqlSalv & "#" & mvrRubr & ")"
        End If

        ' Immediate path: each statement is translated and executed on its own, as in Salva.
        If Not (mTipoBanco = 1 Or mTipoBanco = 2) Then
            With oSQL
                If .CR_Traduz(SqlSalv) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    retErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
        Else
            With oSQL
                If .CR_Traduz(SqlSalv) Then
                    ' Queued text is already translated, so the pModo 9 flush hands SqlDr straight
                    ' to Execute without CR_Traduz.
                    SqlDr += .CR_SQLGerado & ";"
                Else
                    retErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
        End If
        mRetorno = 0

SalvaDiretoOut:
        Exit Sub
SalvaDiretoErro:
        ' Error messages from this method carry the label "Método: Salva". A return of 4 runs the
        ' failed flush again (pModo 9), or rebuilds and retries the insert. For queued types, a
        ' retry after a failure inside the append could queue the statement twice.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            If pModo = 9 Then Resume
            Resume SalvaDiretoRepete
        End If

        mRetorno = 2
        Resume SalvaDiretoOut
    End Sub


    ''' <summary>
    ''' Copies the current recordset row into the fields. A NULL becomes an empty string for text
    ''' and the date, and 0 for numbers. Columns are read by name in a fixed order, so on an error,
    ''' fields already copied hold the new row and later ones keep old values, with Retorno 2.
    ''' </summary>
    Private Sub sMoveDados()

        Dim retErr As Short

        On Error GoTo MoveDadosErro
        ' Both no recordset and end of set give Retorno 1, the same answer MontaSet and LeProximo
        ' report for no row.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If
        If IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        If IsNull6(mDset.Fields("ideChavePeriodo").Value) Then
            mideChavePeriodo = ""
        Else
            mideChavePeriodo = mDset.Fields("ideChavePeriodo").Value
        End If
        If IsNull6(mDset.Fields("perRef").Value) Then
            mperRef = ""
        Else
            mperRef = mDset.Fields("perRef").Value
        End If
        If IsNull6(mDset.Fields("ideEstabLotTpInsc").Value) Then
            mideEstabLotTpInsc = 0
        Else
            mideEstabLotTpInsc = mDset.Fields("ideEstabLotTpInsc").Value
        End If
        If IsNull6(mDset.Fields("ideEstabLotNrInsc").Value) Then
            mideEstabLotNrInsc = ""
        Else
            mideEstabLotNrInsc = mDset.Fields("ideEstabLotNrInsc").Value
        End If
        If IsNull6(mDset.Fields("ideEstabLotCodLotacao").Value) Then
            mideEstabLotCodLotacao = ""
        Else
            mideEstabLotCodLotacao = mDset.Fields("ideEstabLotCodLotacao").Value
        End If
        If IsNull6(mDset.Fields("ideChaveLocal").Value) Then
            mideChaveLocal = ""
        Else
            mideChaveLocal = mDset.Fields("ideChaveLocal").Value
        End If
        If IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        If IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
        If IsNull6(mDset.Fields("codRubr").Value) Then
            mcodRubr = ""
        Else
            mcodRubr = mDset.Fields("codRubr").Value
        End If
        If IsNull6(mDset.Fields("ideTabRubr").Value) Then
            mideTabRubr = ""
        Else
            mideTabRubr = mDset.Fields("ideTabRubr").Value
        End If
        If IsNull6(mDset.Fields("qtdRubr").Value) Then
            mqtdRubr = 0
        Else
            ' The four Double columns pass through oLib.CR_fFormataValor before assignment. The
            ' Short and Integer columns are assigned as read.
            mqtdRubr = oLib.CR_fFormataValor(mDset.Fields("qtdRubr").Value)
        End If
        If IsNull6(mDset.Fields("fatorRubr").Value) Then
            mfatorRubr = 0
        Else
            mfatorRubr = oLib.CR_fFormataValor(mDset.Fields("fatorRubr").Value)
        End If
        If IsNull6(mDset.Fields("vrUnit").Value) Then
            mvrUnit = 0
        Else
            mvrUnit = oLib.CR_fFormataValor(mDset.Fields("vrUnit").Value)
        End If
        If IsNull6(mDset.Fields("vrRubr").Value) Then
            mvrRubr = 0
        Else
            mvrRubr = oLib.CR_fFormataValor(mDset.Fields("vrRubr").Value)
        End If
        If IsNull6(mDset.Fields("indSimples").Value) Then
            mindSimples = 0
        Else
            mindSimples = mDset.Fields("indSimples").Value
        End If
        If IsNull6(mDset.Fields("grauExp").Value) Then
            mgrauExp = 0
        Else
            mgrauExp = mDset.Fields("grauExp").Value
        End If
        If IsNull6(mDset.Fields("codConv0").Value) Then
            mcodConv0 = ""
        Else
            mcodConv0 = mDset.Fields("codConv0").Value
        End If
        If IsNull6(mDset.Fields("codConv1").Value) Then
            mcodConv1 = ""
        Else
            mcodConv1 = mDset.Fields("codConv1").Value
        End If
        If IsNull6(mDset.Fields("codConv2").Value) Then
            mcodConv2 = ""
        Else
            mcodConv2 = mDset.Fields("codConv2").Value
        End If
        If IsNull6(mDset.Fields("codConv3").Value) Then
            mcodConv3 = ""
        Else
            mcodConv3 = mDset.Fields("codConv3").Value
        End If
        If IsNull6(mDset.Fields("codConv4").Value) Then
            mcodConv4 = ""
        Else
            mcodConv4 = mDset.Fields("codConv4").Value
        End If
        If IsNull6(mDset.Fields("codConv5").Value) Then
            mcodConv5 = ""
        Else
            mcodConv5 = mDset.Fields("codConv5").Value
        End If
        If IsNull6(mDset.Fields("codConv6").Value) Then
            mcodConv6 = ""
        Else
            mcodConv6 = mDset.Fields("codConv6").Value
        End If
        If IsNull6(mDset.Fields("codConv7").Value) Then
            mcodConv7 = ""
        Else
            mcodConv7 = mDset.Fields("codConv7").Value
        End If
        If IsNull6(mDset.Fields("codConv8").Value) Then
            mcodConv8 = ""
        Else
            mcodConv8 = mDset.Fields("codConv8").Value
        End If
        If IsNull6(mDset.Fields("codConv9").Value) Then
            mcodConv9 = ""
        Else
            mcodConv9 = mDset.Fields("codConv9").Value
        End If
        mRetorno = 0
        Exit Sub
MoveDadosErro:
        retErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Deletes rows matching all ten current key values and needs no BuscaChave. Retorno 0 means
    ''' the statement ran, whether or not a row matched. No connection or type check is made first,
    ''' so a missing connection ends in the error handler with Retorno 2.
    ''' </summary>
    Public Sub Exclui()

        Dim SqlSalv As String
        Dim retErr As Short

        On Error GoTo ExcluiErro

        SqlSalv = "DELETE FROM ESO_S1200_REMUN_REC_ITENS_PA"

        SqlSalv = SqlSalv & " WHERE "

        SqlSalv = SqlSalv & " DataGeracao = @" & mDataGeracao

        SqlSalv = SqlSalv & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SqlSalv = SqlSalv & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SqlSalv = SqlSalv & " AND Competencia = %" & mCompetencia
        SqlSalv = SqlSalv & " AND cpfTrab =$[" & mcpfTrab & "]"
        SqlSalv = SqlSalv & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
        SqlSalv = SqlSalv & " AND perRef =$[" & mperRef & "]"
        SqlSalv = SqlSalv & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        SqlSalv = SqlSalv & " AND CodPessoa = %" & mCodPessoa
        SqlSalv = SqlSalv & " AND codRubr =$[" & mcodRubr & "]"

        With oSQL
            If .CR_Traduz(SqlSalv) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                retErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
        Exit Sub
ExcluiErro:
        retErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Advances the set opened by MontaSet and loads the new row. Retorno is 1 at the end of the
    ''' set or when MontaSet has not opened one.
    ''' </summary>
    Public Sub LeProximo()

        ' A failed move is reported and gives Retorno 2. sMoveDados has its own handler and sets
        ' Retorno 2 on a failed load.
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        mDset.MoveNext()
        If Err.Number <> 0 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
            mRetorno = 2
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        sMoveDados()
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes the recordset if open and drops the references. The connection is not closed, so
    ''' it stays usable by whoever supplied it.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

#Region "Construtores e Destrutores da Classe"
    ''' <summary>
    ''' Runs the empty Class_Initialize_VB6, so fields start from their declared defaults.
    ''' mTipoBanco stays -1 until BDClasse is written.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Class_Initialize_VB6()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is ignored, and Class_Terminate_VB6 runs on every call. A second Dispose
    ''' runs it again with mDset already Nothing, and its On Error Resume Next ignores any error
    ''' from that.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Me.Class_Terminate_VB6()
    End Sub
#End Region

End Class
