' Maps one worker's row of table ESO_S1202_RMRPPS, keyed by DataGeracao, HoraGeracao, CodEmpresa,
' Competencia and cpfTrab, to private fields with public properties, and reads, writes and deletes
' those rows through an ADODB connection. A caller sets BDConexao and BDClasse first and fills the
' key properties. It then either calls MontaSet and walks the result with LeProximo, or calls
' BuscaChave before Salva so that Salva knows whether to insert or update. Every statement is
' built as text with @, $[...] and % markers and passed to oSQL.CR_Traduz, and only the text it
' leaves in CR_SQLGerado is executed. Most methods report their outcome through Retorno: 0 for
' success, 1 for no data or end of set, and 2 for an error already shown by oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On
Imports VBLibrary
''' <summary>
''' Holds at most one open recordset at a time, in mDset. Dispose closes it and drops the connection
''' reference, so an object that has built a set should be disposed when the caller is done with it.
''' </summary>
Friend Class o77EsoS1202Rem
    Implements System.IDisposable
    ' ======================================================================================================================================
    ' Versão: 8.00
    ' Classe: o77EsoS1202Rem
    ' Data de Criação: 19/09/2017
    ' ======================================================================================================================================
    Private Const ctObj As String = "o77EsoS1202Rem"

    ' Objetos internos a classe
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' mChaveExiste holds the answer of the last BuscaChave, and mBuscaChave is True only after
    ''' that lookup finished its query without error. Salva refuses to run while mBuscaChave is
    ''' False, so BuscaChave must be called first. Salva itself never clears either flag.
    ''' </summary>
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' Connection supplied through BDConexao. MontaSet, VerifExistenciaRecAnterior and BuscaChave
    ''' stop with error 1002 while it is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Set opened by MontaSet. sMoveDados copies its current row into the fields, and LeProximo
    ''' advances it.
    ''' </summary>
    Private mDset As ADODB.Recordset

    ' Propriedades de acesso
    Private mRetorno As Short
    ''' <summary>
    ''' Chooses MontaSet's mode. False adds a cpfTrab filter for one worker. True returns every
    ''' worker of the generation, ordered by NroFilial and then nomeTrab. Setting BDConexao turns it
    ''' on, so TotalSet = False must be written after the connection to get the single-worker query.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' New sets this to -1, which means no database kind has been chosen yet, and the query methods
    ''' stop with error 1020 until BDClasse sets another value. The value 1 also drops one extra
    ''' nrReciboRetorno filter in VerifExistenciaRecAnterior.
    ''' </summary>
    Private mTipoBanco As Short

    ' Campos da tabela
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String
    Private mmatricula As String
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private midEvento As String
    Private mindRetificacao As Short
    Private mnrRecibo As String
    Private mindApuracao As Short
    Private mperApuracao As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mnomeTrab As String
    Private mqtdDepFP As Short
    Private mnrReciboRetorno As String

    ''' <summary>
    ''' Typed Object because sMoveDados stores either the column value or an empty string when the
    ''' column is NULL. Salva writes NULL when the trimmed text of this value is empty. Every key
    ''' query appends its text directly after the @ marker.
    ''' </summary>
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

    ''' <summary>
    ''' Part of the key in every query here. Its value is appended as a number after the % marker.
    ''' </summary>
    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    ''' <summary>
    ''' Last key part. BuscaChave, Salva and single-worker MontaSet always filter on it. In Exclui
    ''' it is optional, and an empty value widens the delete to every worker of the generation.
    ''' </summary>
    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property

    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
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

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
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

    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            mESTipoCategoria = Value
        End Set
    End Property

    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            mESTipoVinculo = Value
        End Set
    End Property

    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property

    ''' <summary>
    ''' The values S and E mark rows that the queries treat as already exported.
    ''' VerifExistenciaRecAnterior looks only at such rows, while Exclui and ExcluiVinc skip them
    ''' and delete only rows with any other value or NULL.
    ''' </summary>
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property

    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' When this is non-empty and the global gAbrirSomenteEvento is set, MontaSet narrows the set
    ''' to this Idevento.
    ''' </summary>
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property

    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property

    Public Property indApuracao() As Short
        Get
            indApuracao = mindApuracao
        End Get
        Set(ByVal Value As Short)
            mindApuracao = Value
        End Set
    End Property

    Public Property perApuracao() As String
        Get
            perApuracao = mperApuracao
        End Get
        Set(ByVal Value As String)
            mperApuracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored per row and written by Salva. VerifExistenciaRecAnterior and ExcluiVinc compare the
    ''' tpAmb column with the global gTipoAmbAtualeSocial, not with this field.
    ''' </summary>
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property

    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property

    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property

    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property

    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property

    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String)
            mnomeTrab = Value
        End Set
    End Property

    Public Property qtdDepFP() As Short
        Get
            qtdDepFP = mqtdDepFP
        End Get
        Set(ByVal Value As Short)
            mqtdDepFP = Value
        End Set
    End Property

    ''' <summary>
    ''' VerifExistenciaRecAnterior reads this column from the newest exported row and hands it back
    ''' through its ByRef argument.
    ''' </summary>
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the connection also switches MontaSet to whole-set mode, as a side effect.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Because of this line the order of calls matters. Write TotalSet after BDConexao, not
            ' before, or the earlier value is overwritten with True.
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Result of the last MontaSet, Salva, Exclui, ExcluiVinc, sMoveDados or LeProximo: 0 done, 1
    ''' no row or end of set, 2 error. BuscaChave and VerifExistenciaRecAnterior leave it unchanged
    ''' and report through their return value instead.
    ''' </summary>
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

    ''' <summary>
    ''' Stores the database kind in mTipoBanco. Any value other than -1 lets the query methods run,
    ''' and the value 1 changes one filter in VerifExistenciaRecAnterior.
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

    ''' <summary>
    ''' Opens the set for the current generation key (DataGeracao, HoraGeracao, CodEmpresa,
    ''' Competencia) and loads its first row into the fields. Retorno 1 means the query ran but
    ''' found nothing; in that case the fields keep whatever values they held before the call.
    ''' </summary>
    Public Sub MontaSet()

        ' ==========================================================================================
        ' Método: MontaSet
        ' Objetivo: Monta o Recordset com o objeto de dados

        Dim vSQL As String

        On Error GoTo ErrorHandler
        vSQL = ""

        ' Checagem de status
        If mCnx Is Nothing Then
            ' The checks run before the old set is closed. A failed check therefore leaves any
            ' earlier mDset open and positioned where it was.
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        ElseIf mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Criação dos objetos
        FechaRecordset(mDset)
        ' The previous set is closed and replaced on every call, so each object holds only one set
        ' at a time.
        mDset = Nothing
        mDset = New ADODB.Recordset
        vSQL = "SELECT * FROM ESO_S1202_RMRPPS"
        vSQL = vSQL & " WHERE "
        ' Example: with Competencia 201801 the fourth condition becomes "AND Competencia =
        ' %201801". The date and text values are appended the same way, each after its own marker.
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & mCompetencia
        ' One-shot filter: the global gAbrirSomenteEvento is cleared as soon as it is applied, so
        ' the next MontaSet returns to the unfiltered set. If idEvento is empty, the flag is not
        ' used and stays set for a later call.
        If gAbrirSomenteEvento And midEvento <> "" Then
            vSQL = vSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If
        ' Single-worker mode adds the cpfTrab filter and no ORDER BY. Whole-set mode adds the
        ' ordering instead, so the two are never applied together.
        If Not mTotalSet Then
            vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        Else
            vSQL = vSQL & " Order By NroFilial, nomeTrab ASC"
        End If
        With oSQL
            ' A False result means the text could not be translated. The message shows both
            ' CR_MsgErro and the generated text, and no query is run.
            If .CR_Traduz(vSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Verifica se existem dados
        If mDset.EOF Then
            ' An empty result is not treated as an error: Retorno becomes 1 and no message is
            ' shown.
            mRetorno = 1
        Else
            ' sMoveDados sets Retorno to 0 when the copy succeeds, so a set with rows leaves
            ' MontaSet returning 0.
            Call sMoveDados()
        End If

        Exit Sub

ErrorHandler:
        ' Any runtime error, including one raised by Execute, is shown and reported as Retorno 2.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub


    ' Verifica existencia de envio anterior
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean

        ' ==========================================================================================
        ' Método: VerifExistenciaRecAnteerior
        ' Objetivo: Verifica se existe envio anterior de arquivo

        Dim vSQL As String
        ' Finds the newest row for this company, competence and worker whose Exportado is S or E,
        ' in the current environment and with a receipt number. It returns True with that receipt
        ' only when that newest row is S. Example: rows ordered newest first as E, then S, give
        ' False and an empty receipt, because only the first row is examined.
        Dim rsAux As ADODB.Recordset

        On Error GoTo ErrorHandler
        vSQL = ""

        ' Checagem de status
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        ElseIf mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If

        ' The output defaults are set only after the checks pass. If the connection or database
        ' kind is missing, the function returns False (the Boolean default) and pnrReciboRetorno
        ' keeps whatever the caller passed in.
        pnrReciboRetorno = ""
        VerifExistenciaRecAnterior = False
        vSQL = "SELECT * FROM ESO_S1202_RMRPPS"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & mCompetencia
        vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        ' Both S and E rows are fetched, so an E row newer than every S row hides the S receipt.
        vSQL = vSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        ' The environment comes from the global gTipoAmbAtualeSocial, not from this object's
        ' tpAmb.
        vSQL = vSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        vSQL = vSQL & " AND nrReciboRetorno Is not Null"
        ' The extra inequality on nrReciboRetorno is added only when mTipoBanco is not 1.
        If mTipoBanco <> 1 Then
            vSQL = vSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' Descending order puts the newest generation first. nrReciboRetorno breaks ties between
        ' rows that share the same date and time.
        vSQL = vSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            If .CR_Traduz(vSQL, False) = True Then
                rsAux = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: VerifExistenciaRecAnteerior", 0)
                GoTo Sair
            End If
        End With

        ' Verifica se existe alguma versao e continua o tratamento
        If Not rsAux.EOF Then
            ' Only the first row counts, and an E in that row gives False. Concatenating with ""
            ' turns a NULL receipt into an empty string, although the query already excludes NULL
            ' receipts.
            If rsAux("Exportado").Value = "S" Then
                pnrReciboRetorno = "" & rsAux("nrReciboRetorno").Value
                VerifExistenciaRecAnterior = True
            End If
        End If

Sair:
        ' Sair is reached on both the normal path and the error path; the recordset reference is
        ' dropped here.
        rsAux = Nothing
        Exit Function

ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: VerifExistenciaRecAnteerior", 0)
        VerifExistenciaRecAnterior = False
        Resume Sair

    End Function


    ''' <summary>
    ''' Tests whether a row with the full five-part key exists and records the answer for Salva. It
    ''' returns False both when no row exists and on any failure. mBuscaChave tells the two cases
    ''' apart, because it is True only after a completed query.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        ' ==========================================================================================
        ' Método: BuscaChave
        ' Objetivo: Verifica se já existe um objeto com a chave

        Dim vSQL As String
        Dim rsAux As ADODB.Recordset

        On Error GoTo ErrorHandler
        vSQL = ""
        ' The lookup flag is cleared first, so a failed or interrupted lookup makes Salva refuse
        ' to run rather than act on an earlier result.
        mBuscaChave = False
        BuscaChave = False

        ' Checagem de status
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        ElseIf mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        vSQL = "SELECT * FROM ESO_S1202_RMRPPS"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & mCompetencia
        vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        With oSQL
            If .CR_Traduz(vSQL, False) = True Then
                rsAux = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                GoTo Sair
            End If
        End With

        ' Verifica se existem dados
        If rsAux.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Set only after the query completed. A translation failure jumps to Sair before this line
        ' and leaves the flag False.
        mBuscaChave = True

Sair:
        ' The recordset is closed on every path through Sair, including after errors.
        FechaRecordset(rsAux)
        rsAux = Nothing
        Exit Function

ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Sair

    End Function


    ''' <summary>
    ''' Inserts or updates the row for the current key, as decided by the last BuscaChave and the
    ''' requested mode. pModo 1 means insert and needs the key to be absent, otherwise error 15 is
    ''' shown. Any other value means update and needs the key to be present, otherwise error 45 is
    ''' shown.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        ' ==========================================================================================
        ' Método: Salva
        ' Objetivo: Inclui um novo registro ou altera os dados de um existente

        Dim vSQL As String
        Dim Inclusao As Short

        On Error GoTo ErrorHandler
        vSQL = ""

        ' Checagem de status
        If Not mBuscaChave Then
            ' Without a prior completed BuscaChave, error 1024 is shown and nothing is written.
            Call oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        Else
            If Not mChaveExiste Then
                If pModo = 1 Then
                    Inclusao = 1
                Else
                    Call oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            Else
                If pModo = 1 Then
                    Call oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                Else
                    Inclusao = 0
                End If
            End If
        End If

' Retry point: the error handler resumes here when oErr.CR_ExibeErros returns 4, and the same
' statement is rebuilt and run again from the current field values.
MontaComando:
        If Inclusao = 1 Then

            vSQL = "INSERT INTO ESO_S1202_RMRPPS("
            vSQL = vSQL & "DataGeracao,"
            vSQL = vSQL & "HoraGeracao,"
            vSQL = vSQL & "CodEmpresa,"
            vSQL = vSQL & "Competencia,"
            vSQL = vSQL & "NroFilial,"
            vSQL = vSQL & "cpfTrab,"
            vSQL = vSQL & "nisTrab,"
            vSQL = vSQL & "CodPessoa,"
            vSQL = vSQL & "chvIdentificacao,"
            vSQL = vSQL & "matricula,"
            vSQL = vSQL & "ESTipoCategoria,"
            vSQL = vSQL & "ESTipoVinculo,"
            vSQL = vSQL & "IndExportacao,"
            vSQL = vSQL & "Exportado,"
            vSQL = vSQL & "Evento,"
            vSQL = vSQL & "idEvento,"
            vSQL = vSQL & "indRetificacao,"
            vSQL = vSQL & "nrRecibo,"
            vSQL = vSQL & "indApuracao,"
            vSQL = vSQL & "perApuracao,"
            vSQL = vSQL & "tpAmb,"
            vSQL = vSQL & "procEmi,"
            vSQL = vSQL & "verProc,"
            vSQL = vSQL & "tpInscricao,"
            vSQL = vSQL & "nrInscricao,"
            vSQL = vSQL & "nomeTrab,"
            vSQL = vSQL & "qtdDepFP,"
            vSQL = vSQL & "nrReciboRetorno)"
            vSQL = vSQL & " VALUES ("
            ' An empty date, such as the one sMoveDados leaves for a NULL column, is written as
            ' NULL rather than after the @ marker.
            If Trim(CStr(mDataGeracao)) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDataGeracao & ","
            End If
            ' Text fields are sent through the $[...] marker exactly as they are, so an empty
            ' string is not turned into NULL. Only the date gets NULL handling.
            vSQL = vSQL & "$[" & mHoraGeracao & "],"
            vSQL = vSQL & "$[" & mCodEmpresa & "],"
            vSQL = vSQL & "%" & mCompetencia & ","
            vSQL = vSQL & "%" & mNroFilial & ","
            vSQL = vSQL & "$[" & mcpfTrab & "],"
            vSQL = vSQL & "$[" & mnisTrab & "],"
            vSQL = vSQL & "%" & mCodPessoa & ","
            vSQL = vSQL & "$[" & mchvIdentificacao & "],"
            vSQL = vSQL & "$[" & mmatricula & "],"
            vSQL = vSQL & "%" & mESTipoCategoria & ","
            vSQL = vSQL & "%" & mESTipoVinculo & ","
            vSQL = vSQL & "$[" & mIndExportacao & "],"
            vSQL = vSQL & "$[" & mExportado & "],"
            vSQL = vSQL & "$[" & mEvento & "],"
            vSQL = vSQL & "$[" & midEvento & "],"
            vSQL = vSQL & "%" & mindRetificacao & ","
            vSQL = vSQL & "$[" & mnrRecibo & "],"
            vSQL = vSQL & "%" & mindApuracao & ","
            vSQL = vSQL & "$[" & mperApuracao & "],"
            vSQL = vSQL & "%" & mtpAmb & ","
            vSQL = vSQL & "%" & mprocEmi & ","
            vSQL = vSQL & "$[" & mverProc & "],"
            vSQL = vSQL & "%" & mtpInscricao & ","
            vSQL = vSQL & "$[" & mnrInscricao & "],"
            vSQL = vSQL & "$[" & mnomeTrab & "],"
            vSQL = vSQL & "%" & mqtdDepFP & ","
            vSQL = vSQL & "$[" & mnrReciboRetorno & "])"
        Else
            ' The update leaves the five key columns alone and uses them only in the WHERE clause.
            ' Changing a key property and then saving therefore targets a different row instead of
            ' moving this one.
            vSQL = "UPDATE ESO_S1202_RMRPPS SET "
            vSQL = vSQL & "NroFilial = %" & mNroFilial & ","
            vSQL = vSQL & "nisTrab =$[" & mnisTrab & "],"
            vSQL = vSQL & "CodPessoa = %" & mCodPessoa & ","
            vSQL = vSQL & "chvIdentificacao =$[" & mchvIdentificacao & "],"
            vSQL = vSQL & "matricula =$[" & mmatricula & "],"
            vSQL = vSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            vSQL = vSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            vSQL = vSQL & "IndExportacao =$[" & mIndExportacao & "],"
            vSQL = vSQL & "Exportado =$[" & mExportado & "],"
            vSQL = vSQL & "Evento =$[" & mEvento & "],"
            vSQL = vSQL & "idEvento =$[" & midEvento & "],"
            vSQL = vSQL & "indRetificacao = %" & mindRetificacao & ","
            vSQL = vSQL & "nrRecibo =$[" & mnrRecibo & "],"
            vSQL = vSQL & "indApuracao = %" & mindApuracao & ","
            vSQL = vSQL & "perApuracao =$[" & mperApuracao & "],"
            vSQL = vSQL & "tpAmb = %" & mtpAmb & ","
            vSQL = vSQL & "procEmi = %" & mprocEmi & ","
            vSQL = vSQL & "verProc =$[" & mverProc & "],"
            vSQL = vSQL & "tpInscricao = %" & mtpInscricao & ","
            vSQL = vSQL & "nrInscricao =$[" & mnrInscricao & "],"
            vSQL = vSQL & "nomeTrab =$[" & mnomeTrab & "],"
            vSQL = vSQL & "qtdDepFP = %" & mqtdDepFP & ","
            vSQL = vSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & mDataGeracao
            vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND Competencia = %" & mCompetencia
            vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        End If

        With oSQL
            If .CR_Traduz(vSQL, False) = True Then
                ' The statement is run without reading any result, and the number of rows affected
                ' is not checked.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Reached only when Execute returned without a runtime error.
        mRetorno = 0

Sair:
        Exit Sub

ErrorHandler:
        ' A return value of 4 from the error display restarts at MontaComando. Any other value
        ' ends the call with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = 4 Then
            Resume MontaComando
        End If
        mRetorno = 2
        Resume Sair

    End Sub


    ''' <summary>
    ''' Copies the current row of mDset into every field. NULL becomes an empty string for text and
    ''' for the date, and 0 for numbers. MontaSet calls it for the first row and LeProximo for each
    ''' later row. If a conversion error happens part-way through, the fields hold a mix of this row
    ''' and the previous one, and Retorno becomes 2.
    ''' </summary>
    Private Sub sMoveDados()

        ' ==========================================================================================
        ' Método: MoveDados
        ' Objetivo: Função que carrega os objetos de DAO com os dados do recordset
        '   a partir dos PEDIDOs setados pelo usuário.

        On Error GoTo ErrorHandler

        ' Verifica se o ADO está nulo (nenhum SET montado)
        If mDset Is Nothing Then
            ' When no set has been opened yet, or the set is past its last row, nothing is copied
            ' and Retorno becomes 1.
            mRetorno = 1
            Exit Sub
        ElseIf mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Move dados do Recordset para o DAO, verificando se o NULL foi aceito
        ' Campos da Tabela

        If VB6VariantMethods.IsNull6(mDset("DataGeracao").Value) Then
            ' Salva later reads this empty string as a missing date and writes NULL.
            mDataGeracao = ""
        Else
            mDataGeracao = mDset("DataGeracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset("HoraGeracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset("CodEmpresa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("Competencia").Value) Then
            mCompetencia = 0
        Else
            ' Numeric columns are assigned to Integer or Short fields under Option Strict Off. A
            ' stored value outside the field's range raises an overflow, which ends in the error
            ' handler.
            mCompetencia = mDset("Competencia").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset("NroFilial").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset("cpfTrab").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset("nisTrab").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset("CodPessoa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset("chvIdentificacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset("matricula").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset("ESTipoCategoria").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset("ESTipoVinculo").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset("IndExportacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset("Exportado").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset("Evento").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset("idEvento").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset("indRetificacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset("nrRecibo").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("indApuracao").Value) Then
            mindApuracao = 0
        Else
            mindApuracao = mDset("indApuracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("perApuracao").Value) Then
            mperApuracao = ""
        Else
            mperApuracao = mDset("perApuracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset("tpAmb").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset("procEmi").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset("verProc").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset("tpInscricao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset("nrInscricao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset("nomeTrab").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("qtdDepFP").Value) Then
            mqtdDepFP = 0
        Else
            mqtdDepFP = mDset("qtdDepFP").Value
        End If

        If VB6VariantMethods.IsNull6(mDset("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset("nrReciboRetorno").Value
        End If

        ' 0 tells MontaSet and LeProximo callers that a row was loaded.
        mRetorno = 0
        Exit Sub

ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub


    ''' <summary>
    ''' Deletes every not-yet-exported row of the current generation (DataGeracao, HoraGeracao,
    ''' CodEmpresa, Competencia), together with the matching rows of seven related tables. With
    ''' cpfTrab empty it covers all workers of that generation; with cpfTrab set, only that worker.
    ''' Unlike ExcluiVinc, it does not filter on environment.
    ''' </summary>
    Public Sub Exclui()

        ' ==========================================================================================
        ' Método: Exclui
        ' Objetivo: Exclui o objeto corrente do banco de dados

        Dim vSQL As String
        Dim rsAux As ADODB.Recordset

        On Error GoTo ErrorHandler
        vSQL = ""

        ' Rows whose Exportado is S or E are never selected, so exported rows and their related
        ' data are kept. NULL is tested separately because a NULL Exportado would fail both
        ' inequalities and would otherwise be missed.
        vSQL = "SELECT * FROM ESO_S1202_RMRPPS"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & mCompetencia

        ' Itens além do PK
        vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' An empty cpfTrab adds no worker filter, which widens the delete to every worker of the
        ' generation.
        If mcpfTrab <> "" Then
            vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        End If
        With oSQL
            If .CR_Traduz(vSQL, False) = True Then
                rsAux = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Each selected row drives eight DELETEs, one per table. All of them use that row's own
        ' key values read from rsAux rather than the object's fields, so each worker found by a
        ' widened selection is matched on its own cpfTrab.
        While (Not rsAux.EOF)
            ' The main row is deleted first, and its related rows follow in the order of the
            ' statements below.
            vSQL = "DELETE FROM ESO_S1202_RMRPPS"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    ' A translation failure on any of the eight statements stops the loop at once.
                    ' This method opens no transaction, so deletes already run for earlier
                    ' statements and rows stay in effect.
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            ' Every related table is filtered on the same five columns, so each DELETE repeats the
            ' same WHERE clause and only the table name changes.
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_PROC_JUDICIAL"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_ITENS"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_ITENS_PA"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_PA"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_PLSAUOP"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_PLSAUOPDP"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            ' Advances to the next selected row. The loop ends at EOF, and Retorno is then set to
            ' 0.
            rsAux.MoveNext()
        End While

        mRetorno = 0

Sair:
        Exit Sub

ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: ExcluiVinc", 0)
        mRetorno = 2
        Resume Sair

    End Sub


    ''' <summary>
    ''' Deletes this worker's non-exported rows in the company and competence across every
    ''' generation date and time, limited to the environment in gTipoAmbAtualeSocial, along with the
    ''' same seven related tables as Exclui. It needs CodEmpresa, Competencia and cpfTrab set;
    ''' DataGeracao and HoraGeracao play no part in the selection.
    ''' </summary>
    Public Sub ExcluiVinc()

        ' ==========================================================================================
        ' Método: ExcluiVinc
        ' Objetivo: Exclui os registros não exportados do trabalhador na competência e os dados vinculados

        Dim vSQL As String
        Dim rsAux As ADODB.Recordset

        On Error GoTo ErrorHandler
        vSQL = ""

        vSQL = "SELECT * FROM ESO_S1202_RMRPPS"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & mCompetencia
        vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        ' Same exclusion as Exclui: rows with S or E survive, while NULL and any other value are
        ' deleted.
        vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' This filter uses the global environment, so rows saved under another tpAmb are left
        ' untouched.
        vSQL = vSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With oSQL
            If .CR_Traduz(vSQL, False) = True Then
                rsAux = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Example: if the worker has two unexported rows from different generation times, the loop
        ' runs twice and issues 16 DELETEs, each keyed to one of those rows.
        While (Not rsAux.EOF)
            vSQL = "DELETE FROM ESO_S1202_RMRPPS"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_PROC_JUDICIAL"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_ITENS"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_ITENS_PA"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_PA"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_PLSAUOP"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            vSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_PLSAUOPDP"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & rsAux("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & rsAux("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & rsAux("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND Competencia = %" & rsAux("Competencia").Value
            ' Itens além do PK
            vSQL = vSQL & " AND cpfTrab =$[" & rsAux("cpfTrab").Value & "]"
            With oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            rsAux.MoveNext()
        End While

        ' Reached after every selected row was processed. When nothing matched, the loop body
        ' never runs and Retorno is still 0.
        mRetorno = 0

Sair:
        Exit Sub

ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: ExcluiVinc", 0)
        mRetorno = 2
        Resume Sair

    End Sub


    ''' <summary>
    ''' Advances the set opened by MontaSet and loads the new row. Retorno 1 marks the end, so a
    ''' caller keeps looping while Retorno is 0. Under On Error Resume Next, a failure in MoveNext
    ''' is skipped and the code goes on to test EOF.
    ''' </summary>
    Public Sub LeProximo()

        ' ==========================================================================================
        ' Método: LeProximo
        ' Objetivo: Faz a leitura do próximo objeto do SET e retorna um erro 1 para fim de SET

        On Error Resume Next

        ' Verificações de status
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' Leitura
        mDset.MoveNext()

        ' Verifica se chegou no final do SET
        If mDset.EOF Then
            ' At the end of the set the fields keep the last row's values; only Retorno changes.
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados has its own handler, so an error while copying sets Retorno 2 instead of
        ' being skipped silently.
        Call sMoveDados()

    End Sub


    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Called from Dispose. It closes the set and drops both the recordset and the connection
    ''' references; the connection itself is not closed here. Errors are ignored, so every step is
    ''' attempted.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        ' Destruição do objeto Recordset
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub
    ''' <summary>
    ''' Sets mTipoBanco to -1, so BDClasse must be called before any checked query method. It also
    ''' fills the text fields with empty strings and clears both lookup flags, so Salva refuses to
    ''' run until BuscaChave has run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Objetos internos a classe
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing

        ' Propriedades de acesso
        mTipoBanco = -1

        ' Campos da tabela
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        midEvento = ""
        mnrRecibo = ""
        mperApuracao = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        mnrReciboRetorno = ""

        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs the termination steps and suppresses finalization. The class defines no finalizer, so
    ''' clean-up happens only through an explicit Dispose.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not consulted: both kinds of call run the same clean-up.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
