' Reads, inserts, updates and deletes rows of the ESO_ACID_TRABALHO table through an ADODB
' connection, keeping one row's columns in private fields that are exposed as properties. Callers
' set BDConexao and BDClasse and fill the key properties (DataGeracao, HoraGeracao, CodEmpresa,
' NroFilial, chvIdentificacao, dtOcorrencia). They then either call MontaSet and LeProximo to load
' rows into the fields, or call BuscaChave before Salva so the save knows whether to INSERT or
' UPDATE. Each statement is built as marked-up text, passed to oSQL.CR_Traduz, and executed from
' CR_SQLGerado only when that call returns True. The Subs report through Retorno: 0 for success, 1
' for no row or end of rows, and 2 for an error already shown through oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Implements IDisposable so a caller can release the open recordset deterministically: both
''' Dispose overloads end in Class_Terminate_VB6. The public properties are plain field accessors,
''' and the database work lives in MontaSet, LeProximo, BuscaChave, BuscaRetificacao, Salva, Exclui
''' and ExcluiVinc.
''' </summary>
Friend Class o77EsoAcidTrab

    Implements IDisposable

    Private Const ctObj As String = "o77EsoAcidTrab"

    ''' <summary>
    ''' Set by BuscaChave to whether a row with the full six-column key (the four generation columns
    ''' plus chvIdentificacao and dtOcorrencia) exists. Salva reads it to pick INSERT when it is
    ''' False and UPDATE when it is True.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave has finished its query without an error. Salva refuses to run
    ''' with error 1024 while it is False. Salva does not clear it, so a result stays in effect
    ''' until BuscaChave runs again.
    ''' </summary>
    Private mBuscaChave As Boolean

    ''' <summary>
    ''' Connection given through BDConexao. MontaSet and BuscaChave stop with error 1002 while it is
    ''' Nothing, which is its state right after construction.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row
    ''' into the fields. MontaSet closes the previous one before reopening, and Class_Terminate_VB6
    ''' closes it at disposal.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Result code read through Retorno: 0 when the last operation succeeded, 1 when MontaSet or
    ''' LeProximo found no row or reached the end, 2 after an error that has already been displayed.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet returns every row for the four generation columns instead of one keyed
    ''' row. The BDConexao setter turns it on, and the TotalSet property can turn it off.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 in Class_Initialize_VB6 until BDClasse assigns it. MontaSet and BuscaChave stop
    ''' with error 1020 while it is still -1, and BuscaRetificacao adds an extra filter on
    ''' nrReciboRetorno when it is not 1.
    ''' </summary>
    Private mTipoBanco As Short

    '-- Campos
    Private mDataGeracao As Object
    ''' <summary>
    ''' With mDataGeracao, mCodEmpresa and mNroFilial this forms the four columns that every query
    ''' in the class filters on, except BuscaRetificacao, which uses only CodEmpresa of the four.
    ''' </summary>
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mCodPessoa As Integer
    ''' <summary>
    ''' Together with mdtOcorrencia, this completes the six-column key used by BuscaChave, the
    ''' UPDATE in Salva, the single-row form of MontaSet, and the DELETE statements in ExcluiVinc.
    ''' </summary>
    Private mchvIdentificacao As String
    ''' <summary>
    ''' Date fields typed Object hold either the value read from the database or "" when the column
    ''' was null, as sMoveDados sets them. Salva turns a blank value into SQL NULL and otherwise
    ''' concatenates the value after the @ marker.
    ''' </summary>
    Private mdtOcorrencia As Object
    Private mmatricula As String
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mDtInicioIntervGeracao As Object
    Private mDtFinalIntervGeracao As Object
    Private mDtGeracao As Object
    Private mIndExportacao As String
    ''' <summary>
    ''' Rows whose Exportado is "S" or "E" are the only ones BuscaRetificacao considers, and the
    ''' only ones Exclui and ExcluiVinc never select for deletion. A null or any other value leaves
    ''' a row deletable.
    ''' </summary>
    Private mExportado As String
    Private mEvento As String
    Private midEvento As String
    Private mindRetificacao As Short
    Private mnrRecibo As String
    ''' <summary>
    ''' Stored and saved per row. BuscaRetificacao and ExcluiVinc compare the tpAmb column with the
    ''' global gTipoAmbAtualeSocial rather than with this field.
    ''' </summary>
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mnomeTrab As String
    Private mCodCateg As String
    Private mdtNascto As Object
    Private mCodCargo As String
    Private mdtAcidente As Object
    Private mhoraAcidente As String
    Private mhorasTrabAntesAcidente As Short
    Private mtpAcidente As String
    Private mtpCat As Short
    Private mindCatParcial As String
    Private mindCatObito As String
    Private mindComunicPolicia As String
    Private mcodSitGeradora As String
    Private mtpLocal As Short
    Private mdescLocal As String
    Private mdescLogradouro As String
    Private mnrLogradouroLocal As String
    Private mcodMunicipio As String
    Private muf As String
    Private mcnpjLocalAcidente As String
    Private mcodCNES As String
    Private mdtAtendimento As Object
    Private mhrAtendimento As String
    Private mindInternacao As String
    Private mdurTratamento As Short
    Private mindAfastamento As String
    Private mdescLesao1 As String
    Private mdescLesao2 As String
    Private mdescLesao3 As String
    Private mdescLesao4 As String
    Private mdiagProvavel1 As String
    Private mdiagProvavel2 As String
    Private mdiagProvavel3 As String
    Private mdiagProvavel4 As String
    Private mcodCID As String
    Private mobservacao1 As String
    Private mobservacao2 As String
    Private mobservacao3 As String
    Private mobservacao4 As String
    Private mnomeMedico As String
    Private mnrCRM As String
    Private mufCRM As String
    Private mdtCatOrigem As Object
    Private mnrCatOrigem As String
    ''' <summary>
    ''' Saved and reloaded like the other columns, but never used in any WHERE clause in this class,
    ''' so changing it does not affect which row is addressed.
    ''' </summary>
    Private mChaveAlteracao As String
    Private mtpRegistradorCAT As Short
    Private mtpInscRegCAT As Short
    Private mnrInscRegCAT As String
    Private miniciatCAT As Short
    Private mobservacaoCAT As String
    Private mdscLesao As String
    Private mideOC As Short
    ''' <summary>
    ''' BuscaRetificacao only considers rows where this column is not null, and for database types
    ''' other than 1 it also adds an inequality on it. The value it returns comes from this column
    ''' of the newest qualifying row.
    ''' </summary>
    Private mnrReciboRetorno As String
    Private mdtObito As Object
    Private mpaisLocalAcid As String
    Private mcodPostalLocalAcid As String
    Public Property tpRegistradorCAT() As Short
        Get
            tpRegistradorCAT = mtpRegistradorCAT
        End Get
        Set(ByVal Valor As Short)
            mtpRegistradorCAT = Valor
        End Set
    End Property

    Public Property tpInscRegCAT() As Short
        Get
            tpInscRegCAT = mtpInscRegCAT
        End Get
        Set(ByVal Valor As Short)
            mtpInscRegCAT = Valor
        End Set
    End Property

    Public Property nrInscRegCAT() As String
        Get
            nrInscRegCAT = mnrInscRegCAT
        End Get
        Set(ByVal Valor As String)
            mnrInscRegCAT = Valor
        End Set
    End Property

    ''' <summary>
    ''' Part of the row key. Its string form is concatenated after @ in every WHERE clause, so
    ''' whatever is assigned here, a date or "", is exactly what CR_Traduz receives.
    ''' </summary>
    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Valor As Object)
            mDataGeracao = Valor
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Valor As String)
            mHoraGeracao = Valor
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Valor As String)
            mCodEmpresa = Valor
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Valor As Short)
            mNroFilial = Valor
        End Set
    End Property

    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Valor As String)
            mcpfTrab = Valor
        End Set
    End Property

    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Valor As String)
            mnisTrab = Valor
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Valor As Integer)
            mCodPessoa = Valor
        End Set
    End Property

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Valor As String)
            mchvIdentificacao = Valor
        End Set
    End Property

    ''' <summary>
    ''' Last part of the six-column key. Like DataGeracao, it goes unconverted after @ in the WHERE
    ''' clauses of BuscaChave, BuscaRetificacao, MontaSet, ExcluiVinc, Exclui and the UPDATE in
    ''' Salva.
    ''' </summary>
    Public Property dtOcorrencia() As Object
        Get
            dtOcorrencia = mdtOcorrencia
        End Get
        Set(ByVal Valor As Object)
            mdtOcorrencia = Valor
        End Set
    End Property

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Valor As String)
            mmatricula = Valor
        End Set
    End Property

    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal Valor As Short)
            mESTipoCategoria = Valor
        End Set
    End Property

    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal Valor As Short)
            mESTipoVinculo = Valor
        End Set
    End Property

    Public Property DtInicioIntervGeracao() As Object
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(ByVal Valor As Object)
            mDtInicioIntervGeracao = Valor
        End Set
    End Property

    Public Property DtFinalIntervGeracao() As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(ByVal Valor As Object)
            mDtFinalIntervGeracao = Valor
        End Set
    End Property

    Public Property DtGeracao() As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(ByVal Valor As Object)
            mDtGeracao = Valor
        End Set
    End Property

    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Valor As String)
            mIndExportacao = Valor
        End Set
    End Property

    ''' <summary>
    ''' Assigning "S" or "E" here and saving protects the row from Exclui and ExcluiVinc. It also
    ''' makes the row a candidate for BuscaRetificacao once nrReciboRetorno is filled.
    ''' </summary>
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Valor As String)
            mExportado = Valor
        End Set
    End Property

    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Valor As String)
            mEvento = Valor
        End Set
    End Property

    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Valor As String)
            midEvento = Valor
        End Set
    End Property

    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Valor As Short)
            mindRetificacao = Valor
        End Set
    End Property

    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Valor As String)
            mnrRecibo = Valor
        End Set
    End Property

    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Valor As Short)
            mtpAmb = Valor
        End Set
    End Property

    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Valor As Short)
            mprocEmi = Valor
        End Set
    End Property

    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Valor As String)
            mverProc = Valor
        End Set
    End Property

    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Valor As Short)
            mtpInscricao = Valor
        End Set
    End Property

    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Valor As String)
            mnrInscricao = Valor
        End Set
    End Property

    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Valor As String)
            mnomeTrab = Valor
        End Set
    End Property

    Public Property CodCateg() As String
        Get
            CodCateg = mCodCateg
        End Get
        Set(ByVal Valor As String)
            mCodCateg = Valor
        End Set
    End Property

    Public Property dtNascto() As Object
        Get
            dtNascto = mdtNascto
        End Get
        Set(ByVal Valor As Object)
            mdtNascto = Valor
        End Set
    End Property

    Public Property iniciatCAT() As Short
        Get
            iniciatCAT = miniciatCAT
        End Get
        Set(ByVal Valor As Short)
            miniciatCAT = Valor
        End Set
    End Property

    Public Property ideOC() As Short
        Get
            ideOC = mideOC
        End Get
        Set(ByVal Valor As Short)
            mideOC = Valor
        End Set
    End Property

    Public Property observacaoCAT() As String
        Get
            observacaoCAT = mobservacaoCAT
        End Get
        Set(ByVal Valor As String)
            mobservacaoCAT = Valor
        End Set
    End Property

    Public Property dscLesao() As String
        Get
            dscLesao = mdscLesao
        End Get
        Set(ByVal Valor As String)
            mdscLesao = Valor
        End Set
    End Property

    ''' <summary>
    ''' Read back by BuscaRetificacao into its pnrReciboRetorno argument from the newest exported
    ''' row. Salva writes it wrapped in $[ ] even when it is "", so an empty value is stored as
    ''' whatever CR_Traduz makes of an empty string marker.
    ''' </summary>
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Valor As String)
            mnrReciboRetorno = Valor
        End Set
    End Property

    Public Property CodCargo() As String
        Get
            CodCargo = mCodCargo
        End Get
        Set(ByVal Valor As String)
            mCodCargo = Valor
        End Set
    End Property

    Public Property paisLocalAcid() As String
        Get
            paisLocalAcid = mpaisLocalAcid
        End Get
        Set(ByVal Valor As String)
            mpaisLocalAcid = Valor
        End Set
    End Property

    Public Property codPostalLocalAcid() As String
        Get
            codPostalLocalAcid = mcodPostalLocalAcid
        End Get
        Set(ByVal Valor As String)
            mcodPostalLocalAcid = Valor
        End Set
    End Property

    Public Property dtAcidente() As Object
        Get
            dtAcidente = mdtAcidente
        End Get
        Set(ByVal Valor As Object)
            mdtAcidente = Valor
        End Set
    End Property

    Public Property HoraAcidente() As String
        Get
            HoraAcidente = mhoraAcidente
        End Get
        Set(ByVal Valor As String)
            mhoraAcidente = Valor
        End Set
    End Property

    Public Property horasTrabAntesAcidente() As Short
        Get
            horasTrabAntesAcidente = mhorasTrabAntesAcidente
        End Get
        Set(ByVal Valor As Short)
            mhorasTrabAntesAcidente = Valor
        End Set
    End Property

    Public Property tpAcidente() As String
        Get
            tpAcidente = mtpAcidente
        End Get
        Set(ByVal Valor As String)
            mtpAcidente = Valor
        End Set
    End Property

    Public Property tpCat() As Short
        Get
            tpCat = mtpCat
        End Get
        Set(ByVal Valor As Short)
            mtpCat = Valor
        End Set
    End Property

    Public Property indCatParcial() As String
        Get
            indCatParcial = mindCatParcial
        End Get
        Set(ByVal Valor As String)
            mindCatParcial = Valor
        End Set
    End Property

    Public Property indCatObito() As String
        Get
            indCatObito = mindCatObito
        End Get
        Set(ByVal Valor As String)
            mindCatObito = Valor
        End Set
    End Property

    Public Property indComunicPolicia() As String
        Get
            indComunicPolicia = mindComunicPolicia
        End Get
        Set(ByVal Valor As String)
            mindComunicPolicia = Valor
        End Set
    End Property

    Public Property codSitGeradora() As String
        Get
            codSitGeradora = mcodSitGeradora
        End Get
        Set(ByVal Valor As String)
            mcodSitGeradora = Valor
        End Set
    End Property

    Public Property tpLocal() As Short
        Get
            tpLocal = mtpLocal
        End Get
        Set(ByVal Valor As Short)
            mtpLocal = Valor
        End Set
    End Property

    Public Property descLocal() As String
        Get
            descLocal = mdescLocal
        End Get
        Set(ByVal Valor As String)
            mdescLocal = Valor
        End Set
    End Property

    Public Property descLogradouro() As String
        Get
            descLogradouro = mdescLogradouro
        End Get
        Set(ByVal Valor As String)
            mdescLogradouro = Valor
        End Set
    End Property

    Public Property nrLogradouroLocal() As String
        Get
            nrLogradouroLocal = mnrLogradouroLocal
        End Get
        Set(ByVal Valor As String)
            mnrLogradouroLocal = Valor
        End Set
    End Property

    Public Property CodMunicipio() As String
        Get
            CodMunicipio = mcodMunicipio
        End Get
        Set(ByVal Valor As String)
            mcodMunicipio = Valor
        End Set
    End Property

    Public Property uf() As String
        Get
            uf = muf
        End Get
        Set(ByVal Valor As String)
            muf = Valor
        End Set
    End Property

    Public Property cnpjLocalAcidente() As String
        Get
            cnpjLocalAcidente = mcnpjLocalAcidente
        End Get
        Set(ByVal Valor As String)
            mcnpjLocalAcidente = Valor
        End Set
    End Property

    Public Property codCNES() As String
        Get
            codCNES = mcodCNES
        End Get
        Set(ByVal Valor As String)
            mcodCNES = Valor
        End Set
    End Property

    Public Property dtAtendimento() As Object
        Get
            dtAtendimento = mdtAtendimento
        End Get
        Set(ByVal Valor As Object)
            mdtAtendimento = Valor
        End Set
    End Property

    Public Property hrAtendimento() As String
        Get
            hrAtendimento = mhrAtendimento
        End Get
        Set(ByVal Valor As String)
            mhrAtendimento = Valor
        End Set
    End Property

    Public Property indInternacao() As String
        Get
            indInternacao = mindInternacao
        End Get
        Set(ByVal Valor As String)
            mindInternacao = Valor
        End Set
    End Property

    Public Property durTratamento() As Short
        Get
            durTratamento = mdurTratamento
        End Get
        Set(ByVal Valor As Short)
            mdurTratamento = Valor
        End Set
    End Property

    Public Property indAfastamento() As String
        Get
            indAfastamento = mindAfastamento
        End Get
        Set(ByVal Valor As String)
            mindAfastamento = Valor
        End Set
    End Property

    Public Property descLesao1() As String
        Get
            descLesao1 = mdescLesao1
        End Get
        Set(ByVal Valor As String)
            mdescLesao1 = Valor
        End Set
    End Property

    Public Property descLesao2() As String
        Get
            descLesao2 = mdescLesao2
        End Get
        Set(ByVal Valor As String)
            mdescLesao2 = Valor
        End Set
    End Property

    Public Property descLesao3() As String
        Get
            descLesao3 = mdescLesao3
        End Get
        Set(ByVal Valor As String)
            mdescLesao3 = Valor
        End Set
    End Property

    Public Property descLesao4() As String
        Get
            descLesao4 = mdescLesao4
        End Get
        Set(ByVal Valor As String)
            mdescLesao4 = Valor
        End Set
    End Property

    Public Property diagProvavel1() As String
        Get
            diagProvavel1 = mdiagProvavel1
        End Get
        Set(ByVal Valor As String)
            mdiagProvavel1 = Valor
        End Set
    End Property

    Public Property diagProvavel2() As String
        Get
            diagProvavel2 = mdiagProvavel2
        End Get
        Set(ByVal Valor As String)
            mdiagProvavel2 = Valor
        End Set
    End Property

    Public Property diagProvavel3() As String
        Get
            diagProvavel3 = mdiagProvavel3
        End Get
        Set(ByVal Valor As String)
            mdiagProvavel3 = Valor
        End Set
    End Property

    Public Property diagProvavel4() As String
        Get
            diagProvavel4 = mdiagProvavel4
        End Get
        Set(ByVal Valor As String)
            mdiagProvavel4 = Valor
        End Set
    End Property

    Public Property codCID() As String
        Get
            codCID = mcodCID
        End Get
        Set(ByVal Valor As String)
            mcodCID = Valor
        End Set
    End Property

    Public Property Observacao1() As String
        Get
            Observacao1 = mobservacao1
        End Get
        Set(ByVal Valor As String)
            mobservacao1 = Valor
        End Set
    End Property

    Public Property Observacao2() As String
        Get
            Observacao2 = mobservacao2
        End Get
        Set(ByVal Valor As String)
            mobservacao2 = Valor
        End Set
    End Property

    Public Property Observacao3() As String
        Get
            Observacao3 = mobservacao3
        End Get
        Set(ByVal Valor As String)
            mobservacao3 = Valor
        End Set
    End Property

    Public Property Observacao4() As String
        Get
            Observacao4 = mobservacao4
        End Get
        Set(ByVal Valor As String)
            mobservacao4 = Valor
        End Set
    End Property

    Public Property nomeMedico() As String
        Get
            nomeMedico = mnomeMedico
        End Get
        Set(ByVal Valor As String)
            mnomeMedico = Valor
        End Set
    End Property

    Public Property nrCRM() As String
        Get
            nrCRM = mnrCRM
        End Get
        Set(ByVal Valor As String)
            mnrCRM = Valor
        End Set
    End Property

    Public Property ufCRM() As String
        Get
            ufCRM = mufCRM
        End Get
        Set(ByVal Valor As String)
            mufCRM = Valor
        End Set
    End Property

    Public Property dtCatOrigem() As Object
        Get
            dtCatOrigem = mdtCatOrigem
        End Get
        Set(ByVal Valor As Object)
            mdtCatOrigem = Valor
        End Set
    End Property

    Public Property dtObito() As Object
        Get
            dtObito = mdtObito
        End Get
        Set(ByVal Valor As Object)
            mdtObito = Valor
        End Set
    End Property

    Public Property nrCatOrigem() As String
        Get
            nrCatOrigem = mnrCatOrigem
        End Get
        Set(ByVal Valor As String)
            mnrCatOrigem = Valor
        End Set
    End Property

    ' Para campos que passam parametro em tempo de execução
    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Valor As String)
            mChaveAlteracao = Valor
        End Set
    End Property

    ' Conexao para o banco de dados a ser acessado
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Valor As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Valor
            ' Assigning a connection also switches MontaSet to return all rows for the generation
            ' key. A caller that wants a single keyed row must set TotalSet = False after this
            ' assignment, not before, or the setting is overwritten.
            mTotalSet = True
        End Set
    End Property

    ' Indicacao de execucao executada ou nao
    Public ReadOnly Property Retorno() As Short
        Get
            ' Holds 0, 1 or 2 as set by the last MontaSet, LeProximo, sMoveDados, Salva, Exclui or
            ' ExcluiVinc. BuscaChave and BuscaRetificacao report through their Boolean results
            ' instead and leave it unchanged.
            Retorno = mRetorno
        End Get
    End Property

    ' Para o caso de ser passado parametros "Needed" vindos do programa
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Valor As Boolean)
            ' Overrides the True that BDConexao sets. False makes MontaSet add chvIdentificacao
            ' and DtOcorrencia to its filter so that it reads one keyed row.
            mTotalSet = Valor
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Valor As Short)
            ' Database type code. Any value other than -1 lets MontaSet and BuscaChave run, and
            ' the value 1 specifically skips the extra nrReciboRetorno filter in BuscaRetificacao.
            mTipoBanco = Valor
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Valor As Short)
            mOrdemSet = Valor
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset on ESO_ACID_TRABALHO and, if at least one row comes back, loads the first row
    ''' into the fields through sMoveDados, which sets Retorno to 0. Later rows are reached with
    ''' LeProximo. Retorno is 1 when the query returns nothing and 2 on any guard, translation or
    ''' runtime error.
    ''' </summary>
    Public Sub MontaSet()

        Dim vSQL As String

        On Error GoTo LeServidor_Err

        ' Both guards run before the old recordset is touched, so a failed call leaves mDset as
        ' the previous call left it.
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

        ' The previous recordset is closed and replaced before the new query, so rows from an
        ' earlier MontaSet can no longer be reached through LeProximo once this line runs.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        vSQL = "SELECT * FROM ESO_ACID_TRABALHO"
        vSQL = vSQL & " WHERE "
        ' Date keys follow the @ marker, strings are wrapped in $[ ], and numbers follow %.
        ' CR_Traduz turns this marked text into the final SQL in CR_SQLGerado.
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & mNroFilial

        ' gAbrirSomenteEvento is a one-shot request: when it is set and idEvento is not empty,
        ' this call filters on Idevento and then clears the flag, so the next MontaSet is
        ' unfiltered. If idEvento is empty, the flag stays set for a later call.
        If gAbrirSomenteEvento And midEvento <> "" Then
            vSQL = vSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' Se total entao traz todos os campos do banco
        If mTotalSet = False Then
            ' Single-row form, used when TotalSet was set to False after BDConexao. With the full
            ' six-column key at most the matching row or rows for that key come back, and no ORDER
            ' BY is applied.
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & mdtOcorrencia
        Else
            ' All-rows form. For example, with NroFilial 3 it returns every row of that generation
            ' date, hour and company in filial 3, sorted by nomeTrab; the NroFilial sort key is
            ' constant here because NroFilial is already filtered.
            vSQL = vSQL & " Order By NroFilial, nomeTrab ASC"
        End If

        With oSQL
            ' If translation fails, the error shown includes both the CR_MsgErro text and the
            ' generated SQL, and mDset is left as the new, empty Recordset created above.
            If Not .CR_Traduz(vSQL) Then
                oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: MontaSet")
                mRetorno = 2
                Exit Sub
            Else
                ' Execute returns its own recordset, so the New Recordset created above is
                ' replaced, and the returned object is what LeProximo later advances.
                mDset = mCnx.Execute(.CR_SQLGerado)
            End If
        End With

        ' With no rows Retorno is 1 and the fields keep their previous values, so callers must
        ' check Retorno before reading properties.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Relata os dados recebidos
        Call sMoveDados()

        Exit Sub

' Any runtime error in the guards, query or execution arrives here. It is displayed with its own
' number and description, and Retorno becomes 2.
LeServidor_Err:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")

        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Looks for the most recent exported row of this chvIdentificacao and dtOcorrencia for the
    ''' company in the current environment that has a receipt number. It returns True, filling
    ''' ptpCat and pnrReciboRetorno, only when that newest row has Exportado "S". Otherwise it
    ''' returns False and leaves both ByRef arguments as the caller passed them.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef ptpCat As Short, ByRef pnrReciboRetorno As String) As Boolean

        Dim mvDset As ADODB.Recordset
        Dim vSQL As String

        ' Errors are displayed and the function resumes at BuscaChave_Fim with its result still at
        ' the default False.
        On Error GoTo BuscaChave_Err

        vSQL = "SELECT * FROM ESO_ACID_TRABALHO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL & " AND DtOcorrencia = @" & mdtOcorrencia
        '-- Exportado "S" ou "E"
        vSQL = vSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        '-- Ambiente
        vSQL = vSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        ' Only rows that already carry a receipt are eligible, so an exported row still waiting
        ' for its receipt is never returned.
        vSQL = vSQL & " AND nrReciboRetorno Is not Null"
        ' For database types other than 1, a further inequality on nrReciboRetorno is added; type
        ' 1 relies on the Is not Null test alone.
        If mTipoBanco <> 1 Then
            vSQL = vSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' Sorting newest first makes the first row the latest generation. For example, if the
        ' latest row has Exportado "E" and an older one has "S", the test below sees only the "E"
        ' row and the function returns False.
        vSQL = vSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            If Not .CR_Traduz(vSQL) Then
                oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: BuscaChave")
                GoTo BuscaChave_Fim
            Else
                mvDset = mCnx.Execute(.CR_SQLGerado)
            End If
        End With

        ' Only the first row of the recordset is examined; older qualifying rows are never read.
        If mvDset.EOF = False Then

            ' "E" rows pass the query filter but are rejected here, so the query shapes which row
            ' is newest while only "S" yields a result.
            If mvDset.Fields("Exportado").Value = "S" Then
                If IsNull6(mvDset.Fields("tpCat").Value) Then
                    ptpCat = VB.Val("")
                Else
                    ptpCat = mvDset.Fields("tpCat").Value
                End If
                If IsNull6(mvDset.Fields("nrReciboRetorno").Value) Then
                    pnrReciboRetorno = ""
                Else
                    pnrReciboRetorno = mvDset.Fields("nrReciboRetorno").Value
                End If
                ' True tells the caller that ptpCat and pnrReciboRetorno now hold the newest
                ' exported row's values; a null nrReciboRetorno would be reported as "".
                BuscaRetificacao = True
            Else
                BuscaRetificacao = False
            End If
        Else
            BuscaRetificacao = False
        End If

' Shared exit for success, translation failure and runtime error; the recordset reference is
' released here.
BuscaChave_Fim:

        mvDset = Nothing

        Exit Function

BuscaChave_Err:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave")

        Resume BuscaChave_Fim

    End Function

    ''' <summary>
    ''' Checks whether a row with the full six-column key exists and records the answer in
    ''' mChaveExiste for Salva. It returns the same answer, and sets mBuscaChave to True only when
    ''' the query itself ran.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        Dim vDset As ADODB.Recordset
        Dim vSQL As String

        On Error GoTo BuscaChave_Err

        vSQL = ""

        ' Flags are cleared first so that any early exit, whether missing connection, unset
        ' database type, translation failure or runtime error, leaves Salva blocked with error
        ' 1024 instead of acting on an earlier result.
        mBuscaChave = False
        BuscaChave = False

        ' Verifica se classe de dados foi setada
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' Unlike MontaSet, these guards do not touch Retorno; the caller learns of the failure
        ' only through the False result and the displayed message.
        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' Filters on the same six columns that the UPDATE in Salva uses in its WHERE clause, so a
        ' True result means that UPDATE will address an existing row.
        vSQL = "SELECT * FROM ESO_ACID_TRABALHO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & mNroFilial
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL & " AND DtOcorrencia = @" & mdtOcorrencia

        With oSQL
            If Not .CR_Traduz(vSQL) Then
                oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: BuscaChave")
                GoTo BuscaChave_Fim
            Else
                vDset = mCnx.Execute(.CR_SQLGerado)
            End If
        End With

        ' Only existence matters; no column of the found row is copied into the fields.
        If vDset.EOF = True Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after a successful query, so Salva can trust mChaveExiste from this point
        ' on.
        mBuscaChave = True

BuscaChave_Fim:

        ' The recordset is closed on every path through the label, including translation failure,
        ' where vDset was never assigned.
        FechaRecordset(vDset)
        vDset = Nothing

        Exit Function

BuscaChave_Err:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave")

        ' A runtime error leaves both the existence answer and the permission flag False, so a
        ' following Salva fails with error 1024 rather than inserting blindly.
        mBuscaChave = False
        BuscaChave = False

        Resume BuscaChave_Fim

    End Function

    ''' <summary>
    ''' Deletes every unexported row of this chvIdentificacao and dtOcorrencia in the company and
    ''' filial for the current environment, together with its rows in the two child tables. Rows
    ''' whose Exportado is "S" or "E" are kept. Retorno is 0 when the loop finishes, even if nothing
    ''' matched, and 2 on any error.
    ''' </summary>
    Public Sub ExcluiVinc()

        Dim vSQL As String
        Dim mvDset As ADODB.Recordset

        On Error GoTo ExcluiVinc_Err

        ' Monta SELECT para os eventos
        vSQL = "SELECT * FROM ESO_ACID_TRABALHO"
        ' Unlike the other queries, DataGeracao and HoraGeracao are not fixed here, so every
        ' generation of this key is found. Each matched row supplies its own DataGeracao and
        ' HoraGeracao to the DELETE statements below.
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & mNroFilial
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL & " AND DtOcorrencia = @" & mdtOcorrencia
        '-- Exportado <> "S" ou "E"
        vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        '-- Ambiente
        vSQL = vSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With oSQL
            If Not .CR_Traduz(vSQL) Then
                oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: ExcluiVinc")
                mRetorno = 2
                Exit Sub
            Else
                mvDset = mCnx.Execute(.CR_SQLGerado)
            End If
        End With

        ' Each matched row produces three DELETE statements. For example, two unexported
        ' generations of the same key at different HoraGeracao values lead to six statements in
        ' total.
        While mvDset.EOF = False

            '== Comandos de delete ==

            '-- Evento
            vSQL = "DELETE FROM ESO_ACID_TRABALHO"
            vSQL = vSQL & " WHERE "
            ' DataGeracao and HoraGeracao come from the current row and the other four key columns
            ' from the fields. The fields match because the SELECT filtered on them.
            vSQL = vSQL & " DataGeracao = @" & mvDset.Fields("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & mvDset.Fields("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND NroFilial = %" & mNroFilial
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & mdtOcorrencia
            With oSQL
                If Not .CR_Traduz(vSQL) Then
                    oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: ExcluiVinc")
                    mRetorno = 2
                    mvDset.Close()
                    Exit Sub
                Else
                    ' Option 129 combines adCmdText and adExecuteNoRecords, so the statement runs
                    ' as text and no recordset is built for the result.
                    mCnx.Execute(.CR_SQLGerado, , 129)
                End If
            End With

            ' Tabelas filhas
            vSQL = "DELETE FROM ESO_ACID_TRAB_AG_CAUSADOR"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & mvDset.Fields("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & mvDset.Fields("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND NroFilial = %" & mNroFilial
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & mdtOcorrencia
            With oSQL
                If Not .CR_Traduz(vSQL) Then
                    oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: ExcluiVinc")
                    mRetorno = 2
                    mvDset.Close()
                    Exit Sub
                Else
                    mCnx.Execute(.CR_SQLGerado, , 129)
                End If
            End With

            ' The child rows are keyed by the same six columns as the parent. Deleting them in the
            ' same loop pass keeps the child tables from holding rows for a parent that no longer
            ' exists.
            vSQL = "DELETE FROM ESO_ACID_TRAB_PART_ATINGIDA"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & mvDset.Fields("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & mvDset.Fields("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND NroFilial = %" & mNroFilial
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & mdtOcorrencia
            With oSQL
                If Not .CR_Traduz(vSQL) Then
                    oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: ExcluiVinc")
                    mRetorno = 2
                    mvDset.Close()
                    Exit Sub
                Else
                    mCnx.Execute(.CR_SQLGerado, , 129)
                End If
            End With

            ' After the three deletes for this row, the loop moves on. A translation failure
            ' inside the loop exits without reversing statements already run for earlier rows.
            mvDset.MoveNext()
        End While

        ' Reached after the last row, or right away when no unexported row matched; both cases
        ' count as success.
        mvDset.Close()
        mRetorno = 0

        Exit Sub

ExcluiVinc_Err:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc")

        ' On a runtime error the selection recordset is closed through FechaRecordset before
        ' Retorno is set to 2.
        FechaRecordset(mvDset)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Writes the fields to ESO_ACID_TRABALHO, choosing INSERT or UPDATE from the last BuscaChave
    ''' result and pModo. With no existing key, only pModo 1 inserts; with an existing key, any
    ''' other pModo updates. The mismatched cases stop with errors 45 and 15 and Retorno 2. For
    ''' example, pModo 2 after BuscaChave returned True produces an UPDATE.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim vSQL As String
        Dim vFlag As Short
        Dim rtn As Short

        On Error GoTo Salva_Err

        vSQL = ""

        ' Busca o comando a ser dado na gravacao de dados
        If Not mBuscaChave Then
            ' Calling Salva without a completed BuscaChave always ends here; the return value of
            ' CR_ExibeErros is not used on this path.
            rtn = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        Else
            ' vFlag stays 1 only for a new key with pModo 1, and every other allowed combination
            ' leaves it 0, which the next test treats as UPDATE.
            If Not mChaveExiste Then
                If pModo = 1 Then
                    vFlag = 1
                Else
                    rtn = oErr.CR_ExibeErros(45, "", 16, "Método: Salva")
                    mRetorno = 2
                    Exit Sub
                End If
            Else
                If pModo <> 1 Then
                    vFlag = 0
                Else
                    rtn = oErr.CR_ExibeErros(15, "", 16, "Método: Salva")
                    mRetorno = 2
                    Exit Sub
                End If
            End If
        End If

        ' The INSERT column list and the VALUES list are built separately and matched only by
        ' position. A new column must be added at the same place in both lists, or the values
        ' shift into the wrong columns.
        If vFlag = 1 Then

            ' Montagem para comando de insercao de dados
            vSQL = "INSERT INTO ESO_ACID_TRABALHO("
            vSQL = vSQL & "DataGeracao,"
            vSQL = vSQL & "HoraGeracao,"
            vSQL = vSQL & "CodEmpresa,"
            vSQL = vSQL & "NroFilial,"
            vSQL = vSQL & "cpfTrab,"
            vSQL = vSQL & "nisTrab,"
            vSQL = vSQL & "CodPessoa,"
            vSQL = vSQL & "chvIdentificacao,"
            vSQL = vSQL & "DtOcorrencia,"
            vSQL = vSQL & "matricula,"
            vSQL = vSQL & "ESTipoCategoria,"
            vSQL = vSQL & "ESTipoVinculo,"
            vSQL = vSQL & "DtInicioIntervGeracao,"
            vSQL = vSQL & "DtFinalIntervGeracao,"
            vSQL = vSQL & "DtGeracao,"
            vSQL = vSQL & "IndExportacao,"
            vSQL = vSQL & "Exportado,"
            vSQL = vSQL & "Evento,"
            vSQL = vSQL & "idEvento,"
            vSQL = vSQL & "indRetificacao,"
            vSQL = vSQL & "nrRecibo,"
            vSQL = vSQL & "tpAmb,"
            vSQL = vSQL & "procEmi,"
            vSQL = vSQL & "verProc,"
            vSQL = vSQL & "tpRegistradorCAT,"
            vSQL = vSQL & "tpInscRegCAT,"
            vSQL = vSQL & "nrInscRegCAT,"
            vSQL = vSQL & "tpInscricao,"
            vSQL = vSQL & "nrInscricao,"
            vSQL = vSQL & "nomeTrab,"
            vSQL = vSQL & "codCateg,"
            vSQL = vSQL & "dtNascto,"
            vSQL = vSQL & "codCargo,"
            vSQL = vSQL & "dtAcidente,"
            vSQL = vSQL & "horaAcidente,"
            vSQL = vSQL & "horasTrabAntesAcidente,"
            vSQL = vSQL & "tpAcidente,"
            vSQL = vSQL & "tpCat,"
            vSQL = vSQL & "indCatParcial,"
            vSQL = vSQL & "indCatObito,"
            vSQL = vSQL & "dtObito,"
            vSQL = vSQL & "indComunicPolicia,"
            vSQL = vSQL & "codSitGeradora,"
            vSQL = vSQL & "iniciatCAT,"
            vSQL = vSQL & "observacaoCAT,"
            vSQL = vSQL & "tpLocal,"
            vSQL = vSQL & "descLocal,"
            vSQL = vSQL & "descLogradouro,"
            vSQL = vSQL & "nrLogradouroLocal,"
            vSQL = vSQL & "codMunicipio,"
            vSQL = vSQL & "uf,"
            vSQL = vSQL & "cnpjLocalAcidente,"
            vSQL = vSQL & "paisLocalAcid,"
            vSQL = vSQL & "codPostalLocalAcid,"
            vSQL = vSQL & "codCNES,"
            vSQL = vSQL & "dtAtendimento,"
            vSQL = vSQL & "hrAtendimento,"
            vSQL = vSQL & "indInternacao,"
            vSQL = vSQL & "durTratamento,"
            vSQL = vSQL & "indAfastamento,"
            vSQL = vSQL & "dscLesao,"
            vSQL = vSQL & "descLesao1,"
            vSQL = vSQL & "descLesao2,"
            vSQL = vSQL & "descLesao3,"
            vSQL = vSQL & "descLesao4,"
            vSQL = vSQL & "diagProvavel1,"
            vSQL = vSQL & "diagProvavel2,"
            vSQL = vSQL & "diagProvavel3,"
            vSQL = vSQL & "diagProvavel4,"
            vSQL = vSQL & "codCID,"
            vSQL = vSQL & "observacao1,"
            vSQL = vSQL & "observacao2,"
            vSQL = vSQL & "observacao3,"
            vSQL = vSQL & "observacao4,"
            vSQL = vSQL & "nomeMedico,"
            vSQL = vSQL & "ideOC,"
            vSQL = vSQL & "nrCRM,"
            vSQL = vSQL & "ufCRM,"
            vSQL = vSQL & "dtCatOrigem,"
            vSQL = vSQL & "nrCatOrigem,"
            vSQL = vSQL & "nrReciboRetorno,"
            vSQL = vSQL & "ChaveAlteracao)"
            vSQL = vSQL & " VALUES ("
            ' For INSERT a date is written as NULL when its trimmed text is blank, which is how
            ' sMoveDados stores a null column, so a row read and inserted again keeps its nulls.
            ' Any non-blank text is sent after @ as it is.
            If VB.Trim(mDataGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDataGeracao & ","
            End If
            vSQL = vSQL & "$[" & mHoraGeracao & "],"
            vSQL = vSQL & "$[" & mCodEmpresa & "],"
            vSQL = vSQL & "%" & mNroFilial & ","
            vSQL = vSQL & "$[" & mcpfTrab & "],"
            vSQL = vSQL & "$[" & mnisTrab & "],"
            vSQL = vSQL & "%" & mCodPessoa & ","
            vSQL = vSQL & "$[" & mchvIdentificacao & "],"
            If VB.Trim(mdtOcorrencia) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtOcorrencia & ","
            End If
            vSQL = vSQL & "$[" & mmatricula & "],"
            vSQL = vSQL & "%" & mESTipoCategoria & ","
            vSQL = vSQL & "%" & mESTipoVinculo & ","
            If VB.Trim(mDtInicioIntervGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtInicioIntervGeracao & ","
            End If
            If VB.Trim(mDtFinalIntervGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtFinalIntervGeracao & ","
            End If
            If VB.Trim(mDtGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtGeracao & ","
            End If
            vSQL = vSQL & "$[" & mIndExportacao & "],"
            vSQL = vSQL & "$[" & mExportado & "],"
            vSQL = vSQL & "$[" & mEvento & "],"
            vSQL = vSQL & "$[" & midEvento & "],"
            vSQL = vSQL & "%" & mindRetificacao & ","
            vSQL = vSQL & "$[" & mnrRecibo & "],"
            vSQL = vSQL & "%" & mtpAmb & ","
            vSQL = vSQL & "%" & mprocEmi & ","
            vSQL = vSQL & "$[" & mverProc & "],"
            vSQL = vSQL & "%" & mtpRegistradorCAT & ","
            vSQL = vSQL & "%" & mtpInscRegCAT & ","
            vSQL = vSQL & "$[" & mnrInscRegCAT & "],"
            vSQL = vSQL & "%" & mtpInscricao & ","
            vSQL = vSQL & "$[" & mnrInscricao & "],"
            vSQL = vSQL & "$[" & mnomeTrab & "],"
            vSQL = vSQL & "$[" & mCodCateg & "],"
            If VB.Trim(mdtNascto) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtNascto & ","
            End If
            vSQL = vSQL & "$[" & mCodCargo & "],"
            If VB.Trim(mdtAcidente) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtAcidente & ","
            End If
            vSQL = vSQL & "$[" & mhoraAcidente & "],"
            vSQL = vSQL & "%" & mhorasTrabAntesAcidente & ","
            vSQL = vSQL & "$[" & mtpAcidente & "],"
            vSQL = vSQL & "%" & mtpCat & ","
            vSQL = vSQL & "$[" & mindCatParcial & "],"
            vSQL = vSQL & "$[" & mindCatObito & "],"
            ' Same blank-to-NULL rule as the other dates, applied to dtObito, which sits between
            ' indCatObito and indComunicPolicia in both lists.
            If VB.Trim(mdtObito) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtObito & ","
            End If
            vSQL = vSQL & "$[" & mindComunicPolicia & "],"
            vSQL = vSQL & "$[" & mcodSitGeradora & "],"
            vSQL = vSQL & "%" & miniciatCAT & ","
            vSQL = vSQL & "$[" & mobservacaoCAT & "],"
            vSQL = vSQL & "%" & mtpLocal & ","
            vSQL = vSQL & "$[" & mdescLocal & "],"
            vSQL = vSQL & "$[" & mdescLogradouro & "],"
            vSQL = vSQL & "$[" & mnrLogradouroLocal & "],"
            vSQL = vSQL & "$[" & mcodMunicipio & "],"
            vSQL = vSQL & "$[" & muf & "],"
            vSQL = vSQL & "$[" & mcnpjLocalAcidente & "],"
            vSQL = vSQL & "$[" & mpaisLocalAcid & "],"
            vSQL = vSQL & "$[" & mcodPostalLocalAcid & "],"
            vSQL = vSQL & "$[" & mcodCNES & "],"
            If VB.Trim(mdtAtendimento) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtAtendimento & ","
            End If
            vSQL = vSQL & "$[" & mhrAtendimento & "],"
            vSQL = vSQL & "$[" & mindInternacao & "],"
            vSQL = vSQL & "%" & mdurTratamento & ","
            vSQL = vSQL & "$[" & mindAfastamento & "],"
            vSQL = vSQL & "$[" & mdscLesao & "],"
            vSQL = vSQL & "$[" & mdescLesao1 & "],"
            vSQL = vSQL & "$[" & mdescLesao2 & "],"
            vSQL = vSQL & "$[" & mdescLesao3 & "],"
            vSQL = vSQL & "$[" & mdescLesao4 & "],"
            vSQL = vSQL & "$[" & mdiagProvavel1 & "],"
            vSQL = vSQL & "$[" & mdiagProvavel2 & "],"
            vSQL = vSQL & "$[" & mdiagProvavel3 & "],"
            vSQL = vSQL & "$[" & mdiagProvavel4 & "],"
            vSQL = vSQL & "$[" & mcodCID & "],"
            vSQL = vSQL & "$[" & mobservacao1 & "],"
            vSQL = vSQL & "$[" & mobservacao2 & "],"
            vSQL = vSQL & "$[" & mobservacao3 & "],"
            vSQL = vSQL & "$[" & mobservacao4 & "],"
            vSQL = vSQL & "$[" & mnomeMedico & "],"
            vSQL = vSQL & "%" & mideOC & ","
            vSQL = vSQL & "$[" & mnrCRM & "],"
            vSQL = vSQL & "$[" & mufCRM & "],"
            If VB.Trim(mdtCatOrigem) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtCatOrigem & ","
            End If
            vSQL = vSQL & "$[" & mnrCatOrigem & "],"
            vSQL = vSQL & "$[" & mnrReciboRetorno & "],"
            ' The last value closes both the $[ ] marker and the VALUES parenthesis.
            vSQL = vSQL & "$[" & mChaveAlteracao & "])"

        Else

            ' Montagem para comando de alteracao de dados
            vSQL = "UPDATE ESO_ACID_TRABALHO SET "
            ' The UPDATE sets every non-key column but none of the six key columns, so changing a
            ' key value requires deleting the row and inserting a new one.
            vSQL = vSQL & "cpfTrab =$[" & mcpfTrab & "],"
            vSQL = vSQL & "nisTrab =$[" & mnisTrab & "],"
            vSQL = vSQL & "CodPessoa = %" & mCodPessoa & ","
            vSQL = vSQL & "matricula =$[" & mmatricula & "],"
            vSQL = vSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            vSQL = vSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            ' For UPDATE, dates are tested with IsDate instead of Trim. Blank text and any text
            ' IsDate rejects both become NULL, and only a value IsDate accepts is written after @.
            If IsDate(mDtInicioIntervGeracao) = False Then
                vSQL = vSQL & "DtInicioIntervGeracao = NULL,"
            Else
                vSQL = vSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If IsDate(mDtFinalIntervGeracao) = False Then
                vSQL = vSQL & "DtFinalIntervGeracao = NULL,"
            Else
                vSQL = vSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If IsDate(mDtGeracao) = False Then
                vSQL = vSQL & "DtGeracao = NULL,"
            Else
                vSQL = vSQL & "DtGeracao = @" & mDtGeracao & ","
            End If
            vSQL = vSQL & "IndExportacao =$[" & mIndExportacao & "],"
            vSQL = vSQL & "Exportado =$[" & mExportado & "],"
            vSQL = vSQL & "Evento =$[" & mEvento & "],"
            vSQL = vSQL & "idEvento =$[" & midEvento & "],"
            vSQL = vSQL & "indRetificacao = %" & mindRetificacao & ","
            vSQL = vSQL & "nrRecibo =$[" & mnrRecibo & "],"
            vSQL = vSQL & "tpAmb = %" & mtpAmb & ","
            vSQL = vSQL & "procEmi = %" & mprocEmi & ","
            vSQL = vSQL & "verProc =$[" & mverProc & "],"
            vSQL = vSQL & "tpRegistradorCAT = %" & mtpRegistradorCAT & ","
            vSQL = vSQL & "tpInscRegCAT = %" & mtpInscRegCAT & ","
            vSQL = vSQL & "nrInscRegCAT =$[" & mnrInscRegCAT & "],"
            vSQL = vSQL & "tpInscricao = %" & mtpInscricao & ","
            vSQL = vSQL & "nrInscricao =$[" & mnrInscricao & "],"
            vSQL = vSQL & "nomeTrab =$[" & mnomeTrab & "],"
            vSQL = vSQL & "codCateg =$[" & mCodCateg & "],"
            If IsDate(mdtNascto) = False Then
                vSQL = vSQL & "dtNascto = NULL,"
            Else
                vSQL = vSQL & "dtNascto = @" & mdtNascto & ","
            End If
            vSQL = vSQL & "codCargo =$[" & mCodCargo & "],"
            If IsDate(mdtAcidente) = False Then
                vSQL = vSQL & "dtAcidente = NULL,"
            Else
                vSQL = vSQL & "dtAcidente = @" & mdtAcidente & ","
            End If
            vSQL = vSQL & "horaAcidente =$[" & mhoraAcidente & "],"
            vSQL = vSQL & "horasTrabAntesAcidente = %" & mhorasTrabAntesAcidente & ","
            vSQL = vSQL & "tpAcidente = $[" & mtpAcidente & "],"
            vSQL = vSQL & "tpCat = %" & mtpCat & ","
            vSQL = vSQL & "indCatParcial =$[" & mindCatParcial & "],"
            vSQL = vSQL & "indCatObito =$[" & mindCatObito & "],"
            If IsDate(mdtObito) = False Then
                vSQL = vSQL & "dtObito = NULL,"
            Else
                vSQL = vSQL & "dtObito = @" & mdtObito & ","
            End If
            vSQL = vSQL & "indComunicPolicia =$[" & mindComunicPolicia & "],"
            vSQL = vSQL & "codSitGeradora =$[" & mcodSitGeradora & "],"
            vSQL = vSQL & "iniciatCAT = %" & miniciatCAT & ","
            vSQL = vSQL & "observacaoCAT =$[" & mobservacaoCAT & "],"
            vSQL = vSQL & "tpLocal = %" & mtpLocal & ","
            vSQL = vSQL & "descLocal =$[" & mdescLocal & "],"
            vSQL = vSQL & "descLogradouro =$[" & mdescLogradouro & "],"
            vSQL = vSQL & "nrLogradouroLocal =$[" & mnrLogradouroLocal & "],"
            vSQL = vSQL & "codMunicipio =$[" & mcodMunicipio & "],"
            vSQL = vSQL & "uf =$[" & muf & "],"
            vSQL = vSQL & "cnpjLocalAcidente =$[" & mcnpjLocalAcidente & "],"
            vSQL = vSQL & "paisLocalAcid =$[" & mpaisLocalAcid & "],"
            vSQL = vSQL & "codPostalLocalAcid =$[" & mcodPostalLocalAcid & "],"
            vSQL = vSQL & "codCNES =$[" & mcodCNES & "],"
            If IsDate(mdtAtendimento) = False Then
                vSQL = vSQL & "dtAtendimento = NULL,"
            Else
                vSQL = vSQL & "dtAtendimento = @" & mdtAtendimento & ","
            End If
            vSQL = vSQL & "hrAtendimento =$[" & mhrAtendimento & "],"
            vSQL = vSQL & "indInternacao =$[" & mindInternacao & "],"
            vSQL = vSQL & "durTratamento = %" & mdurTratamento & ","
            vSQL = vSQL & "indAfastamento =$[" & mindAfastamento & "],"
            vSQL = vSQL & "dscLesao =$[" & mdscLesao & "],"
            vSQL = vSQL & "descLesao1 =$[" & mdescLesao1 & "],"
            vSQL = vSQL & "descLesao2 =$[" & mdescLesao2 & "],"
            vSQL = vSQL & "descLesao3 =$[" & mdescLesao3 & "],"
            vSQL = vSQL & "descLesao4 =$[" & mdescLesao4 & "],"
            vSQL = vSQL & "diagProvavel1 =$[" & mdiagProvavel1 & "],"
            vSQL = vSQL & "diagProvavel2 =$[" & mdiagProvavel2 & "],"
            vSQL = vSQL & "diagProvavel3 =$[" & mdiagProvavel3 & "],"
            vSQL = vSQL & "diagProvavel4 =$[" & mdiagProvavel4 & "],"
            vSQL = vSQL & "codCID =$[" & mcodCID & "],"
            vSQL = vSQL & "observacao1 =$[" & mobservacao1 & "],"
            vSQL = vSQL & "observacao2 =$[" & mobservacao2 & "],"
            vSQL = vSQL & "observacao3 =$[" & mobservacao3 & "],"
            vSQL = vSQL & "observacao4 =$[" & mobservacao4 & "],"
            vSQL = vSQL & "nomeMedico =$[" & mnomeMedico & "],"
            vSQL = vSQL & "ideOC = %" & mideOC & ","
            vSQL = vSQL & "nrCRM =$[" & mnrCRM & "],"
            vSQL = vSQL & "ufCRM =$[" & mufCRM & "],"
            If IsDate(mdtCatOrigem) = False Then
                vSQL = vSQL & "dtCatOrigem = NULL,"
            Else
                vSQL = vSQL & "dtCatOrigem = @" & mdtCatOrigem & ","
            End If
            vSQL = vSQL & "nrCatOrigem =$[" & mnrCatOrigem & "],"
            vSQL = vSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
            ' The last SET item has no trailing comma because the WHERE clause follows directly.
            vSQL = vSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            ' The WHERE clause uses the same six key columns that BuscaChave checked, so the
            ' UPDATE addresses the row whose existence was confirmed.
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & mDataGeracao
            vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND NroFilial = %" & mNroFilial
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & mdtOcorrencia

        End If

        With oSQL
            If Not .CR_Traduz(vSQL) Then
                rtn = oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: Salva")
                mRetorno = 2
                Exit Sub
            Else
                ' Runs as text with no recordset returned, since option 129 adds
                ' adExecuteNoRecords to adCmdText. A database error here jumps to Salva_Err.
                mCnx.Execute(.CR_SQLGerado, , 129)
            End If
        End With

        mRetorno = 0

Salva_Fim:

        Exit Sub

Salva_Err:

        rtn = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva")

        ' A bare Resume re-executes the statement that raised the error, so the save is retried
        ' for as long as CR_ExibeErros returns 4. Any other return falls through to Retorno 2.
        If rtn = 4 Then 'Retorno manda repetir
            Resume
        End If

        mRetorno = 2

        ' Leaves through Salva_Fim so the error state is cleared before the Sub returns.
        Resume Salva_Fim

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields, mapping nulls to "" for strings and dates
    ''' and to 0 for most numeric fields. Sets Retorno to 0 on success, 1 when there is no recordset
    ''' or it is at EOF, and 2 on an error.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo MovDados_Err

        ' Checked again here because LeProximo and MontaSet both call this and the recordset may
        ' be Nothing or exhausted.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Columns are read by name from SELECT *, so renaming or dropping one in the table raises
        ' an error here and ends the copy with Retorno 2.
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
        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        If IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If
        If IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        If IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        ' A null date becomes "", the form Salva later writes back as NULL through both the Trim
        ' test of INSERT and the IsDate test of UPDATE.
        If IsNull6(mDset.Fields("dtOcorrencia").Value) Then
            mdtOcorrencia = ""
        Else
            mdtOcorrencia = mDset.Fields("dtOcorrencia").Value
        End If
        If IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
        If IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If
        If IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If
        If IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) Then
            mDtInicioIntervGeracao = ""
        Else
            mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
        End If
        If IsNull6(mDset.Fields("DtFinalIntervGeracao").Value) Then
            mDtFinalIntervGeracao = ""
        Else
            mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
        End If
        If IsNull6(mDset.Fields("DtGeracao").Value) Then
            mDtGeracao = ""
        Else
            mDtGeracao = mDset.Fields("DtGeracao").Value
        End If
        If IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        If IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        If IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If
        If IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        If IsNull6(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        If IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        If IsNull6(mDset.Fields("tpRegistradorCAT").Value) Then
            mtpRegistradorCAT = 0
        Else
            mtpRegistradorCAT = mDset.Fields("tpRegistradorCAT").Value
        End If
        If IsNull6(mDset.Fields("tpInscRegCAT").Value) Then
            mtpInscRegCAT = 0
        Else
            mtpInscRegCAT = mDset.Fields("tpInscRegCAT").Value
        End If
        If IsNull6(mDset.Fields("nrInscRegCAT").Value) Then
            mnrInscRegCAT = ""
        Else
            mnrInscRegCAT = mDset.Fields("nrInscRegCAT").Value
        End If
        If IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If IsNull6(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If
        If IsNull6(mDset.Fields("CodCateg").Value) Then
            mCodCateg = ""
        Else
            mCodCateg = mDset.Fields("CodCateg").Value
        End If
        If IsNull6(mDset.Fields("dtNascto").Value) Then
            mdtNascto = ""
        Else
            mdtNascto = mDset.Fields("dtNascto").Value
        End If
        If IsNull6(mDset.Fields("CodCargo").Value) Then
            mCodCargo = ""
        Else
            mCodCargo = mDset.Fields("CodCargo").Value
        End If
        If IsNull6(mDset.Fields("dtAcidente").Value) Then
            mdtAcidente = ""
        Else
            mdtAcidente = mDset.Fields("dtAcidente").Value
        End If
        If IsNull6(mDset.Fields("HoraAcidente").Value) Then
            mhoraAcidente = ""
        Else
            mhoraAcidente = mDset.Fields("HoraAcidente").Value
        End If
        If IsNull6(mDset.Fields("horasTrabAntesAcidente").Value) Then
            mhorasTrabAntesAcidente = 0
        Else
            mhorasTrabAntesAcidente = mDset.Fields("horasTrabAntesAcidente").Value
        End If
        If IsNull6(mDset.Fields("tpAcidente").Value) Then
            mtpAcidente = ""
        Else
            mtpAcidente = mDset.Fields("tpAcidente").Value
        End If
        If IsNull6(mDset.Fields("tpCat").Value) Then
            mtpCat = 0
        Else
            mtpCat = mDset.Fields("tpCat").Value
        End If
        If IsNull6(mDset.Fields("indCatParcial").Value) Then
            mindCatParcial = ""
        Else
            mindCatParcial = mDset.Fields("indCatParcial").Value
        End If
        If IsNull6(mDset.Fields("indCatObito").Value) Then
            mindCatObito = ""
        Else
            mindCatObito = mDset.Fields("indCatObito").Value
        End If
        If IsNull6(mDset.Fields("dtObito").Value) Then
            mdtObito = ""
        Else
            mdtObito = mDset.Fields("dtObito").Value
        End If
        If IsNull6(mDset.Fields("indComunicPolicia").Value) Then
            mindComunicPolicia = ""
        Else
            mindComunicPolicia = mDset.Fields("indComunicPolicia").Value
        End If
        If IsNull6(mDset.Fields("codSitGeradora").Value) Then
            mcodSitGeradora = ""
        Else
            mcodSitGeradora = mDset.Fields("codSitGeradora").Value
        End If
        If IsNull6(mDset.Fields("tpLocal").Value) Then
            mtpLocal = 0
        Else
            mtpLocal = mDset.Fields("tpLocal").Value
        End If
        If IsNull6(mDset.Fields("descLocal").Value) Then
            mdescLocal = ""
        Else
            mdescLocal = mDset.Fields("descLocal").Value
        End If
        If IsNull6(mDset.Fields("descLogradouro").Value) Then
            mdescLogradouro = ""
        Else
            mdescLogradouro = mDset.Fields("descLogradouro").Value
        End If
        If IsNull6(mDset.Fields("nrLogradouroLocal").Value) Then
            mnrLogradouroLocal = ""
        Else
            mnrLogradouroLocal = mDset.Fields("nrLogradouroLocal").Value
        End If
        If IsNull6(mDset.Fields("CodMunicipio").Value) Then
            mcodMunicipio = ""
        Else
            mcodMunicipio = mDset.Fields("CodMunicipio").Value
        End If
        If IsNull6(mDset.Fields("uf").Value) Then
            muf = ""
        Else
            muf = mDset.Fields("uf").Value
        End If
        If IsNull6(mDset.Fields("cnpjLocalAcidente").Value) Then
            mcnpjLocalAcidente = ""
        Else
            mcnpjLocalAcidente = mDset.Fields("cnpjLocalAcidente").Value
        End If
        If IsNull6(mDset.Fields("paisLocalAcid").Value) Then
            mpaisLocalAcid = ""
        Else
            mpaisLocalAcid = mDset.Fields("paisLocalAcid").Value
        End If
        If IsNull6(mDset.Fields("codPostalLocalAcid").Value) Then
            mcodPostalLocalAcid = ""
        Else
            mcodPostalLocalAcid = mDset.Fields("codPostalLocalAcid").Value
        End If
        If IsNull6(mDset.Fields("codCNES").Value) Then
            mcodCNES = ""
        Else
            mcodCNES = mDset.Fields("codCNES").Value
        End If
        If IsNull6(mDset.Fields("dtAtendimento").Value) Then
            mdtAtendimento = ""
        Else
            mdtAtendimento = mDset.Fields("dtAtendimento").Value
        End If
        If IsNull6(mDset.Fields("hrAtendimento").Value) Then
            mhrAtendimento = ""
        Else
            mhrAtendimento = mDset.Fields("hrAtendimento").Value
        End If
        If IsNull6(mDset.Fields("indInternacao").Value) Then
            mindInternacao = ""
        Else
            mindInternacao = mDset.Fields("indInternacao").Value
        End If
        If IsNull6(mDset.Fields("durTratamento").Value) Then
            mdurTratamento = 0
        Else
            mdurTratamento = mDset.Fields("durTratamento").Value
        End If
        If IsNull6(mDset.Fields("indAfastamento").Value) Then
            mindAfastamento = ""
        Else
            mindAfastamento = mDset.Fields("indAfastamento").Value
        End If
        If IsNull6(mDset.Fields("descLesao1").Value) Then
            mdescLesao1 = ""
        Else
            mdescLesao1 = mDset.Fields("descLesao1").Value
        End If
        If IsNull6(mDset.Fields("descLesao2").Value) Then
            mdescLesao2 = ""
        Else
            mdescLesao2 = mDset.Fields("descLesao2").Value
        End If
        If IsNull6(mDset.Fields("descLesao3").Value) Then
            mdescLesao3 = ""
        Else
            mdescLesao3 = mDset.Fields("descLesao3").Value
        End If
        If IsNull6(mDset.Fields("descLesao4").Value) Then
            mdescLesao4 = ""
        Else
            mdescLesao4 = mDset.Fields("descLesao4").Value
        End If
        If IsNull6(mDset.Fields("diagProvavel1").Value) Then
            mdiagProvavel1 = ""
        Else
            mdiagProvavel1 = mDset.Fields("diagProvavel1").Value
        End If
        If IsNull6(mDset.Fields("diagProvavel2").Value) Then
            mdiagProvavel2 = ""
        Else
            mdiagProvavel2 = mDset.Fields("diagProvavel2").Value
        End If
        If IsNull6(mDset.Fields("diagProvavel3").Value) Then
            mdiagProvavel3 = ""
        Else
            mdiagProvavel3 = mDset.Fields("diagProvavel3").Value
        End If
        If IsNull6(mDset.Fields("diagProvavel4").Value) Then
            mdiagProvavel4 = ""
        Else
            mdiagProvavel4 = mDset.Fields("diagProvavel4").Value
        End If
        If IsNull6(mDset.Fields("codCID").Value) Then
            mcodCID = ""
        Else
            mcodCID = mDset.Fields("codCID").Value
        End If
        If IsNull6(mDset.Fields("Observacao1").Value) Then
            mobservacao1 = ""
        Else
            mobservacao1 = mDset.Fields("Observacao1").Value
        End If
        If IsNull6(mDset.Fields("Observacao2").Value) Then
            mobservacao2 = ""
        Else
            mobservacao2 = mDset.Fields("Observacao2").Value
        End If
        If IsNull6(mDset.Fields("Observacao3").Value) Then
            mobservacao3 = ""
        Else
            mobservacao3 = mDset.Fields("Observacao3").Value
        End If
        If IsNull6(mDset.Fields("Observacao4").Value) Then
            mobservacao4 = ""
        Else
            mobservacao4 = mDset.Fields("Observacao4").Value
        End If
        If IsNull6(mDset.Fields("nomeMedico").Value) Then
            mnomeMedico = ""
        Else
            mnomeMedico = mDset.Fields("nomeMedico").Value
        End If
        If IsNull6(mDset.Fields("nrCRM").Value) Then
            mnrCRM = ""
        Else
            mnrCRM = mDset.Fields("nrCRM").Value
        End If
        If IsNull6(mDset.Fields("ufCRM").Value) Then
            mufCRM = ""
        Else
            mufCRM = mDset.Fields("ufCRM").Value
        End If
        If IsNull6(mDset.Fields("dtCatOrigem").Value) Then
            mdtCatOrigem = ""
        Else
            mdtCatOrigem = mDset.Fields("dtCatOrigem").Value
        End If
        If IsNull6(mDset.Fields("nrCatOrigem").Value) Then
            mnrCatOrigem = ""
        Else
            mnrCatOrigem = mDset.Fields("nrCatOrigem").Value
        End If
        ' ChaveAlteracao is copied here and again below with the same null rule, so the final
        ' value is the same either way.
        If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If
        If IsNull6(mDset.Fields("iniciatCAT").Value) Then
            miniciatCAT = 0
        Else
            miniciatCAT = mDset.Fields("iniciatCAT").Value
        End If
        If IsNull6(mDset.Fields("observacaoCAT").Value) Then
            mobservacaoCAT = ""
        Else
            mobservacaoCAT = mDset.Fields("observacaoCAT").Value
        End If
        If IsNull6(mDset.Fields("dscLesao").Value) Then
            mdscLesao = ""
        Else
            mdscLesao = mDset.Fields("dscLesao").Value
        End If
        ' ideOC uses VB.Val("") as its null default instead of a literal number, unlike the other
        ' numeric fields.
        If IsNull6(mDset.Fields("ideOC").Value) Then
            mideOC = VB.Val("")
        Else
            mideOC = mDset.Fields("ideOC").Value
        End If
        If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If
        If IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If

        ' Set only when every column was copied. An error partway leaves the earlier fields
        ' holding the new row and the later ones holding the previous row.
        mRetorno = 0

        Exit Sub

MovDados_Err:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")

        ' A copy error reports under the name MoveDados and leaves Retorno 2, which LeProximo
        ' passes on to its caller unchanged.
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes unexported rows of one generation, with their child rows, taking every key value
    ''' from the selected row itself. When NroFilial is not 0, the selection is narrowed to one
    ''' filial, chvIdentificacao and dtOcorrencia. With NroFilial 0, every unexported row of that
    ''' DataGeracao, HoraGeracao and CodEmpresa is deleted, across all filiais and keys.
    ''' </summary>
    Public Sub Exclui()

        Dim vDset As ADODB.Recordset
        Dim vSQL As String

        On Error GoTo Exclui_Err

        vSQL = "SELECT * FROM ESO_ACID_TRABALHO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        '-- Exportado <> "S" ou "E"
        vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' The NroFilial value decides the scope. For example, NroFilial 0 with two filiais each
        ' holding one unexported row deletes both rows and their children, while NroFilial 2
        ' deletes only the row of filial 2 with the set key.
        If mNroFilial <> 0 Then
            vSQL = vSQL & " AND NroFilial = %" & mNroFilial
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & mdtOcorrencia
        End If

        With oSQL
            If Not .CR_Traduz(vSQL) Then
                oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: Exclui")
                mRetorno = 2
                Exit Sub
            Else
                vDset = mCnx.Execute(.CR_SQLGerado)
            End If
        End With

        ' Unlike ExcluiVinc, this loop does not filter on tpAmb, so unexported rows of every
        ' environment inside the selected scope are deleted.
        While vDset.EOF = False

            vSQL = "DELETE FROM ESO_ACID_TRABALHO"
            vSQL = vSQL & " WHERE "
            ' All six key values are read from the current row rather than the fields, which is
            ' what makes the NroFilial 0 case delete rows whose filial and key differ from the
            ' fields.
            vSQL = vSQL & " DataGeracao = @" & vDset.Fields("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & vDset.Fields("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & vDset.Fields("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND NroFilial = %" & vDset.Fields("NroFilial").Value
            vSQL = vSQL & " AND chvIdentificacao =$[" & vDset.Fields("chvIdentificacao").Value & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & vDset.Fields("dtOcorrencia").Value
            With oSQL
                If Not .CR_Traduz(vSQL) Then
                    oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: Exclui")
                    mRetorno = 2
                    vDset.Close()
                    Exit Sub
                Else
                    ' The parent row is deleted before its children, with the same no-records
                    ' option as the other write statements.
                    mCnx.Execute(.CR_SQLGerado, , 129)
                End If
            End With

            ' Tabelas filhas
            vSQL = "DELETE FROM ESO_ACID_TRAB_AG_CAUSADOR"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & vDset.Fields("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & vDset.Fields("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & vDset.Fields("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND NroFilial = %" & vDset.Fields("NroFilial").Value
            vSQL = vSQL & " AND chvIdentificacao =$[" & vDset.Fields("chvIdentificacao").Value & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & vDset.Fields("dtOcorrencia").Value
            With oSQL
                If Not .CR_Traduz(vSQL) Then
                    oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: Exclui")
                    mRetorno = 2
                    vDset.Close()
                    Exit Sub
                Else
                    mCnx.Execute(.CR_SQLGerado, , 129)
                End If
            End With

            ' Tabelas filhas
            vSQL = "DELETE FROM ESO_ACID_TRAB_PART_ATINGIDA"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & vDset.Fields("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & vDset.Fields("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & vDset.Fields("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND NroFilial = %" & vDset.Fields("NroFilial").Value
            vSQL = vSQL & " AND chvIdentificacao =$[" & vDset.Fields("chvIdentificacao").Value & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & vDset.Fields("dtOcorrencia").Value
            With oSQL
                If Not .CR_Traduz(vSQL) Then
                    oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: Exclui")
                    mRetorno = 2
                    vDset.Close()
                    Exit Sub
                Else
                    mCnx.Execute(.CR_SQLGerado, , 129)
                End If
            End With

            vDset.MoveNext()
        End While

        ' Reached when the loop ends, including when no row matched, and reported as success.
        vDset.Close()
        mRetorno = 0

        Exit Sub

Exclui_Err:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui")

        ' On a runtime error the selection recordset is closed before Retorno is set to 2; deletes
        ' already run for earlier rows remain.
        FechaRecordset(vDset)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances the recordset opened by MontaSet and loads the next row. Retorno is 1 when there is
    ''' no recordset or the end is reached; otherwise it is the value sMoveDados sets. Callers loop
    ''' while Retorno is 0.
    ''' </summary>
    Public Sub LeProximo()

        ' Errors here are suppressed, so Retorno is the only signal a caller gets from this
        ' method.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' MoveNext runs before the EOF test, so the row loaded by MontaSet is never loaded twice.
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If

    End Sub

    ''' <summary>
    ''' Sets the starting state used by the guards: no connection, no recordset, database type -1,
    ''' no key search done, and "" for the string fields. Object date fields are not set here and
    ''' stay Nothing, and numeric fields keep the language default of 0.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        mChaveExiste = False
        mBuscaChave = False

        mCnx = Nothing
        mDset = Nothing

        ' -1 is the value MontaSet and BuscaChave test for, so both refuse to run until BDClasse
        ' assigns a type.
        mTipoBanco = -1

        ' String fields start as "" so that a Salva run before any load writes empty $[ ] markers
        ' instead of concatenating Nothing.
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

        mverProc = ""

        mnrInscricao = ""

        mnomeTrab = ""

        mCodCateg = ""

        mCodCargo = ""

        mhoraAcidente = ""

        mtpAcidente = ""

        mindCatParcial = ""

        mindCatObito = ""

        mindComunicPolicia = ""

        mcodSitGeradora = ""

        mdescLocal = ""

        mdescLogradouro = ""

        mnrLogradouroLocal = ""

        mcodMunicipio = ""

        muf = ""

        mcnpjLocalAcidente = ""

        mcodCNES = ""

        mhrAtendimento = ""

        mindInternacao = ""

        mindAfastamento = ""

        mdescLesao1 = ""

        mdescLesao2 = ""

        mdescLesao3 = ""

        mdescLesao4 = ""

        mdiagProvavel1 = ""

        mdiagProvavel2 = ""

        mdiagProvavel3 = ""

        mdiagProvavel4 = ""

        mcodCID = ""

        mobservacao1 = ""

        mobservacao2 = ""

        mobservacao3 = ""

        mobservacao4 = ""

        mnomeMedico = ""

        mnrCRM = ""

        mufCRM = ""

        mnrCatOrigem = ""

        mChaveAlteracao = ""

        mnrInscRegCAT = ""

        mobservacaoCAT = ""

        mdscLesao = ""

        mnrReciboRetorno = ""

        mpaisLocalAcid = ""

        mcodPostalLocalAcid = ""

    End Sub
    ''' <summary>
    ''' Runs the initialization routine after the base constructor, so every new instance starts
    ''' with the guards armed and the strings empty.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Closes the class's recordset and drops both references. The connection is released without
    ''' being closed, so its lifetime stays with the code that assigned BDConexao.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        ' Errors are ignored so that cleanup finishes even when mDset is Nothing or already
        ' closed.
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' Runs the cleanup through the Boolean overload and tells the garbage collector that no
    ''' finalization is needed for this instance.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Runs Class_Terminate_VB6 whatever the value of disposing. Calling it more than once is
    ''' tolerated because that routine suppresses errors and only releases references.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
