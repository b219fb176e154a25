' Carries a company code, a group code, a schedule code, two description strings and three
' workload figures held as Double, each behind a read-write property. It has no logic of its own:
' callers fill it through the properties and read the same values back unchanged.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class o77HorarioPessoa

  '=========================================================================
  ' Classe:    o77HorarioPessoa
  ' Gerada em: 05/12/2002 08:56:07
  '
  ' Instancia objetos do tipo RecordSet para acessar a tabela:
  ' < nenhuma >
  '=========================================================================

  'objetos internos
  '~~~~~~~~~~~~~~~~~~~~

  Private Const ctObj As String = "o77HorarioPessoa:"
  Private Const ctErr As String = "MITADEX"

  '------------------------------------------------------------------
  'atributos correspondentes as colunas da tabela
  Private mCodEmpresa As String
  Private mCodGrupo As String
  ''' <summary>
  ''' The three CH values are Double, unlike the Short minute fields in o77HorarioJornada, so
  ''' fractional amounts are kept without rounding to a whole number.
  ''' </summary>
  Private mCHMensal As Double
  Private mCHSemanal As Double
  Private mCHDiaria As Double
  Private mCodHorario As String
  Private mDescricao As String
  Private mDescricaoGrupo As String

  'Propriedades para manipular os atributos (colunas da tabela)
  '**************************************************************

  Public Property CodEmpresa() As String
    Get
      CodEmpresa = mCodEmpresa
    End Get
    Set(ByVal Value As String)
      mCodEmpresa = Value
    End Set
  End Property


  Public Property CodGrupo() As String
    Get
      CodGrupo = mCodGrupo
    End Get
    Set(ByVal Value As String)
      mCodGrupo = Value
    End Set
  End Property


  Public Property CHMensal() As Double
    Get
      CHMensal = mCHMensal
    End Get
    Set(ByVal Value As Double)
      mCHMensal = Value
    End Set
  End Property


  Public Property CHSemanal() As Double
    Get
      CHSemanal = mCHSemanal
    End Get
    Set(ByVal Value As Double)
      mCHSemanal = Value
    End Set
  End Property


  Public Property CHDiaria() As Double
    Get
      CHDiaria = mCHDiaria
    End Get
    Set(ByVal Value As Double)
      mCHDiaria = Value
    End Set
  End Property


  Public Property CodHorario() As String
    Get
      CodHorario = mCodHorario
    End Get
    Set(ByVal Value As String)
      mCodHorario = Value
    End Set
  End Property


  Public Property Descricao() As String
    Get
      Descricao = mDescricao
    End Get
    Set(ByVal Value As String)
      mDescricao = Value
    End Set
  End Property


  Public Property DescricaoGrupo() As String
    Get
      DescricaoGrupo = mDescricaoGrupo
    End Get
    Set(ByVal Value As String)
      mDescricaoGrupo = Value
    End Set
  End Property


  ''' <summary>
  ''' All five strings start as empty strings, so no string getter returns Nothing on a new object;
  ''' the three Double fields are not set here and start at 0.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    mCodEmpresa = ""
    mCodGrupo = ""
    mCodHorario = ""
    mDescricao = ""
    mDescricaoGrupo = ""
 End Sub

End Class
