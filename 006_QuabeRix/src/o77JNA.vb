' Stores a group code, a numeric code, two pairs of shift times, a third time pair, three workload
' numbers and four flags, each through a read-write property. Every value is kept as given: no
' property computes or checks anything, so the workload numbers and the Cruzada flag stay whatever
' the caller sets, even when the shift times change.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class o77JNA
	
	'=========================================================================
	' Classe:    o77JNA
	' Gerada em: 10/02/2003 12:25:01
	'
	' Instancia objetos do tipo RecordSet para acessar a tabela:
	' < nenhuma >
	'=========================================================================
	
  'objetos internos
  '~~~~~~~~~~~~~~~~~~~~
  
	Private Const ctObj As String = "o77JNA"
  
  '------------------------------------------------------------------
  'atributos correspondentes as colunas da tabela
  Private mCodGrupo As String
  Private mCodJornada As Short
  Private mTurno1Inicio As Short
  Private mTurno1Fim As Short
  Private mTurno2Inicio As Short
  Private mTurno2Fim As Short
  Private mSabadoInicio As Short
  Private mSabadoFim As Short
  Private mDRSemanal As Short
  Private mCHJornada As Short
  Private mCHT1 As Short
  Private mCHT2 As Short
  Private mTurnoUnico As Boolean
  Private mCruzada As Boolean
  Private mCompensatoria As Boolean
  Private mIntervPreAssinalado As Boolean
  Private mCodigoCJEF As Short
  
	'Propriedades para manipular os atributos (colunas da tabela)
	'**************************************************************
	
  Public Property CodGrupo() As String
    Get
      CodGrupo = mCodGrupo
    End Get
    Set(ByVal Value As String)
      mCodGrupo = Value
    End Set
  End Property
  
  ''' <summary>
  ''' The property is a String over a Short field, so with Option Strict Off the setter converts the
  ''' text: "12" stores 12, while text that is not a number, such as "", raises
  ''' InvalidCastException. The getter returns the number as text.
  ''' </summary>
  Public Property CodJornada() As String
    Get
      CodJornada = mCodJornada
    End Get
    Set(ByVal Value As String)
      mCodJornada = Value
    End Set
  End Property
  
  Public Property TUnico() As Boolean
    Get
      TUnico = mTurnoUnico
    End Get
    Set(ByVal Value As Boolean)
      mTurnoUnico = Value
    End Set
  End Property
  
  ''' <summary>
  ''' CHJornada, CHT1 and CHT2 are plain stored values; nothing here derives them from the shift
  ''' times, so setting T1Entrada or T1Saida does not update them.
  ''' </summary>
  Public Property CHJornada() As Short
    Get
      CHJornada = mCHJornada
    End Get
    Set(ByVal Value As Short)
      mCHJornada = Value
    End Set
  End Property
  
   Public Property CHT1() As Short
    Get
      CHT1 = mCHT1
    End Get
    Set(ByVal Value As Short)
      mCHT1 = Value
    End Set
  End Property
  
  Public Property CHT2() As Short
    Get
      CHT2 = mCHT2
    End Get
    Set(ByVal Value As Short)
      mCHT2 = Value
    End Set
  End Property
  
  ''' <summary>
  ''' T1Entrada, T1Saida, T2Entrada and T2Saida read and write mTurno1Inicio, mTurno1Fim,
  ''' mTurno2Inicio and mTurno2Fim.
  ''' </summary>
  Public Property T1Entrada() As Short
    Get
      T1Entrada = mTurno1Inicio
    End Get
    Set(ByVal Value As Short)
      mTurno1Inicio = Value
    End Set
  End Property
  
  Public Property T1Saida() As Short
    Get
      T1Saida = mTurno1Fim
    End Get
    Set(ByVal Value As Short)
      mTurno1Fim = Value
    End Set
  End Property
  
  Public Property T2Entrada() As Short
    Get
      T2Entrada = mTurno2Inicio
    End Get
    Set(ByVal Value As Short)
      mTurno2Inicio = Value
    End Set
  End Property
  
  Public Property T2Saida() As Short
    Get
      T2Saida = mTurno2Fim
    End Get
    Set(ByVal Value As Short)
      mTurno2Fim = Value
    End Set
  End Property
  
  ''' <summary>
  ''' JCEntrada and JCSaida read and write mSabadoInicio and mSabadoFim, so the property names
  ''' differ from the field names.
  ''' </summary>
  Public Property JCEntrada() As Short
    Get
      JCEntrada = mSabadoInicio
    End Get
    Set(ByVal Value As Short)
      mSabadoInicio = Value
    End Set
  End Property
  
  Public Property JCSaida() As Short
    Get
      JCSaida = mSabadoFim
    End Get
    Set(ByVal Value As Short)
      mSabadoFim = Value
    End Set
  End Property
  
  Public Property DRSemanal() As Short
    Get
      DRSemanal = mDRSemanal
    End Get
    Set(ByVal Value As Short)
      mDRSemanal = Value
    End Set
  End Property
  
  ''' <summary>
  ''' Cruzada is a stored flag; unlike o77HorarioJornada.isCruzada, it is not worked out from the
  ''' shift times.
  ''' </summary>
  Public Property Cruzada() As Boolean
    Get
      Cruzada = mCruzada
    End Get
    Set(ByVal Value As Boolean)
      mCruzada = Value
    End Set
  End Property
  
  Public Property Compensatoria() As Boolean
    Get
      Compensatoria = mCompensatoria
    End Get
    Set(ByVal Value As Boolean)
      mCompensatoria = Value
    End Set
  End Property
  
  Public Property CodigoCJEF() as short
    Get
      CodigoCJEF = mCodigoCJEF
    End Get
    Set(ByVal Value as Short)
      mCodigoCJEF = Value
    End Set
  End Property

  Public Property IntervPreAssinalado() As Boolean
    Get
      IntervPreAssinalado = mIntervPreAssinalado
    End Get
    Set(value As Boolean)
      mIntervPreAssinalado = value
    End Set
  End Property

  ''' <summary>
  ''' The body is empty; New calls it last, after every field has its starting value.
  ''' </summary>
  Private Sub Class_Initialize_VB6()
  '================================
  End Sub
  
  ''' <summary>
  ''' Sets every field explicitly except mCodJornada, which stays at its default of 0, so CodJornada
  ''' reads back as "0" until it is set.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    mCodGrupo = ""
    mTurno1Inicio = 0
    mTurno1Fim = 0
    mTurno2Inicio = 0
    mTurno2Fim = 0
    mSabadoInicio = 0
    mSabadoFim = 0
    mDRSemanal = 0
    mCHJornada = 0
    mCHT1 = 0
    mCHT2 = 0
    mTurnoUnico = False
    mCruzada = False
    mCompensatoria = False
    ' IntervPreAssinalado is the only flag that starts True; TUnico, Cruzada and Compensatoria
    ' start False.
    mIntervPreAssinalado = True
    mCodigoCJEF = 0

    Class_Initialize_VB6
  End Sub
End Class
