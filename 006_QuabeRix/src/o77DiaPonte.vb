Imports ADODB
Imports VBLibrary
''' <summary>
''' Data holder for one person's DiaPonte row, plus Matricula, Nome and competence/index bounds from
''' auxiliary tables. VB names are case-insensitive, so callers may write inicio, Inicio or FIM in
''' any casing and reach the same properties.
''' </summary>
Friend Class o77DiaPonte

  Private Const ctObj As String = "o77DiaPonte"

  ''' <summary>
  ''' DataPte, Inicio and Fim are kept as text, so ordering and range checks are left to callers. A
  ''' string comparison orders dates correctly only if their stored format sorts that way. Nothing
  ''' here checks that Inicio precedes Fim.
  ''' </summary>
  Private mDataPte As String = ""
  Private mCodPessoa As Integer
  Private mInicio As String = ""
  Private mFim As String = ""
  ''' <summary>
  ''' Horas and HorasDebito are Short, so each is limited to -32768..32767. Converting a larger
  ''' value to Short raises an overflow before the setter runs. No relation between the two values
  ''' is enforced here.
  ''' </summary>
  Private mHoras As Short
  Private mHorasDebito As Short

  ' Propriedades dos banco de dados auxiliar 
  Private mMatricula As Integer
  Private mNome As String = ""
  ''' <summary>
  ''' Competence is text here, while o77DiaOcorrencia and o77DiaPonto hold it as an Integer. Moving
  ''' a value between these classes therefore needs an explicit conversion, and that conversion
  ''' fails on text that is not numeric.
  ''' </summary>
  Private mCompetInicio As String = ""
  Private mIndiceInicio As Short
  Private mCompetFim As String = ""
  Private mIndiceFim As Short

  ' Propriedades Novas
  Private mSaldoPago As Short


  ' ************************************************************************************
  ' Name: DataPte
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonte
  ' ************************************************************************************
  Public Property DataPte() As String

    Get
            DataPte = mDataPte
        End Get
    Set(ByVal Value As String)
            mDataPte = Value
        End Set

  End Property

  ' ************************************************************************************
  ' Name: CodPessoa
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonte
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
  ' Name: Inicio
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonte
  ' ************************************************************************************
  Public Property inicio() As String
    Get
            inicio = mInicio
        End Get
    Set(ByVal Value As String)
            mInicio = Value
        End Set
  End Property

  ' ************************************************************************************
  ' Name: Fim
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonte
  ' ************************************************************************************
  Public Property FIM() As String

    Get
            FIM = mFim
        End Get
    Set(ByVal Value As String)
            mFim = Value
        End Set

  End Property

  ' ************************************************************************************
  ' Name: Horas
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonte
  ' ************************************************************************************
  Public Property Horas() As Short

    Get
            Horas = mHoras
        End Get
    Set(ByVal Value As Short)
            mHoras = Value
        End Set

  End Property

  ' ************************************************************************************
  ' Name: HorasDebito
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonte
  ' ************************************************************************************
  Public Property HorasDebito() As Short

    Get
            HorasDebito = mHorasDebito
        End Get
    Set(ByVal Value As Short)
            mHorasDebito = Value
        End Set

  End Property

  ' ************************************************************************************
  ' Name: Matricula
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela auxiliar
  ' ************************************************************************************
  Public Property Matricula() As Integer

    Get
            Matricula = mMatricula
        End Get
    Set(ByVal Value As Integer)
            mMatricula = Value
        End Set

  End Property

  ' ************************************************************************************
  ' Name: Nome
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela auxiliar
  ' ************************************************************************************
  Public Property Nome() As String

    Get
            Nome = mNome
        End Get
    Set(ByVal Value As String)
            mNome = Value
        End Set

  End Property

  ' ************************************************************************************
  ' Name: CompetInicio
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela auxiliar
  ' ************************************************************************************
  Public Property CompetInicio() As String

    Get
            CompetInicio = mCompetInicio
        End Get
    Set(ByVal Value As String)
            mCompetInicio = Value
        End Set

  End Property

  ' ************************************************************************************
  ' Name: CompetFim
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela auxiliar
  ' ************************************************************************************
    Public Property CompetFim() As String

        Get
            CompetFim = mCompetFim
        End Get
        Set(ByVal Value As String)
            mCompetFim = Value
        End Set

    End Property

  ' ************************************************************************************
  ' Name: IndiceInicio
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela auxiliar
  ' ************************************************************************************
  Public Property IndiceInicio() As Short

    Get
            IndiceInicio = mIndiceInicio
        End Get
    Set(ByVal Value As Short)
            mIndiceInicio = Value
        End Set

  End Property

  ' ************************************************************************************
  ' Name: IndiceFim
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela auxiliar
  ' ************************************************************************************
  Public Property IndiceFim() As Short
    Get
            IndiceFim = mIndiceFim
        End Get
    Set(ByVal Value As Short)
            mIndiceFim = Value
        End Set
  End Property

  ' ************************************************************************************
  ' Name: SaldoPago
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonte
  ' ************************************************************************************
    Public Property SaldoPago() As Short
        Get
            SaldoPago = mSaldoPago
        End Get
        Set(ByVal Value As Short)
            ' SaldoPago is stored as given and is not linked to Horas or HorasDebito.
            mSaldoPago = Value
        End Set
    End Property

End Class
