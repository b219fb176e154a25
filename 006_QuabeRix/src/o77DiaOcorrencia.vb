Imports ADODB
Imports VBLibrary
''' <summary>
''' Data holder for one DiaOcorr row plus employee fields read from other tables. Every setter
''' stores its value unchanged, with no range or format check, and no field is derived from another.
''' </summary>
Friend Class o77DiaOcorrencia

  Private Const ctObj As String = "o77DiaOcorrencia"

  '**************************************
  ' Propriedades da Tabela >> DiaOcorr
  '**************************************
  Private mCodPessoa As Integer
  ''' <summary>
  ''' Competencia and Indice are plain numbers here. No date arithmetic or validation is applied to
  ''' them, so callers must supply matching values.
  ''' </summary>
  Private mCompetencia As Integer
  Private mCodOcorrencia As Short
  Private mIndice As Short
  ''' <summary>
  ''' This field backs ValorOcorrencia. The property name differs from the field name, so search by
  ''' the property name when tracing where the value is used.
  ''' </summary>
  Private mValor As Short
  ''' <summary>
  ''' This field backs ValorAbonado. It is set independently of ValorOcorrencia, and nothing here
  ''' keeps the abated amount within the occurrence amount.
  ''' </summary>
  Private mAbono As Short
  ''' <summary>
  ''' String fields default to empty, so a fresh instance returns an empty string, not Nothing,
  ''' until a value is assigned.
  ''' </summary>
  Private mJustificativa As String = ""

  '**************************************
  ' Propriedades das Tabelas Auxiliares
  '**************************************
  'Dados do Funcionario
  Private mCodLotacao As String = ""
  Private mSindicato As String = ""
  Private mTpPessoa As String = ""


  ' ************************************************************************************
  ' Name: CodPessoa
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela PessoaFis
  ' ************************************************************************************
  Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Competencia  
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaOcorr
  ' ************************************************************************************
  Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Indice  
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaOcorr
  ' ************************************************************************************
  Public Property Indice() As Short
        Get
            Indice = mIndice
        End Get
        Set(ByVal Value As Short)
            mIndice = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: CodOcorrencia
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaOcorr
  ' ************************************************************************************
  Public Property CodOcorrencia() As crEnumOcorrenciaPonto
        Get
            ' The property is typed as crEnumOcorrenciaPonto while the field is a Short, so the
            ' value is converted on every get and set. Any enum value assigned must fit in a Short
            ' (-32768 to 32767).
            CodOcorrencia = mCodOcorrencia
        End Get
        Set(ByVal Value As crEnumOcorrenciaPonto)
            mCodOcorrencia = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: ValorOcorrencia
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaOcorr
  ' ************************************************************************************
  Public Property ValorOcorrencia() As Short
        Get
            ValorOcorrencia = mValor
        End Get
        Set(ByVal Value As Short)
            mValor = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: ValorAbonado
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaOcorr
  ' ************************************************************************************
  Public Property ValorAbonado() As Short
        Get
            ValorAbonado = mAbono
        End Get
        Set(ByVal Value As Short)
            mAbono = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Justificativa
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaOcorr
  ' ************************************************************************************
  Public Property Justificativa() As String
        Get
            Justificativa = mJustificativa
        End Get
        Set(ByVal Value As String)
            mJustificativa = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: CodLotacao
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaOcorr
  ' ************************************************************************************
  Public Property CodLotacao() As String
        Get
            CodLotacao = mCodLotacao
        End Get
        Set(ByVal Value As String)
            mCodLotacao = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Sindicato
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaOcorr
  ' ************************************************************************************
  Public Property Sindicato() As String
        Get
            Sindicato = mSindicato
        End Get
        Set(ByVal Value As String)
            mSindicato = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: TpPessoa
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaOcorr
  ' ************************************************************************************
  Public Property TpPessoa() As String
        Get
            TpPessoa = mTpPessoa
        End Get
        Set(ByVal Value As String)
            mTpPessoa = Value
        End Set
    End Property

End Class
