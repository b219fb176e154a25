Option Strict Off
Option Explicit On
''' <summary>
''' A cycle start point: which Ciclo a schedule begins with for a given Compet.
''' </summary>
Friend Class o77IniCiclo

  '=========================================================================
  ' Classe:    o77IniCiclo
  ' Gerada em: 10/02/2003 12:25:01
  '
  ' Instancia objetos do tipo RecordSet para acessar a tabela:
  ' < nenhuma >
  '=========================================================================

  'objetos internos
  '~~~~~~~~~~~~~~~~~~~~

  Private Const ctObj As String = "o77IniCiclo"

  '------------------------------------------------------------------
  'atributos correspondentes as colunas da tabela
  Private mCodEmpHorario As String
  Private mCodHorario As String
  ''' <summary>
  ''' Compet is Integer, wider than the Short fields, so it can hold values past 32767.
  ''' </summary>
  Private mCompet As Integer
  Private mCiclo As Short

  'Propriedades para manipular os atributos (colunas da tabela)
  '**************************************************************

  Public Property CodEmpHorario() As String
    Get
      CodEmpHorario = mCodEmpHorario
    End Get
    Set(ByVal Value As String)
      mCodEmpHorario = Value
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


  Public Property Compet() As Integer
    Get
      Compet = mCompet
    End Get
    Set(ByVal Value As Integer)
      mCompet = Value
    End Set
  End Property


  Public Property Ciclo() As Short
    Get
      Ciclo = mCiclo
    End Get
    Set(ByVal Value As Short)
      mCiclo = Value
    End Set
  End Property


  ''' <summary>
  ''' Only the strings are initialised here. Compet and Ciclo start at 0.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    mCodEmpHorario = ""
    mCodHorario = ""
  End Sub

End Class
