' Reads and writes rows of table RGL_HIST_CONV_INTERM, keyed by hciCodPessoa plus hciCodConv,
' through the properties of o77HistConvInterm. A caller assigns BDConexao and BDClasse and fills
' the key properties. It then calls MontaSet to load the first matching row and LeProximo to walk
' the rest, or BuscaChave followed by Salva to insert or update, or Exclui to delete. Each
' statement is built as text with markers (as used here: % before numeric values, $[...] around
' text, @ before dates) and passed through oSQL.CR_Traduz, and only its CR_SQLGerado output is
' executed on the connection. The flags mBuscaChave, mChaveExiste, mTotalSet and
' midExCampoDtPrevPgto carry state between these calls and decide which SQL each method builds,
' while most methods report through Retorno.
Imports ADODB
Imports VBLibrary

Friend Class o77HistConvInterm
    Implements IDisposable

    '+ nome da tabela
    Private Const ctObj As String = "o77HistConvInterm"

    '+ buffers de leitura e escrita
    Private mChaveExiste       As Boolean
    ''' <summary>
    ''' Set True only when BuscaChave's query actually ran, and mChaveExiste holds its result. Salva
    ''' does not reset either flag, so after changing CodPessoa or CodConv call BuscaChave again, or
    ''' Salva will choose insert or update from the previous key's outcome.
    ''' </summary>
    Private mBuscaChave        As Boolean
    ''' <summary>
    ''' Connection assigned through BDConexao; MontaSet and BuscaChave stop with error 1002 while it
    ''' is Nothing.
    ''' </summary>
    Private mCnx               As Connection
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo; sMoveDados always reads the current
    ''' row from it.
    ''' </summary>
    Private mDset              As Recordset
    ''' <summary>
    ''' Status of the last MontaSet, LeProximo, Salva or Exclui: 0 success, 1 no row available
    ''' (empty result or end of set), 2 error.
    ''' </summary>
    Private mRetorno           As Short
    ''' <summary>
    ''' True makes MontaSet fetch every row of the person ordered by start date; False limits it to
    ''' the one row matching CodConv. Assigning BDConexao sets it True.
    ''' </summary>
    Private mTotalSet          As Boolean
    Private mOrdemSet          As Short

    '+ Codigo do tipo de banco a ser usado por esta classe
    Private mTipoBanco         As Short

    '+ Propriedades da classe
    Private mhciCodPessoa        As Integer
    Private mhciCodConv          As String
    ''' <summary>
    ''' Declared without a type, so it holds either a date read from the database or an empty string
    ''' standing for a NULL column; Salva writes the empty case back as SQL NULL.
    ''' </summary>
    Private mhciDataInicio
    Private mhciDataFinal
    Private mhciCodHorContrat    As String
    Private mhciDscJornada1      As String
    Private mhciDscJornada2      As String
    Private mhciDscJornada3      As String
    Private mhciDscJornada4      As String
    Private mhciLocTrabIndLocal  As Short
    Private mhciLocTrabTpLogradouro As String
    Private mhciLocTrabDescLogradouro As String
    Private mhciLocTrabNrLogradouro As String
    Private mhciLocTrabComplemento As String
    Private mhciLocTrabBairro    As String
    Private mhciLocTrabCep       As String
    Private mhciLocTrabCodMunicipio As String
    Private mhciLocTrabMunicipio As String
    Private mhciLocTrabUF        As String
    '@ Demanda: 203519  06/08/2013
    Private mhciCodEmpresa       As String
    Private mhciNroFilial        As Short
    ' C273274 - PRSOCB-322 - OS RESCISÕES RAIS AINDA NÂO ESTREADAS - RODADAS, CHAMADOS 274343 / 299613 - 09/04/2015
    Private mhciNroMatrExterno   As Integer
    '+FIM
    Private mhciNroRegistro      As Integer
    Private mhciHabilitado       As Short

    '+ Demanda: 114265  28/03/2007
    'Projeto nº 0300020973.2017.001 - Evento s-2300
    Private midExCampoDtPrevPgto As Boolean
    ''' <summary>
    ''' Same shape as the other date fields: a date value, or an empty string for NULL.
    ''' </summary>
    Private mDtPrevPgto

    ''' <summary>
    ''' First half of the row key; with CodConv it forms the WHERE clause of BuscaChave, the UPDATE
    ''' in Salva and Exclui.
    ''' </summary>
    Public Property CodPessoa() As Integer
        Get
            Return mhciCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mhciCodPessoa = Value
        End Set
    End Property

    ''' <summary>
    ''' Second half of the key; MontaSet ignores it while TotalSet is in effect.
    ''' </summary>
    Public Property CodConv() As String
        Get
            Return mhciCodConv
        End Get
        Set(ByVal Value As String)
            mhciCodConv = Value
        End Set
    End Property

    Public Property DataInicio() As Object
        Get
            Return mhciDataInicio
        End Get
        Set(ByVal Value As Object)
            mhciDataInicio = Value
        End Set
    End Property

    Public Property DataFinal() As Object
        Get
            Return mhciDataFinal
        End Get
        Set(ByVal Value As Object)
            mhciDataFinal = Value
        End Set
    End Property

    Public Property DtPrevPgto() As Object
        Get
            Return mDtPrevPgto
        End Get
        Set(ByVal Value As Object)
            mDtPrevPgto = Value
        End Set
    End Property

    Public Property CodHorContrat() As String
        Get
            Return mhciCodHorContrat
        End Get
        Set(ByVal Value As String)
            mhciCodHorContrat = Value
        End Set
    End Property

    Public Property DscJornada1() As String
        Get
            Return mhciDscJornada1
        End Get
        Set(ByVal Value As String)
            mhciDscJornada1 = Value
        End Set
    End Property

    Public Property DscJornada2() As String
        Get
            Return mhciDscJornada2
        End Get
        Set(ByVal Value As String)
            mhciDscJornada2 = Value
        End Set
    End Property

    Public Property DscJornada3() As String
        Get
            Return mhciDscJornada3
        End Get
        Set(ByVal Value As String)
            mhciDscJornada3 = Value
        End Set
    End Property

    Public Property DscJornada4() As String
        Get
            Return mhciDscJornada4
        End Get
        Set(ByVal Value As String)
            mhciDscJornada4 = Value
        End Set
    End Property

    Public Property LocTrabIndLocal() As Short
        Get
            Return mhciLocTrabIndLocal
        End Get
        Set(ByVal Value As Short)
            mhciLocTrabIndLocal = Value
        End Set
    End Property

    Public Property LocTrabTpLogradouro() As String
        Get
            Return mhciLocTrabTpLogradouro
        End Get
        Set(ByVal Value As String)
            mhciLocTrabTpLogradouro = Value
        End Set
    End Property

    Public Property LocTrabDescLogradouro() As String
        Get
            Return mhciLocTrabDescLogradouro
        End Get
        Set(ByVal Value As String)
            mhciLocTrabDescLogradouro = Value
        End Set
    End Property

    Public Property LocTrabNrLogradouro() As String
        Get
            Return mhciLocTrabNrLogradouro
        End Get
        Set(ByVal Value As String)
            mhciLocTrabNrLogradouro = Value
        End Set
    End Property

    Public Property LocTrabComplemento() As String
        Get
            Return mhciLocTrabComplemento
        End Get
        Set(ByVal Value As String)
            mhciLocTrabComplemento = Value
        End Set
    End Property

    Public Property LocTrabBairro() As String
        Get
            Return mhciLocTrabBairro
        End Get
        Set(ByVal Value As String)
            mhciLocTrabBairro = Value
        End Set
    End Property

    Public Property LocTrabCep() As String
        Get
            Return mhciLocTrabCep
        End Get
        Set(ByVal Value As String)
            mhciLocTrabCep = Value
        End Set
    End Property

    Public Property LocTrabCodMunicipio() As String
        Get
            Return mhciLocTrabCodMunicipio
        End Get
        Set(ByVal Value As String)
            mhciLocTrabCodMunicipio = Value
        End Set
    End Property

    Public Property LocTrabMunicipio() As String
        Get
            Return mhciLocTrabMunicipio
        End Get
        Set(ByVal Value As String)
            mhciLocTrabMunicipio = Value
        End Set
    End Property

    Public Property LocTrabUF() As String
        Get
            Return mhciLocTrabUF
        End Get
        Set(ByVal Value As String)
            mhciLocTrabUF = Value
        End Set
    End Property

    '@ Demanda: 203519  06/08/2013
    Public Property CodEmpresa() As String
        Get
            Return mhciCodEmpresa
        End Get
        Set(ByVal Value As String)
            mhciCodEmpresa = Value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            Return mhciNroFilial
        End Get
        Set(ByVal Value As Short)
            mhciNroFilial = Value
        End Set
    End Property

    ' C273274 - PRSOCB-322 - OS RESCISÕES RAIS AINDA NÂO ESTREADAS - RODADAS, CHAMADOS 274343 / 299613 - 09/04/2015
    Public Property NroMatrExterno() As Integer
        Get
            Return mhciNroMatrExterno
        End Get
        Set(ByVal Value As Integer)
            mhciNroMatrExterno = Value
        End Set
    End Property

    '+FIM

    Public Property NroRegistro() As Integer
        Get
            Return mhciNroRegistro
        End Get
        Set(ByVal Value As Integer)
            mhciNroRegistro = Value
        End Set
    End Property

    Public Property Habilitado() As Short
        Get
            Return mhciHabilitado
        End Get
        Set(ByVal Value As Short)
            mhciHabilitado = Value
        End Set
    End Property


    '+ Propriedades comuns aos objetos

    Public Property BDConexao() As Connection
        Get
            Return mCnx
        End Get
        Set(ByVal Value As Connection)
            ' The assigned connection is what gets stored, and the setter also turns on mTotalSet,
            ' so assign TotalSet = False after this, not before, to get the single-key query in
            ' MontaSet.
            mCnx = New Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Return mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Read only by MontaSet; because BDConexao forces it True, this must be set after the
    ''' connection.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    '+Demanda: 114265  28/03/2007
    Public WriteOnly Property IdExCampoDtPrevPgto() As Boolean
        Set(ByVal Value As Boolean)
            midExCampoDtPrevPgto = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned before MontaSet or BuscaChave: the constructor leaves mTipoBanco at -1,
    ''' which both methods reject with error 1020.
    ''' </summary>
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
    '

    Public Sub MontaSet()

        Dim SQL As String

        ' Opens mDset on either every row of the person (mTotalSet True, ordered by hciDataInicio)
        ' or the single row for CodPessoa and CodConv, then copies the first row into the
        ' properties through sMoveDados. Retorno ends as 0 from sMoveDados on success, 1 when
        ' nothing matched, and 2 on a missing connection, unset BDClasse, failed translation or
        ' runtime error. Example: CodPessoa 15 with TotalSet in effect gives SELECT * FROM
        ' RGL_HIST_CONV_INTERM WHERE hciCodPessoa = %15 ORDER BY hciDataInicio ASC before
        ' translation.
        On Error GoTo Erro_MontaSet

        SQL = ""

        '+ Testa integridade referencial
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        '@ inicializacoes de buffers
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New Recordset

        '@ gerar SELECT
        SQL = "SELECT * FROM RGL_HIST_CONV_INTERM"

        '@ gerar clausula WHERE
        SQL = SQL & " WHERE "
        SQL = SQL & " hciCodPessoa = %" & mhciCodPessoa

        ' The key filter and the ORDER BY are alternatives: the single-key query has no ordering,
        ' while the full listing is sorted so LeProximo returns rows in start-date order.
        If Not mTotalSet Then
            SQL = SQL & " AND hciCodConv =$[" & mhciCodConv & "]"
        Else
            SQL = SQL & " ORDER BY hciDataInicio ASC"
        End If

        With oSQL
            ' CR_Traduz rewrites the marker syntax; on failure its message and the generated text
            ' are shown and nothing is executed.
            If .CR_Traduz(SQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        '@ testar EOF
        If mDset.EOF Then
            ' An empty result leaves the properties holding whatever they had before; only Retorno
            ' 1 tells the caller nothing was loaded.
            mRetorno = 1
            Exit Sub
        Else
            '@ preencher dados da classe
            sMoveDados()
        End If

        ' Leaves the Sub on the success path so the handler below does not run.
        Return

Erro_MontaSet:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Checks whether a row with the current CodPessoa and CodConv exists, using a local recordset
    ''' released at Fim_Busca once the query path has been entered. Returns True only when a row was
    ''' found. On a missing connection, unset BDClasse, translation failure or runtime error it
    ''' returns False and leaves mBuscaChave False, which makes a following Salva stop with error
    ''' 1024. Retorno is not changed here.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        Dim SQL As String
        Dim mDset1 As Recordset

        On Error GoTo Erro_Busca

        SQL = ""

        '@ inicializacoes de buffers
        mBuscaChave = False
        BuscaChave = False

        '+ Testa integridade referencial
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        '@ Gerar instrucao SELECT
        SQL = "SELECT * FROM RGL_HIST_CONV_INTERM"
        '

        SQL = SQL & " WHERE "
        SQL = SQL & " hciCodPessoa = %" & mhciCodPessoa
        SQL = SQL & " AND hciCodConv =$[" & mhciCodConv & "]"

        With oSQL
            If .CR_Traduz(SQL, False) Then
                mDset1 = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Fim_Busca
            End If
        End With

        '@ Marcar status da busca
        If mDset1.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Marks that the lookup completed, whatever it found, so Salva may rely on mChaveExiste.
        mBuscaChave = True
Fim_Busca:
        '+ Libera recursos
        FechaRecordset(mDset1)
        mDset1 = Nothing

        Exit Function

Erro_Busca:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' Resumes at the cleanup label so the local recordset is released even after an error.
        Resume Fim_Busca

    End Function

    ''' <summary>
    ''' pModo 1 requests an INSERT; any other value requests an UPDATE of the row with the current
    ''' key. The request must match the last BuscaChave: key absent with pModo other than 1 gives
    ''' error 45, key present with pModo 1 gives error 15, both with Retorno 2. Example: after
    ''' BuscaChave returned True, Salva(0) updates the row WHERE hciCodPessoa and hciCodConv match,
    ''' while Salva(1) on the same object stops with error 15.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim SQL As String
        Dim aModo As Short

        On Error GoTo Erro_Salva

        SQL = ""

        '@ Testar se a chave foi buscada
        If Not mBuscaChave Then
            oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        '@ testar valor de pModo
        If Not mChaveExiste Then
            If pModo <> 1 Then
                oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                aModo = 1
            End If
        Else
            If pModo = 1 Then
                oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                aModo = 0
            End If
        End If

' Retry target: when the error dialog is answered with Retry, execution resumes here and rebuilds
' the statement from the current property values with the same aModo.
Gera_Instrucao:
        '@ gerar instrucao(oes)
        If aModo = 1 Then

            SQL = "INSERT INTO RGL_HIST_CONV_INTERM("
            SQL = SQL & "hciCodPessoa,"
            SQL = SQL & "hciCodConv,"
            SQL = SQL & "hciDataInicio,"
            SQL = SQL & "hciDataFinal,"
            SQL = SQL & "hciCodHorContrat,"
            SQL = SQL & "hciDscJornada1,"
            SQL = SQL & "hciDscJornada2,"
            SQL = SQL & "hciDscJornada3,"
            SQL = SQL & "hciDscJornada4,"
            SQL = SQL & "hciLocTrabIndLocal,"
            SQL = SQL & "hciLocTrabTpLogradouro,"
            SQL = SQL & "hciLocTrabDescLogradouro,"
            SQL = SQL & "hciLocTrabNrLogradouro,"
            SQL = SQL & "hciLocTrabComplemento,"
            SQL = SQL & "hciLocTrabBairro,"
            SQL = SQL & "hciLocTrabCep,"
            SQL = SQL & "hciLocTrabCodMunicipio,"
            SQL = SQL & "hciLocTrabMunicipio,"
            SQL = SQL & "hciLocTrabUF,"
            '@ Demanda: 203519  06/08/2013
            SQL = SQL & "hciCodEmpresa,"
            SQL = SQL & "hciNroFilial,"
            ' C273274 - PRSOCB-322 - OS RESCISÕES RAIS AINDA NÂO ESTREADAS - RODADAS, CHAMADOS 274343 / 299613 - 09/04/2015
            SQL = SQL & "hciNroMatrExterno,"
            '+FIM
            SQL = SQL & "hciNroRegistro,"
            '+Demanda: 114265  28/03/2007
            If Not midExCampoDtPrevPgto Then
                ' The column list closes in one of two ways depending on dtPrevPgto; the VALUES
                ' list below branches on the same flag so column and value counts stay equal.
                SQL = SQL & "hciHabilitado)"
            Else
                SQL = SQL & "hciHabilitado,dtPrevPgto)"
            End If

            SQL = SQL & " VALUES ("
            SQL = SQL & "%" & mhciCodPessoa & ","
            SQL = SQL & "$[" & mhciCodConv & "],"

            ' On INSERT a date trimming to empty, which is what sMoveDados stores for NULL and
            ' what a never-assigned field gives, is written as NULL; any other content is sent
            ' with the @ marker.
            If Trim(mhciDataInicio) = "" Then
                SQL = SQL & "NULL,"
            Else
                SQL = SQL & "@" & mhciDataInicio & ","
            End If

            If Trim(mhciDataFinal) = "" Then
                SQL = SQL & "NULL,"
            Else
                SQL = SQL & "@" & mhciDataFinal & ","
            End If

            SQL = SQL & "$[" & mhciCodHorContrat & "],"
            SQL = SQL & "$[" & mhciDscJornada1 & "],"
            SQL = SQL & "$[" & mhciDscJornada2 & "],"
            SQL = SQL & "$[" & mhciDscJornada3 & "],"
            SQL = SQL & "$[" & mhciDscJornada4 & "],"
            SQL = SQL & "%" & mhciLocTrabIndLocal & ","
            SQL = SQL & "$[" & mhciLocTrabTpLogradouro & "],"
            SQL = SQL & "$[" & mhciLocTrabDescLogradouro & "],"
            SQL = SQL & "$[" & mhciLocTrabNrLogradouro & "],"
            SQL = SQL & "$[" & mhciLocTrabComplemento & "],"
            SQL = SQL & "$[" & mhciLocTrabBairro & "],"
            SQL = SQL & "$[" & mhciLocTrabCep & "],"
            SQL = SQL & "$[" & mhciLocTrabCodMunicipio & "],"
            SQL = SQL & "$[" & mhciLocTrabMunicipio & "],"
            SQL = SQL & "$[" & mhciLocTrabUF & "],"
            '@ Demanda: 203519  06/08/2013
            SQL = SQL & "$[" & mhciCodEmpresa & "],"
            SQL = SQL & "%" & mhciNroFilial & ","
            ' C273274 - PRSOCB-322 - OS RESCISÕES RAIS AINDA NÂO ESTREADAS - RODADAS, CHAMADOS 274343 / 299613 - 09/04/2015
            SQL = SQL & "%" & mhciNroMatrExterno & ","
            '+FIM
            SQL = SQL & "%" & mhciNroRegistro & ","
            '+ Demanda: 114265  28/03/2007
            If Not midExCampoDtPrevPgto Then
                SQL = SQL & "%" & mhciHabilitado & ")"
            Else
                SQL = SQL & "%" & mhciHabilitado & ","
                If Trim(mDtPrevPgto) = "" Then
                    SQL = SQL & "NULL)"
                Else
                    SQL = SQL & "@" & mDtPrevPgto & ")"
                End If
            End If

        Else
            SQL = "UPDATE RGL_HIST_CONV_INTERM SET "

            ' UPDATE tests with IsDate6 rather than for emptiness, so a value not recognised as a
            ' date is written as NULL here while the INSERT path would send it with the @ marker.
            If Not VB6Methods.IsDate6(mhciDataInicio) Then
                SQL = SQL & "hciDataInicio = NULL,"
            Else
                SQL = SQL & "hciDataInicio = " & "@" & mhciDataInicio & ","
            End If

            If Not VB6Methods.IsDate6(mhciDataFinal) Then
                SQL = SQL & "hciDataFinal = NULL,"
            Else
                SQL = SQL & "hciDataFinal = " & "@" & mhciDataFinal & ","
            End If

            SQL = SQL & "hciCodHorContrat =$[" & mhciCodHorContrat & "],"

            SQL = SQL & "hciDscJornada1 =$[" & mhciDscJornada1 & "],"

            SQL = SQL & "hciDscJornada2 =$[" & mhciDscJornada2 & "],"

            SQL = SQL & "hciDscJornada3 =$[" & mhciDscJornada3 & "],"

            SQL = SQL & "hciDscJornada4 =$[" & mhciDscJornada4 & "],"

            SQL = SQL & "hciLocTrabIndLocal = %" & mhciLocTrabIndLocal & ","

            SQL = SQL & "hciLocTrabTpLogradouro =$[" & mhciLocTrabTpLogradouro & "],"

            SQL = SQL & "hciLocTrabDescLogradouro =$[" & mhciLocTrabDescLogradouro & "],"

            SQL = SQL & "hciLocTrabNrLogradouro =$[" & mhciLocTrabNrLogradouro & "],"

            SQL = SQL & "hciLocTrabComplemento =$[" & mhciLocTrabComplemento & "],"

            SQL = SQL & "hciLocTrabBairro =$[" & mhciLocTrabBairro & "],"

            SQL = SQL & "hciLocTrabCep =$[" & mhciLocTrabCep & "],"

            SQL = SQL & "hciLocTrabCodMunicipio =$[" & mhciLocTrabCodMunicipio & "],"

            SQL = SQL & "hciLocTrabMunicipio =$[" & mhciLocTrabMunicipio & "],"

            SQL = SQL & "hciLocTrabUF =$[" & mhciLocTrabUF & "],"
            '@ Demanda: 203519  06/08/2013
            SQL = SQL & "hciCodEmpresa =$[" & mhciCodEmpresa & "],"
            SQL = SQL & "hciNroFilial = %" & mhciNroFilial & ","
            ' Projeto nº 0300020973.2017.001 - Evento s-2300 19/04/2018
            SQL = SQL & "hciNroMatrExterno = %" & mhciNroMatrExterno & ","
            '+FIM
            SQL = SQL & "hciNroRegistro = %" & mhciNroRegistro & ","

            '+ Demanda: 114265  28/03/2007
            If Not midExCampoDtPrevPgto Then
                ' Without dtPrevPgto the SET list ends at hciHabilitado with no trailing comma, so
                ' the WHERE clause can follow directly.
                SQL = SQL & "hciHabilitado = %" & mhciHabilitado
            Else
                SQL = SQL & "hciHabilitado = %" & mhciHabilitado & ","
                If Not VB6Methods.IsDate6(mDtPrevPgto) Then
                    SQL = SQL & "dtPrevPgto = NULL"
                Else
                    SQL = SQL & "dtPrevPgto = " & "@" & mDtPrevPgto
                End If
            End If


            ' The key columns only select the row and are not in the SET list, so CodPessoa and
            ' CodConv themselves are not updated.
            SQL = SQL & " WHERE "
            SQL = SQL & " hciCodPessoa = %" & mhciCodPessoa
            SQL = SQL & " AND hciCodConv =$[" & mhciCodConv & "]"

        End If

        '@ enviar SQL ao SGDB
        With oSQL
            ' A translation failure ends the call with Retorno 2 without reaching the Retry prompt
            ' below.
            If .CR_Traduz(SQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Fim_Salva:
        Exit Sub

Erro_Salva:
        ' Runtime errors, such as a failed Execute, are shown in a dialog; a Retry answer loops
        ' back to Gera_Instrucao, any other answer leaves Retorno at 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then
            Resume Gera_Instrucao
        End If
        mRetorno = 2
        Resume Fim_Salva

    End Sub

    ''' <summary>
    ''' Copies the current mDset row into the private fields, replacing each NULL with 0 for numeric
    ''' fields or an empty string for text and date fields, then sets Retorno 0. MontaSet calls it
    ''' for the first row and LeProximo for each following one; with no recordset or at EOF it only
    ''' sets Retorno 1.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo Erro_Move

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        '@ mover dados
        If IsDBNull(mDset.Fields("hciCodPessoa").Value) Then
            mhciCodPessoa = 0
        Else
            mhciCodPessoa = mDset.Fields("hciCodPessoa").Value
        End If

        If IsDBNull(mDset.Fields("hciCodConv").Value) Then
            mhciCodConv = ""
        Else
            mhciCodConv = mDset.Fields("hciCodConv").Value
        End If

        If IsDBNull(mDset.Fields("hciDataInicio").Value) Then
            mhciDataInicio = ""
        Else
            mhciDataInicio = mDset.Fields("hciDataInicio").Value
        End If

        If IsDBNull(mDset.Fields("hciDataFinal").Value) Then
            mhciDataFinal = ""
        Else
            mhciDataFinal = mDset.Fields("hciDataFinal").Value
        End If

        If IsDBNull(mDset.Fields("hciCodHorContrat").Value) Then
            mhciCodHorContrat = ""
        Else
            mhciCodHorContrat = mDset.Fields("hciCodHorContrat").Value
        End If

        If IsDBNull(mDset.Fields("hciDscJornada1").Value) Then
            mhciDscJornada1 = ""
        Else
            mhciDscJornada1 = mDset.Fields("hciDscJornada1").Value
        End If

        If IsDBNull(mDset.Fields("hciDscJornada2").Value) Then
            mhciDscJornada2 = ""
        Else
            mhciDscJornada2 = mDset.Fields("hciDscJornada2").Value
        End If

        If IsDBNull(mDset.Fields("hciDscJornada3").Value) Then
            mhciDscJornada3 = ""
        Else
            mhciDscJornada3 = mDset.Fields("hciDscJornada3").Value
        End If

        If IsDBNull(mDset.Fields("hciDscJornada4").Value) Then
            mhciDscJornada4 = ""
        Else
            mhciDscJornada4 = mDset.Fields("hciDscJornada4").Value
        End If

        If IsDBNull(mDset.Fields("hciLocTrabIndLocal").Value) Then
            mhciLocTrabIndLocal = 0
        Else
            mhciLocTrabIndLocal = mDset.Fields("hciLocTrabIndLocal").Value
        End If

        If IsDBNull(mDset.Fields("hciLocTrabTpLogradouro").Value) Then
            mhciLocTrabTpLogradouro = ""
        Else
            mhciLocTrabTpLogradouro = mDset.Fields("hciLocTrabTpLogradouro").Value
        End If

        If IsDBNull(mDset.Fields("hciLocTrabDescLogradouro").Value) Then
            mhciLocTrabDescLogradouro = ""
        Else
            mhciLocTrabDescLogradouro = mDset.Fields("hciLocTrabDescLogradouro").Value
        End If

        If IsDBNull(mDset.Fields("hciLocTrabNrLogradouro").Value) Then
            mhciLocTrabNrLogradouro = ""
        Else
            mhciLocTrabNrLogradouro = mDset.Fields("hciLocTrabNrLogradouro").Value
        End If

        If IsDBNull(mDset.Fields("hciLocTrabComplemento").Value) Then
            mhciLocTrabComplemento = ""
        Else
            mhciLocTrabComplemento = mDset.Fields("hciLocTrabComplemento").Value
        End If

        If IsDBNull(mDset.Fields("hciLocTrabBairro").Value) Then
            mhciLocTrabBairro = ""
        Else
            mhciLocTrabBairro = mDset.Fields("hciLocTrabBairro").Value
        End If

        If IsDBNull(mDset.Fields("hciLocTrabCep").Value) Then
            mhciLocTrabCep = ""
        Else
            mhciLocTrabCep = mDset.Fields("hciLocTrabCep").Value
        End If

        If IsDBNull(mDset.Fields("hciLocTrabCodMunicipio").Value) Then
            mhciLocTrabCodMunicipio = ""
        Else
            mhciLocTrabCodMunicipio = mDset.Fields("hciLocTrabCodMunicipio").Value
        End If

        If IsDBNull(mDset.Fields("hciLocTrabMunicipio").Value) Then
            mhciLocTrabMunicipio = ""
        Else
            mhciLocTrabMunicipio = mDset.Fields("hciLocTrabMunicipio").Value
        End If

        If IsDBNull(mDset.Fields("hciLocTrabUF").Value) Then
            mhciLocTrabUF = ""
        Else
            mhciLocTrabUF = mDset.Fields("hciLocTrabUF").Value
        End If

        '@ Demanda: 203519  06/08/2013
        If IsDBNull(mDset.Fields("hciCodEmpresa").Value) Then
            mhciCodEmpresa = ""
        Else
            mhciCodEmpresa = mDset.Fields("hciCodEmpresa").Value
        End If

        If IsDBNull(mDset.Fields("hciNroFilial").Value) Then
            mhciNroFilial = 0
        Else
            mhciNroFilial = mDset.Fields("hciNroFilial").Value
        End If
        ' C273274 - PRSOCB-322 - OS RESCISÕES RAIS AINDA NÂO ESTREADAS - RODADAS, CHAMADOS 274343 / 299613 - 09/04/2015
        If IsDBNull(mDset.Fields("hciNroMatrExterno").Value) Then
            mhciNroMatrExterno = 0
        Else
            mhciNroMatrExterno = mDset.Fields("hciNroMatrExterno").Value
        End If
        '+FIM
        If IsDBNull(mDset.Fields("hciNroRegistro").Value) Then
            mhciNroRegistro = 0
        Else
            mhciNroRegistro = mDset.Fields("hciNroRegistro").Value
        End If

        If IsDBNull(mDset.Fields("hciHabilitado").Value) Then
            mhciHabilitado = 0
        Else
            mhciHabilitado = mDset.Fields("hciHabilitado").Value
        End If

        '+ Demanda: 114265  28/03/2007
        If midExCampoDtPrevPgto Then
            ' Read only when IdExCampoDtPrevPgto was set before loading; with the flag off,
            ' DtPrevPgto keeps its previous value instead of being cleared.
            If IsDBNull(mDset.Fields("DtPrevPgto").Value) Then
                mDtPrevPgto = ""
            Else
                mDtPrevPgto = mDset.Fields("DtPrevPgto").Value
            End If
        End If

        mRetorno = 0

        Exit Sub

Erro_Move:
        ' Reported under the name MoveDados; a failure mid-row leaves the fields before it copied
        ' from this row and the later ones holding older values.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub


    ''' <summary>
    ''' Deletes the row matching CodPessoa and CodConv. No BuscaChave is required first and mCnx and
    ''' BDClasse are not checked, so a missing connection surfaces through Erro_Exclui as Retorno 2.
    ''' The method does not check how many rows were removed, so a key with no row still ends with
    ''' Retorno 0.
    ''' </summary>
    Public Sub Exclui()

        Dim SQL As String

        On Error GoTo Erro_Exclui

        '+ Gerar instrucao DELETE
        SQL = "DELETE FROM RGL_HIST_CONV_INTERM"

        SQL = SQL & " WHERE "
        SQL = SQL & " hciCodPessoa = %" & mhciCodPessoa

        SQL = SQL & " AND hciCodConv =$[" & mhciCodConv & "]"


        With oSQL
            If .CR_Traduz(SQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Fim_Exclui:
        Exit Sub

Erro_Exclui:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances mDset and loads the next row through sMoveDados, setting Retorno 1 once the end is
    ''' passed. Example: three rows under TotalSet: MontaSet loads the first (Retorno 0), two
    ''' LeProximo calls load the second and third, and the third LeProximo reaches EOF and sets
    ''' Retorno 1. With On Error Resume Next, errors here are not reported.
    ''' </summary>
    Public Sub LeProximo()

        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()

        ' Cleanup errors are ignored so they do not escape from Dispose.
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        ' The connection came from the caller through BDConexao, so only this object's reference
        ' is released.
        mCnx = Nothing

    End Sub

    Public Sub New()
        MyBase.New()

        ' Starting state: no key lookup yet, no connection, and mTipoBanco -1 so MontaSet and
        ' BuscaChave refuse to run until BDClasse is assigned.
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1

        ' Text fields start as empty strings, which Salva sends as $[] when never assigned;
        ' numeric fields stay 0 and the date fields Nothing, which the INSERT path treats as empty
        ' and writes as NULL.
        mhciCodConv = ""
        mhciCodHorContrat = ""
        mhciDscJornada1 = ""
        mhciDscJornada2 = ""
        mhciDscJornada3 = ""
        mhciDscJornada4 = ""

        mhciLocTrabTpLogradouro = ""
        mhciLocTrabDescLogradouro = ""
        mhciLocTrabNrLogradouro = ""
        mhciLocTrabComplemento = ""
        mhciLocTrabBairro = ""
        mhciLocTrabCep = ""
        mhciLocTrabCodMunicipio = ""
        mhciLocTrabMunicipio = ""
        mhciLocTrabUF = ""
        '@ Demanda: 203519  06/08/2013
        mhciCodEmpresa = ""

        Class_Initialize_VB6()

    End Sub

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Closes the recordset and drops the references; the connection is not closed here.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The disposing argument is not consulted, so either value performs the same cleanup.
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
