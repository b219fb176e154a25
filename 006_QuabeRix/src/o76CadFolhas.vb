' Maps one row of the TIPOFOLHA table, plus its links to rubrics in TIPOFOLHA_RUBRICA, onto an ADO
' connection that the caller supplies. MontaSet opens a cursor over TIPOFOLHA and copies the
' current row into the private fields through sMoveDados, and LeProximo moves that cursor forward.
' MontaSetTfr and LeProximoRub do the same for rubrics through sMoveDadosTfr. Salva writes the
' fields back as an insert or an update, while LimpaTfr and GravaTfr delete and add rubric links
' keyed by the same company and folha codes. Each public operation reports its outcome through
' Retorno.
Option Strict Off
Option Explicit On

Imports ADODB

''' <summary>
''' Holds one row at a time in its fields. The properties below read and write those fields with no
''' checks, and only the Sub methods touch the database.
''' </summary>
Friend Class o76CadFolhas
    Implements System.IDisposable

    'objeto Conexao com o BD (setado pela janela)
    Private mvarCn As Connection

    'objeto recordset (get)
    Private mvarDset As Recordset
    ''' <summary>
    ''' Second cursor, over rubrics, kept apart from mvarDset so that the folha list and the rubric
    ''' list can be walked independently.
    ''' </summary>
    Private mvarDaux As Recordset

    'Classe de acesso a BD
    Private mvarBDClasse As Short

    'Propriedades de endereco e set de dados
    'variaveis de retorno de propriedades
    Private mvarRetorno As Short
    ''' <summary>
    ''' When True, MontaSet lists every folha of the company instead of only mtflCodFolha. The
    ''' BDConexao setter turns it on.
    ''' </summary>
    Private mvarTotalSet As Boolean

    Private mtflCodEmpresa As String
    ''' <summary>
    ''' Shared key used by MontaSet, MontaSetTfr, Salva, GravaTfr and LimpaTfr. Both sMoveDados and
    ''' sMoveDadosTfr overwrite it.
    ''' </summary>
    Private mtflCodFolha As String
    Private mtflDenominFolha As String
    Private mtflDenominRotina As String
    Private mtflTipoFolha As Short
    Private mtflRegPrev As Short
    Private mtflTipoBenPrev As String
    Private mtflReserva As String
    Private mtflFolhaConsolidadora As Short
    Private mtflNaoEmiteRecibo As Short
    Private mtflHabilitado As Short
    Private mtflImprLiqZero As Short
    ''' <summary>
    ''' Rubric fields filled by sMoveDadosTfr. mrubCodRubrica is also the value that GravaTfr
    ''' inserts.
    ''' </summary>
    Private mrubCodRubrica As Short
    Private mrubDenominacao As String
    Private mtflCalculaDesligados As Short
    Private mtflIdFolha1 As Short
    Private mtflIdFolha2 As Short
    Private mtflIdFolha3 As Short
    Private mtflIdFolha4 As Short

    Private mtflESTpFolESocial As Short

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mtflCodEmpresa
        End Get
        Set(ByVal Value As String)
            mtflCodEmpresa = Value
        End Set
    End Property
    Public Property tflTipoBenPrev() As String
        Get
            tflTipoBenPrev = mtflTipoBenPrev
        End Get
        Set(ByVal Value As String)
            mtflTipoBenPrev = Value
        End Set
    End Property
    Public Property CodFolha() As String
        Get
            CodFolha = mtflCodFolha
        End Get
        Set(ByVal Value As String)
            mtflCodFolha = Value
        End Set
    End Property
    Public Property DenominFolha() As String
        Get
            DenominFolha = mtflDenominFolha
        End Get
        Set(ByVal Value As String)
            mtflDenominFolha = Value
        End Set
    End Property
    Public Property DenominRotina() As String
        Get
            DenominRotina = mtflDenominRotina
        End Get
        Set(ByVal Value As String)
            mtflDenominRotina = Value
        End Set
    End Property
    Public Property TipoFolha() As Short
        Get
            TipoFolha = mtflTipoFolha
        End Get
        Set(ByVal Value As Short)
            mtflTipoFolha = Value
        End Set
    End Property
    Public Property RegPrev() As Short
        Get
            RegPrev = mtflRegPrev
        End Get
        Set(ByVal Value As Short)
            mtflRegPrev = Value
        End Set
    End Property
    Public Property FolhaConsolidadora() As Short
        Get
            FolhaConsolidadora = mtflFolhaConsolidadora
        End Get
        Set(ByVal Value As Short)
            mtflFolhaConsolidadora = Value
        End Set
    End Property
    Public Property Habilitado() As Short
        Get
            Habilitado = mtflHabilitado
        End Get
        Set(ByVal Value As Short)
            mtflHabilitado = Value
        End Set
    End Property
    Public Property ImprLiqZero() As Short
        Get
            ImprLiqZero = mtflImprLiqZero
        End Get
        Set(ByVal Value As Short)
            mtflImprLiqZero = Value
        End Set
    End Property
    Public Property NaoEmiteRecibo() As Short
        Get
            NaoEmiteRecibo = mtflNaoEmiteRecibo
        End Get
        Set(ByVal Value As Short)
            mtflNaoEmiteRecibo = Value
        End Set
    End Property
    Public Property CalculaDesligados() As Short
        Get
            CalculaDesligados = mtflCalculaDesligados
        End Get
        Set(ByVal Value As Short)
            mtflCalculaDesligados = Value
        End Set
    End Property
    Public Property IdFolha1() As Short
        Get
            IdFolha1 = mtflIdFolha1
        End Get
        Set(ByVal Value As Short)
            mtflIdFolha1 = Value
        End Set
    End Property
    Public Property IdFolha2() As Short
        Get
            IdFolha2 = mtflIdFolha2
        End Get
        Set(ByVal Value As Short)
            mtflIdFolha2 = Value
        End Set
    End Property
    Public Property Reserva() As String
        Get
            Reserva = mtflReserva
        End Get
        Set(ByVal Value As String)
            mtflReserva = Value
        End Set
    End Property
    ''' <summary>
    ''' Set by the caller before GravaTfr, or by sMoveDadosTfr while walking the rubric cursor.
    ''' </summary>
    Public Property RCodRubrica() As Short
        Get
            RCodRubrica = mrubCodRubrica
        End Get
        Set(ByVal Value As Short)
            mrubCodRubrica = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only because it is filled only from the rubric cursor. No method of this class writes
    ''' the denomination back.
    ''' </summary>
    Public ReadOnly Property RDenominacao() As String
        Get
            RDenominacao = mrubDenominacao
        End Get
    End Property

    Public Property BDConexao() As Connection
        Get
            BDConexao = mvarCn
        End Get
        Set(ByVal Value As Connection)
            mvarCn = Value
            ' Assigning the connection also forces mvarTotalSet to True. To restrict MontaSet to
            ' one folha, set TotalSet to False after this assignment, not before.
            mvarTotalSet = True
        End Set
    End Property
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mvarBDClasse = Value
        End Set
    End Property
    ''' <summary>
    ''' Read after each call. It is 0 after success and 1 when the query returned no rows or a
    ''' cursor ran out. It is 2 after an error that oErr has already displayed.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property


    Public Property IdFolha3() As Short
        Get
            IdFolha3 = mtflIdFolha3
        End Get
        Set(ByVal Value As Short)
            mtflIdFolha3 = Value
        End Set
    End Property

    Public Property IdFolha4() As Short
        Get
            IdFolha4 = mtflIdFolha4
        End Get
        Set(ByVal Value As Short)
            mtflIdFolha4 = Value
        End Set
    End Property

    Public Property ESTpFolESocial() As Short
        Get

            ESTpFolESocial = mtflESTpFolESocial

        End Get
        Set(ByVal Value As Short)

            mtflESTpFolESocial = Value

        End Set
    End Property

    ''' <summary>
    ''' Switch read only by MontaSet. False adds the tflCodFolha filter to the query.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens mvarDset over the TIPOFOLHA rows of CodEmpresa, ordered by tflCodFolha, and loads the
    ''' first row into the fields. With TotalSet False only CodFolha is matched, so the result has
    ''' at most the rows for that code. The SQL is written in the form that CR_Traduz accepts, and
    ''' only its translated text in CR_SQLGerado is executed.
    ''' </summary>
    Public Sub MontaSet()

        Dim vSQL As String
        '******************************************
        On Error GoTo MontaSet_Err
        '******************************************

        'se nao tiver conexao ... erro
        If mvarCn Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mvarRetorno = 2
            Exit Sub
        End If

        ' Drops the previous cursor first. If the translation or the Execute then fails, mvarDset
        ' stays Nothing, and LeProximo treats Nothing as the end of data.
        mvarDset = Nothing
        'com orderby joga o ultimo reg levando nao ha eoc

        vSQL = "SELECT * FROM TIPOFOLHA T"
        vSQL = vSQL & " WHERE T.tflCodEmpresa=$[" & mtflCodEmpresa & "]"
        ' Example: with TotalSet False, CodEmpresa 01 and CodFolha 10, the query keeps only rows
        ' of company 01 whose tflCodFolha is 10.
        If Not mvarTotalSet Then vSQL = vSQL & " AND T.tflCodFolha=$[" & mtflCodFolha & "]"
        vSQL = vSQL & " ORDER BY T.tflCodFolha"

        With oSQL
            If .CR_Traduz(vSQL, False) Then
                mvarDset = mvarCn.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, _
                                                   .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mvarRetorno = 2
                Exit Sub
            End If
        End With

        ' On an empty result the fields keep whatever they held before, and Retorno becomes 1.
        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            Call sMoveDados()
        End If

        '********************************
MontaSet_sai:
        Exit Sub
MontaSet_Err:
        ' Any runtime error, including a failed Execute, is displayed and mapped to Retorno 2
        ' before leaving through MontaSet_sai.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 6, "Método: MontaSet", 0)
        mvarRetorno = 2
        Resume MontaSet_sai
        '********************************

    End Sub


    ''' <summary>
    ''' Lists the rubrics of CodEmpresa that pass the rubHabilitada filter, left-joined with their
    ''' TIPOFOLHA_RUBRICA rows for CodFolha. Rubrics with no matching link still appear, with a null
    ''' ttrTipoFolha. CodFolha is read while the query is built, before sMoveDadosTfr overwrites it.
    ''' </summary>
    Public Sub MontaSetTfr()

        Dim vSQL As String
        '******************************************
        On Error GoTo MontaSetTfr_Err
        '******************************************

        'se nao tiver conexao ... erro
        If mvarCn Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet(Tfr)", 1)
            mvarRetorno = 2
            Exit Sub
        End If

        ' Same reset as in MontaSet, but for the rubric cursor. mvarDset is left untouched, so a
        ' folha walk in progress survives.
        mvarDaux = Nothing

        vSQL = "SELECT R.rubCodigoRubrica, R.rubDenominacao, T.ttrTipoFolha "
        vSQL = vSQL & " FROM (RUBRICA R LEFT JOIN TIPOFOLHA_RUBRICA T "
        vSQL = vSQL & " ON (R.rubCodigoRubrica=T.ttrCodigoRubrica@"
        vSQL = vSQL & "  AND R.rubCodEmpresa=T.ttrCodEmpresa@"
        vSQL = vSQL & "  AND T.ttrTipoFolha NULL=$[" & mtflCodFolha
        vSQL = vSQL & "])) WHERE R.rubCodEmpresa =$[" & mtflCodEmpresa
        vSQL = vSQL & "] AND (R.rubhabilitada=%0 OR R.rubHabilitada is NULL)"
        vSQL = vSQL & " ORDER BY R.rubCodigoRubrica ASC"

        'Busca VSQL
        With oSQL
            If .CR_Traduz(vSQL, False) Then
                mvarDaux = mvarCn.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, _
                                                   .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet(Tfr)", 0)
                mvarRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty rubric list gives Retorno 1; otherwise the first rubric is loaded into the
        ' fields.
        If mvarDaux.EOF Then
            mvarRetorno = 1
        Else
            Call sMoveDadosTfr()
        End If

        '********************************
MontaSetTfr_sai:
        Exit Sub
MontaSetTfr_Err:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet(Tfr)", 0)
        mvarRetorno = 2
        Resume MontaSetTfr_sai
        '********************************

    End Sub

    ''' <summary>
    ''' Writes the fields to TIPOFOLHA. pModo 1 requests an insert, and any other value requests an
    ''' update. A lookup on company and folha decides whether the request fits the table. No row
    ''' with pModo 1 inserts, and a row with any other pModo updates. No row with an update shows
    ''' message 45, and a row with an insert shows message 15; both set Retorno 2.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim pInclusao As Short
        Dim vSQL As String
        Dim rs As Recordset

        '********************************
        On Error GoTo Salva_Err
        '********************************

        'Verifica estado: eh inclusao/alteracao?
        vSQL = "SELECT * FROM TIPOFOLHA T"
        vSQL = vSQL & " WHERE T.tflCodEmpresa =$[" & mtflCodEmpresa
        vSQL = vSQL & "] AND tflCodFolha =$[" & mtflCodFolha & "]"

        'Busca VSQL
        With oSQL
            If .CR_Traduz(vSQL, False) Then
                ' rs serves only the existence test. It is closed at Salva_Sai on every exit,
                ' including the error path, which resumes there.
                rs = mvarCn.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, _
                                                   .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mvarRetorno = 2
                Exit Sub
            End If
        End With

        If rs.EOF Then
            If pModo = 1 Then
                pInclusao = 1
            Else
                Call oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 1)
                mvarRetorno = 2
                ' Jumps to Salva_Sai rather than using Exit Sub, so that rs still gets closed.
                GoTo Salva_Sai
            End If
        Else
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 1)
                mvarRetorno = 2
                GoTo Salva_Sai
            Else
                pInclusao = 0
            End If
        End If

        ' The lookup goes through CR_Traduz, but the insert and update are built in plain SQL and
        ' executed as they are.
        If pInclusao = 1 Then
            vSQL = "INSERT INTO TIPOFOLHA("
            vSQL = vSQL & " tflCodEmpresa,"
            vSQL = vSQL & " tflCodFolha,"
            vSQL = vSQL & " tflDenominFolha,"
            vSQL = vSQL & " tflDenominRotina,"
            vSQL = vSQL & " tflTipoFolha,"
            vSQL = vSQL & "tflReserva,"
            vSQL = vSQL & "tflFolhaConsolidadora,"
            vSQL = vSQL & "tflNaoEmiteRecibo,"
            vSQL = vSQL & "tflHabilitado,"
            vSQL = vSQL & "tflImprLiqZero,tflCalculaDesligados, tflIdFolha1, tflIdFolha2, tflIdFolha3, tflIdFolha4, tflESTpFolhaESocial,"
            vSQL = vSQL & "tflRegPrev,"
            vSQL = vSQL & "tflTipoBenPrev)"
            vSQL = vSQL & " VALUES ("
            ' The key columns and tflTipoBenPrev have embedded quotes doubled, so a code A'B is
            ' written as 'A''B'. The other text columns go through oLib.CR_fCheckTexto instead.
            vSQL = vSQL & "'" & Replace(mtflCodEmpresa, "'", "''") & "',"
            vSQL = vSQL & "'" & Replace(mtflCodFolha, "'", "''") & "',"
            vSQL = vSQL & "'" & oLib.CR_fCheckTexto(mtflDenominFolha) & "',"
            vSQL = vSQL & "'" & oLib.CR_fCheckTexto(mtflDenominRotina) & "',"
            ' Short fields are written as bare numbers through CStr. A column that sMoveDados read
            ' as null, and so as 0, is therefore written back as 0, not NULL.
            vSQL = vSQL & CStr(mtflTipoFolha) & ","
            vSQL = vSQL & "'" & oLib.CR_fCheckTexto(mtflReserva) & "',"
            vSQL = vSQL & CStr(mtflFolhaConsolidadora) & ","
            vSQL = vSQL & CStr(mtflNaoEmiteRecibo) & ","
            vSQL = vSQL & CStr(mtflHabilitado) & ","
            vSQL = vSQL & CStr(mtflImprLiqZero) & ","
            vSQL = vSQL & CStr(mtflCalculaDesligados) & ","
            vSQL = vSQL & CStr(mtflIdFolha1) & ","
            vSQL = vSQL & CStr(mtflIdFolha2) & ","
            vSQL = vSQL & CStr(mtflIdFolha3) & ","
            vSQL = vSQL & CStr(mtflIdFolha4) & ","
            vSQL = vSQL & CStr(mtflESTpFolESocial) & ","
            vSQL = vSQL & CStr(mtflRegPrev) & ","
            vSQL = vSQL & "'" & Replace(mtflTipoBenPrev, "'", "''") & "')"
        Else
            ' tflCodEmpresa and tflCodFolha appear only in the WHERE clause, so an update cannot
            ' change a folha's key.
            vSQL = "UPDATE TIPOFOLHA SET "
            vSQL = vSQL & "tflDenominFolha ='" & oLib.CR_fCheckTexto(mtflDenominFolha) & "',"
            vSQL = vSQL & "tflDenominRotina ='" & oLib.CR_fCheckTexto(mtflDenominRotina) & "',"
            vSQL = vSQL & "tflTipoFolha = " & CStr(mtflTipoFolha) & ","
            vSQL = vSQL & "tflReserva ='" & oLib.CR_fCheckTexto(mtflReserva) & "',"
            vSQL = vSQL & "tflFolhaConsolidadora = " & CStr(mtflFolhaConsolidadora)
            vSQL = vSQL & ",tflNaoEmiteRecibo=" & CStr(mtflNaoEmiteRecibo)
            vSQL = vSQL & ",tflHabilitado=" & CStr(mtflHabilitado)
            vSQL = vSQL & ",tflImprLiqZero=" & CStr(mtflImprLiqZero)
            vSQL = vSQL & ",tflCalculaDesligados=" & CStr(mtflCalculaDesligados)
            vSQL = vSQL & ",tflIdFolha1=" & CStr(mtflIdFolha1)
            vSQL = vSQL & ",tflIdFolha2=" & CStr(mtflIdFolha2)
            vSQL = vSQL & ",tflIdFolha3=" & CStr(mtflIdFolha3)
            vSQL = vSQL & ",tflIdFolha4=" & CStr(mtflIdFolha4)
            vSQL = vSQL & ",tflESTpFolhaESocial=" & CStr(mtflESTpFolESocial)

            vSQL = vSQL & ",tflRegPrev=" & CStr(mtflRegPrev)
            vSQL = vSQL & ",tflTipoBenPrev ='" & Replace(mtflTipoBenPrev, "'", "''") & "'"
            vSQL = vSQL & " WHERE tflCodEmpresa ='" & Replace(mtflCodEmpresa, "'", "''") & "'"
            vSQL = vSQL & " AND tflCodFolha ='" & Replace(mtflCodFolha, "'", "''") & "'"
        End If

        ' Runs on the supplied connection. A failure here, or a connection that is Nothing, goes
        ' to Salva_Err and leaves Retorno 2.
        mvarCn.Execute(vSQL)

        mvarRetorno = 0

        '********************************
Salva_Sai:
        If Not rs Is Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
        rs = Nothing
        Exit Sub
Salva_Err:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)
        mvarRetorno = 2
        Resume Salva_Sai
        '********************************

    End Sub

    ''' <summary>
    ''' Copies the current mvarDset row into the fields. A null text column becomes an empty string
    ''' and a null numeric column becomes 0. If an error occurs partway through, the fields copied
    ''' before it are already overwritten and Retorno is 2.
    ''' </summary>
    Private Sub sMoveDados()

        '********************************
        On Error GoTo sMoveDados_Err
        '********************************


        If IsDBNull(mvarDset.Fields("tflCodEmpresa").Value) Then
            mtflCodEmpresa = ""
        Else
            mtflCodEmpresa = mvarDset.Fields("tflCodEmpresa").Value
        End If
        If IsDBNull(mvarDset.Fields("tflCodFolha").Value) Then
            mtflCodFolha = ""
        Else
            mtflCodFolha = mvarDset.Fields("tflCodFolha").Value
        End If
        If IsDBNull(mvarDset.Fields("tflDenominFolha").Value) Then
            mtflDenominFolha = ""
        Else
            mtflDenominFolha = mvarDset.Fields("tflDenominFolha").Value
        End If
        If IsDBNull(mvarDset.Fields("tflDenominRotina").Value) Then
            mtflDenominRotina = ""
        Else
            mtflDenominRotina = mvarDset.Fields("tflDenominRotina").Value
        End If

        If IsDBNull(mvarDset.Fields("tflTipoFolha").Value) Then
            mtflTipoFolha = 0
        Else
            mtflTipoFolha = mvarDset.Fields("tflTipoFolha").Value
        End If

        If IsDBNull(mvarDset.Fields("tflReserva").Value) Then
            mtflReserva = ""
        Else
            mtflReserva = mvarDset.Fields("tflReserva").Value
        End If
        If IsDBNull(mvarDset.Fields("tflFolhaConsolidadora").Value) Then
            mtflFolhaConsolidadora = 0
        Else
            mtflFolhaConsolidadora = mvarDset.Fields("tflFolhaConsolidadora").Value
        End If
        ' Concatenates the column value after a leading 0, then converts the result implicitly to
        ' Short under Option Strict Off. A stored 1 becomes the string 01 and then the number 1.
        mtflNaoEmiteRecibo = 0 & mvarDset.Fields("tflNaoEmiteRecibo").Value
        If IsDBNull(mvarDset.Fields("tflHabilitado").Value) Then
            mtflHabilitado = 0
        Else
            mtflHabilitado = mvarDset.Fields("tflHabilitado").Value
        End If
        If IsDBNull(mvarDset.Fields("tflImprLiqZero").Value) Then
            mtflImprLiqZero = 0
        Else
            mtflImprLiqZero = mvarDset.Fields("tflImprLiqZero").Value
        End If
        If IsDBNull(mvarDset.Fields("tflCalculaDesligados").Value) Then
            mtflCalculaDesligados = 0
        Else
            mtflCalculaDesligados = mvarDset.Fields("tflCalculaDesligados").Value
        End If
        If IsDBNull(mvarDset.Fields("tflIdFolha1").Value) Then
            mtflIdFolha1 = 0
        Else
            mtflIdFolha1 = mvarDset.Fields("tflIdFolha1").Value
        End If
        If IsDBNull(mvarDset.Fields("tflIdFolha2").Value) Then
            mtflIdFolha2 = 0
        Else
            mtflIdFolha2 = mvarDset.Fields("tflIdFolha2").Value
        End If
        If IsDBNull(mvarDset.Fields("tflIdFolha3").Value) Then
            mtflIdFolha3 = 0
        Else
            mtflIdFolha3 = mvarDset.Fields("tflIdFolha3").Value
        End If

        If IsDBNull(mvarDset.Fields("tflIdFolha4").Value) Then
            mtflIdFolha4 = 0
        Else
            mtflIdFolha4 = mvarDset.Fields("tflIdFolha4").Value
        End If

        ' The column name tflESTpFolhaESocial differs from the property name ESTpFolESocial; Salva
        ' uses the same column name.
        If IsDBNull(mvarDset.Fields("tflESTpFolhaESocial").Value) Then
            mtflESTpFolESocial = 0
        Else
            mtflESTpFolESocial = mvarDset.Fields("tflESTpFolhaESocial").Value
        End If

        If IsDBNull(mvarDset.Fields("tflRegPrev").Value) Then
            mtflRegPrev = 0
        Else
            mtflRegPrev = mvarDset.Fields("tflRegPrev").Value
        End If
        If IsDBNull(mvarDset.Fields("tflTipoBenPrev").Value) Then
            mtflTipoBenPrev = ""
        Else
            mtflTipoBenPrev = mvarDset.Fields("tflTipoBenPrev").Value
        End If

        mvarRetorno = 0

        '********************************
sMoveDados_Sai:
        Exit Sub
sMoveDados_Err:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        mvarRetorno = 2
        Resume sMoveDados_Sai
        '********************************

    End Sub


    ''' <summary>
    ''' Loads the current rubric row. A null ttrTipoFolha means the rubric had no link row for the
    ''' folha in the join, and it sets CodFolha to an empty string; a linked rubric sets CodFolha to
    ''' its folha code. Because this overwrites mtflCodFolha, set CodFolha again before calling
    ''' GravaTfr, LimpaTfr, Salva or MontaSetTfr.
    ''' </summary>
    Private Sub sMoveDadosTfr()

        '********************************
        On Error GoTo sMoveDadosTfr_Err
        '********************************
        mrubCodRubrica = mvarDaux.Fields("rubCodigoRubrica").Value
        mrubDenominacao = mvarDaux.Fields("rubDenominacao").Value
        If IsDBNull(mvarDaux.Fields("ttrTipoFolha").Value) Then
            mtflCodFolha = ""
        Else
            mtflCodFolha = mvarDaux.Fields("ttrTipoFolha").Value
        End If

        mvarRetorno = 0

        '********************************
sMoveDadosTfr_Sai:
        Exit Sub
sMoveDadosTfr_Err:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados(Tfr)", 0)
        mvarRetorno = 2
        Resume sMoveDadosTfr_Sai
        '********************************

    End Sub

    ''' <summary>
    ''' Inserts one link from RCodRubrica to CodFolha for CodEmpresa, without checking whether it
    ''' already exists. To replace a folha's whole rubric set, call LimpaTfr and then GravaTfr once
    ''' per rubric.
    ''' </summary>
    Public Sub GravaTfr()

        Dim vSQL As String

        '********************************
        On Error GoTo GravaTfr_Err
        '********************************

        vSQL = "INSERT INTO TIPOFOLHA_RUBRICA"
        vSQL = vSQL & "(ttrCodEmpresa, ttrTipoFolha,ttrCodigoRubrica)"
        vSQL = vSQL & " VALUES ("
        vSQL = vSQL & "'" & Replace(mtflCodEmpresa, "'", "''") & "',"
        vSQL = vSQL & "'" & Replace(mtflCodFolha, "'", "''") & "',"
        ' The rubric code is a number and is written without quotes, unlike the two text key
        ' columns before it.
        vSQL = vSQL & CStr(mrubCodRubrica) & ")"

        mvarCn.Execute(vSQL)

        mvarRetorno = 0

        '********************************
GravaTfr_Sai:
        Exit Sub
GravaTfr_Err:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: GravaTfr", 0)
        mvarRetorno = 2
        Resume GravaTfr_Sai
        '********************************

    End Sub

    ''' <summary>
    ''' Deletes every rubric link of CodFolha within CodEmpresa. An empty CodFolha, as left by
    ''' sMoveDadosTfr for an unlinked rubric, targets links whose folha code is empty.
    ''' </summary>
    Public Sub LimpaTfr()

        Dim vSQL As String

        '********************************
        On Error GoTo LimpaTfr_Err
        '********************************

        vSQL = "DELETE FROM TIPOFOLHA_RUBRICA WHERE"
        vSQL = vSQL & " ttrCodEmpresa='" & Replace(mtflCodEmpresa, "'", "''") & "'"
        vSQL = vSQL & " AND ttrTipoFolha='" & Replace(mtflCodFolha, "'", "''") & "'"

        mvarCn.Execute(vSQL)

        mvarRetorno = 0

        '********************************
LimpaTfr_Sai:
        Exit Sub
LimpaTfr_Err:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: LimpaTfr", 0)
        mvarRetorno = 2
        Resume LimpaTfr_Sai
        '********************************

    End Sub

    ''' <summary>
    ''' Moves mvarDset forward and loads the new row. Call MontaSet once, then call this while
    ''' Retorno is 0. Retorno 1 means the cursor is Nothing or past its last row. Errors in MoveNext
    ''' or the EOF test are skipped, and only sMoveDados sets 0 or 2.
    ''' </summary>
    Public Sub LeProximo()

        '********************************
        On Error Resume Next
        '********************************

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

    End Sub

    ''' <summary>
    ''' Same walk over mvarDaux. Each step rewrites RCodRubrica, RDenominacao and CodFolha, and
    ''' leaves the folha cursor alone.
    ''' </summary>
    Public Sub LeProximoRub()

        '********************************
        On Error Resume Next
        '********************************

        If mvarDaux Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        mvarDaux.MoveNext()

        If mvarDaux.EOF Then
            mvarRetorno = 1
        Else
            Call sMoveDadosTfr()
        End If

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Both recordsets are closed and dropped here. The connection is never
    ''' closed.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        'fecha recordsets
        On Error Resume Next
        If Not mvarDset Is Nothing Then mvarDset.Close()
        mvarDset = Nothing
        If Not mvarDaux Is Nothing Then mvarDaux.Close()
        mvarDaux = Nothing
    End Sub

    ''' <summary>
    ''' Starts every text field as an empty string, so properties read before any load return empty
    ''' strings, not Nothing. The connection must still be supplied through BDConexao before any
    ''' database call.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarCn = Nothing
        mvarDset = Nothing
        mtflCodEmpresa = ""
        mtflCodFolha = ""
        mtflDenominFolha = ""
        mtflDenominRotina = ""
        mtflTipoBenPrev = ""
        mtflReserva = ""
        mrubDenominacao = ""
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes both cursors through Class_Terminate_VB6. A second call finds both references already
    ''' Nothing and closes nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs the same cleanup whether disposing is True or False; the class declares no finalizer.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub


End Class
