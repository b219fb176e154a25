' Maps rows of the ESO_S1070_TAB_PROCESSO table onto one set of fields that callers read and write
' through properties. It runs select, insert, update and delete statements on the ADODB connection
' passed in through BDConexao. Each statement is built as marked-up text from the fields, handed
' to oSQL.CR_Traduz and executed as CR_SQLGerado, with failures reported through
' oErr.CR_ExibeErros and summarised in Retorno. MontaSet or MontaSetID loads a result set whose
' current row sMoveDados copies into the fields, and LeProximo walks that set. Salva needs a prior
' BuscaChave or MontaSetID to choose between insert and update. BuscaChaveHistorico fills a
' parallel set of Hm fields from the newest exported row, which BuscaRegHistorico then uses to
' reload that row into the main fields.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Friend Class o77ESOS1070Processo
    Implements IDisposable


    Private Const ctObj As String = "o77ESOS1020Processo"

    ''' <summary>
    ''' Set by BuscaChave and MontaSetID. Salva refuses to run while mBuscaChave is False and uses
    ''' mChaveExiste to choose INSERT (key absent) or UPDATE (key present).
    ''' </summary>
    Private mChaveExiste As Boolean = False
    Private mBuscaChave As Boolean = False

    ''' <summary>
    ''' The connection comes from the caller through BDConexao and is never closed here. mDset is
    ''' the result set that MontaSet, MontaSetID and BuscaRegHistorico fill and that LeProximo
    ''' advances.
    ''' </summary>
    Private mCnx As Connection = Nothing
    Private mDset As Recordset = Nothing

    Private mRetorno As Short 'Retorno da última operação: 0 - Ok; 1 - Não encontrado; 2 - Erro

    ''' <summary>
    ''' When True, MontaSet returns every row for the date, time, company and branch, ordered by the
    ''' process keys, instead of filtering by Operacao and the two process keys. Assigning BDConexao
    ''' turns it on.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' While this is still -1, MontaSet, MontaSetID, BuscaChave, BuscaChaveHistorico and
    ''' BuscaRegHistorico stop with error 1020. In the shown code, only the value 1 changes the SQL,
    ''' in BuscaChaveHistorico.
    ''' </summary>
    Private mTipoBanco As Short = -1

    ''' <summary>
    ''' Declared as Object so it can hold a database date or the empty string that sMoveDados stores
    ''' for a null column. Salva writes NULL when the trimmed value is blank.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mIdentProcesso As String = ""
    Private midChvProcesso As String = ""
    Private mOperacao As String = ""
    Private mIndExportacao As String = ""
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private mversao As String = ""
    Private midEvento As String = ""
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mindSegmento As Short
    Private mverProc As String = ""
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    ''' <summary>
    ''' The validity dates stay untyped: sMoveDados copies the raw column value, or "" for null, and
    ''' Salva emits them inside $[ ] text markers rather than with the @ marker.
    ''' </summary>
    Private mdtIniValidade As Object
    Private mdtFimValidade As Object
    Private mtpProcesso As String = ""
    Private mnrProcesso As String = ""
    Private mindSusp As String = ""
    ''' <summary>
    ''' An insert writes NULL for this date when it is blank after Trim. An update writes NULL
    ''' whenever IsDate6 rejects the value.
    ''' </summary>
    Private mdtDecisao As Object
    Private mindDeposito As Short
    Private mufVara As String = ""
    Private mcodMunicipio As String = ""
    Private midVara As String = ""
    Private mindAuditoria As Short
    Private mdtIniNovaValidadeAlt As Object
    Private mdtFimNovaValidadeAlt As Object
    Private mChaveAlteracao As String = ""
    Private mnroRecibo As String = ""
    Private mcodSusp As String = ""
    Private mindMatProc As Short
    Private mObservacao As String = ""

    ''' <summary>
    ''' Filled only by BuscaChaveHistorico from the newest exported insert row for the current
    ''' process.
    ''' </summary>
    Private HmdtIniValidade As String = ""
    Private HmdtFimValidade As String = ""
    Private HmtpProcesso As String = ""
    Private HmnrProcesso As String = ""
    Private HMindSusp As String = ""
    Private HmdtDecisao As String = ""
    Private HmindDeposito As Short
    Private HmufVara As String = ""
    Private HmcodMunicipio As String = ""
    Private HmidVara As String = ""
    Private HmindAuditoria As Short

    ''' <summary>
    ''' Key copy of the newest exported row. BuscaRegHistorico filters on HmDataGeracao,
    ''' HmHoraGeracao, HmCodEmpresa, HmNroFilial, HmOperacao and HmIdentProcesso, so
    ''' BuscaChaveHistorico must run first.
    ''' </summary>
    Private HmDataGeracao As String = ""
    Private HmHoraGeracao As String = ""
    Private HmCodEmpresa As String = ""
    Private HmNroFilial As Short
    Private HmOperacao As String = ""
    Private HmIdentProcesso As String = ""
    Private HmidChvProcesso As String = ""
    Private HmcodSusp As String = ""
    Private HmindMatProc As Short
    Private Hmobservacao As String = ""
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
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    Public Property IndMatProc() As Short
        Get
            IndMatProc = CShort(mindMatProc)
        End Get
        Set(ByVal Value As Short)
            mindMatProc = Value
        End Set
    End Property
    Public Property CodSusp() As String
        Get
            CodSusp = mcodSusp
        End Get
        Set(ByVal Value As String)
            mcodSusp = Value
        End Set
    End Property
    Public Property IdentProcesso() As String
        Get
            IdentProcesso = mIdentProcesso
        End Get
        Set(ByVal Value As String)
            Me.mIdentProcesso = Value
        End Set
    End Property
    Public Property idChvProcesso() As String
        Get
            idChvProcesso = midChvProcesso
        End Get
        Set(ByVal Value As String)
            midChvProcesso = Value
        End Set
    End Property
    Public Property Operacao() As String
        Get
            Operacao = mOperacao
        End Get
        Set(ByVal Value As String)
            mOperacao = Value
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
    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
        End Set
    End Property
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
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
    Public Property indSegmento() As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(ByVal Value As Short)
            mindSegmento = Value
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
    Public Property dtIniValidade() As Object
        Get
            dtIniValidade = mdtIniValidade
        End Get
        Set(ByVal Value As Object)
            mdtIniValidade = Value
        End Set
    End Property
    Public Property dtFimValidade() As Object
        Get
            dtFimValidade = mdtFimValidade
        End Get
        Set(ByVal Value As Object)
            mdtFimValidade = Value
        End Set
    End Property
    Public Property tpProcesso() As String
        Get
            tpProcesso = mtpProcesso
        End Get
        Set(ByVal Value As String)
            mtpProcesso = Value
        End Set
    End Property
    Public Property nrProcesso() As String
        Get
            nrProcesso = mnrProcesso
        End Get
        Set(ByVal Value As String)
            mnrProcesso = Value
        End Set
    End Property
    Public Property indSusp() As String
        Get
            indSusp = mindSusp
        End Get
        Set(ByVal Value As String)
            mindSusp = Value
        End Set
    End Property
    Public Property dtDecisao() As Object
        Get
            dtDecisao = mdtDecisao
        End Get
        Set(ByVal Value As Object)
            mdtDecisao = Value
        End Set
    End Property
    Public Property indDeposito() As Short
        Get
            indDeposito = mindDeposito
        End Get
        Set(ByVal Value As Short)
            mindDeposito = Value
        End Set
    End Property
    Public Property ufVara() As String
        Get
            ufVara = mufVara
        End Get
        Set(ByVal Value As String)
            mufVara = Value
        End Set
    End Property
    Public Property CodMunicipio() As String
        Get
            CodMunicipio = mcodMunicipio
        End Get
        Set(ByVal Value As String)
            mcodMunicipio = Value
        End Set
    End Property
    Public Property idVara() As String
        Get
            idVara = midVara
        End Get
        Set(ByVal Value As String)
            midVara = Value
        End Set
    End Property
    Public Property indAuditoria() As Short
        Get
            indAuditoria = mindAuditoria
        End Get
        Set(ByVal Value As Short)
            mindAuditoria = Value
        End Set
    End Property
    Public Property Observacao() As String
        Get
            Observacao = mObservacao
        End Get
        Set(ByVal Value As String)
            mObservacao = Value
        End Set
    End Property
    Public Property dtIniNovaValidadeAlt() As Object
        Get
            Return mdtIniNovaValidadeAlt
        End Get
        Set(value As Object)
            mdtIniNovaValidadeAlt = value
        End Set
    End Property
    Public Property dtFimNovaValidadeAlt() As Object
        Get
            Return mdtFimNovaValidadeAlt
        End Get
        Set(value As Object)
            mdtFimNovaValidadeAlt = value
        End Set
    End Property
    Public Property ChaveAlteracao() As String
        Get
            Return mChaveAlteracao
        End Get
        Set(value As String)
            mChaveAlteracao = value
        End Set
    End Property
    Public Property nroRecibo() As String
        Get
            Return mnroRecibo
        End Get
        Set(value As String)
            mnroRecibo = value
        End Set
    End Property
    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            mCnx = New Connection
            mCnx = Value
            ' Because setting the connection turns TotalSet on, a caller who wants MontaSet to
            ' return one keyed row must assign TotalSet = False after BDConexao, not before.
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' BuscaChave and BuscaChaveHistorico leave this value unchanged and report through their
    ''' Boolean result instead.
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
    ''' Loads the rows matching the date, time, company and branch into mDset and copies the first
    ''' one into the fields. Retorno ends at 0 when a row is found, 1 when none match, or 2 for a
    ''' missing connection, an unset BDClasse, a failed translation or a runtime error.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo ErrorHandler
        Dim mSQL As String = ""

        If (mCnx Is Nothing) Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        mDset = New Recordset

        mSQL = "SELECT * FROM ESO_S1070_TAB_PROCESSO"

        mSQL = mSQL & " WHERE "

        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial

        ' gAbrirSomenteEvento is a global one-shot switch. When it is set and an event id is
        ' known, the filter narrows to that event and the switch is cleared, so only this call is
        ' affected. With an empty midEvento the switch stays set for the next caller.
        If gAbrirSomenteEvento = True And midEvento <> "" Then
            mSQL = mSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' With TotalSet False the query adds Operacao, IdentProcesso and idChvProcesso to pin a
        ' single record. Otherwise no extra filter is added, and rows come back ordered by
        ' IdentProcesso, then idChvProcesso, then idevento.
        If Not mTotalSet Then
            mSQL = mSQL & " AND Operacao =$[" & mOperacao & "]"
            mSQL = mSQL & " AND IdentProcesso =$[" & mIdentProcesso & "]"
            mSQL = mSQL & " AND idChvProcesso =$[" & midChvProcesso & "]"
        Else
            mSQL = mSQL & " Order By IdentProcesso, idChvProcesso ASC, idevento Asc"
        End If

        With oSQL
            ' CR_Traduz receives the text with its $[ ], @ and % markers. Only when it returns
            ' True is CR_SQLGerado executed; otherwise its message and the generated text are
            ' shown and Retorno becomes 2.
            If .CR_Traduz(mSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' On an empty result mDset is kept open but at EOF, so a following LeProximo also ends
        ' with Retorno 1. Otherwise sMoveDados copies the first row and sets Retorno to 0.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            Call sMoveDados()
        End If

        Exit Sub

ErrorHandler:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Tests whether a row exists for the date, time, company, branch, IdentProcesso and Operacao,
    ''' and records the answer for Salva. idChvProcesso is not part of this test, although Salva's
    ''' UPDATE filters on it.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo ErrorHandler
        Dim mSQL As String = ""

        ' mBuscaChave is cleared first, so an early exit, a failed translation or a runtime error
        ' leaves Salva refusing to run until a search succeeds.
        mBuscaChave = False
        BuscaChave = False

        If (mCnx Is Nothing) Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        mSQL = "SELECT * FROM ESO_S1070_TAB_PROCESSO"

        mSQL = mSQL & " WHERE "

        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial

        mSQL = mSQL & " AND IdentProcesso =$[" & mIdentProcesso & "]"

        mSQL = mSQL & " AND Operacao =$[" & mOperacao & "]"

        Dim oRs As Recordset
        With oSQL
            If .CR_Traduz(mSQL, False) Then
                oRs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo SaidaDaFuncao
            End If
        End With

        If oRs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Set only after the query has executed, whether or not a row was found. That lets Salva
        ' insert on a miss and update on a hit.
        mBuscaChave = True

' Every path after the query, including the error handler through Resume, reaches this label so
' the temporary recordset is closed and released.
SaidaDaFuncao:
        FechaRecordset(oRs)
        oRs = Nothing

        Exit Function

ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume SaidaDaFuncao

    End Function

    ''' <summary>
    ''' Finds the newest row for the company, branch and IdentProcesso that was inserted (Operacao
    ''' I), exported (S), belongs to the current eSocial environment and has a receipt number. Its
    ''' values go into the Hm fields. The function is True only when such a row exists.
    ''' </summary>
    Public Function BuscaChaveHistorico() As Boolean
        On Error GoTo ErrorHandler

        Dim mSQL As String = ""

        If (mCnx Is Nothing) Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        mSQL = "SELECT * FROM ESO_S1070_TAB_PROCESSO"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND Operacao = $[I]"
        mSQL = mSQL & " AND Exportado = $[S]"
        mSQL = mSQL & " AND IdentProcesso =$[" & mIdentProcesso & "]"
        ' The environment comes from the global gTipoAmbAtualeSocial rather than from tpAmb, so
        ' rows saved under another environment are never picked.
        mSQL = mSQL & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        mSQL = mSQL & " AND nroRecibo Is not Null"

        ' The extra nroRecibo comparison is added for every BDClasse value except 1.
        If mTipoBanco <> 1 Then
            mSQL = mSQL & " AND nroRecibo <> $[@@] "
        End If

        ' Newest first by date and then time, so only the first row is read below. For example, of
        ' two exports on the same date at different times, the later one wins.
        mSQL = mSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        Dim oRs As Recordset
        With oSQL
            If .CR_Traduz(mSQL, False) Then
                oRs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChaveHistorico", 0)
                GoTo SaidaDaFuncao
            End If
        End With

        'Inicia variávels
        Me.HmDataGeracao = ""
        ' Only the key fields and Hmobservacao are reset. The remaining Hm fields are overwritten
        ' only when a row is found, so after a miss they keep values from an earlier call.
        Me.HmHoraGeracao = ""
        Me.HmCodEmpresa = ""
        Me.HmNroFilial = 0
        Me.HmOperacao = ""
        Me.HmIdentProcesso = ""
        Me.Hmobservacao = ""


        ' Null columns become "" for text and 0 for the Short fields, the same convention
        ' sMoveDados uses for the main fields.
        If Not oRs.EOF Then
            If VB6VariantMethods.IsNull6(oRs.Fields("DataGeracao").Value) Then
                Me.HmDataGeracao = ""
            Else
                Me.HmDataGeracao = CStr(oRs.Fields("DataGeracao").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("HoraGeracao").Value) Then
                Me.HmHoraGeracao = ""
            Else
                Me.HmHoraGeracao = CStr(oRs.Fields("HoraGeracao").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("CodEmpresa").Value) Then
                Me.HmCodEmpresa = ""
            Else
                Me.HmCodEmpresa = CStr(oRs.Fields("CodEmpresa").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("NroFilial").Value) Then
                Me.HmNroFilial = 0
            Else
                Me.HmNroFilial = CShort(oRs.Fields("NroFilial").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("IdentProcesso").Value) Then
                Me.HmIdentProcesso = ""
            Else
                Me.HmIdentProcesso = CStr(oRs.Fields("IdentProcesso").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("Operacao").Value) Then
                Me.HmOperacao = ""
            Else
                Me.HmOperacao = CStr(oRs.Fields("Operacao").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("dtIniValidade").Value) Then
                Me.HmdtIniValidade = ""
            Else
                Me.HmdtIniValidade = CStr(oRs.Fields("dtIniValidade").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("dtFimValidade").Value) Then
                Me.HmdtFimValidade = ""
            Else
                Me.HmdtFimValidade = CStr(oRs.Fields("dtFimValidade").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("tpProcesso").Value) Then
                Me.HmtpProcesso = ""
            Else
                Me.HmtpProcesso = CStr(oRs.Fields("tpProcesso").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("nrProcesso").Value) Then
                Me.HmnrProcesso = ""
            Else
                Me.HmnrProcesso = CStr(oRs.Fields("nrProcesso").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("indSusp").Value) Then
                Me.HMindSusp = ""
            Else
                Me.HMindSusp = CStr(oRs.Fields("indSusp").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("dtDecisao").Value) Then
                Me.HmdtDecisao = ""
            Else
                Me.HmdtDecisao = CStr(oRs.Fields("dtDecisao").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("indDeposito").Value) Then
                Me.HmindDeposito = 0
            Else
                Me.HmindDeposito = CShort(oRs.Fields("indDeposito").Value)
            End If


            If VB6VariantMethods.IsNull6(oRs.Fields("ufVara").Value) Then
                Me.HmufVara = ""
            Else
                Me.HmufVara = CStr(oRs.Fields("ufVara").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("CodMunicipio").Value) Then
                Me.HmcodMunicipio = ""
            Else
                Me.HmcodMunicipio = CStr(oRs.Fields("CodMunicipio").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("idVara").Value) Then
                Me.HmidVara = ""
            Else
                Me.HmidVara = CStr(oRs.Fields("idVara").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("indAuditoria").Value) Then
                Me.HmindAuditoria = 0
            Else
                Me.HmindAuditoria = CShort(oRs.Fields("indAuditoria").Value)
            End If

            'NT 2023_001 - Inclusão Matrícula do Processo
            If VB6VariantMethods.IsNull6(oRs.Fields("IndMatProc").Value) Then
                Me.HmindMatProc = 0
            Else
                Me.HmindMatProc = CShort(oRs.Fields("IndMatProc").Value)
            End If

            'NT 2023_001 - Inclusão Matrícula do Processo
            If VB6VariantMethods.IsNull6(oRs.Fields("CodSusp").Value) Then
                Me.HmcodSusp = ""
            Else
                Me.HmcodSusp = CStr(oRs.Fields("CodSusp").Value)
            End If

            If VB6VariantMethods.IsNull6(oRs.Fields("Observacao").Value) Then
                Me.Hmobservacao = ""
            Else
                Me.Hmobservacao = CStr(oRs.Fields("Observacao").Value)
            End If
            ' The function keeps its default False when no row is found, or when the handler
            ' resumes at the exit label after an error.
            BuscaChaveHistorico = True
        End If


SaidaDaFuncao:

        FechaRecordset(oRs)
        oRs = Nothing

        Exit Function

ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChaveHistorico", 0)
        Resume SaidaDaFuncao
        Resume

    End Function


    ''' <summary>
    ''' Writes the current fields: pModo 1 requests an insert and any other value an update. The
    ''' request must agree with the last key search. For example, after BuscaChave found the row,
    ''' Salva(0) builds an UPDATE while Salva(1) reports error 15 and sets Retorno to 2. On a miss,
    ''' Salva(1) inserts and Salva(0) reports error 45. Neither flag is changed here, so each call
    ''' decides from the last search.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo ErrorHandler
        Dim mSQL As String = ""
        Dim mModo As Short

        'Verifica se já foi feito o select na chave 
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Verifica se o registro já existe 
        If Not mChaveExiste Then
            If pModo <> 1 Then
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                mModo = 1
            End If
        Else
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                mModo = 0
            End If
        End If

' Retry target. When the error handler's call to CR_ExibeErros returns 4, the statement is rebuilt
' from the current fields and executed again.
MontaComando:
        If mModo = 1 Then
            mSQL = "INSERT INTO ESO_S1070_TAB_PROCESSO("

            mSQL = mSQL & "DataGeracao,"
            mSQL = mSQL & "HoraGeracao,"
            mSQL = mSQL & "CodEmpresa,"
            mSQL = mSQL & "NroFilial,"
            mSQL = mSQL & "IdentProcesso,"
            mSQL = mSQL & "idChvProcesso,"
            mSQL = mSQL & "Operacao,"
            mSQL = mSQL & "IndExportacao,"
            mSQL = mSQL & "Exportado,"
            mSQL = mSQL & "Evento,"
            mSQL = mSQL & "versao,"
            mSQL = mSQL & "idEvento,"
            mSQL = mSQL & "tpAmb,"
            mSQL = mSQL & "procEmi,"
            mSQL = mSQL & "verProc,"
            mSQL = mSQL & "tpInscricao,"
            mSQL = mSQL & "nrInscricao,"
            mSQL = mSQL & "dtIniValidade,"
            mSQL = mSQL & "dtFimValidade,"
            mSQL = mSQL & "tpProcesso,"
            mSQL = mSQL & "nrProcesso,"
            mSQL = mSQL & "indSusp,"
            mSQL = mSQL & "dtDecisao,"
            mSQL = mSQL & "indDeposito,"
            mSQL = mSQL & "ufVara,"
            mSQL = mSQL & "codMunicipio,"
            mSQL = mSQL & "idVara,"
            mSQL = mSQL & "indAuditoria,"

            mSQL = mSQL & "nroRecibo,"
            mSQL = mSQL & "dtIniNovaValidadeAlt,"
            mSQL = mSQL & "dtFimNovaValidadeAlt,"
            'NT 2023_001 - Inclusão Matrícula do Processo
            mSQL = mSQL & "indMatProc,"
            mSQL = mSQL & "codSusp,"
            mSQL = mSQL & "observacao,"
            mSQL = mSQL & "ChaveAlteracao)"

            mSQL = mSQL & " VALUES ("
            ' A blank generation date becomes SQL NULL. Otherwise the value follows the @ marker
            ' in its default string form.
            If Trim(mDataGeracao) = "" Then
                mSQL = mSQL & "NULL,"
            Else
                mSQL = mSQL & "@" & mDataGeracao & ","
            End If
            mSQL = mSQL & "$[" & mHoraGeracao & "],"
            mSQL = mSQL & "$[" & mCodEmpresa & "],"
            mSQL = mSQL & "%" & mNroFilial & ","
            mSQL = mSQL & "$[" & mIdentProcesso & "],"
            mSQL = mSQL & "$[" & midChvProcesso & "],"
            mSQL = mSQL & "$[" & mOperacao & "],"
            mSQL = mSQL & "$[" & mIndExportacao & "],"
            mSQL = mSQL & "$[" & mExportado & "],"
            mSQL = mSQL & "$[" & mEvento & "],"
            mSQL = mSQL & "$[" & mversao & "],"
            mSQL = mSQL & "$[" & midEvento & "],"
            mSQL = mSQL & "%" & mtpAmb & ","
            mSQL = mSQL & "%" & mprocEmi & ","
            mSQL = mSQL & "$[" & mverProc & "],"
            mSQL = mSQL & "%" & mtpInscricao & ","
            mSQL = mSQL & "$[" & mnrInscricao & "],"
            mSQL = mSQL & "$[" & mdtIniValidade & "],"
            mSQL = mSQL & "$[" & mdtFimValidade & "],"
            mSQL = mSQL & "$[" & mtpProcesso & "],"
            mSQL = mSQL & "$[" & mnrProcesso & "],"
            ' indSusp is held as a string but emitted with the % marker used for the Short fields.
            mSQL = mSQL & "%" & mindSusp & ","
            If Trim(mdtDecisao) = "" Then
                mSQL = mSQL & "NULL,"
            Else
                mSQL = mSQL & "@" & mdtDecisao & ","
            End If
            mSQL = mSQL & "%" & mindDeposito & ","
            mSQL = mSQL & "$[" & mufVara & "],"
            mSQL = mSQL & "$[" & mcodMunicipio & "],"
            mSQL = mSQL & "$[" & midVara & "],"
            mSQL = mSQL & "%" & mindAuditoria & ","

            mSQL = mSQL & "$[" & mnroRecibo & "],"
            mSQL = mSQL & "$[" & mdtIniNovaValidadeAlt & "],"
            mSQL = mSQL & "$[" & mdtFimNovaValidadeAlt & "],"
            'NT 2023_001 - Inclusão Matrícula do Processo
            mSQL = mSQL & "%" & mindMatProc & ","
            mSQL = mSQL & "$[" & mcodSusp & "],"
            mSQL = mSQL & "$[" & mObservacao & "],"
            mSQL = mSQL & "$[" & mChaveAlteracao & "])"

        Else

            ' The key columns are not in the SET list. They form the WHERE clause, so an update
            ' can only change a row whose date, time, company, branch, IdentProcesso and
            ' idChvProcesso match the fields exactly.
            mSQL = "UPDATE ESO_S1070_TAB_PROCESSO SET "

            mSQL = mSQL & "Operacao =$[" & mOperacao & "],"
            mSQL = mSQL & "IndExportacao =$[" & mIndExportacao & "],"
            mSQL = mSQL & "Exportado =$[" & mExportado & "],"
            mSQL = mSQL & "Evento =$[" & mEvento & "],"
            mSQL = mSQL & "versao =$[" & mversao & "],"
            mSQL = mSQL & "idEvento =$[" & midEvento & "],"
            mSQL = mSQL & "tpAmb = %" & mtpAmb & ","
            mSQL = mSQL & "procEmi = %" & mprocEmi & ","
            mSQL = mSQL & "verProc =$[" & mverProc & "],"
            mSQL = mSQL & "tpInscricao = %" & mtpInscricao & ","
            mSQL = mSQL & "nrInscricao =$[" & mnrInscricao & "],"
            mSQL = mSQL & "nroRecibo =$[" & mnroRecibo & "],"
            mSQL = mSQL & "dtIniValidade = $[" & mdtIniValidade & "],"
            mSQL = mSQL & "dtFimValidade = $[" & mdtFimValidade & "],"
            mSQL = mSQL & "tpProcesso =$[" & mtpProcesso & "],"
            mSQL = mSQL & "nrProcesso =$[" & mnrProcesso & "],"
            mSQL = mSQL & "indSusp = %" & mindSusp & ","

            'Correção 212
            If Not VB6Methods.IsDate6(mdtDecisao) Then
                mSQL = mSQL & "dtDecisao = NULL,"
            Else
                mSQL = mSQL & "dtDecisao = @" & mdtDecisao & ","
            End If
            'Correção 212

            mSQL = mSQL & "indDeposito = %" & mindDeposito & ","
            mSQL = mSQL & "ufVara =$[" & mufVara & "],"
            mSQL = mSQL & "codMunicipio =$[" & mcodMunicipio & "],"
            mSQL = mSQL & "idVara =$[" & midVara & "],"
            mSQL = mSQL & "indAuditoria = %" & mindAuditoria & ","
            mSQL = mSQL & "observacao = $[" & mObservacao & "],"

            mSQL = mSQL & "dtIniNovaValidadeAlt = $[" & mdtIniNovaValidadeAlt & "],"
            mSQL = mSQL & "dtFimNovaValidadeAlt = $[" & mdtFimNovaValidadeAlt & "],"
            'NT 2023_001 - Inclusão Matrícula do Processo
            mSQL = mSQL & "indMatProc = %" & mindMatProc & ","
            mSQL = mSQL & "codSusp =$[" & mcodSusp & "],"
            mSQL = mSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            mSQL = mSQL & " WHERE "
            mSQL = mSQL & " DataGeracao = @" & mDataGeracao
            mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            mSQL = mSQL & " AND NroFilial = %" & mNroFilial
            mSQL = mSQL & " AND IdentProcesso =$[" & mIdentProcesso & "]"
            mSQL = mSQL & " AND idChvProcesso =$[" & midChvProcesso & "]"

        End If

        With oSQL
            ' The generated command is executed without reading a result. Retorno becomes 0 only
            ' if both translation and execution succeed.
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

SaidaDaRotina:

        Exit Sub

ErrorHandler:
        ' Any other answer from CR_ExibeErros ends the call with Retorno 2 and nothing written.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaComando
        Else
            mRetorno = 2
            Resume SaidaDaRotina
        End If

    End Sub

    ''' <summary>
    ''' Copies the current mDset row into every main field. Null columns become "" for text and
    ''' dates and 0 for Short fields. Retorno becomes 0 on success, 1 when there is no set or it is
    ''' at EOF, and 2 on a conversion or field-access error. MontaSet, MontaSetID, LeProximo and
    ''' BuscaRegHistorico all use it.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo ErrorHandler

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            ' The date is kept as the database value rather than a string, so later concatenation
            ' into SQL uses its default conversion.
            mDataGeracao = CObj(mDset.Fields("DataGeracao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = CShort(mDset.Fields("NroFilial").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("IdentProcesso").Value) Then
            mIdentProcesso = ""
        Else
            mIdentProcesso = CStr(mDset.Fields("IdentProcesso").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("idChvProcesso").Value) Then
            midChvProcesso = ""
        Else
            midChvProcesso = CStr(mDset.Fields("idChvProcesso").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Operacao").Value) Then
            mOperacao = ""
        Else
            mOperacao = CStr(mDset.Fields("Operacao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = CStr(mDset.Fields("IndExportacao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = CStr(mDset.Fields("Exportado").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = CStr(mDset.Fields("Evento").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = CStr(mDset.Fields("versao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = CStr(mDset.Fields("idEvento").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = CShort(mDset.Fields("tpAmb").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = CShort(mDset.Fields("procEmi").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = CStr(mDset.Fields("verProc").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = CShort(mDset.Fields("tpInscricao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = CStr(mDset.Fields("nrInscricao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtIniValidade").Value) Then
            mdtIniValidade = ""
        Else
            mdtIniValidade = mDset.Fields("dtIniValidade").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtFimValidade").Value) Then
            mdtFimValidade = ""
        Else
            mdtFimValidade = mDset.Fields("dtFimValidade").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpProcesso").Value) Then
            mtpProcesso = ""
        Else
            mtpProcesso = CStr(mDset.Fields("tpProcesso").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrProcesso").Value) Then
            mnrProcesso = ""
        Else
            mnrProcesso = CStr(mDset.Fields("nrProcesso").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("indSusp").Value) Then
            mindSusp = ""
        Else
            mindSusp = CStr(mDset.Fields("indSusp").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtDecisao").Value) Then
            mdtDecisao = ""
        Else
            mdtDecisao = mDset.Fields("dtDecisao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("indDeposito").Value) Then
            mindDeposito = 0
        Else
            mindDeposito = CShort(mDset.Fields("indDeposito").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ufVara").Value) Then
            mufVara = ""
        Else
            mufVara = CStr(mDset.Fields("ufVara").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodMunicipio").Value) Then
            mcodMunicipio = ""
        Else
            mcodMunicipio = CStr(mDset.Fields("CodMunicipio").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("idVara").Value) Then
            midVara = ""
        Else
            midVara = CStr(mDset.Fields("idVara").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("indAuditoria").Value) Then
            mindAuditoria = 0
        Else
            mindAuditoria = CShort(mDset.Fields("indAuditoria").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nroRecibo").Value) Then
            mnroRecibo = ""
        Else
            mnroRecibo = CStr(mDset.Fields("nroRecibo").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtIniNovaValidadeAlt").Value) Then
            mdtIniNovaValidadeAlt = ""
        Else
            mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtFimNovaValidadeAlt").Value) Then
            mdtFimNovaValidadeAlt = ""
        Else
            mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = CStr(mDset.Fields("ChaveAlteracao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("IndMatProc").Value) Then
            mindMatProc = 0
        Else
            mindMatProc = CShort(mDset.Fields("IndMatProc").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodSusp").Value) Then
            mcodSusp = ""
        Else
            mcodSusp = CStr(mDset.Fields("CodSusp").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Observacao").Value) Then
            mObservacao = ""
        Else
            mObservacao = CStr(mDset.Fields("Observacao").Value)
        End If

        mRetorno = 0

        Exit Sub

ErrorHandler:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

        Exit Sub

    End Sub

    ''' <summary>
    ''' Deletes only rows that have not been exported, meaning Exportado is null or is neither S nor
    ''' E. With NroFilial 0 the filter uses only date, time and company, so every unexported row for
    ''' that generation is removed whatever its branch or process keys. Any other branch number adds
    ''' the branch and both process keys.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo ErrorHandler
        Dim mSQL As String = ""

        mSQL = "DELETE FROM ESO_S1070_TAB_PROCESSO"
        mSQL = mSQL & " WHERE "

        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' The explicit Is Null test is needed because in SQL a <> comparison with NULL is never
        ' true, so rows with no Exportado value would otherwise survive.
        mSQL = mSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        If mNroFilial <> 0 Then
            mSQL = mSQL & " AND NroFilial = %" & mNroFilial
            mSQL = mSQL & " AND IdentProcesso =$[" & mIdentProcesso & "]"
            mSQL = mSQL & " AND idChvProcesso =$[" & midChvProcesso & "]"
        End If

        With oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

ErrorHandler:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

        Exit Sub

    End Sub

    ''' <summary>
    ''' Advances mDset one row and copies it into the fields. Retorno becomes 1 past the last row or
    ''' when no set is loaded. Runtime errors are ignored here, so callers should rely on the
    ''' Retorno value that sMoveDados sets.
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
        Else
            Call sMoveDados()
        End If

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' The recordset is closed and the references dropped here. The connection received through BDConexao is not closed,
    ''' so its owner keeps control of it.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        ' Errors are suppressed so disposal cannot raise, for example when the set was never
        ' opened or was already released.
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Reloads into the main fields the row whose keys BuscaChaveHistorico stored in the Hm fields,
    ''' returning True when it is found. Any set previously loaded by MontaSet is replaced and then
    ''' released, so LeProximo afterwards returns 1.
    ''' </summary>
    Public Function BuscaRegHistorico() As Boolean

        On Error GoTo ErrorHandler
        Dim mSQL As String = ""

        ' Assigning Nothing to a Boolean result gives False, so every early exit reports that no
        ' row was found.
        BuscaRegHistorico = Nothing

        If (mCnx Is Nothing) Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If

        mSQL = "SELECT * FROM ESO_S1070_TAB_PROCESSO"

        mSQL = mSQL & " WHERE "
        ' HmDataGeracao holds the CStr form of the stored date, so the filter uses that text after
        ' the @ marker.
        mSQL = mSQL & " DataGeracao = @" & Me.HmDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & Me.HmHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & Me.HmCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & Me.HmNroFilial
        mSQL = mSQL & " AND Operacao =$[" & Me.HmOperacao & "]"
        mSQL = mSQL & " AND IdentProcesso =$[" & Me.HmIdentProcesso & "]"
        With oSQL
            If .CR_Traduz(mSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaRegHistorico", 0)
                GoTo SaidaDaFuncao
            End If
        End With

        If Not mDset.EOF Then
            Call sMoveDados()
            BuscaRegHistorico = True
        End If

SaidaDaFuncao:

        ' The set is dropped once its row has been copied, leaving no current set for LeProximo.
        mDset = Nothing

        Exit Function

ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaRegHistorico", 0)
        Resume SaidaDaFuncao

    End Function

    ''' <summary>
    ''' Loads every row with the current idEvento into mDset and copies the first into the fields.
    ''' On a hit it also sets the flags Salva needs, so a following Salva(1) inserts the loaded
    ''' values. On a miss Retorno is 1 and mBuscaChave keeps its previous value.
    ''' </summary>
    Public Sub MontaSetID()

        On Error GoTo ErrorHandler
        Dim mSQL As String = ""

        If (mCnx Is Nothing) Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        mDset = New Recordset

        mSQL = "SELECT * FROM ESO_S1070_TAB_PROCESSO"

        mSQL = mSQL & " WHERE Idevento =$[" & midEvento & "]"
        mSQL = mSQL & " Order By Idevento ASC"

        With oSQL
            If .CR_Traduz(mSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Inverted on purpose: the table screens' collective save loads a stored event here and
        ' saves it again as a new event with Salva(1), so a found row counts as not existing.
        If mDset.EOF Then
            mChaveExiste = True
            mRetorno = 1
            Exit Sub
        Else
            mChaveExiste = False
            mBuscaChave = True
            Call sMoveDados()
        End If

        Exit Sub

ErrorHandler:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' The Disposing flag is not consulted, so every call runs the same cleanup of the recordset
    ''' and the connection reference.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal Disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
