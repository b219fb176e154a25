' Holds the state for one record: an ADODB connection and recordset, a set of m-prefixed fields
' with the record's values, and a parallel Hm-prefixed set that repeats those fields with the same
' names and types. The class implements IDisposable. In this part of the class, TipoEvento
' (write-only) and DataGeracao (read/write) are the properties over the m fields. Both pass values
' straight to their fields with no conversion or validation.
Partial Friend Class o77ESOCadTrabalhador20
	Implements System.IDisposable
	
    Const ctObj As String = "o77ESOCadTrabalhad20"
	
	'---------------------------------------------------------------------
	'variáveis para o controle interno do objeto
	'---------------------------------------------------------------------
	
	Private mCnx As ADODB.Connection
	''' <summary>
	''' The connection and recordset are held at class level, so any member of the class can share
	''' them.
	''' </summary>
	Private mDset As ADODB.Recordset
	
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short

    'atributos da estrutura---------------------------------------------------------------------
    Dim mTipoEvento As Object
    '------------------------------------------------------------------------------
    Dim mDataGeracao As Object
	Dim mNroFilial As Short
	Dim mCodPessoa As Integer
	Dim mESTipoCategoria As Short
	Dim mESTipoVinculo As Short
	''' <summary>
	''' Date-like fields are typed Object, so they can hold Nothing or DBNull.Value as well as a
	''' date; callers must check for those before converting.
	''' </summary>
	Dim mDtInicioIntervGeracao As Object
	Dim mDtFinalIntervGeracao As Object
	Dim mDtGeracao As Object
	Dim mindRetificacao As Short
	Dim mtpAmb As Short
	Dim mprocEmi As Short
	Dim mtpInscricao As Short
	Dim mdtAlteracao As Object
	Dim mracaCor As Short
	Dim mestadoCivil As Short
	Dim mgrauInstrucao As Short
	Dim mdtNascto As Object
	Dim mdtExpedicaoRIC As Object
	Dim mdtExpedicaoRG As Object
	Dim mdtExpedicaoRNE As Object
	Dim mdtExpedicaoOC As Object
	Dim mdtValidadeOC As Object
	Dim mdtExpedicaoCNH As Object
	Dim mdtValidadeCNH As Object
	Dim mdtPriHab As Object
	Dim mdtChegadaEstrang As Object
	Dim mclassTrabEstrang As Short
	Dim mtpRegimeTrab As Short
	Dim mtpRegimePrev As Short
	''' <summary>
	''' Unlike the other date fields, the admission date is a String. Any date conversion or
	''' formatting for it has to happen wherever it is assigned or read.
	''' </summary>
	Dim mDtAdmissao As String
	Dim mtpAdmissao As Short
	Dim mindAdmissao As Short
	Dim mtpRegimeJor As Short
	Dim mnatAtividade As Short
	Dim mmesdataBase As Short
	Dim moptanteFGTS As Short
	Dim mdtOpcaoFGTS As Object
	Dim mmotivoContratacaoTemp As Short
	Dim mtpInscrAlocTemp As Short
	Dim mindProvimEstat As Short
	Dim mtpProvEstat As Short
	Dim mdtNomeacaoEstat As Object
	Dim mdtPosseEstat As Object
	Dim mdtExercicioEstat As Object
	''' <summary>
	''' Monetary amounts such as this one and mvlrBolsaTSVES are Double, which is binary floating
	''' point, so a value like 0.1 is not stored exactly.
	''' </summary>
	Dim mvlrSalFixo As Double
	Dim munidSalFixo As Short
	Dim mtpContrato As Short
	Dim mdtTermino As Object
	Dim mtpInscricaoLocTrab As Short
	Dim mqtdHorasTF As Short
	Dim mtpJornadaTF As Short
	Dim mdtInicioVinculoEmprAnterior As Object
	Dim mdtIniAfast As Object
	Dim mdtDeslig As Object
	Dim mdtAsoAdm As Object
	Dim mdtAdmissaoOrigemTSVDS As Object
	Dim mdtAdmissaoCedente As Object
	Dim minfoOnusCedente As Short
	Dim mvlrBolsaTSVES As Double
	Dim mdtPrevistoTerminoTSVES As Object
    '------------------------------------------------------------------------------
    'Variaveis della inclusão para geração do arquivo
    '------------------------------------------------------------------------------'------------------------------------------------------------------------------
    'Variáveis para buscar o último registro incluído
    Dim HmDataGeracao As Object
	''' <summary>
	''' Every Hm field matches an m field in name suffix and type, in the same order, from
	''' HmDataGeracao through HmdtPrevistoTerminoTSVES. mTipoEvento has no Hm counterpart. A field
	''' added to one set needs a matching field in the other to keep them aligned.
	''' </summary>
	Dim HmNroFilial As Short
	Dim HmCodPessoa As Integer
	Dim HmESTipoCategoria As Short
	Dim HmESTipoVinculo As Short
	Dim HmDtInicioIntervGeracao As Object
	Dim HmDtFinalIntervGeracao As Object
	Dim HmDtGeracao As Object
	Dim HmindRetificacao As Short
	Dim HmtpAmb As Short
	Dim HmprocEmi As Short
	Dim HmtpInscricao As Short
	Dim HmdtAlteracao As Object
	Dim HmracaCor As Short
	Dim HmestadoCivil As Short
	Dim HmgrauInstrucao As Short
	Dim HmdtNascto As Object
	Dim HmdtExpedicaoRIC As Object
	Dim HmdtExpedicaoRG As Object
	Dim HmdtExpedicaoRNE As Object
	Dim HmdtExpedicaoOC As Object
	Dim HmdtValidadeOC As Object
	Dim HmdtExpedicaoCNH As Object
	Dim HmdtValidadeCNH As Object
	Dim HmdtPriHab As Object
	Dim HmdtChegadaEstrang As Object
	Dim HmclassTrabEstrang As Short
	Dim HmtpRegimeTrab As Short
	Dim HmtpRegimePrev As Short
	Dim HmDtAdmissao As String
	Dim HmtpAdmissao As Short
	Dim HmindAdmissao As Short
	Dim HmtpRegimeJor As Short
	Dim HmnatAtividade As Short
	Dim HmmesdataBase As Short
	Dim HmoptanteFGTS As Short
	Dim HmdtOpcaoFGTS As Object
	Dim HmmotivoContratacaoTemp As Short
	Dim HmtpInscrAlocTemp As Short
	Dim HmindProvimEstat As Short
	Dim HmtpProvEstat As Short
	Dim HmdtNomeacaoEstat As Object
	Dim HmdtPosseEstat As Object
	Dim HmdtExercicioEstat As Object
	Dim HmvlrSalFixo As Double
	Dim HmunidSalFixo As Short
	Dim HmtpContrato As Short
	Dim HmdtTermino As Object
	Dim HmtpInscricaoLocTrab As Short
	Dim HmqtdHorasTF As Short
	Dim HmtpJornadaTF As Short
	Dim HmdtInicioVinculoEmprAnterior As Object
	Dim HmdtIniAfast As Object
	Dim HmdtDeslig As Object
	Dim HmdtAsoAdm As Object
	Dim HmdtAdmissaoOrigemTSVDS As Object
	Dim HmdtAdmissaoCedente As Object
	Dim HminfoOnusCedente As Short
	Dim HmvlrBolsaTSVES As Double
	Dim HmdtPrevistoTerminoTSVES As Object
    '------------------------------------------------------------------------------

	Public WriteOnly Property TipoEvento() As Short
		Set(ByVal Value As Short)
			' The Short value is boxed into the Object field. There is no Get, so callers cannot
			' read the value back through this property; inside the class, mTipoEvento holds a
			' boxed Short, or Nothing until it is set.
			mTipoEvento = Value
		End Set
	End Property

	''' <summary>
	''' The value is stored and returned exactly as given. For example, assigning DBNull.Value
	''' returns DBNull.Value, and assigning a String returns that String rather than a Date.
	''' </summary>
	Public Property DataGeracao() As Object
		Get
			Return mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
End Class
