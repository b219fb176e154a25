Imports ADODB
'=======================================================================================
' Classe de dados referente aos Grupos de Horários
'
' Rotinas:    Frequência Diversos > Controle de Escala  - Ajuste de Horários ( Manutenção - Cadastro de Grupos/Tipos de Horários )
'=======================================================================================
''' <summary>
''' Schedule group with CHMensal, CHSemanal and CHDiaria. The three are set independently, and
''' nothing here keeps them consistent with one another.
''' </summary>
Friend Class o77GrupoHorario

  ''' <summary>
  ''' The trailing colon is part of the tag, so text built from ctObj already carries its separator.
  ''' </summary>
  Private Const ctObj As String = "o77GrupoHorario:"
  ''' <summary>
  ''' ctErr is a fixed tag separate from ctObj. Unlike ctObj, it does not name the class.
  ''' </summary>
  Private Const ctErr As String = "MITADEX"

  Private mCodGrupo As String = ""
  Private mDescricao As String = ""
  ''' <summary>
  ''' Doubles keep fractional values, unlike o77Horario.CHDiaria, which exposes only a Short.
  ''' </summary>
  Private mCHMensal As Double
  Private mCHSemanal As Double
  Private mCHDiaria As Double


  ' ************************************************************************************
  ' Name: CodGrupo
  ' Tipo: Property Let/Get
  ' ************************************************************************************
  '
  ' Parametros de Entrada
  ' Propriedade
  '
  '
  ' Descricao
  ' A propriedade CodGrupo para ler ou setar o valor codGrupo da classe.
  '
  Public Property CodGrupo() As String
    Get
      CodGrupo = mCodGrupo
    End Get
    Set(ByVal Value As String)
      mCodGrupo = Value
    End Set
  End Property


  ' ************************************************************************************
  ' Name: Descricao
  ' Tipo: Property Let/Get
  ' ************************************************************************************
  '
  ' Parametros de Entrada
  ' Propriedade
  '
  '
  ' Descricao
  ' A propriedade Descricao ler ou setar o valor Descricao da classe.
  '
  Public Property Descricao() As String
    Get
      Descricao = mDescricao
    End Get
    Set(ByVal Value As String)
      mDescricao = Value
    End Set
  End Property


  ' ************************************************************************************
  ' Name: CHMensal
  ' Tipo: Property Let/Get
  ' ************************************************************************************
  '
  ' Parametros de Entrada
  ' Propriedade
  '
  '
  ' Descricao
  ' A propriedade CHMensal ler ou setar o valor CHMensal da classe.
  '
  Public Property CHMensal() As Double
    Get
      CHMensal = mCHMensal
    End Get
    Set(ByVal Value As Double)
      mCHMensal = Value
    End Set
  End Property

  ' ************************************************************************************
  ' Name: CHSemanal
  ' Tipo: Property Let/Get
  ' ************************************************************************************
  '
  ' Parametros de Entrada
  ' Propriedade
  '
  '
  ' Descricao
  ' A propriedade CHSemanal  ler ou setar o valor CHSemanal  da classe.
  '
  Public Property CHSemanal() As Double
    Get
      CHSemanal = mCHSemanal
    End Get
    Set(ByVal Value As Double)
      mCHSemanal = Value
    End Set
  End Property


  ' ************************************************************************************
  ' Name: CHDiaria
  ' Tipo: Property Let/Get
  ' ************************************************************************************
  '
  ' Parametros de Entrada
  ' Propriedade
  '
  '
  ' Descricao
  ' A propriedade CHDiaria  ler ou setar o valor CHDiaria da classe.
  '
  Public Property CHDiaria() As Double
    Get
      CHDiaria = mCHDiaria
    End Get
    Set(ByVal Value As Double)
      mCHDiaria = Value
    End Set
  End Property


End Class
