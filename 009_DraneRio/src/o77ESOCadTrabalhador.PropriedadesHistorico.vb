Partial Class o77ESOCadTrabalhador
  Implements IDisposable

#Region " Definição dos outputs da fase geração"

#Region " Joined Outputs "
  'Lista para armazenar a HoraGeracao a partir do record
  'Rotina que armazena o valor HoraGeracao
  Property HoraGeracao() As String
    Get
      '
      HoraGeracao = mHoraGeracao
      '
    End Get
    Set(ByVal Value As String)
      '
      mHoraGeracao = Value
      '
    End Set
  End Property

  'Lista para armazenar a CodEmpresa a partir do record
  'Rotina que armazena o valor CodEmpresa
  Public Property CodEmpresa() As String
    Get
      '
      CodEmpresa = mCodEmpresa
      '
    End Get
    Set(ByVal Value As String)
      '
      mCodEmpresa = Value
      '
    End Set
  End Property

  'Lista para armazenar a NroFilial a partir do record
  'Rotina que armazena o valor NroFilial
  Public Property NroFilial() As Short
    Get
      '
      NroFilial = mNroFilial
      '
    End Get
    Set(ByVal Value As Short)
      '
      mNroFilial = Value
      '
    End Set
  End Property

  'Lista para armazenar a cpfTrab do Titular a partir do record
  'Rotina que armazena o valor cpfTrab do Titular 
  Public Property cpfTrab() As String
    Get
      '
      cpfTrab = mcpfTrab
      '
    End Get
    Set(ByVal Value As String)
      '
      mcpfTrab = Value
      '
    End Set
  End Property

  'Lista para armazenar a nisTrab do Titular a partir do record
  'Rotina que armazena o valor nisTrab do Titular 
  Public Property nisTrab() As String
    Get
      '
      nisTrab = mnisTrab
      '
    End Get
    Set(ByVal Value As String)
      '
      mnisTrab = Value
      '
    End Set
  End Property

  'Lista para armazenar a CodPessoa a partir do record
  'Rotina que armazena o valor CodPessoa
  Public Property CodPessoa() As Integer
    Get
      '
      CodPessoa = mCodPessoa
      '
    End Get
    Set(ByVal Value As Integer)
      '
      mCodPessoa = Value
      '
    End Set
  End Property

  'Lista para armazenar a chvIdentificacao a partir do record
  'Rotina que armazena o valor chvIdentificacao
  Public Property chvIdentificacao() As String
    Get
      '
      chvIdentificacao = mChvIdentificacao
      '
    End Get
    Set(ByVal Value As String)
      '
      mChvIdentificacao = Value
      '
    End Set
  End Property

  'Lista para armazenar a matricula a partir do record
  'Rotina que armazena o valor matricula
  Public Property matricula() As String
    Get
      '
      matricula = mmatricula
      '
    End Get
    Set(ByVal Value As String)
      '
      mmatricula = Value
      '
    End Set
  End Property

  'Lista para armazenar a ESTipoCategoria a partir do record
  'Rotina que armazena o valor ESTipoCategoria
  Public Property ESTipoCategoria() As Short
    Get
      '
      ESTipoCategoria = mESTipoCategoria
      '
    End Get
    Set(ByVal Value As Short)
      '
      mESTipoCategoria = Value
      '
    End Set
  End Property

  'Lista para armazenar a ESTipoVinculo a partir do record
  'Rotina que armazena o valor ESTipoVinculo
  Public Property ESTipoVinculo() As Short
    Get
      '
      ESTipoVinculo = mESTipoVinculo
      '
    End Get
    Set(ByVal Value As Short)
      '
      mESTipoVinculo = Value
      '
    End Set
  End Property

  'Lista para armazenar a DtInicioIntervGeracao a partir do record
  'Rotina que armazena o valor DtInicioIntervGeracao
  Public Property DtInicioIntervGeracao() As String
    Get
      '
      DtInicioIntervGeracao = mDtInicioIntervGeracao
      '
    End Get
    Set(ByVal Value As String)
      '
      mDtInicioIntervGeracao = Value
      '
    End Set
  End Property

  'Lista para armazenar a DtFinalIntervGeracao a partir do record
  'Rotina que armazena o valor DtFinalIntervGeracao
  Public Property DtFinalIntervGeracao() As String
    Get
      '
      DtFinalIntervGeracao = mDtFinalIntervGeracao
      '
    End Get
    Set(ByVal Value As String)
      '
      mDtFinalIntervGeracao = Value
      '
    End Set
  End Property


  'Lista para armazenar a DtGeracao a partir do record
  'Rotina que armazena o valor DtGeracao
  Public Property DtGeracao() As String
    Get
      '
      DtGeracao = mDtGeracao
      '
    End Get
    Set(ByVal Value As String)
      '
      mDtGeracao = Value
      '
    End Set
  End Property


  'Lista para armazenar a IndExportacao a partir do record
  'Rotina que armazena o valor IndExportacao
  Public Property IndExportacao() As String
    Get
      '
      IndExportacao = mIndExportacao
      '
    End Get
    Set(ByVal Value As String)
      '
      mIndExportacao = Value
      '
    End Set
  End Property


  'Lista para armazenar a Exportado a partir do record
  'Rotina que armazena o valor Exportado
  Public Property Exportado() As String
    Get
      '
      Exportado = mExportado
      '
    End Get
    Set(ByVal Value As String)
      '
      mExportado = Value
      '
    End Set
  End Property

  'Lista para armazenar a Evento a partir do record
  'Rotina que armazena o valor Evento
  Public Property Evento() As String
    Get
      '
      Evento = mEvento
      '
    End Get
    Set(ByVal Value As String)
      '
      mEvento = Value
      '
    End Set
  End Property

  'Lista para armazenar a versao a partir do record
  'Rotina que armazena o valor versao
  Public Property versao() As String
    Get
      '
      versao = mversao
      '
    End Get
    Set(ByVal Value As String)
      '
      mversao = Value
      '
    End Set
  End Property

  'Lista para armazenar a idEvento a partir do record
  'Rotina que armazena o valor idEvento
  Public Property idEvento() As String
    Get
      '
      idEvento = midEvento
      '
    End Get
    Set(ByVal Value As String)
      '
      midEvento = Value
      '
    End Set
  End Property

  'Lista para armazenar a indRetificacao a partir do record
  'Rotina que armazena o valor indRetificacao
  Public Property indRetificacao() As Short
    Get
      '
      indRetificacao = mindRetificacao
      '
    End Get
    Set(ByVal Value As Short)
      '
      mindRetificacao = Value
      '
    End Set
  End Property


  'Lista para armazenar a nrRecibo a partir do record
  'Rotina que armazena o valor nrRecibo
  Public Property nrRecibo() As String
    Get
      '
      nrRecibo = mnrRecibo
      '
    End Get
    Set(ByVal Value As String)
      '
      mnrRecibo = Value
      '
    End Set
  End Property


  'Lista para armazenar a tpAmb a partir do record
  'Rotina que armazena o valor tpAmb
  Public Property tpAmb() As Short
    Get
      '
      tpAmb = mtpAmb
      '
    End Get
    Set(ByVal Value As Short)
      '
      mtpAmb = Value
      '
    End Set
  End Property

  'Lista para armazenar a procEmi a partir do record
  'Rotina que armazena o valor procEmi
  Public Property procEmi() As Short
    Get
      '
      procEmi = mprocEmi
      '
    End Get
    Set(ByVal Value As Short)
      '
      mprocEmi = Value
      '
    End Set
  End Property

  'Lista para armazenar a verProc a partir do record
  'Rotina que armazena o valor verProc
  Public Property verProc() As String
    Get
      '
      verProc = mverProc
      '
    End Get
    Set(ByVal Value As String)
      '
      mverProc = Value
      '
    End Set
  End Property

  'Lista para armazenar a tpInscricao a partir do record
  'Rotina que armazena o valor tpInscricao
  Public Property tpInscricao() As Short
    Get
      '
      tpInscricao = mtpInscricao
      '
    End Get
    Set(ByVal Value As Short)
      '
      mtpInscricao = Value
      '
    End Set
  End Property

  'Lista para armazenar a nrInscricao a partir do record
  'Rotina que armazena o valor nrInscricao
  Public Property nrInscricao() As String
    Get
      '
      nrInscricao = mnrInscricao
      '
    End Get
    Set(ByVal Value As String)
      '
      mnrInscricao = Value
      '
    End Set
  End Property


  '
  'Lista para armazenar a nomeTrab a partir do record
  'Rotina que armazena o valor nomeTrab
  Public Property nomeTrab() As String
    Get
      '
      nomeTrab = mnomeTrab
      '
    End Get
    Set(ByVal Value As String)
      '
      mnomeTrab = Value
      '
    End Set
  End Property

#End Region

#End Region

#Region " Definição dos outputs da fase final do EsocCadastroTrabalhador "
  'Lista para armazenar a HDataGeracao a partir do record
  'Rotina que armazena o valor HDataGeracao
  Public Property HDataGeracao() As String
    Get
      '
      HDataGeracao = HmDataGeracao
      '
    End Get
    Set(ByVal Value As String)
      '
      HmDataGeracao = Value
      '
    End Set
  End Property

  'Lista para armazenar a HHoraGeracao a partir do record
  'Rotina que armazena o valor HHoraGeracao
  Public Property HHoraGeracao() As String
    Get
      '
      HHoraGeracao = HmHoraGeracao
      '
    End Get
    Set(ByVal Value As String)
      '
      HmHoraGeracao = Value
      '
    End Set
  End Property

  'Lista para armazenar a CodEmpresa a partir do record
  'Rotina que armazena o valor CodEmpresa
  Public Property HCodEmpresa() As String
    Get
      '
      HCodEmpresa = HmCodEmpresa
      '
    End Get
    Set(ByVal Value As String)
      '
      HmCodEmpresa = Value
      '
    End Set
  End Property

  'Lista para armazenar a NroFilial a partir do record
  'Rotina que armazena o valor NroFilial
  Public Property HNroFilial() As Short
    Get
      '
      HNroFilial = HmNroFilial
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmNroFilial = Value
      '
    End Set
  End Property


  'Lista para armazenar a cpfTrab do Titular Titular a partir do record
  'Rotina que armazena o valor cpfTrab do Titular 
  Public Property HcpfTrab() As String
    Get
      '
      HcpfTrab = HmcpfTrab
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcpfTrab = Value
      '
    End Set
  End Property

  'Lista para armazenar a nisTrab do Titular a partir do record
  'Rotina que armazena o valor nisTrab do Titular 
  Public Property HnisTrab() As String
    Get
      '
      HnisTrab = HmnisTrab
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnisTrab = Value
      '
    End Set
  End Property

  'Lista para armazenar a CodPessoa a partir do record
  'Rotina que armazena o valor CodPessoa
  Public Property HCodPessoa() As Integer
    Get
      '
      HCodPessoa = HmCodPessoa
      '
    End Get
    Set(ByVal Value As Integer)
      '
      HmCodPessoa = Value
      '
    End Set
  End Property

  'Lista para armazenar a chvIdentificacao a partir do record
  'Rotina que armazena o valor chvIdentificacao
  Public Property HchvIdentificacao() As String
    Get
      '
      HchvIdentificacao = HmchvIdentificacao
      '
    End Get
    Set(ByVal Value As String)
      '
      HmchvIdentificacao = Value
      '
    End Set
  End Property

  'Lista para armazenar a matricula a partir do record
  'Rotina que armazena o valor matricula
  Public Property Hmatricula() As String
    Get
      '
      Hmatricula = Hmmatricula
      '
    End Get
    Set(ByVal Value As String)
      '
      Hmmatricula = Value
      '
    End Set
  End Property

  'Lista para armazenar a ESTipoCategoria a partir do record
  'Rotina que armazena o valor ESTipoCategoria
  Public Property HESTipoCategoria() As Short
    Get
      '
      HESTipoCategoria = HmESTipoCategoria
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmESTipoCategoria = Value
      '
    End Set
  End Property

  'Lista para armazenar a ESTipoVinculo a partir do record
  'Rotina que armazena o valor ESTipoVinculo
  Public Property HESTipoVinculo() As Short
    Get
      '
      HESTipoVinculo = HmESTipoVinculo
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmESTipoVinculo = Value
      '
    End Set
  End Property

  'Lista para armazenar a DtInicioIntervGeracao a partir do record
  'Rotina que armazena o valor DtInicioIntervGeracao
  Public Property HDtInicioIntervGeracao() As String
    Get
      '
      HDtInicioIntervGeracao = HmDtInicioIntervGeracao
      '
    End Get
    Set(ByVal Value As String)
      '
      HmDtInicioIntervGeracao = Value
      '
    End Set
  End Property

  'Lista para armazenar a DtFinalIntervGeracao a partir do record
  'Rotina que armazena o valor DtFinalIntervGeracao
  Public Property HDtFinalIntervGeracao() As String
    Get
      '
      HDtFinalIntervGeracao = HmDtFinalIntervGeracao
      '
    End Get
    Set(ByVal Value As String)
      '
      HmDtFinalIntervGeracao = Value
      '
    End Set
  End Property

  'Lista para armazenar a DtGeracao a partir do record
  'Rotina que armazena o valor DtGeracao
  Public Property HDtGeracao() As String
    Get
      '
      HDtGeracao = HmDtGeracao
      '
    End Get
    Set(ByVal Value As String)
      '
      HmDtGeracao = Value
      '
    End Set
  End Property

  'Lista para armazenar a IndExportacao a partir do record
  'Rotina que armazena o valor IndExportacao
  Public Property HIndExportacao() As String
    Get
      '
      HIndExportacao = HmIndExportacao
      '
    End Get
    Set(ByVal Value As String)
      '
      HmIndExportacao = Value
      '
    End Set
  End Property

  'Lista para armazenar a Exportado a partir do record
  'Rotina que armazena o valor Exportado
  Public Property HExportado() As String
    Get
      '
      HExportado = HmExportado
      '
    End Get
    Set(ByVal Value As String)
      '
      HmExportado = Value
      '
    End Set
  End Property

  'Lista para armazenar a Evento a partir do record
  'Rotina que armazena o valor Evento
  Public Property HEvento() As String
    Get
      '
      HEvento = HmEvento
      '
    End Get
    Set(ByVal Value As String)
      '
      HmEvento = Value
      '
    End Set
  End Property

  'Lista para armazenar a versao a partir do record
  'Rotina que armazena o valor versao
  Public Property Hversao() As String
    Get
      '
      Hversao = Hmversao
      '
    End Get
    Set(ByVal Value As String)
      '
      Hmversao = Value
      '
    End Set
  End Property

  'Lista para armazenar a idEvento a partir do record
  'Rotina que armazena o valor idEvento
  Public Property HidEvento() As String
    Get
      '
      HidEvento = HmidEvento
      '
    End Get
    Set(ByVal Value As String)
      '
      HmidEvento = Value
      '
    End Set
  End Property

  'Lista para armazenar a indRetificacao a partir do record
  'Rotina que armazena o valor indRetificacao
  Public Property HindRetificacao() As Short
    Get
      '
      HindRetificacao = HmindRetificacao
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmindRetificacao = Value
      '
    End Set
  End Property

  'Lista para armazenar a nrRecibo a partir do record
  'Rotina que armazena o valor nrRecibo
  Public Property HnrRecibo() As String
    Get
      '
      HnrRecibo = HmnrRecibo
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrRecibo = Value
      '
    End Set
  End Property

  'Lista para armazenar a tpAmb a partir do record
  'Rotina que armazena o valor tpAmb
  Public Property HtpAmb() As Short
    Get
      '
      HtpAmb = HmtpAmb
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmtpAmb = Value
      '
    End Set
  End Property

  'Lista para armazenar a procEmi a partir do record
  'Rotina que armazena o valor procEmi
  Public Property HprocEmi() As Short
    Get
      '
      HprocEmi = HmprocEmi
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmprocEmi = Value
      '
    End Set
  End Property

  'Lista para armazenar a verProc a partir do record
  'Rotina que armazena o valor verProc
  Public Property HverProc() As String
    Get
      '
      HverProc = HmverProc
      '
    End Get
    Set(ByVal Value As String)
      '
      HmverProc = Value
      '
    End Set
  End Property

  'Lista para armazenar a tpInscricao a partir do record
  'Rotina que armazena o valor tpInscricao
  Public Property HtpInscricao() As Short
    Get
      '
      HtpInscricao = HmtpInscricao
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmtpInscricao = Value
      '
    End Set
  End Property

  'Lista para armazenar a nrInscricao a partir do record
  'Rotina que armazena o valor nrInscricao
  Public Property HnrInscricao() As String
    Get
      '
      HnrInscricao = HmnrInscricao
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrInscricao = Value
      '
    End Set
  End Property

  'Lista para armazenar o nomeTrab a partir do record
  'Rotina que armazena o valor nomeTrab
  Public Property HnomeTrab() As String
    Get
      '
      HnomeTrab = HmnomeTrab
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnomeTrab = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtAlteracao a partir do record
  'Rotina que armazena o valor dtAlteracao
  Public Property HdtAlteracao() As String
    Get
      '
      HdtAlteracao = HmdtAlteracao
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtAlteracao = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtEf a partir do record
  'Rotina que armazena o valor dtEf
  Public Property HdtEf() As String
    Get
      '
      HdtEf = HmdtEf
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtEf = Value
      '
    End Set
  End Property

  'Lista para armazenar o dscAlt a partir do record
  'Rotina que armazena o valor dscAlt
  Public Property HdscAlt() As String
    Get
      '
      HdscAlt = HmdscAlt
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdscAlt = Value
      '
    End Set
  End Property

  'Lista para armazenar o sexo a partir do record
  'Rotina que armazena o valor sexo
  Public Property HSexo() As String
    Get
      '
      HSexo = Hmsexo
      '
    End Get
    Set(ByVal Value As String)
      '
      Hmsexo = Value
      '
    End Set
  End Property

  'Lista para armazenar o racaCor a partir do record
  'Rotina que armazena o valor racaCor
  Public Property HRacaCor() As Short
    Get
      '
      HRacaCor = HmracaCor
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmracaCor = Value
      '
    End Set
  End Property

  'Lista para armazenar o estadoCivil a partir do record
  'Rotina que armazena o valor estadoCivil
  Public Property HEstadoCivil() As Short
    Get
      '
      HEstadoCivil = HmestadoCivil
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmestadoCivil = Value
      '
    End Set
  End Property


  'Lista para armazenar o grauInstrucao a partir do record
  'Rotina que armazena o valor grauInstrucao
  Public Property HgrauInstrucao() As Short
    Get
      '
      HgrauInstrucao = HmgrauInstrucao
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmgrauInstrucao = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtNascto a partir do record
  'Rotina que armazena o valor dtNascto
  Public Property HdtNascto() As String
    Get
      '
      HdtNascto = HmdtNascto
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtNascto = Value
      '
    End Set
  End Property

  'Lista para armazenar o codMunicipioNascto a partir do record
  'Rotina que armazena o valor codMunicipioNascto
  Public Property HcodMunicipioNascto() As String
    Get
      '
      HcodMunicipioNascto = HmcodMunicipioNascto
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcodMunicipioNascto = Value
      '
    End Set
  End Property

  'Lista para armazenar o ufNascto a partir do record
  'Rotina que armazena o valor ufNascto
  Public Property HufNascto() As String
    Get
      '
      HufNascto = HmufNascto
      '
    End Get
    Set(ByVal Value As String)
      '
      HmufNascto = Value
      '
    End Set
  End Property

  'Lista para armazenar o paisNascto a partir do record
  'Rotina que armazena o valor paisNascto
  Public Property HpaisNascto() As String
    Get
      '
      HpaisNascto = HmpaisNascto
      '
    End Get
    Set(ByVal Value As String)
      '
      HmpaisNascto = Value
      '
    End Set
  End Property

  'Lista para armazenar o paisNacionalidade a partir do record
  'Rotina que armazena o valor paisNacionalidade
  Public Property HpaisNacionalidade() As String
    Get
      '
      HpaisNacionalidade = HmpaisNacionalidade
      '
    End Get
    Set(ByVal Value As String)
      '
      HmpaisNacionalidade = Value
      '
    End Set
  End Property

  'Lista para armazenar o nomeMae a partir do record
  'Rotina que armazena o valor nomeMae
  Public Property HNomeMae() As String
    Get
      '
      HNomeMae = HmnomeMae
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnomeMae = Value
      '
    End Set
  End Property

  'Lista para armazenar o nomePai a partir do record
  'Rotina que armazena o valor nomePai
  Public Property HnomePai() As String
    Get
      '
      HnomePai = HmnomePai
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnomePai = Value
      '
    End Set
  End Property

  'Lista para armazenar o nrCtps a partir do record
  'Rotina que armazena o valor nrCtps
  Public Property HnrCtps() As String
    Get
      '
      HnrCtps = HmnrCtps
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrCtps = Value
      '
    End Set
  End Property

  'Lista para armazenar o serieCtps a partir do record
  'Rotina que armazena o valor serieCtps
  Public Property HserieCtps() As String
    Get
      '
      HserieCtps = HmserieCtps
      '
    End Get
    Set(ByVal Value As String)
      '
      HmserieCtps = Value
      '
    End Set
  End Property

  'Lista para armazenar o ufCtps a partir do record
  'Rotina que armazena o valor ufCtps
  Public Property HufCtps() As String
    Get
      '
      HufCtps = HmufCtps
      '
    End Get
    Set(ByVal Value As String)
      '
      HmufCtps = Value
      '
    End Set
  End Property

  'Lista para armazenar o nrRIC a partir do record
  'Rotina que armazena o valor nrRIC
  Public Property HnrRIC() As String
    Get
      '
      HnrRIC = HmnrRIC
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrRIC = Value
      '
    End Set
  End Property

  'Lista para armazenar o orgaoEmissorRIC a partir do record
  'Rotina que armazena o valor orgaoEmissorRIC
  Public Property HorgaoEmissorRIC() As String
    Get
      '
      HorgaoEmissorRIC = HmorgaoEmissorRIC
      '
    End Get
    Set(ByVal Value As String)
      '
      HmorgaoEmissorRIC = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtExpedicaoRIC a partir do record
  'Rotina que armazena o valor dtExpedicaoRIC
  Public Property HdtExpedicaoRIC() As String
    Get
      '
      HdtExpedicaoRIC = HmdtExpedicaoRIC
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtExpedicaoRIC = Value
      '
    End Set
  End Property

  'Lista para armazenar o nrRG a partir do record
  'Rotina que armazena o valor nrRG
  Public Property HnrRG() As String
    Get
      '
      HnrRG = HmnrRG
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrRG = Value
      '
    End Set
  End Property

  'Lista para armazenar o orgaoEmissorRG a partir do record
  'Rotina que armazena o valor orgaoEmissorRG
  Public Property HorgaoEmissorRG() As String
    Get
      '
      HorgaoEmissorRG = HmorgaoEmissorRG
      '
    End Get
    Set(ByVal Value As String)
      '
      HmorgaoEmissorRG = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtExpedicaoRG a partir do record
  'Rotina que armazena o valor dtExpedicaoRG
  Public Property HdtExpedicaoRG() As String
    Get
      '
      HdtExpedicaoRG = HmdtExpedicaoRG
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtExpedicaoRG = Value
      '
    End Set
  End Property

  'Lista para armazenar o nrRNE a partir do record
  'Rotina que armazena o valor nrRNE
  Public Property HnrRNE() As String
    Get
      '
      HnrRNE = HmnrRNE
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrRNE = Value
      '
    End Set
  End Property

  'Lista para armazenar o orgaoEmissorRNE a partir do record
  'Rotina que armazena o valor orgaoEmissorRNE
  Public Property HorgaoEmissorRNE() As String
    Get
      '
      HorgaoEmissorRNE = HmorgaoEmissorRNE
      '
    End Get
    Set(ByVal Value As String)
      '
      HmorgaoEmissorRNE = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtExpedicaoRNE a partir do record
  'Rotina que armazena o valor dtExpedicaoRNE
  Public Property HdtExpedicaoRNE() As String
    Get
      '
      HdtExpedicaoRNE = HmdtExpedicaoRNE
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtExpedicaoRNE = Value
      '
    End Set
  End Property

  'Lista para armazenar o nrOC a partir do record
  'Rotina que armazena o valor nrOC
  Public Property HnrOC() As String
    Get
      '
      HnrOC = HmnrOC
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrOC = Value
      '
    End Set
  End Property

  'Lista para armazenar o orgaoEmissorOC a partir do record
  'Rotina que armazena o valor orgaoEmissorOC
  Public Property HorgaoEmissorOC() As String
    Get
      '
      HorgaoEmissorOC = HmorgaoEmissorOC
      '
    End Get
    Set(ByVal Value As String)
      '
      HmorgaoEmissorOC = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtExpedicaoOC a partir do record
  'Rotina que armazena o valor dtExpedicaoOC
  Public Property HdtExpedicaoOC() As String
    Get
      '
      HdtExpedicaoOC = HmdtExpedicaoOC
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtExpedicaoOC = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtValidadeOC a partir do record
  'Rotina que armazena o valor dtValidadeOC
  Public Property HdtValidadeOC() As String
    Get
      '
      HdtValidadeOC = HmdtValidadeOC
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtValidadeOC = Value
      '
    End Set
  End Property

  'Lista para armazenar o nrCNH a partir do record
  'Rotina que armazena o valor nrCNH
  Public Property HnrCNH() As String
    Get
      '
      HnrCNH = HmnrCNH
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrCNH = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtExpedicaoCNH a partir do record
  'Rotina que armazena o valor dtExpedicaoCNH
  Public Property HdtExpedicaoCNH() As String
    Get
      '
      HdtExpedicaoCNH = HmdtExpedicaoCNH
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtExpedicaoCNH = Value
      '
    End Set
  End Property

  'Lista para armazenar o ufCNH a partir do record
  'Rotina que armazena o valor ufCNH
  Public Property HufCNH() As String
    Get
      '
      HufCNH = HmufCNH
      '
    End Get
    Set(ByVal Value As String)
      '
      HmufCNH = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtValidadeCNH a partir do record
  'Rotina que armazena o valor dtValidadeCNH
  Public Property HdtValidadeCNH() As String
    Get
      '
      HdtValidadeCNH = HmdtValidadeCNH
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtValidadeCNH = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtPriHab a partir do record
  'Rotina que armazena o valor dtPriHab
  Public Property HdtPriHab() As String
    Get
      '
      HdtPriHab = HmdtPriHab
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtPriHab = Value
      '
    End Set
  End Property

  'Lista para armazenar o categoriaCNH a partir do record
  'Rotina que armazena o valor categoriaCNH
  Public Property HcategoriaCNH() As String
    Get
      '
      HcategoriaCNH = HmcategoriaCNH
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcategoriaCNH = Value
      '
    End Set
  End Property

  'Lista para armazenar o tpLogradouroEndBR a partir do record
  'Rotina que armazena o valor tpLogradouroEndBR
  Public Property HtpLogradouroEndBR() As String
    Get
      '
      HtpLogradouroEndBR = HmtpLogradouroEndBR
      '
    End Get
    Set(ByVal Value As String)
      '
      HmtpLogradouroEndBR = Value
      '
    End Set
  End Property

  'Lista para armazenar o descLogradouroEndBR a partir do record
  'Rotina que armazena o valor descLogradouroEndBR
  Public Property HdescLogradouroEndBR() As String
    Get
      '
      HdescLogradouroEndBR = HmdescLogradouroEndBR
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdescLogradouroEndBR = Value
      '
    End Set
  End Property

  'Lista para armazenar o nrLogradouroEndBR a partir do record
  'Rotina que armazena o valor nrLogradouroEndBR
  Public Property HnrLogradouroEndBR() As String
    Get
      '
      HnrLogradouroEndBR = HmnrLogradouroEndBR
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrLogradouroEndBR = Value
      '
    End Set
  End Property

  'Lista para armazenar o complementoEndBR a partir do record
  'Rotina que armazena o valor complementoEndBR
  Public Property HcomplementoEndBR() As String
    Get
      '
      HcomplementoEndBR = HmcomplementoEndBR
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcomplementoEndBR = Value
      '
    End Set
  End Property

  'Lista para armazenar o bairroEndBR a partir do record
  'Rotina que armazena o valor bairroEndBR
  Public Property HbairroEndBR() As String
    Get
      '
      HbairroEndBR = HmbairroEndBR
      '
    End Get
    Set(ByVal Value As String)
      '
      HmbairroEndBR = Value
      '
    End Set
  End Property

  'Lista para armazenar o cepEndBR a partir do record
  'Rotina que armazena o valor cepEndBR
  Public Property HcepEndBR() As String
    Get
      '
      HcepEndBR = HmcepEndBR
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcepEndBR = Value
      '
    End Set
  End Property

  'Lista para armazenar o codMunicipioEndBR a partir do record
  'Rotina que armazena o valor codMunicipioEndBR
  Public Property HcodMunicipioEndBR() As String
    Get
      '
      HcodMunicipioEndBR = HmcodMunicipioEndBR
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcodMunicipioEndBR = Value
      '
    End Set
  End Property

  'Lista para armazenar o ufEndBR a partir do record
  'Rotina que armazena o valor ufEndBR
  Public Property HufEndBR() As String
    Get
      '
      HufEndBR = HmufEndBR
      '
    End Get
    Set(ByVal Value As String)
      '
      HmufEndBR = Value
      '
    End Set
  End Property

  'Lista para armazenar o paisResidenciaEndExt a partir do record
  'Rotina que armazena o valor paisResidenciaEndExt
  Public Property HpaisResidenciaEndExt() As String
    Get
      '
      HpaisResidenciaEndExt = HmpaisResidenciaEndExt
      '
    End Get
    Set(ByVal Value As String)
      '
      HmpaisResidenciaEndExt = Value
      '
    End Set
  End Property

  'Lista para armazenar o descLogradouroEndExt a partir do record
  'Rotina que armazena o valor descLogradouroEndExt
  Public Property HdescLogradouroEndExt() As String
    Get
      '
      HdescLogradouroEndExt = HmdescLogradouroEndExt
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdescLogradouroEndExt = Value
      '
    End Set
  End Property

  'Lista para armazenar o nrLogradouroEndExt a partir do record
  'Rotina que armazena o valor nrLogradouroEndExt
  Public Property HnrLogradouroEndExt() As String
    Get
      '
      HnrLogradouroEndExt = HmnrLogradouroEndExt
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrLogradouroEndExt = Value
      '
    End Set
  End Property

  'Lista para armazenar o complementoEndExt a partir do record
  'Rotina que armazena o valor complementoEndExt
  Public Property HcomplementoEndExt() As String
    Get
      '
      HcomplementoEndExt = HmcomplementoEndExt
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcomplementoEndExt = Value
      '
    End Set
  End Property

  'Lista para armazenar o bairroEndExt a partir do record
  'Rotina que armazena o valor bairroEndExt
  Public Property HbairroEndExt() As String
    Get
      '
      HbairroEndExt = HmbairroEndExt
      '
    End Get
    Set(ByVal Value As String)
      '
      HmbairroEndExt = Value
      '
    End Set
  End Property

  'Lista para armazenar o nomeCidadeEndExt a partir do record
  'Rotina que armazena o valor nomeCidadeEndExt
  Public Property HnomeCidadeEndExt() As String
    Get
      '
      HnomeCidadeEndExt = HmnomeCidadeEndExt
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnomeCidadeEndExt = Value
      '
    End Set
  End Property

  'Lista para armazenar o codPostalEndExt a partir do record
  'Rotina que armazena o valor codPostalEndExt
  Public Property HcodPostalEndExt() As String
    Get
      '
      HcodPostalEndExt = HmcodPostalEndExt
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcodPostalEndExt = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtChegadaEstrang a partir do record
  'Rotina que armazena o valor dtChegadaEstrang
  Public Property HdtChegadaEstrang() As String
    Get
      '
      HdtChegadaEstrang = HmdtChegadaEstrang
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtChegadaEstrang = Value
      '
    End Set
  End Property

  'Lista para armazenar o classTrabEstrang a partir do record
  'Rotina que armazena o valor classTrabEstrang
  Public Property HclassTrabEstrang() As Short
    Get
      '
      HclassTrabEstrang = HmclassTrabEstrang
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmclassTrabEstrang = Value
      '
    End Set
  End Property

  'Lista para armazenar o casadoBrEstrang a partir do record
  'Rotina que armazena o valor casadoBrEstrang
  Public Property HcasadoBrEstrang() As String
    Get
      '
      HcasadoBrEstrang = HmcasadoBrEstrang
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcasadoBrEstrang = Value
      '
    End Set
  End Property

  'Lista para armazenar o filhosBrEstrang a partir do record
  'Rotina que armazena o valor filhosBrEstrang
  Public Property HfilhosBrEstrang() As String
    Get
      '
      HfilhosBrEstrang = HmfilhosBrEstrang
      '
    End Get
    Set(ByVal Value As String)
      '
      HmfilhosBrEstrang = Value
      '
    End Set
  End Property

  'Lista para armazenar o defMotoraInfoDefic a partir do record
  'Rotina que armazena o valor defMotoraInfoDefic
  Public Property HdefMotoraInfoDefic() As String
    Get
      '
      HdefMotoraInfoDefic = HmdefMotoraInfoDefic
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdefMotoraInfoDefic = Value
      '
    End Set
  End Property

  'Lista para armazenar o defVisualInfoDefic a partir do record
  'Rotina que armazena o valor defVisualInfoDefic
  Public Property HdefVisualInfoDefic() As String
    Get
      '
      HdefVisualInfoDefic = HmdefVisualInfoDefic
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdefVisualInfoDefic = Value
      '
    End Set
  End Property

  'Lista para armazenar o defAuditivaInfoDefic a partir do record
  'Rotina que armazena o valor defAuditivaInfoDefic
  Public Property HdefAuditivaInfoDefic() As String
    Get
      '
      HdefAuditivaInfoDefic = HmdefAuditivaInfoDefic
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdefAuditivaInfoDefic = Value
      '
    End Set
  End Property

  'Lista para armazenar o defMentalInfoDefic a partir do record
  'Rotina que armazena o valor defMentalInfoDefic
  Public Property HdefMentalInfoDefic() As String
    Get
      '
      HdefMentalInfoDefic = HmdefMentalInfoDefic
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdefMentalInfoDefic = Value
      '
    End Set
  End Property

  'Lista para armazenar o defIntelectualInfoDefic a partir do record
  'Rotina que armazena o valor defIntelectualInfoDefic
  Public Property HdefIntelectualInfoDefic() As String
    Get
      '
      HdefIntelectualInfoDefic = HmdefIntelectualInfoDefic
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdefIntelectualInfoDefic = Value
      '
    End Set
  End Property

  'Lista para armazenar o reabilitacaoInfoDefic a partir do record
  'Rotina que armazena o valor reabilitacaoInfoDefic
  Public Property HreabilitacaoInfoDefic() As String
    Get
      '
      HreabilitacaoInfoDefic = HmreabilitacaoInfoDefic
      '
    End Get
    Set(ByVal Value As String)
      '
      HmreabilitacaoInfoDefic = Value
      '
    End Set
  End Property

  'Lista para armazenar o ObservacaoInfoDefic a partir do record
  'Rotina que armazena o valor ObservacaoInfoDefic
  Public Property HObservacaoInfoDefic() As String
    Get
      '
      HObservacaoInfoDefic = HmObservacaoInfoDefic
      '
    End Get
    Set(ByVal Value As String)
      '
      HmObservacaoInfoDefic = Value
      '
    End Set
  End Property

  'Lista para armazenar o trabAposentado a partir do record
  'Rotina que armazena o valor trabAposentado
  Public Property HtrabAposentado() As String
    Get
      '
      HtrabAposentado = HmtrabAposentado
      '
    End Get
    Set(ByVal Value As String)
      '
      HmtrabAposentado = Value
      '
    End Set
  End Property

  'Lista para armazenar o fonePrincipalContato a partir do record
  'Rotina que armazena o valor fonePrincipalContato
  Public Property HfonePrincipalContato() As String
    Get
      '
      HfonePrincipalContato = HmfonePrincipalContato
      '
    End Get
    Set(ByVal Value As String)
      '
      HmfonePrincipalContato = Value
      '
    End Set
  End Property

  'Lista para armazenar o foneAlternativoContato a partir do record
  'Rotina que armazena o valor foneAlternativoContato
  Public Property HfoneAlternativoContato() As String
    Get
      '
      HfoneAlternativoContato = HmfoneAlternativoContato
      '
    End Get
    Set(ByVal Value As String)
      '
      HmfoneAlternativoContato = Value
      '
    End Set
  End Property

  'Lista para armazenar o emaiPrincipalContato a partir do record
  'Rotina que armazena o valor emaiPrincipalContato
  Public Property HemaiPrincipalContato() As String
    Get
      '
      HemaiPrincipalContato = HmemaiPrincipalContato
      '
    End Get
    Set(ByVal Value As String)
      '
      HmemaiPrincipalContato = Value
      '
    End Set
  End Property

  'Lista para armazenar o emaiAlternativoContato a partir do record
  'Rotina que armazena o valor emaiAlternativoContato
  Public Property HemaiAlternativoContato() As String
    Get
      '
      HemaiAlternativoContato = HmemaiAlternativoContato
      '
    End Get
    Set(ByVal Value As String)
      '
      HmemaiAlternativoContato = Value
      '
    End Set
  End Property

  'Lista para armazenar o tpRegimeTrab a partir do record
  'Rotina que armazena o valor tpRegimeTrab
  Public Property HtpRegimeTrab() As Short
    Get
      '
      HtpRegimeTrab = HmtpRegimeTrab
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmtpRegimeTrab = Value
      '
    End Set
  End Property

  'Lista para armazenar o tpRegimePrev a partir do record
  'Rotina que armazena o valor tpRegimePrev
  Public Property HtpRegimePrev() As Short
    Get
      '
      HtpRegimePrev = HmtpRegimePrev
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmtpRegimePrev = Value
      '
    End Set
  End Property

  'Lista para armazenar o nrRecINfPrelim a partir do record
  'Rotina que armazena o valor nrRecINfPrelim
  Public Property HnrRecINfPrelim() As String
    Get
      '
      HnrRecINfPrelim = HmnrRecINfPrelim
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrRecINfPrelim = Value
      '
    End Set
  End Property

  'Lista para armazenar o cadIni a partir do record
  'Rotina que armazena o valor cadIni
  Public Property HcadIni() As String
    Get
      '
      HcadIni = HmcadIni
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcadIni = Value
      '
    End Set
  End Property

  'Lista para armazenar o mtvAlter a partir do record
  'Rotina que armazena o valor mtvAlter
  Public Property HmtvAlter() As Integer
    Get
      '
      HmtvAlter = HmmtvAlter
      '
    End Get
    Set(ByVal Value As Integer)
      '
      HmmtvAlter = Value
      '
    End Set
  End Property

  'Lista para armazenar o DtAdmissao a partir do record
  'Rotina que armazena o valor DtAdmissao
  Public Property HDtAdmissao() As String
    Get
      '
      HDtAdmissao = HmdtAdmissao
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtAdmissao = Value
      '
    End Set
  End Property

  'Lista para armazenar o tpAdmissao a partir do record
  'Rotina que armazena o valor tpAdmissao
  Public Property HtpAdmissao() As Short
    Get
      '
      HtpAdmissao = HmtpAdmissao
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmtpAdmissao = Value
      '
    End Set
  End Property

  'Lista para armazenar o indAdmissao a partir do record
  'Rotina que armazena o valor indAdmissao
  Public Property HindAdmissao() As Short
    Get
      '
      HindAdmissao = HmindAdmissao
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmindAdmissao = Value
      '
    End Set
  End Property

  'Lista para armazenar o indPrimeiroEmprego a partir do record
  'Rotina que armazena o valor indPrimeiroEmprego
  Public Property HindPrimeiroEmprego() As String
    Get
      '
      HindPrimeiroEmprego = HmindPrimeiroEmprego
      '
    End Get
    Set(ByVal Value As String)
      '
      HmindPrimeiroEmprego = Value
      '
    End Set
  End Property

  'Lista para armazenar o tpRegimeJor a partir do record
  'Rotina que armazena o valor tpRegimeJor
  Public Property HtpRegimeJor() As Short
    Get
      '
      HtpRegimeJor = HmtpRegimeJor
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmtpRegimeJor = Value
      '
    End Set
  End Property

  'Lista para armazenar o natAtividade a partir do record
  'Rotina que armazena o valor natAtividade
  Public Property HnatAtividade() As Short
    Get
      '
      HnatAtividade = HmnatAtividade
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmnatAtividade = Value
      '
    End Set
  End Property

  'Lista para armazenar o mesdataBase a partir do record
  'Rotina que armazena o valor mesdataBase
  Public Property HmesdataBase() As Short
    Get
      '
      HmesdataBase = HmmesdataBase
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmmesdataBase = Value
      '
    End Set
  End Property

  'Lista para armazenar o cnpjSindCategProf a partir do record
  'Rotina que armazena o valor cnpjSindCategProf
  Public Property HcnpjSindCategProf() As String
    Get
      '
      HcnpjSindCategProf = HmcnpjSindCategProf
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcnpjSindCategProf = Value
      '
    End Set
  End Property

  'Lista para armazenar o optanteFGTS a partir do record
  'Rotina que armazena o valor optanteFGTS
  Public Property HoptanteFGTS() As Short
    Get
      '
      HoptanteFGTS = HmoptanteFGTS
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmoptanteFGTS = Value
      '
    End Set
  End Property

  'Lista para armazenar o DtOpcaoFGTS a partir do record
  'Rotina que armazena o valor DtOpcaoFGTS
  Public Property HdtOpcaoFGTS() As String
    Get
      '
      HdtOpcaoFGTS = HmdtOpcaoFGTS
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtOpcaoFGTS = Value
      '
    End Set
  End Property

  'Lista para armazenar o hipLeg a partir do record
  'Rotina que armazena o valor hipLeg
  Public Property HhipLeg() As Short
    Get
      '
      HhipLeg = HmhipLeg
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmhipLeg = Value
      '
    End Set
  End Property

  'Lista para armazenar o tpInscrAlocTemp a partir do record
  'Rotina que armazena o valor tpInscrAlocTemp
  Public Property HtpInscrAlocTemp() As Short
    Get
      '
      HtpInscrAlocTemp = HmtpInscrAlocTemp
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmtpInscrAlocTemp = Value
      '
    End Set
  End Property

  'Lista para armazenar o nrInscrAlocTemp a partir do record
  'Rotina que armazena o valor nrInscrAlocTemp
  Public Property HnrInscrAlocTemp() As String
    Get
      '
      HnrInscrAlocTemp = HmnrInscrAlocTemp
      '
    End Get
    Set(ByVal Value As String)
      '
      HmnrInscrAlocTemp = Value
      '
    End Set
  End Property

  'Lista para armazenar o cpfTrabSubstituido a partir do record
  'Rotina que armazena o valor cpfTrabSubstituido
  Public Property HcpfTrabSubstituidoTemp() As String
    Get
      '
      HcpfTrabSubstituidoTemp = HmcpfTrabSubstituidoTemp
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcpfTrabSubstituidoTemp = Value
      '
    End Set
  End Property

  'Lista para armazenar o matricTrabSubstituido a partir do record
  'Rotina que armazena o valor matricTrabSubstituido
  Public Property HmatricTrabSubstituidoTemp() As String
    Get
      '
      HmatricTrabSubstituidoTemp = HmmatricTrabSubstituidoTemp
      '
    End Get
    Set(ByVal Value As String)
      '
      HmmatricTrabSubstituidoTemp = Value
      '
    End Set
  End Property

  'Lista para armazenar o indProvimEstat a partir do record
  'Rotina que armazena o valor indProvimEstat
  Public Property HindProvimEstat() As Short
    Get
      '
      HindProvimEstat = HmindProvimEstat
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmindProvimEstat = Value
      '
    End Set
  End Property

  'Lista para armazenar o tpProvEstat a partir do record
  'Rotina que armazena o valor tpProvEstat
  Public Property HtpProvEstat() As Short
    Get
      '
      HtpProvEstat = HmtpProvEstat
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmtpProvEstat = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtNomeacaoEstat a partir do record
  'Rotina que armazena o valor dtNomeacaoEstat
  Public Property HdtNomeacaoEstat() As String
    Get
      '
      HdtNomeacaoEstat = HmdtNomeacaoEstat
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtNomeacaoEstat = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtPosseEstat a partir do record
  'Rotina que armazena o valor dtPosseEstat
  Public Property HdtPosseEstat() As String
    Get
      '
      HdtPosseEstat = HmdtPosseEstat
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtPosseEstat = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtExercicioEstat a partir do record
  'Rotina que armazena o valor dtExercicioEstat
  Public Property HdtExercicioEstat() As String
    Get
      '
      HdtExercicioEstat = HmdtExercicioEstat
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtExercicioEstat = Value
      '
    End Set
  End Property

  'Lista para armazenar o codCargo a partir do record  
  'Rotina que armazena o valor codCargo  
  Public Property HCodCargo() As String
    Get
      '
      HCodCargo = HmCodCargo
      '
    End Get
    Set(ByVal Value As String)
      '
      HmCodCargo = Value
      '
    End Set
  End Property

  'Lista para armazenar o codFuncao a partir do record
  'Rotina que armazena o valor codFuncao  
  Public Property HCodFuncao() As String
    Get
      '
      HCodFuncao = HmcodFuncao
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcodFuncao = Value
      '
    End Set
  End Property

  'Lista para armazenar o codCateg a partir do record
  'Rotina que armazena o valor codCateg  
  Public Property HcodCateg() As String
    Get
      '
      HcodCateg = HmcodCateg
      '
    End Get
    Set(ByVal Value As String)
      '
      HmcodCateg = Value
      '
    End Set
  End Property

  'Lista para armazenar o vlrSalFixo a partir do record
  'Rotina que armazena o valor vlrSalFixo
  Public Property HvlrSalFixo() As Double
    Get
      '
      HvlrSalFixo = HmvlrSalFixo
      '
    End Get
    Set(ByVal Value As Double)
      '
      HmvlrSalFixo = Value
      '
    End Set
  End Property

  'Lista para armazenar o unidSalFixo a partir do record
  'Rotina que armazena o valor unidSalFixo
  Public Property HunidSalFixo() As Short
    Get
      '
      HunidSalFixo = HmunidSalFixo
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmunidSalFixo = Value
      '
    End Set
  End Property

  'Lista para armazenar o descSalVariavel a partir do record
  'Rotina que armazena o valor descSalVariavel
  Public Property HdescSalVariavel() As String
    Get
      '
      HdescSalVariavel = HmdescSalVariavel
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdescSalVariavel = Value
      '
    End Set
  End Property

  'Lista para armazenar o tpContrato a partir do record
  'Rotina que armazena o valor tpContrato
  Public Property HtpContrato() As Short
    Get
      '
      HtpContrato = HmtpContrato
      '
    End Get
    Set(ByVal Value As Short)
      '
      HmtpContrato = Value
      '
    End Set
  End Property

  'Lista para armazenar o dtTermino a partir do record
  'Rotina que armazena o valor dtTermino
  Public Property HdtTermino() As String
    Get
      '
      HdtTermino = HmdtTermino
      '
    End Get
    Set(ByVal Value As String)
      '
      HmdtTermino = Value
      '
    End Set
  End Property

  'Lista para armazenar o clauAsseg a partir do record
  'Rotina que armazena o valor clauAsseg
  Public Property HclauAsseg() As String
    Get
      '
      HclauAsseg = HmclauAsseg
      '
    End Get
    Set(ByVal Value As String)
      '
      HmclauAsseg = Value
      '
    End Set
  End Property


  'Lista para armazenar o ObsContrTrab a partir do record
  'Rotina que armazena o valor ObsContrTrab
  Public Property HobsContrTrab0() As String
    Get
      '
      HobsContrTrab0 = HmobsContrTrab0
      '
    End Get
    Set(ByVal Value As String)
      '
      HmobsContrTrab0 = Value
      '
    End Set
  End Property

  'Lista para armazenar o ObsContrTrab a partir do record
  'Rotina que armazena o valor ObsContrTrab
  Public Property HobsContrTrab1() As String
    Get
      '
      HobsContrTrab1 = HmobsContrTrab1
      '
    End Get
    Set(ByVal Value As String)
      '
      HmobsContrTrab1 = Value
      '
    End Set
  End Property

  'Lista para armazenar o ObsContrTrab a partir do record
  'Rotina que armazena o valor ObsContrTrab
  Public Property HobsContrTrab2() As String
    Get
      '
      HobsContrTrab2 = HmobsContrTrab2
      '
    End Get
    Set(ByVal Value As String)
      '
      HmobsContrTrab2 = Value
      '
    End Set
  End Property

  'Lista para armazenar o ObsContrTrab a partir do record
  'Rotina que armazena o valor ObsContrTrab
  Public Property HobsContrTrab3() As String
    Get
      '
      HobsContrTrab3 = HmobsContrTrab3
      '
    End Get
    Set(ByVal Value As String)
      '
      HmobsContrTrab3 = Value
      '
    End Set
  End Property

  'Lista para armazenar o ObsContrTrab a partir do record
  'Rotina que armazena o valor ObsContrTrab
  Public Property HobsContrTrab4() As String
    Get
      '
      HobsContrTrab4 = HmobsContrTrab4
      '
    End Get
    Set(ByVal Value As String)
      '
      HmobsContrTrab4 = Value
      '
    End Set
  End Property

  'Lista para armazenar o ObsContrTrab a partir do record
  'Rotina que armazena o valor ObsContrTrab
  Public Property HobsContrTrab5() As String
    Get
      '
      HobsContrTrab5 = HmobsContrTrab5
      '
    End Get
    Set(ByVal Value As String)
      '
      HmobsContrTrab5 = Value
      '
    End Set
  End Property

  'Lista para armazenar o ObsContrTrab a partir do record
  'Rotina que armazena o valor ObsContrTrab
  Public Property HobsContrTrab6() As String
    Get
      '
      HobsContrTrab6 = HmobsContrTrab6
      '
    End Get
    Set(ByVal Value As String)
      '
      HmobsContrTrab6 = Value
      '
    End Set
  End Property

  'Lista para armazenar o ObsContrTrab a partir do record
  'Rotina que armazena o valor ObsContrTrab
  Public Property HobsContrTrab7() As String
    Get
      '
      HobsContrTrab7 = HmobsContrTrab7
      '
    End Get
    Set(ByVal Value As String)
      '
      HmobsContrTrab7 = Value
      '
    End Set
  End Property

  'Lista para armazenar o ObsContrTrab a partir do record
  'Rotina que armazena o valor ObsContrTrab
  Public Property HobsContrTrab8() As String
    Get
      '
      HobsContrTrab8 = HmobsContrTrab8
      '
    End Get
    Set(ByVal Value As String)
      '
      HmobsContrTrab8 = Value
      '
    End Set
  End Property

  ''' <summary>
  ''' Resets every history field (the H-prefixed ones) to its type's default. String fields become
  ''' an empty string, and Short, Integer and Double fields become zero. The current generation
  ''' fields such as mHoraGeracao, mCodEmpresa or mcpfTrab are never touched here. After the call
  ''' the object still holds the values of the generation in progress, and only the history side
  ''' reads as blank. The routine is Private, so only code inside this class can run it. Each
  ''' assignment stands alone and none reads another field, so the order of the lines carries no
  ''' meaning. What matters is that the list stays complete: a history field left out keeps whatever
  ''' was last assigned to it.
  ''' </summary>
  Private Sub sLimpaHistorico()
    '
    HmDataGeracao = ""
    ' On a fresh instance the string fields start as Nothing. After this call they hold an empty
    ' string instead. A check written as "Is Nothing" tells the two states apart, while
    ' String.IsNullOrEmpty treats both as blank.
    HmHoraGeracao = ""
    ' The company code is a String, so it is cleared to empty. The branch number on the next line
    ' is a Short and is cleared to zero.
    HmCodEmpresa = ""
    ' Zero is also the value a Short holds before any assignment. A cleared branch number
    ' therefore cannot be told apart from one that was never loaded, nor from a real branch stored
    ' as 0.
    HmNroFilial = 0
    ' The worker identifiers (cpfTrab, nisTrab, CodPessoa, chvIdentificacao, matricula) are all
    ' cleared in the same call. No identifier from an earlier record survives next to blank data
    ' from a later one.
    HmcpfTrab = ""
    HmnisTrab = ""
    ' HmCodPessoa is an Integer, so a plain 0 literal fits without any conversion.
    HmCodPessoa = 0
    HmchvIdentificacao = ""
    Hmmatricula = ""
    ' HmESTipoCategoria and HmESTipoVinculo are Short codes. After clearing they read 0, the same
    ' as a code genuinely stored as 0.
    HmESTipoCategoria = 0
    HmESTipoVinculo = 0
    ' The interval and generation dates are kept as strings. Clearing them to empty means nothing
    ' here parses or checks a date format, and a cleared date reads as an empty string, not as a
    ' minimum date.
    HmDtInicioIntervGeracao = ""
    HmDtFinalIntervGeracao = ""
    HmDtGeracao = ""
    ' HmIndExportacao and HmExportado become empty strings. Whatever marker a loader normally
    ' stores in them, after this call they match none of those markers.
    HmIndExportacao = ""
    HmExportado = ""
    ' HmEvento, Hmversao and HmidEvento are cleared together, so the event description of the
    ' history side is blank as a whole.
    HmEvento = ""
    Hmversao = ""
    HmidEvento = ""
    ' The indicator and the receipt number on the next line are cleared together. A receipt number
    ' from an earlier record never remains beside a reset indicator.
    HmindRetificacao = 0
    HmnrRecibo = ""
    ' HmtpAmb and HmprocEmi are Short codes that read 0 after clearing. HmverProc, two lines
    ' below, is a String and reads empty.
    HmtpAmb = 0
    HmprocEmi = 0
    HmverProc = ""
    ' HmtpInscricao and HmnrInscricao form a pair: one holds a Short code, the other a String
    ' number. Both are reset so neither half of the pair outlives the other.
    HmtpInscricao = 0
    HmnrInscricao = ""
    ' Name and change fields (nomeTrab, dtAlteracao, dtEf, dscAlt) are plain strings and become
    ' empty.
    HmnomeTrab = ""
    HmdtAlteracao = ""
    HmdtEf = ""
    HmdscAlt = ""
    ' HmSexo is a String while HmracaCor, HmestadoCivil and HmgrauInstrucao are Short. A cleared
    ' record therefore shows an empty sexo but zeros for the other three.
    Hmsexo = ""
    HmracaCor = 0
    HmestadoCivil = 0
    HmgrauInstrucao = 0
    ' The birth fields (date, municipality code, UF, country, nationality) are all strings. The
    ' municipality code, though numeric in look, is stored and cleared as text.
    HmdtNascto = ""
    HmcodMunicipioNascto = ""
    HmufNascto = ""
    HmpaisNascto = ""
    HmpaisNacionalidade = ""
    ' The parents' names are cleared like every other string field. They are not set to Nothing.
    HmnomeMae = ""
    HmnomePai = ""
    ' The document groups follow: Ctps, RIC, RG, RNE, OC and CNH. Each group keeps its number,
    ' issuer, dates and UF as strings, and every one of them is blanked so no partial document
    ' from an earlier record remains.
    HmnrCtps = ""
    HmserieCtps = ""
    HmufCtps = ""
    HmnrRIC = ""
    HmorgaoEmissorRIC = ""
    HmdtExpedicaoRIC = ""
    HmnrRG = ""
    HmorgaoEmissorRG = ""
    HmdtExpedicaoRG = ""
    HmnrRNE = ""
    HmorgaoEmissorRNE = ""
    HmdtExpedicaoRNE = ""
    HmnrOC = ""
    HmorgaoEmissorOC = ""
    HmdtExpedicaoOC = ""
    HmdtValidadeOC = ""
    ' The CNH group carries the most fields: number, expedition date, UF, validity, dtPriHab and
    ' category. All six are reset here.
    HmnrCNH = ""
    HmdtExpedicaoCNH = ""
    HmufCNH = ""
    HmdtValidadeCNH = ""
    HmdtPriHab = ""
    HmcategoriaCNH = ""
    ' The EndBR address block: street type, description, number, complement, bairro, CEP,
    ' municipality code and UF. All are strings and all become empty, the CEP and municipality
    ' code included.
    HmtpLogradouroEndBR = ""
    HmdescLogradouroEndBR = ""
    HmnrLogradouroEndBR = ""
    HmcomplementoEndBR = ""
    HmbairroEndBR = ""
    HmcepEndBR = ""
    HmcodMunicipioEndBR = ""
    HmufEndBR = ""
    ' The EndExt address block is cleared together with the EndBR block. After the call neither
    ' address form holds data, and a reader cannot infer which one the previous record used.
    HmpaisResidenciaEndExt = ""
    HmdescLogradouroEndExt = ""
    HmnrLogradouroEndExt = ""
    HmcomplementoEndExt = ""
    HmbairroEndExt = ""
    HmnomeCidadeEndExt = ""
    HmcodPostalEndExt = ""
    ' In the Estrang group only HmclassTrabEstrang is a Short and becomes 0. The date and the two
    ' flag fields next to it are strings and become empty.
    HmdtChegadaEstrang = ""
    HmclassTrabEstrang = 0
    HmcasadoBrEstrang = ""
    HmfilhosBrEstrang = ""
    ' The InfoDefic fields, including the observation, are all strings. A cleared value is an
    ' empty string, not any flag value the loader may use.
    HmdefMotoraInfoDefic = ""
    HmdefVisualInfoDefic = ""
    HmdefAuditivaInfoDefic = ""
    HmdefMentalInfoDefic = ""
    HmdefIntelectualInfoDefic = ""
    HmreabilitacaoInfoDefic = ""
    HmObservacaoInfoDefic = ""
    ' HmtrabAposentado is a String flag. Like the InfoDefic flags, it becomes empty instead of a
    ' yes or no value.
    HmtrabAposentado = ""
    ' The contact phones and e-mails are cleared as strings. The e-mail fields keep their names as
    ' declared, spelled "emai".
    HmfonePrincipalContato = ""
    HmfoneAlternativoContato = ""
    HmemaiPrincipalContato = ""
    HmemaiAlternativoContato = ""
    ' HmtpRegimeTrab and HmtpRegimePrev are Short codes that read 0 after clearing.
    HmtpRegimeTrab = 0
    HmtpRegimePrev = 0
    ' HmnrRecINfPrelim and HmcadIni are strings. HmmtvAlter, on the next line, is an Integer and
    ' gets 0.
    HmnrRecINfPrelim = ""
    HmcadIni = ""
    HmmtvAlter = 0
    ' In the admission block, HmdtAdmissao and HmindPrimeiroEmprego are strings. HmtpAdmissao,
    ' HmindAdmissao, HmtpRegimeJor, HmnatAtividade and HmmesdataBase are Short and become 0.
    HmdtAdmissao = ""
    HmtpAdmissao = 0
    HmindAdmissao = 0
    HmindPrimeiroEmprego = ""
    HmtpRegimeJor = 0
    HmnatAtividade = 0
    ' HmmesdataBase is a Short reset to 0, a value outside the 1 to 12 month range. A cleared
    ' month therefore never matches a real month number.
    HmmesdataBase = 0
    ' The union CNPJ is stored as text and cleared to empty. HmoptanteFGTS, next, is a Short and
    ' gets 0.
    HmcnpjSindCategProf = ""
    HmoptanteFGTS = 0
    HmdtOpcaoFGTS = ""
    ' HmhipLeg and the AlocTemp, substituido fields are cleared together. A temporary-allocation
    ' entry never survives partly filled.
    HmhipLeg = 0
    HmtpInscrAlocTemp = 0
    HmnrInscrAlocTemp = ""
    HmcpfTrabSubstituidoTemp = ""
    HmmatricTrabSubstituidoTemp = ""
    ' In the Estat block, the two Short indicators become 0 and the three dates become empty
    ' strings.
    HmindProvimEstat = 0
    HmtpProvEstat = 0
    HmdtNomeacaoEstat = ""
    HmdtPosseEstat = ""
    HmdtExercicioEstat = ""
    ' The cargo, funcao and categ codes are held as strings here, so they become empty rather than
    ' zero.
    HmCodCargo = ""
    HmcodFuncao = ""
    HmcodCateg = ""
    ' HmvlrSalFixo is a Double. 0.0 is exact in binary floating point, so a later "= 0" test on a
    ' cleared salary holds without any tolerance.
    HmvlrSalFixo = 0.0
    ' HmunidSalFixo is a Short unit code reset to 0. HmdescSalVariavel, next, is the text part of
    ' the salary and becomes empty.
    HmunidSalFixo = 0
    HmdescSalVariavel = ""
    ' HmtpContrato is a Short. HmdtTermino and HmclauAsseg are strings and become empty.
    HmtpContrato = 0
    HmdtTermino = ""
    HmclauAsseg = ""
    ' The LocTrab fields follow. The inscription type is a Short reset to 0, and the inscription
    ' number and address parts are strings reset to empty.
    HmtpInscricaoLocTrab = 0
    HmnrInscricaoLocTrab = ""
    ' The LocTrabDom address block (street, number, complement, bairro, CEP, municipality, UF) is
    ' blanked as a whole.
    HmtpLogradLocTrabDom = ""
    HmdscLogradLocTrabDom = ""
    HmnrLogradLocTrabDom = ""
    HmcomplementoLocTrabDom = ""
    HmbairroLocTrabDom = ""
    HmcepLocTrabDom = ""
    HmcodMunicLocTrabDom = ""
    HmufLocTrabDom = ""
    ' The Dom substitution fields (cpf, previous matricula, transfer date) are strings and become
    ' empty.
    HmcpfSubstituidoDom = ""
    HmmatricAntDom = ""
    HmdtTransfDom = ""
    ' HmqtdHorasTF is a Double reset to 0.0, and HmtpJornadaTF is a numeric code reset to 0. The
    ' description and day codes below are strings.
    HmqtdHorasTF = 0.0
    HmtpJornadaTF = 0
    HmdscTpJornadaTF = ""
    ' There is one jornada code per day slot (Seg, Ter, Qua, Qui, Sex, Sab, Dom) plus DiaVar. All
    ' eight are cleared, so no slot keeps a code from an earlier record.
    HmcodJornadaSegTFix = ""
    HmcodJornadaTerTFix = ""
    HmcodJornadaQuaTFix = ""
    HmcodJornadaQuiTFix = ""
    HmcodJornadaSexTFix = ""
    HmcodJornadaSabTFix = ""
    HmcodJornadaDomTFix = ""
    HmcodJornadaDiaVarTFix = ""
    ' The union CNPJ of the worker and the AlvJud process number are cleared as strings.
    HmcnpjSindTrabalhador = ""
    HmnrProcJudAlvJud = ""
    ' The previous-employer fields (CNPJ, start date, matricula, observation) are strings and all
    ' become empty.
    HmcnpjEmpregadorAnterior = ""
    HmdtInicioVinculoEmprAnterior = ""
    HmmatriculaEmpregadorAnterior = ""
    HmobservacaoEmprAnterior = ""
    ' The afast, deslig and ASO fields are strings, dates among them, and become empty.
    HmdtIniAfast = ""
    HmdtDeslig = ""
    HmdtAsoAdm = ""
    HmnrCrmAso = ""
    HmufCrmAso = ""
    ' The TSVDS origin fields (category, CNPJ, admission date, matricula) are all strings, the
    ' category code included.
    HmcodCategOrigemTSVDS = ""
    HmcnpjOrigemTSVDS = ""
    HmdtAdmissaoOrigemTSVDS = ""
    HmmatricOrigemTSVDS = ""
    ' In the Cedente block, the category, CNPJ, matricula and admission date are strings.
    ' HminfoOnusCedente, HmtpRegPrevCedente and HmtpRegTrabCedente get 0.
    HmcategOrigemCedente = ""
    HmcnpjCedente = ""
    HmmatriculaCedente = ""
    HmdtAdmissaoCedente = ""
    HminfoOnusCedente = 0
    HmtpRegPrevCedente = 0
    HmtpRegTrabCedente = 0
    ' The TSVES block starts here. Most fields are strings, but HmvlrBolsaTSVES is a Double reset
    ' to 0.0.
    HmnatEstagioTSVES = ""
    HmnivEstagioTSVES = ""
    HmareaAtuacaoTSVES = ""
    HmnrApoliceTSVES = ""
    HmvlrBolsaTSVES = 0.0
    HmdtPrevistoTerminoTSVES = ""
    ' The InstEns fields of TSVES: CNPJ, name, address, CEP, municipality and UF, all cleared as
    ' text.
    HmcnpjInstEnsinoTSVES = ""
    HmnomeRazaoInstEnsTSVES = ""
    HmdescLogradouroInstEnsTSVES = ""
    HmnrLogradouroInstEnsTSVES = ""
    HmbairroInstEnsTSVES = ""
    HmcepInstEnsTSVES = ""
    HmcodMunicipioInstEnsTSVES = ""
    HmufInstEnsTSVES = ""
    ' The AgInt fields of TSVES mirror the InstEns set and are cleared the same way, so neither of
    ' the two entities keeps leftover data.
    HmcnpjAgIntTSVES = ""
    HmnomeRazaoAgIntTSVES = ""
    HmdescLogradouroAgIntTSVES = ""
    HmnrLogradouroAgIntTSVES = ""
    HmbairroAgIntTSVES = ""
    HmcepAgIntTSVES = ""
    HmcodMunicipioAgIntTSVES = ""
    HmufAgIntTSVES = ""
    ' The TSVES coordinator's CPF and name are cleared last in that block.
    HmcpfCoordenadorTSVES = ""
    HmnomeCoordenadorTSVES = ""
    ' The remaining contract attributes (nmSoc, infoCota, justContr, the TomaServ and Aprend
    ' inscriptions, nrProcJud, codCarreira, tmpParc) are strings and become empty.
    HmnmSoc = ""
    HminfoCota = ""
    HmjustContr = ""
    HmnrInscrTomaServ = ""
    HmnrInscrAprend = ""
    HmnrProcJud = ""
    HmcodCarreira = ""
    HmtmpParc = ""
    ' HmtpInclContr, HmtpInscrTomaServ, HmtpInscrAprend and HmtpPlanRP are numeric codes reset to
    ' 0. Their matching numbers above are strings reset to empty.
    HmtpInclContr = 0
    HmtpInscrTomaServ = 0
    HmtpInscrAprend = 0
    HmtpPlanRP = 0
    ' HmdtIngrCarr is a date kept as text and is cleared to an empty string.
    HmdtIngrCarr = ""
    ' The contract observation is held in numbered slots, 0 through 20, and all 21 are blanked
    ' here. When this runs before a record is loaded, a record that fills fewer slots does not
    ' show text left in the higher slots by an earlier one.
    HmobsContrTrab0 = ""
    HmobsContrTrab1 = ""
    HmobsContrTrab2 = ""
    HmobsContrTrab3 = ""
    HmobsContrTrab4 = ""
    HmobsContrTrab5 = ""
    HmobsContrTrab6 = ""
    HmobsContrTrab7 = ""
    HmobsContrTrab8 = ""
    ' The clearing continues past slot 8 to slot 20. Any slot added later must get its own line
    ' here, or it would keep its last text across records.
    HmobsContrTrab9 = ""
    HmobsContrTrab10 = ""
    HmobsContrTrab11 = ""
    HmobsContrTrab12 = ""
    HmobsContrTrab13 = ""
    HmobsContrTrab14 = ""
    HmobsContrTrab15 = ""
    HmobsContrTrab16 = ""
    HmobsContrTrab17 = ""
    HmobsContrTrab18 = ""
    HmobsContrTrab19 = ""
    ' Slot 20 is the last one cleared. After this line every history field holds its empty or zero
    ' default.
    HmobsContrTrab20 = ""

  End Sub


#End Region

End Class
