' Maps rows of ESO_S1000_TAB_EMPREGADOR onto one property per column, and reads, writes and
' deletes them through an ADODB connection that the caller supplies. SQL is built as text with
' type markers and passed to oSQL.CR_Traduz, and the translated text is what gets executed.
' Failures are shown through oErr.CR_ExibeErros and summarised in Retorno. MontaSet opens a result
' set and copies its first row into the fields through sMoveDados, and LeProximo steps through the
' rest, all sharing mDset. BuscaChave must run before Salva, because Salva chooses INSERT or
' UPDATE from the flags BuscaChave leaves; BDConexao must be assigned before TotalSet, and
' BDClasse before MontaSet or BuscaChave.
Imports VBLibrary

''' <summary>
''' Data access for ESO_S1000_TAB_EMPREGADOR, with one property per column. Rows are addressed by
''' DataGeracao, HoraGeracao, CodEmpresa and NroFilial, with Operacao added in updates and deletes;
''' results are reported through Retorno.
''' </summary>
Friend Class o77ESOS1000EMPRESA
    Implements IDisposable

    Const ctObj = "o77ESOS1000EMPRESA"

    'Variaveis para controle
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' Together with mChaveExiste, declared just above, this is the only link from BuscaChave to
    ''' Salva. mChaveExiste picks insert or update, and this flag says whether that answer came from
    ''' a query that actually ran. The constructor starts both False, so Salva on a fresh object
    ''' refuses until a lookup succeeds.
    ''' </summary>
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' Holds the caller's connection. The BDConexao setter stores the caller's reference, and
    ''' termination only drops it without closing it, so opening and closing stay with the caller.
    ''' MontaSet and BuscaChave test it for Nothing first. Salva and Exclui do not, so there a
    ''' missing connection shows up as a runtime error in their handlers and ends with Retorno = 2.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Cursor shared by MontaSet, sMoveDados and LeProximo. MontaSet replaces it, LeProximo
    ''' advances it and sMoveDados reads its current row. It stays open between calls until the next
    ''' MontaSet or disposal closes it.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Every exit of MontaSet, Salva, Exclui and sMoveDados assigns it, so after one of those calls
    ''' it always reflects that call.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' The field starts False, but MontaSet cannot get past its connection check until the
    ''' BDConexao setter has run, and that setter makes it True. In practice the default is
    ''' therefore all branches.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' The constructor's -1 means no database class has been chosen, and MontaSet and BuscaChave
    ''' refuse with error 1020 while it stays -1. Apart from that -1 test, the class does not branch
    ''' on its value.
    ''' </summary>
    Private mTipoBanco As Short

    'Definição das propriedades do objeto
    Private mDataGeracao As Object
    ''' <summary>
    ''' HoraGeracao, CodEmpresa and NroFilial, together with DataGeracao above, form the key that
    ''' BuscaChave checks and that the UPDATE in Salva matches. Their text is pasted into the SQL
    ''' between the type markers, so CR_Traduz receives exactly what the caller stored here.
    ''' </summary>
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    ''' <summary>
    ''' An empty value widens MontaSet to every operation. The UPDATE in Salva and the DELETE in
    ''' Exclui, however, always include Operacao in their WHERE, whatever it holds.
    ''' </summary>
    Private mOperacao As String
    Private mIndExportacao As String
    ''' <summary>
    ''' Exclui decides by the stored Exportado column of each row, not by this field. The field only
    ''' matters when Salva writes it.
    ''' </summary>
    Private mExportado As String
    Private mEvento As String
    Private mversao As String
    ''' <summary>
    ''' Besides being a column, it feeds the one-shot event filter in MontaSet when the global
    ''' gAbrirSomenteEvento flag is set.
    ''' </summary>
    Private midEvento As String
    ''' <summary>
    ''' The Short fields from here on, like mNroFilial, go into SQL with the "%" marker and come
    ''' back from the table through an implicit conversion to Short in sMoveDados.
    ''' </summary>
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mdtIniValidade As String
    Private mdtFimValidade As String
    Private mnomeRazao As String
    Private mclassTrib As Short
    Private mnatJuridica As Short
    Private mindCooperativa As Short
    Private mindConstrutora As Short
    Private mindDesFolha As Short
    Private mindOptRegEletron As Short
    Private mmultTabRubricas As String
    Private mindEntEd As String
    Private mindEtt As String
    Private mnrRegEtt As String
    Private mideMinLei As String
    Private mnrCertificado As String
    ''' <summary>
    ''' Declared as Object so it can hold a date read from the table or the "" that sMoveDados
    ''' stores for a null column; Salva's IsDate6 test tells the two apart. The constructor does not
    ''' assign the Object fields, so they start as Nothing.
    ''' </summary>
    Private mdtEmissaoCertificado As Object
    Private mdtVenctoCertificado As Object
    Private mnrProtRenovacao As String
    Private mdtProtRenovacao As Object
    Private mdtDou As Object
    Private mpagDou As Short
    Private mnomeContato As String
    Private mcpfContato As String
    Private mfoneFixoContato As String
    Private mfoneCelularContato As String
    Private memailContato As String
    Private mnrSiafi As String
    Private mideEFR As String
    Private mcnpjEFR As String
    Private mnmEnte As String
    Private mufEnteFed As String
    Private mcodMunic As String
    Private mindRPPS As String
    Private msubteto As Short
    ''' <summary>
    ''' This is the only Double column, and Salva writes it with the "#" marker rather than the "%"
    ''' used for the Short columns.
    ''' </summary>
    Private mvrSubteto As Double
    Private mindAcordoIsencaoMulta As Short
    Private mindSituacaoEspecial As Short
    Private mindSitPF As Short
    Private mdtIniNovaValidadeAlt As String
    Private mdtFimNovaValidadeAlt As String
    Private mChaveAlteracao As String
    Private mnroRecibo As String

    ' Propriedades Públicas - CADA CAMPO TEM SUA PROPRIEDADE DE LEITURA E GRAVACAO
    Public Property DataGeracao() As Object
        Get
            ' Like every property here, this returns whichever came last: the value the caller set
            ' or the value copied from the most recently loaded row. Loading a row overwrites the
            ' filter properties too, not only the data columns.
            Return mDataGeracao
        End Get
        Set(ByVal vNewValue As Object)
            ' Nothing is converted here. The stored object is later appended after the "@" marker,
            ' so its text form is what CR_Traduz receives as the date.
            mDataGeracao = vNewValue
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            Return mHoraGeracao
        End Get
        Set(ByVal vNewValue As String)
            mHoraGeracao = vNewValue
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            Return mCodEmpresa
        End Get
        Set(ByVal vNewValue As String)
            mCodEmpresa = vNewValue
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            Return mNroFilial
        End Get
        Set(ByVal vNewValue As Short)
            ' With TotalSet False this chooses the single branch MontaSet loads. After an
            ' all-branches MontaSet, sMoveDados overwrites it with each row's branch as LeProximo
            ' advances, so it no longer holds what the caller set.
            mNroFilial = vNewValue
        End Set
    End Property

    Public Property Operacao() As String
        Get
            Return mOperacao
        End Get
        Set(ByVal vNewValue As String)
            ' Loading a row replaces this value. Example: after MontaSet with an empty Operacao,
            ' the field holds the first row's Operacao, so a second MontaSet without resetting it
            ' filters by that operation.
            mOperacao = vNewValue
        End Set
    End Property

    Public Property IndExportacao() As String
        Get
            Return mIndExportacao
        End Get
        Set(ByVal vNewValue As String)
            mIndExportacao = vNewValue
        End Set
    End Property

    Public Property Exportado() As String
        Get
            Return mExportado
        End Get
        Set(ByVal vNewValue As String)
            mExportado = vNewValue
        End Set
    End Property

    Public Property Evento() As String
        Get
            Return mEvento
        End Get
        Set(ByVal vNewValue As String)
            mEvento = vNewValue
        End Set
    End Property

    Public Property versao() As String
        Get
            Return mversao
        End Get
        Set(ByVal vNewValue As String)
            mversao = vNewValue
        End Set
    End Property

    Public Property idEvento() As String
        Get
            Return midEvento
        End Get
        Set(ByVal vNewValue As String)
            ' sMoveDados also overwrites this with each loaded row's idEvento. A later MontaSet
            ' with the global event flag set therefore filters by that row's event unless the
            ' caller assigns a new one first.
            midEvento = vNewValue
        End Set
    End Property

    Public Property tpAmb() As Short
        Get
            Return mtpAmb
        End Get
        Set(ByVal vNewValue As Short)
            mtpAmb = vNewValue
        End Set
    End Property

    Public Property procEmi() As Short
        Get
            Return mprocEmi
        End Get
        Set(ByVal vNewValue As Short)
            mprocEmi = vNewValue
        End Set
    End Property

    Public Property verProc() As String
        Get
            Return mverProc
        End Get
        Set(ByVal vNewValue As String)
            mverProc = vNewValue
        End Set
    End Property

    Public Property tpInscricao() As Short
        Get
            Return mtpInscricao
        End Get
        Set(ByVal vNewValue As Short)
            mtpInscricao = vNewValue
        End Set
    End Property

    Public Property nrInscricao() As String
        Get
            Return mnrInscricao
        End Get
        Set(ByVal vNewValue As String)
            mnrInscricao = vNewValue
        End Set
    End Property

    Public Property dtIniValidade() As String
        Get
            Return mdtIniValidade
        End Get
        Set(ByVal vNewValue As String)
            mdtIniValidade = vNewValue
        End Set
    End Property

    Public Property dtFimValidade() As String
        Get
            Return mdtFimValidade
        End Get
        Set(ByVal vNewValue As String)
            mdtFimValidade = vNewValue
        End Set
    End Property

    Public Property nomeRazao() As String
        Get
            Return mnomeRazao
        End Get
        Set(ByVal vNewValue As String)
            mnomeRazao = vNewValue
        End Set
    End Property

    Public Property classTrib() As Short
        Get
            Return mclassTrib
        End Get
        Set(ByVal vNewValue As Short)
            mclassTrib = vNewValue
        End Set
    End Property

    Public Property natJuridica() As Short
        Get
            Return mnatJuridica
        End Get
        Set(ByVal vNewValue As Short)
            mnatJuridica = vNewValue
        End Set
    End Property

    Public Property indCooperativa() As Short
        Get
            Return mindCooperativa
        End Get
        Set(ByVal vNewValue As Short)
            mindCooperativa = vNewValue
        End Set
    End Property

    Public Property indConstrutora() As Short
        Get
            Return mindConstrutora
        End Get
        Set(ByVal vNewValue As Short)
            mindConstrutora = vNewValue
        End Set
    End Property

    Public Property indDesFolha() As Short
        Get
            Return mindDesFolha
        End Get
        Set(ByVal vNewValue As Short)
            mindDesFolha = vNewValue
        End Set
    End Property

    Public Property indOptRegEletron() As Short
        Get
            Return mindOptRegEletron
        End Get
        Set(ByVal vNewValue As Short)
            mindOptRegEletron = vNewValue
        End Set
    End Property

    Public Property multTabRubricas() As String
        Get
            Return mmultTabRubricas
        End Get
        Set(ByVal vNewValue As String)
            mmultTabRubricas = vNewValue
        End Set
    End Property

    Public Property indEntEd() As String
        Get
            Return mindEntEd
        End Get
        Set(ByVal vNewValue As String)
            mindEntEd = vNewValue
        End Set
    End Property

    Public Property indEtt() As String
        Get
            Return mindEtt
        End Get
        Set(ByVal vNewValue As String)
            mindEtt = vNewValue
        End Set
    End Property

    Public Property nrRegEtt() As String
        Get
            Return mnrRegEtt
        End Get
        Set(ByVal vNewValue As String)
            mnrRegEtt = vNewValue
        End Set
    End Property

    Public Property ideMinLei() As String
        Get
            Return mideMinLei
        End Get
        Set(ByVal vNewValue As String)
            mideMinLei = vNewValue
        End Set
    End Property

    Public Property nrCertificado() As String
        Get
            Return mnrCertificado
        End Get
        Set(ByVal vNewValue As String)
            mnrCertificado = vNewValue
        End Set
    End Property

    Public Property dtEmissaoCertificado() As Object
        Get
            Return mdtEmissaoCertificado
        End Get
        Set(ByVal vNewValue As Object)
            mdtEmissaoCertificado = vNewValue
        End Set
    End Property

    Public Property dtVenctoCertificado() As Object
        Get
            Return mdtVenctoCertificado
        End Get
        Set(ByVal vNewValue As Object)
            mdtVenctoCertificado = vNewValue
        End Set
    End Property

    Public Property nrProtRenovacao() As String
        Get
            Return mnrProtRenovacao
        End Get
        Set(ByVal vNewValue As String)
            mnrProtRenovacao = vNewValue
        End Set
    End Property

    Public Property dtProtRenovacao() As Object
        Get
            Return mdtProtRenovacao
        End Get
        Set(ByVal vNewValue As Object)
            mdtProtRenovacao = vNewValue
        End Set
    End Property

    Public Property dtDou() As Object
        Get
            Return mdtDou
        End Get
        Set(ByVal vNewValue As Object)
            mdtDou = vNewValue
        End Set
    End Property

    Public Property pagDou() As Short
        Get
            Return mpagDou
        End Get
        Set(ByVal vNewValue As Short)
            mpagDou = vNewValue
        End Set
    End Property

    Public Property nomeContato() As String
        Get
            Return mnomeContato
        End Get
        Set(ByVal vNewValue As String)
            mnomeContato = vNewValue
        End Set
    End Property

    Public Property cpfContato() As String
        Get
            Return mcpfContato
        End Get
        Set(ByVal vNewValue As String)
            mcpfContato = vNewValue
        End Set
    End Property

    Public Property foneFixoContato() As String
        Get
            Return mfoneFixoContato
        End Get
        Set(ByVal vNewValue As String)
            mfoneFixoContato = vNewValue
        End Set
    End Property

    Public Property foneCelularContato() As String
        Get
            Return mfoneCelularContato
        End Get
        Set(ByVal vNewValue As String)
            mfoneCelularContato = vNewValue
        End Set
    End Property

    Public Property emailContato() As String
        Get
            Return memailContato
        End Get
        Set(ByVal vNewValue As String)
            memailContato = vNewValue
        End Set
    End Property

    Public Property nrSiafi() As String
        Get
            Return mnrSiafi
        End Get
        Set(ByVal vNewValue As String)
            mnrSiafi = vNewValue
        End Set
    End Property

    Public Property ideEFR() As String
        Get
            Return mideEFR
        End Get
        Set(ByVal vNewValue As String)
            mideEFR = vNewValue
        End Set
    End Property

    Public Property cnpjEFR() As String
        Get
            Return mcnpjEFR
        End Get
        Set(ByVal vNewValue As String)
            mcnpjEFR = vNewValue
        End Set
    End Property

    Public Property nmEnte() As String
        Get
            Return mnmEnte
        End Get
        Set(ByVal vNewValue As String)
            mnmEnte = vNewValue
        End Set
    End Property

    Public Property ufEnteFed() As String
        Get
            Return mufEnteFed
        End Get
        Set(ByVal vNewValue As String)
            mufEnteFed = vNewValue
        End Set
    End Property

    Public Property codMunic() As String
        Get
            Return mcodMunic
        End Get
        Set(ByVal vNewValue As String)
            mcodMunic = vNewValue
        End Set
    End Property

    Public Property indRPPS() As String
        Get
            Return mindRPPS
        End Get
        Set(ByVal vNewValue As String)
            mindRPPS = vNewValue
        End Set
    End Property

    Public Property subteto() As Short
        Get
            Return msubteto
        End Get
        Set(ByVal vNewValue As Short)
            msubteto = vNewValue
        End Set
    End Property

    Public Property vrSubteto() As Double
        Get
            Return mvrSubteto
        End Get
        Set(ByVal vNewValue As Double)
            mvrSubteto = vNewValue
        End Set
    End Property

    Public Property indAcordoIsencaoMulta() As Short
        Get
            Return mindAcordoIsencaoMulta
        End Get
        Set(ByVal vNewValue As Short)
            mindAcordoIsencaoMulta = vNewValue
        End Set
    End Property

    Public Property indSituacaoEspecial() As Short
        Get
            Return mindSituacaoEspecial
        End Get
        Set(ByVal vNewValue As Short)
            mindSituacaoEspecial = vNewValue
        End Set
    End Property

    Public Property indSitPF() As Short
        Get
            Return mindSitPF
        End Get
        Set(ByVal vNewValue As Short)
            mindSitPF = vNewValue
        End Set
    End Property

    Public Property dtIniNovaValidadeAlt() As String
        Get
            Return mdtIniNovaValidadeAlt
        End Get
        Set(ByVal vNewValue As String)
            mdtIniNovaValidadeAlt = vNewValue
        End Set
    End Property

    Public Property dtFimNovaValidadeAlt() As String
        Get
            Return mdtFimNovaValidadeAlt
        End Get
        Set(ByVal vNewValue As String)
            mdtFimNovaValidadeAlt = vNewValue
        End Set
    End Property

    Public Property ChaveAlteracao() As String
        Get
            Return mChaveAlteracao
        End Get
        Set(ByVal vNewValue As String)
            mChaveAlteracao = vNewValue
        End Set
    End Property

    Public Property nroRecibo() As String
        Get
            Return mnroRecibo
        End Get
        Set(ByVal vNewValue As String)
            mnroRecibo = vNewValue
        End Set
    End Property

    'Propriedades comuns
    Public Property BDConexao() As ADODB.Connection
        Get
            ' Returns the reference that was assigned, so the caller and this object share one
            ' connection.
            Return mCnx
        End Get
        Set(ByVal pValor As ADODB.Connection)
            ' Setting the connection also switches MontaSet back to loading all branches. TotalSet
            ' = False only holds if it is set after BDConexao.
            mCnx = New ADODB.Connection
            mCnx = pValor
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' 0 means success, 1 means no row loaded or end of the set, and 2 means an error already shown
    ''' through oErr. Salva and Exclui set only 0 and 2.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Return mRetorno
        End Get
    End Property

    ''' <summary>
    ''' False limits MontaSet to the branch in NroFilial. The BDConexao setter turns it back to
    ''' True.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal pModo As Boolean)
            mTotalSet = pModo
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal pCodBanco As Short)
            ' Any value other than -1 lets MontaSet and BuscaChave proceed.
            mTipoBanco = pCodBanco
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal pOrdemSet As Short)
            mOrdemSet = pOrdemSet
        End Set
    End Property

    'Métodos para controle da manipulação da classe
    Public Sub MontaSet()
        ' Receives the result of CR_ExibeErros. MontaSet only stores it, unlike Salva, which acts
        ' on a return of 4.
        Dim laRetorno As Short
        Dim lsSQL As String

        ' Runtime errors from Execute or from the EOF test jump to TrataErro. sMoveDados has its
        ' own handler and sets mRetorno itself.
        On Error GoTo TrataErro

        ' The connection and database-class checks run before the old recordset is closed. A
        ' refused call therefore leaves the earlier result open, and LeProximo can still step
        ' through it.
        If mCnx Is Nothing Then
            laRetorno = oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' mTipoBanco starts at -1 in the constructor, so BDClasse must be set before MontaSet or
        ' BuscaChave.
        If mTipoBanco = -1 Then
            laRetorno = oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Each call replaces the recordset, so LeProximo afterwards walks the new result, not the
        ' earlier one.
        FechaRecordset(mDset)
        mDset = Nothing

        ' If translation fails or an error occurs before Execute, mDset is left as this unopened
        ' object rather than Nothing.
        mDset = New ADODB.Recordset

        ' Example with TotalSet False, date D, hour "10", company "01", empty Operacao and branch
        ' 3: WHERE  DataGeracao = @D AND HoraGeracao =$[10] AND CodEmpresa =$[01] AND NroFilial =
        ' %3, which CR_Traduz then turns into real SQL.
        lsSQL = "SELECT * FROM ESO_S1000_TAB_EMPREGADOR"
        lsSQL = lsSQL & " WHERE "

        ' The markers are for oSQL.CR_Traduz, and its output in CR_SQLGerado is what runs. "@"
        ' precedes dates, "$[...]" wraps text, "%" precedes Short values and "#" the Double.
        lsSQL = lsSQL & " DataGeracao = @" & mDataGeracao
        lsSQL = lsSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lsSQL = lsSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' An empty Operacao leaves it out of the filter, so rows of every operation are loaded.
        If mOperacao <> "" Then
            lsSQL = lsSQL & " AND Operacao =$[" & mOperacao & "]"
        End If

        ' The global flag is cleared only when it was used, so it limits exactly one MontaSet to
        ' midEvento. If midEvento is empty, the flag stays True and applies to the next call that
        ' has an idEvento.
        If gAbrirSomenteEvento = True And midEvento <> "" Then
            lsSQL = lsSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' With TotalSet True, all branches of the date, hour and company are loaded in NroFilial
        ' order. With False, only the branch in NroFilial is loaded.
        If mTotalSet = False Then
            lsSQL = lsSQL & " AND NroFilial = %" & mNroFilial
        Else
            lsSQL = lsSQL & "Order By NroFilial ASC"
        End If

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                ' mDset now refers to the recordset that Execute returns, replacing the unopened
                ' one created above.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                ' Error 1019 carries both the translator's message and the generated text, so the
                ' message shows the statement that would have run.
                laRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' With no row, mRetorno = 1 and the properties keep whatever they held before the call.
        ' Otherwise sMoveDados fills them from the first row and sets mRetorno.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

        Exit Sub

' The handler does not close mDset. Whatever it holds stays for LeProximo until the next MontaSet
' or disposal closes it.
TrataErro:
        laRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub
    ''' <summary>
    ''' Checks the four-column key (DataGeracao, HoraGeracao, CodEmpresa, NroFilial) without
    ''' Operacao, and records the result for Salva. mBuscaChave becomes True only when the query
    ''' actually ran. A missing connection, unset BDClasse, translation failure or runtime error
    ''' leaves it False, so Salva refuses. Retorno is not changed here.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim laRetorno As Short
        Dim lsSQL As String
        Dim lRs As ADODB.Recordset

        On Error GoTo TrataErro

        ' mChaveExiste is not reset here. An early exit keeps the previous answer in it, but Salva
        ' ignores that answer because mBuscaChave is False.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            laRetorno = oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            laRetorno = oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' Example: with branch 3 the last condition becomes " AND NroFilial = %3". Unlike
        ' MontaSet, TotalSet has no effect here, because the branch is always part of this filter.
        lsSQL = "SELECT * FROM ESO_S1000_TAB_EMPREGADOR"
        lsSQL = lsSQL & " WHERE "

        lsSQL = lsSQL & " DataGeracao = @" & mDataGeracao
        lsSQL = lsSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lsSQL = lsSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lsSQL = lsSQL & " AND NroFilial = %" & mNroFilial

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                ' The result goes into the local lRs, so mDset and any iteration through LeProximo
                ' are left as they were.
                lRs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                laRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: BuscaChave", 0)
                ' GoTo SaidaFuncao rather than Exit Function lets the cleanup run. lRs is still
                ' Nothing at this point, and any error from closing it is ignored by the On Error
                ' Resume Next there.
                GoTo SaidaFuncao
            End If
        End With

        ' Any returned row counts and its content is not read, so several rows under the same key
        ' also give True.
        If lRs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after Execute and the EOF test have succeeded, so it marks the lookup as
        ' usable whether or not the key was found.
        mBuscaChave = True

SaidaFuncao:
        ' Reached after the query attempt on every path, including the translation failure and the
        ' error handler, so the local recordset is closed and its reference released each time.
        On Error Resume Next
        FechaRecordset(lRs)
        lRs = Nothing

        Exit Function

TrataErro:
        laRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False

        ' Resume ends the error-handling state before jumping, so the cleanup block runs as
        ' ordinary code with its own error setting.
        Resume SaidaFuncao

    End Function
    ''' <summary>
    ''' Inserts or updates the row described by the current properties, using the lookup from
    ''' BuscaChave. mRetorno = 0 is set only after the statement has run.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim laRetorno As Short
        Dim lsSQL As String
        ' 1 builds the INSERT and 0 builds the UPDATE. pModo is not consulted after this choice.
        Dim lModoSalva As Short

        On Error GoTo TrataErro

        ' Salva relies on the flags left by the last BuscaChave, and they are not cleared
        ' afterwards. After key properties change, BuscaChave must run again, or the insert/update
        ' choice follows the old key.
        If mBuscaChave = False Then
            ' Error 1024 is shown when no completed lookup exists, and no statement is built.
            laRetorno = oErr.CR_ExibeErros(1024, "", MsgBoxStyle.Critical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' pModo 1 inserts and is refused when the key already exists. Any other pModo updates and
        ' is refused when the key is missing. A refusal reports the error and sets mRetorno = 2
        ' without touching the table.
        If mChaveExiste = False Then
            If pModo = 1 Then
                lModoSalva = 1
            Else
                laRetorno = oErr.CR_ExibeErros(45, "", MsgBoxStyle.Critical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            ' Example: the key was found and pModo = 1, so error 15 is shown and nothing is
            ' written. With the same lookup and pModo = 0 or 2, lModoSalva becomes 0 and the
            ' UPDATE is built.
            If pModo = 1 Then
                laRetorno = oErr.CR_ExibeErros(15, "", MsgBoxStyle.Critical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                lModoSalva = 0
            End If
        End If

MontaSQL:
        If lModoSalva = 1 Then
            ' The column list has 57 entries and the VALUES list below has 57 in the same order. A
            ' new column needs an entry at the same position in both, in the UPDATE SET list and
            ' in sMoveDados.
            lsSQL = "INSERT INTO ESO_S1000_TAB_EMPREGADOR("
            lsSQL = lsSQL & "DataGeracao,"
            lsSQL = lsSQL & "HoraGeracao,"
            lsSQL = lsSQL & "CodEmpresa,"
            lsSQL = lsSQL & "NroFilial,"
            lsSQL = lsSQL & "Operacao,"
            lsSQL = lsSQL & "IndExportacao,"
            lsSQL = lsSQL & "Exportado,"
            lsSQL = lsSQL & "Evento,"
            lsSQL = lsSQL & "versao,"
            lsSQL = lsSQL & "idEvento,"
            lsSQL = lsSQL & "tpAmb,"
            lsSQL = lsSQL & "procEmi,"
            lsSQL = lsSQL & "verProc,"
            lsSQL = lsSQL & "tpInscricao,"
            lsSQL = lsSQL & "nrInscricao,"
            lsSQL = lsSQL & "dtIniValidade,"
            lsSQL = lsSQL & "dtFimValidade,"
            lsSQL = lsSQL & "nomeRazao,"
            lsSQL = lsSQL & "classTrib,"
            lsSQL = lsSQL & "natJuridica,"
            lsSQL = lsSQL & "indCooperativa,"
            lsSQL = lsSQL & "indConstrutora,"
            lsSQL = lsSQL & "indDesFolha,"
            lsSQL = lsSQL & "indOptRegEletron,"
            lsSQL = lsSQL & "multTabRubricas,"
            lsSQL = lsSQL & "indEntEd,"
            lsSQL = lsSQL & "indEtt,"
            lsSQL = lsSQL & "nrRegEtt,"
            lsSQL = lsSQL & "ideMinLei,"
            lsSQL = lsSQL & "nrCertificado,"
            lsSQL = lsSQL & "dtEmissaoCertificado,"
            lsSQL = lsSQL & "dtVenctoCertificado,"
            lsSQL = lsSQL & "nrProtRenovacao,"
            lsSQL = lsSQL & "dtProtRenovacao,"
            lsSQL = lsSQL & "dtDou,"
            lsSQL = lsSQL & "pagDou,"
            lsSQL = lsSQL & "nomeContato,"
            lsSQL = lsSQL & "cpfContato,"
            lsSQL = lsSQL & "foneFixoContato,"
            lsSQL = lsSQL & "foneCelularContato,"
            lsSQL = lsSQL & "emailContato,"
            lsSQL = lsSQL & "nrSiafi,"
            lsSQL = lsSQL & "ideEFR,"
            lsSQL = lsSQL & "cnpjEFR,"
            lsSQL = lsSQL & "nmEnte,"
            lsSQL = lsSQL & "ufEnteFed,"
            lsSQL = lsSQL & "codMunic,"
            lsSQL = lsSQL & "indRPPS,"
            lsSQL = lsSQL & "subteto,"
            lsSQL = lsSQL & "vrSubteto,"
            lsSQL = lsSQL & "indAcordoIsencaoMulta,"
            lsSQL = lsSQL & "indSituacaoEspecial,"
            lsSQL = lsSQL & "indSitPF,"
            lsSQL = lsSQL & "dtIniNovaValidadeAlt,"
            lsSQL = lsSQL & "dtFimNovaValidadeAlt,"
            lsSQL = lsSQL & "ChaveAlteracao,"
            lsSQL = lsSQL & "nroRecibo)"


            lsSQL = lsSQL & " VALUES ("
            ' An empty or unset DataGeracao is inserted as NULL. Every WHERE in this class still
            ' compares DataGeracao with "@" & mDataGeracao and never with NULL.
            If Trim(mDataGeracao) = "" Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mDataGeracao & ","
            End If
            ' HoraGeracao, CodEmpresa, NroFilial and Operacao are inserted exactly as held.
            ' Together with DataGeracao, they are what the UPDATE and Exclui later match on.
            lsSQL = lsSQL & "$[" & mHoraGeracao & "],"
            lsSQL = lsSQL & "$[" & mCodEmpresa & "],"
            lsSQL = lsSQL & "%" & mNroFilial & ","
            lsSQL = lsSQL & "$[" & mOperacao & "],"
            lsSQL = lsSQL & "$[" & mIndExportacao & "],"
            lsSQL = lsSQL & "$[" & mExportado & "],"
            lsSQL = lsSQL & "$[" & mEvento & "],"
            lsSQL = lsSQL & "$[" & mversao & "],"
            lsSQL = lsSQL & "$[" & midEvento & "],"
            ' A Short is appended as its decimal text. Example: tpAmb 1 becomes "%1" in the
            ' statement.
            lsSQL = lsSQL & "%" & mtpAmb & ","
            lsSQL = lsSQL & "%" & mprocEmi & ","
            lsSQL = lsSQL & "$[" & mverProc & "],"
            lsSQL = lsSQL & "%" & mtpInscricao & ","
            lsSQL = lsSQL & "$[" & mnrInscricao & "],"
            ' These validity dates are String fields and go in with the text marker, not the "@"
            ' date marker.
            lsSQL = lsSQL & "$[" & mdtIniValidade & "],"
            lsSQL = lsSQL & "$[" & mdtFimValidade & "],"
            lsSQL = lsSQL & "$[" & mnomeRazao & "],"
            lsSQL = lsSQL & "%" & mclassTrib & ","
            lsSQL = lsSQL & "%" & mnatJuridica & ","
            lsSQL = lsSQL & "%" & mindCooperativa & ","
            lsSQL = lsSQL & "%" & mindConstrutora & ","
            lsSQL = lsSQL & "%" & mindDesFolha & ","
            lsSQL = lsSQL & "%" & mindOptRegEletron & ","
            lsSQL = lsSQL & "$[" & mmultTabRubricas & "],"
            lsSQL = lsSQL & "$[" & mindEntEd & "],"
            lsSQL = lsSQL & "$[" & mindEtt & "],"
            lsSQL = lsSQL & "$[" & mnrRegEtt & "],"
            lsSQL = lsSQL & "$[" & mideMinLei & "],"
            lsSQL = lsSQL & "$[" & mnrCertificado & "],"
            ' IsDate6 False writes NULL, and that includes the "" left by sMoveDados for a null
            ' column. Otherwise the value follows the "@" date marker.
            If VB6Methods.IsDate6(mdtEmissaoCertificado) = False Then
                lsSQL = lsSQL & "NULL,"
            Else
                ' The date is appended in its VB string-conversion form after "@", and that text
                ' is what CR_Traduz has to read as a date.
                lsSQL = lsSQL & "@" & mdtEmissaoCertificado & ","
            End If
            If VB6Methods.IsDate6(mdtVenctoCertificado) = False Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mdtVenctoCertificado & ","
            End If
            lsSQL = lsSQL & "$[" & mnrProtRenovacao & "],"
            If VB6Methods.IsDate6(mdtProtRenovacao) = False Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mdtProtRenovacao & ","
            End If
            If VB6Methods.IsDate6(mdtDou) = False Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mdtDou & ","
            End If
            lsSQL = lsSQL & "%" & mpagDou & ","
            lsSQL = lsSQL & "$[" & mnomeContato & "],"
            lsSQL = lsSQL & "$[" & mcpfContato & "],"
            lsSQL = lsSQL & "$[" & mfoneFixoContato & "],"
            lsSQL = lsSQL & "$[" & mfoneCelularContato & "],"
            lsSQL = lsSQL & "$[" & memailContato & "],"
            lsSQL = lsSQL & "$[" & mnrSiafi & "],"
            lsSQL = lsSQL & "$[" & mideEFR & "],"
            lsSQL = lsSQL & "$[" & mcnpjEFR & "],"
            lsSQL = lsSQL & "$[" & mnmEnte & "],"
            lsSQL = lsSQL & "$[" & mufEnteFed & "],"
            lsSQL = lsSQL & "$[" & mcodMunic & "],"
            lsSQL = lsSQL & "$[" & mindRPPS & "],"
            lsSQL = lsSQL & "%" & msubteto & ","
            ' VB string conversion turns the Double into text using the current culture's decimal
            ' separator, and CR_Traduz receives that text after "#".
            lsSQL = lsSQL & "#" & mvrSubteto & ","
            lsSQL = lsSQL & "%" & mindAcordoIsencaoMulta & ","
            lsSQL = lsSQL & "%" & mindSituacaoEspecial & ","
            lsSQL = lsSQL & "%" & mindSitPF & ","
            lsSQL = lsSQL & "$[" & mdtIniNovaValidadeAlt & "],"
            lsSQL = lsSQL & "$[" & mdtFimNovaValidadeAlt & "],"
            lsSQL = lsSQL & "$[" & mChaveAlteracao & "],"
            lsSQL = lsSQL & "$[" & mnroRecibo & "])"

        Else
            ' Key columns appear only in the WHERE and never in SET, so an update cannot move a
            ' row to another key.
            lsSQL = "UPDATE ESO_S1000_TAB_EMPREGADOR SET "
            lsSQL = lsSQL & "IndExportacao =$[" & mIndExportacao & "],"
            lsSQL = lsSQL & "Exportado =$[" & mExportado & "],"
            lsSQL = lsSQL & "Evento =$[" & mEvento & "],"
            lsSQL = lsSQL & "versao =$[" & mversao & "],"
            lsSQL = lsSQL & "idEvento =$[" & midEvento & "],"
            lsSQL = lsSQL & "tpAmb = %" & mtpAmb & ","
            lsSQL = lsSQL & "procEmi = %" & mprocEmi & ","
            lsSQL = lsSQL & "verProc =$[" & mverProc & "],"
            lsSQL = lsSQL & "tpInscricao = %" & mtpInscricao & ","
            lsSQL = lsSQL & "nrInscricao =$[" & mnrInscricao & "],"
            lsSQL = lsSQL & "dtIniValidade =$[" & mdtIniValidade & "],"
            lsSQL = lsSQL & "dtFimValidade =$[" & mdtFimValidade & "],"
            lsSQL = lsSQL & "nomeRazao =$[" & mnomeRazao & "],"
            lsSQL = lsSQL & "classTrib = %" & mclassTrib & ","
            lsSQL = lsSQL & "natJuridica = %" & mnatJuridica & ","
            lsSQL = lsSQL & "indCooperativa = %" & mindCooperativa & ","
            lsSQL = lsSQL & "indConstrutora = %" & mindConstrutora & ","
            lsSQL = lsSQL & "indDesFolha = %" & mindDesFolha & ","
            lsSQL = lsSQL & "indOptRegEletron = %" & mindOptRegEletron & ","
            lsSQL = lsSQL & "multTabRubricas =$[" & mmultTabRubricas & "],"
            lsSQL = lsSQL & "indEntEd =$[" & mindEntEd & "],"
            lsSQL = lsSQL & "indEtt =$[" & mindEtt & "],"
            lsSQL = lsSQL & "nrRegEtt =$[" & mnrRegEtt & "],"
            lsSQL = lsSQL & "ideMinLei =$[" & mideMinLei & "],"
            lsSQL = lsSQL & "nrCertificado =$[" & mnrCertificado & "],"
            If VB6Methods.IsDate6(mdtEmissaoCertificado) = False Then
                lsSQL = lsSQL & "dtEmissaoCertificado = NULL,"
            Else
                lsSQL = lsSQL & "dtEmissaoCertificado = @" & mdtEmissaoCertificado & ","
            End If
            If VB6Methods.IsDate6(mdtVenctoCertificado) = False Then
                lsSQL = lsSQL & "dtVenctoCertificado = NULL,"
            Else
                lsSQL = lsSQL & "dtVenctoCertificado = @" & mdtVenctoCertificado & ","
            End If
            lsSQL = lsSQL & "nrProtRenovacao =$[" & mnrProtRenovacao & "],"
            If VB6Methods.IsDate6(mdtProtRenovacao) = False Then
                lsSQL = lsSQL & "dtProtRenovacao = NULL,"
            Else
                lsSQL = lsSQL & "dtProtRenovacao = @" & mdtProtRenovacao & ","
            End If
            If VB6Methods.IsDate6(mdtDou) = False Then
                lsSQL = lsSQL & "dtDou = NULL,"
            Else
                lsSQL = lsSQL & "dtDou = @" & mdtDou & ","
            End If
            lsSQL = lsSQL & "pagDou = %" & mpagDou & ","
            lsSQL = lsSQL & "nomeContato =$[" & mnomeContato & "],"
            lsSQL = lsSQL & "cpfContato =$[" & mcpfContato & "],"
            lsSQL = lsSQL & "foneFixoContato =$[" & mfoneFixoContato & "],"
            lsSQL = lsSQL & "foneCelularContato =$[" & mfoneCelularContato & "],"
            lsSQL = lsSQL & "emailContato =$[" & memailContato & "],"
            lsSQL = lsSQL & "nrSiafi =$[" & mnrSiafi & "],"
            lsSQL = lsSQL & "ideEFR =$[" & mideEFR & "],"
            lsSQL = lsSQL & "cnpjEFR =$[" & mcnpjEFR & "],"
            lsSQL = lsSQL & "nmEnte =$[" & mnmEnte & "],"
            lsSQL = lsSQL & "ufEnteFed =$[" & mufEnteFed & "],"
            lsSQL = lsSQL & "codMunic =$[" & mcodMunic & "],"
            lsSQL = lsSQL & "indRPPS =$[" & mindRPPS & "],"
            lsSQL = lsSQL & "subteto =%" & msubteto & ","
            lsSQL = lsSQL & "vrSubteto = #" & mvrSubteto & ","
            lsSQL = lsSQL & "indAcordoIsencaoMulta = %" & mindAcordoIsencaoMulta & ","
            lsSQL = lsSQL & "indSituacaoEspecial = %" & mindSituacaoEspecial & ","
            lsSQL = lsSQL & "indSitPF = %" & mindSitPF & ","
            lsSQL = lsSQL & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
            lsSQL = lsSQL & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
            lsSQL = lsSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "],"
            ' The last SET item has no trailing comma, so the WHERE can follow directly.
            lsSQL = lsSQL & "nroRecibo =$[" & mnroRecibo & "]"
            lsSQL = lsSQL & " WHERE "

            lsSQL = lsSQL & " DataGeracao = @" & mDataGeracao
            lsSQL = lsSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lsSQL = lsSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lsSQL = lsSQL & " AND NroFilial = %" & mNroFilial
            ' Operacao is part of this WHERE but not of the key BuscaChave checks. A row found
            ' there under another Operacao matches nothing here, and the UPDATE changes no row
            ' while still ending with mRetorno = 0.
            lsSQL = lsSQL & " AND Operacao =$[" & mOperacao & "]"
        End If

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                ' The result of Execute is discarded, so Salva cannot tell how many rows were
                ' inserted or changed.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                laRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Reached only when translation succeeded and Execute returned without raising an error.
        mRetorno = 0

SaidaSub:
        Exit Sub

TrataErro:
        laRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: Salva", 0)
        ' A return of 4 from CR_ExibeErros jumps back to MontaSQL and rebuilds the same INSERT or
        ' UPDATE, because lModoSalva is kept. It then runs the statement again, and this repeats
        ' for as long as each failure gets 4 back. Any other return ends with mRetorno = 2.
        If laRetorno = 4 Then
            Resume MontaSQL
        End If
        mRetorno = 2

        Resume SaidaSub

    End Sub

    ''' <summary>
    ''' Copies the current row into the fields by column name. A missing column, or a value outside
    ''' -32768..32767 for a Short field, raises an error and sets mRetorno = 2. The fields before it
    ''' are then already overwritten, while the rest still hold the previous row.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo TrataErro

        ' Both guards report 1, nothing to read, without changing any field.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Null columns become "" for text and Object dates, and 0 for numbers. A null numeric
        ' therefore reads the same as a stored 0, and Salva later writes 0 back rather than NULL.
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
            ' Assigning the column to a Short converts it. Example: a stored 40000 fails here, so
            ' the new row's date, hour and company are already copied while every later field
            ' still holds the old row.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Operacao").Value) = True Then
            mOperacao = ""
        Else
            mOperacao = mDset.Fields("Operacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) = True Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) = True Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) = True Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("versao").Value) = True Then
            mversao = ""
        Else
            mversao = mDset.Fields("versao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) = True Then
            midEvento = ""
        Else
            ' Stored idEvento replaces any event filter the caller had set, which affects the next
            ' MontaSet that uses the global event flag.
            midEvento = mDset.Fields("idEvento").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) = True Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) = True Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) = True Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) = True Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) = True Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("dtIniValidade").Value) = True Then
            mdtIniValidade = ""
        Else
            mdtIniValidade = mDset.Fields("dtIniValidade").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("dtFimValidade").Value) = True Then
            mdtFimValidade = ""
        Else
            mdtFimValidade = mDset.Fields("dtFimValidade").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nomeRazao").Value) = True Then
            mnomeRazao = ""
        Else
            mnomeRazao = mDset.Fields("nomeRazao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("classTrib").Value) = True Then
            mclassTrib = 0
        Else
            mclassTrib = mDset.Fields("classTrib").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("natJuridica").Value) = True Then
            mnatJuridica = 0
        Else
            mnatJuridica = mDset.Fields("natJuridica").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indCooperativa").Value) = True Then
            mindCooperativa = 0
        Else
            mindCooperativa = mDset.Fields("indCooperativa").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indConstrutora").Value) = True Then
            mindConstrutora = 0
        Else
            mindConstrutora = mDset.Fields("indConstrutora").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indDesFolha").Value) = True Then
            mindDesFolha = 0
        Else
            mindDesFolha = mDset.Fields("indDesFolha").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indOptRegEletron").Value) = True Then
            mindOptRegEletron = 0
        Else
            mindOptRegEletron = mDset.Fields("indOptRegEletron").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("multTabRubricas").Value) = True Then
            mmultTabRubricas = ""
        Else
            mmultTabRubricas = mDset.Fields("multTabRubricas").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indEntEd").Value) = True Then
            mindEntEd = ""
        Else
            mindEntEd = mDset.Fields("indEntEd").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indEtt").Value) = True Then
            mindEtt = ""
        Else
            mindEtt = mDset.Fields("indEtt").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrRegEtt").Value) = True Then
            mnrRegEtt = ""
        Else
            mnrRegEtt = mDset.Fields("nrRegEtt").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideMinLei").Value) = True Then
            mideMinLei = ""
        Else
            mideMinLei = mDset.Fields("ideMinLei").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrCertificado").Value) = True Then
            mnrCertificado = ""
        Else
            mnrCertificado = mDset.Fields("nrCertificado").Value
        End If
        ' "" is not a date, so Salva writes NULL back for this column. A null date therefore stays
        ' null through a load and save.
        If VB6VariantMethods.IsNull6(mDset.Fields("dtEmissaoCertificado").Value) = True Then
            mdtEmissaoCertificado = ""
        Else
            mdtEmissaoCertificado = mDset.Fields("dtEmissaoCertificado").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("dtVenctoCertificado").Value) = True Then
            mdtVenctoCertificado = ""
        Else
            mdtVenctoCertificado = mDset.Fields("dtVenctoCertificado").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrProtRenovacao").Value) = True Then
            mnrProtRenovacao = ""
        Else
            mnrProtRenovacao = mDset.Fields("nrProtRenovacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("dtProtRenovacao").Value) = True Then
            mdtProtRenovacao = ""
        Else
            mdtProtRenovacao = mDset.Fields("dtProtRenovacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("dtDou").Value) = True Then
            mdtDou = ""
        Else
            mdtDou = mDset.Fields("dtDou").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("pagDou").Value) = True Then
            mpagDou = 0
        Else
            mpagDou = mDset.Fields("pagDou").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nomeContato").Value) = True Then
            mnomeContato = ""
        Else
            mnomeContato = mDset.Fields("nomeContato").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("cpfContato").Value) = True Then
            mcpfContato = ""
        Else
            mcpfContato = mDset.Fields("cpfContato").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("foneFixoContato").Value) = True Then
            mfoneFixoContato = ""
        Else
            mfoneFixoContato = mDset.Fields("foneFixoContato").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("foneCelularContato").Value) = True Then
            mfoneCelularContato = ""
        Else
            mfoneCelularContato = mDset.Fields("foneCelularContato").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("emailContato").Value) = True Then
            memailContato = ""
        Else
            memailContato = mDset.Fields("emailContato").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrSiafi").Value) = True Then
            mnrSiafi = ""
        Else
            mnrSiafi = mDset.Fields("nrSiafi").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideEFR").Value) = True Then
            mideEFR = ""
        Else
            mideEFR = mDset.Fields("ideEFR").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("cnpjEFR").Value) = True Then
            mcnpjEFR = ""
        Else
            mcnpjEFR = mDset.Fields("cnpjEFR").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nmEnte").Value) = True Then
            mnmEnte = ""
        Else
            mnmEnte = mDset.Fields("nmEnte").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ufEnteFed").Value) = True Then
            mufEnteFed = ""
        Else
            mufEnteFed = mDset.Fields("ufEnteFed").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codMunic").Value) = True Then
            mcodMunic = ""
        Else
            mcodMunic = mDset.Fields("codMunic").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indRPPS").Value) = True Then
            mindRPPS = ""
        Else
            mindRPPS = mDset.Fields("indRPPS").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("subteto").Value) = True Then
            msubteto = 0
        Else
            msubteto = mDset.Fields("subteto").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vrSubteto").Value) = True Then
            mvrSubteto = 0
        Else
            ' vrSubteto goes through oLib.CR_fFormataValor before being stored, unlike the other
            ' columns, which are assigned as read.
            mvrSubteto = oLib.CR_fFormataValor(mDset.Fields("vrSubteto").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indAcordoIsencaoMulta").Value) = True Then
            mindAcordoIsencaoMulta = 0
        Else
            mindAcordoIsencaoMulta = mDset.Fields("indAcordoIsencaoMulta").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indSituacaoEspecial").Value) = True Then
            mindSituacaoEspecial = 0
        Else
            mindSituacaoEspecial = mDset.Fields("indSituacaoEspecial").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indSitPF").Value) = True Then
            mindSitPF = 0
        Else
            mindSitPF = mDset.Fields("indSitPF").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("dtIniNovaValidadeAlt").Value) = True Then
            mdtIniNovaValidadeAlt = ""
        Else
            mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("dtFimNovaValidadeAlt").Value) = True Then
            mdtFimNovaValidadeAlt = ""
        Else
            mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) = True Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nroRecibo").Value) = True Then
            mnroRecibo = ""
        Else
            mnroRecibo = mDset.Fields("nroRecibo").Value
        End If
        ' Set only after every column has been copied. A failure part way through goes to
        ' TrataErro instead.
        mRetorno = 0

        Exit Sub

TrataErro:
        Dim laRetorno As Short
        laRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub
    ''' <summary>
    ''' Deletes the not yet exported rows for the current date, hour, company and operation.
    ''' </summary>
    Public Sub Exclui()
        Dim laRetorno As Short
        Dim lsSQL As String


        ' No check of mCnx or mTipoBanco is made first. A missing connection raises at Execute and
        ' ends in TrataErro with mRetorno = 2.
        On Error GoTo TrataErro

        lsSQL = "DELETE FROM ESO_S1000_TAB_EMPREGADOR"
        lsSQL = lsSQL & " WHERE "

        ' NroFilial is not in this WHERE, so one call removes the matching rows of every branch
        ' for this date, hour, company and operation.
        lsSQL = lsSQL & " DataGeracao = @" & mDataGeracao
        lsSQL = lsSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lsSQL = lsSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lsSQL = lsSQL & " AND Operacao =$[" & mOperacao & "]"
        ' Only rows not yet marked as exported are removed: Exportado null, or any value other
        ' than "S" and "E". Example: of four rows with Exportado "S", "E", "N" and null, the "S"
        ' and "E" rows stay.
        lsSQL = lsSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"


        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                ' The affected-row count is not read. Example: when every matching row has
                ' Exportado "S" or "E", nothing is deleted and Retorno is still 0.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                laRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

TrataErro:
        laRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: Exclui", 0)
        mRetorno = 2

    End Sub
    ''' <summary>
    ''' Advances to the next loaded row and copies it into the properties. A typical loop calls
    ''' MontaSet, then, while Retorno = 0, uses the properties and calls LeProximo. Retorno = 1
    ''' marks the end.
    ''' </summary>
    Public Sub LeProximo()
        ' Errors are ignored here, so a call past the end leaves EOF True and returns mRetorno = 1
        ' instead of failing. Errors inside sMoveDados are still caught there and set mRetorno =
        ' 2.
        On Error Resume Next

        ' mDset is Nothing before the first MontaSet that gets past its checks and again after
        ' Dispose, and both cases report end of data.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' MoveNext comes before the EOF test because MontaSet has already copied the first row.
        ' Example: with three branches loaded, MontaSet copies branch 1, the first two LeProximo
        ' calls copy 2 and 3, and the third reports Retorno = 1.
        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets mRetorno to 0 on success or 2 on failure.
        sMoveDados()

    End Sub

    ''' <summary>
    ''' Empty. The constructor calls it last, after all field defaults have been set.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' The recordset is closed; the connection is not closed, only its reference is dropped. Afterwards mCnx is
    ''' Nothing, so MontaSet and BuscaChave report the missing connection until BDConexao is set
    ''' again.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        ' Errors are ignored so that the reference drops below still run even if closing the
        ' recordset fails.
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing


    End Sub

    ''' <summary>
    ''' Only the String fields and the control fields get values here. Short and Double fields keep
    ''' 0, Booleans False and the Object fields Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing

        mTipoBanco = -1

        'Data Initialization
        mHoraGeracao = ""
        mCodEmpresa = ""
        mOperacao = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        midEvento = ""
        mverProc = ""
        mnrInscricao = ""
        mdtIniValidade = ""
        mdtFimValidade = ""
        mnomeRazao = ""
        mmultTabRubricas = ""
        mindEntEd = ""
        mindEtt = ""
        mnrRegEtt = ""
        mideMinLei = ""
        mnrCertificado = ""
        mnrProtRenovacao = ""
        mnomeContato = ""
        mcpfContato = ""
        mfoneFixoContato = ""
        mfoneCelularContato = ""
        memailContato = ""
        mnrSiafi = ""
        mideEFR = ""
        mcnpjEFR = ""
        mnmEnte = ""
        mufEnteFed = ""
        mcodMunic = ""
        mindRPPS = ""
        mdtIniNovaValidadeAlt = ""
        mdtFimNovaValidadeAlt = ""
        mChaveAlteracao = ""
        mnroRecibo = ""
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs the termination routine and suppresses finalization. Unless another MontaSet runs
    ''' first, this is how the last recordset gets closed.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' disposing is not consulted, so every call runs the same cleanup. A repeated call repeats the
    ''' steps with errors ignored.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
