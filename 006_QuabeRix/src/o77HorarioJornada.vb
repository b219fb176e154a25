' Holds one schedule entry of up to two shifts per day and derives facts from it: isCruzada tells
' whether the hours run past midnight, CalculaCHTurno returns a shift span or the daily span in
' minutes, and GetDescricaoJornada turns the times into text. All three read the same four shift
' fields, and they use 0 to mark a time that is not filled in. The interval, type, cycle and code
' fields are only stored and returned, and no method here reads them. Until the properties are set
' every time is 0, so isCruzada returns False, CalculaCHTurno returns 0 and GetDescricaoJornada
' returns an empty string.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary


Friend Class o77HorarioJornada
	
	'=========================================================================
	' Classe:    o77HorarioJornada
	' Gerada em: 28/05/2003 17:14:34
	'
	' Instancia objetos do tipo RecordSet para acessar a tabela:
	' < nenhuma >
	'=========================================================================
	
  'objetos internos
  '~~~~~~~~~~~~~~~~~~~~
  
	Private Const ctObj As String = "o77HorarioJornada"
  
  '------------------------------------------------------------------
  'atributos correspondentes as colunas da tabela
  Private mCodHorario As String
  Private mCiclo As Short
  Private mDiaSemana As Short
  ''' <summary>
  ''' The four shift times are counts of minutes from midnight: the methods below divide them by 60
  ''' for hours and wrap negative spans by adding 1440.
  ''' </summary>
  Private mTurno1Inicio As Short
  Private mTurno1Fim As Short
  Private mTurno2Inicio As Short
  Private mTurno2Fim As Short
  Private mFolga As Short
  Private mDispensaCalendario As Short
  Private mInterv1Ini As Short
  Private mInterv1Fim As Short
  Private mInterv2Ini As Short
  Private mInterv2Fim As Short
  Private mDurInterv1 As Short
  Private mDurInterv2 As Short
  Private mTipoIntervalo1 As Short
  Private mTipoIntervalo2 As Short
  Private mTUHorasTrab As Short
  Private mTUInterv As Short
  
	
	'Propriedades para manipular os atributos (colunas da tabela)
	'**************************************************************
	Public Property CodHorario() As String
		Get
			CodHorario = mCodHorario
		End Get
		Set(ByVal Value As String)
			mCodHorario = Value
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
	
	Public Property DiaSemana() As Short
		Get
			DiaSemana = mDiaSemana
		End Get
		Set(ByVal Value As Short)
			mDiaSemana = Value
		End Set
	End Property
	
	Public Property T1Inicio() As Short
		Get
			T1Inicio = mTurno1Inicio
		End Get
		Set(ByVal Value As Short)
			mTurno1Inicio = Value
		End Set
	End Property
	
	Public Property T1Fim() As Short
		Get
			T1Fim = mTurno1Fim
		End Get
		Set(ByVal Value As Short)
			mTurno1Fim = Value
		End Set
	End Property
	
	Public Property T2Inicio() As Short
		Get
			T2Inicio = mTurno2Inicio
		End Get
		Set(ByVal Value As Short)
			mTurno2Inicio = Value
		End Set
	End Property
	
	Public Property T2Fim() As Short
		Get
			T2Fim = mTurno2Fim
		End Get
		Set(ByVal Value As Short)
			mTurno2Fim = Value
		End Set
	End Property
	
	Public Property Folga() As Short
		Get
			Folga = mFolga
		End Get
		Set(ByVal Value As Short)
			mFolga = Value
		End Set
	End Property
	
	Public Property DispensaCalendario() As Short
		Get
			DispensaCalendario = mDispensaCalendario
		End Get
		Set(ByVal Value As Short)
			mDispensaCalendario = Value
		End Set
	End Property
	
	Public Property Interv1Ini() As Short
		Get
			Interv1Ini = mInterv1Ini
		End Get
		Set(ByVal Value As Short)
			mInterv1Ini = Value
		End Set
	End Property
	
	Public Property Interv2Ini() As Short
		Get
			Interv2Ini = mInterv2Ini
		End Get
		Set(ByVal Value As Short)
			mInterv2Ini = Value
		End Set
	End Property
	
	Public Property Interv1fim() As Short
		Get
			Interv1fim = mInterv1Fim
		End Get
		Set(ByVal Value As Short)
			mInterv1Fim = Value
		End Set
	End Property
	
	Public Property Interv2fim() As Short
		Get
			Interv2fim = mInterv2Fim
		End Get
		Set(ByVal Value As Short)
			mInterv2Fim = Value
		End Set
	End Property
	
	Public Property DurInterv1() As Short
		Get
			DurInterv1 = mDurInterv1
		End Get
		Set(ByVal Value As Short)
			mDurInterv1 = Value
		End Set
	End Property
	
	Public Property DurInterv2() As Short
		Get
			DurInterv2 = mDurInterv2
		End Get
		Set(ByVal Value As Short)
			mDurInterv2 = Value
		End Set
	End Property
	
	Public Property TipoIntervalo1() As Short
		Get
			TipoIntervalo1 = mTipoIntervalo1
		End Get
		Set(ByVal Value As Short)
			mTipoIntervalo1 = Value
		End Set
	End Property
	
	Public Property TipoIntervalo2() As Short
		Get
			TipoIntervalo2 = mTipoIntervalo2
		End Get
		Set(ByVal Value As Short)
			mTipoIntervalo2 = Value
		End Set
	End Property
	
	Public Property TUHorasTrab() As Short
		Get
			TUHorasTrab = mTUHorasTrab
		End Get
		Set(ByVal Value As Short)
			mTUHorasTrab = Value
		End Set
	End Property
	
	Public Property TUInterv() As Short
		Get
			TUInterv = mTUInterv
		End Get
		Set(ByVal Value As Short)
			mTUInterv = Value
		End Set
	End Property
	
	
	Public Function isCruzada() As Boolean
		
    ' Starts False, and each check below can only switch it to True, so one crossing is enough.
    isCruzada = False
		
		' Turn 1 crosses midnight when it ends earlier on the clock than it starts, e.g. 1320 to
		' 360 (22:00 to 06:00).
		If mTurno1Fim < mTurno1Inicio Then
      isCruzada = True
		End If

		' A zero start means there is no second shift, so its checks are skipped.
		If mTurno2Inicio <> 0 Then
			' An end of exactly 1440 is 24:00 rather than a minute inside the day, so it also
			' counts as crossing.
			If (mTurno2Fim < mTurno2Inicio) Or (mTurno2Fim = 1440) Then
        isCruzada = True
			ElseIf mTurno1Inicio > mTurno2Fim Then 
        isCruzada = True
			End If
		End If
		
	End Function
	
	''' <summary>
	''' A pTurno of 1 or 2 returns that shift alone as end minus start. Any other value
	''' returns the daily total. Every branch adds 1440 to a negative span.
	''' </summary>
	Public Function CalculaCHTurno(ByVal pTurno As Short) As Short
		'retorna a carga horaria de determinado plantao
		
		Dim dblT1 As Double
		Dim dblT2 As Double
		
		' Both start at 0, so the single-shift branches can share the final sum and the shift not
		' asked for adds nothing.
		dblT1 = 0
		dblT2 = 0
		
    'turno 1
		If pTurno = 1 Then
			'se horarios nao preenchidos
      If (mTurno1Inicio = 0) Or (mTurno1Fim = 0) Then
        ' Either time at 0 counts as not filled, so a shift that starts exactly at 00:00 also
        ' yields 0.
        CalculaCHTurno = 0
        Exit Function
			End If
			' Example: 1320 to 360 gives 360 - 1320 = -960, and adding 1440 gives 480 minutes.
			dblT1 = mTurno1Fim - mTurno1Inicio
			If dblT1 < 0 Then
        dblT1 = dblT1 + (24 * 60)
			End If
			
      'turno 2
		ElseIf pTurno = 2 Then 
			'se horarios nao preenchidos
			If (mTurno2Inicio = 0) Or (mTurno2Fim = 0) Then
        CalculaCHTurno = 0
        Exit Function
			End If
			dblT2 = mTurno2Fim - mTurno2Inicio
			If dblT2 < 0 Then
        dblT2 = dblT2 + (24 * 60)
			End If
			
      'Carga Horaria Diaria
		Else
      ' For the daily total only turn 1's start has to be filled; a missing turn 1 end or a
      ' missing turn 2 start makes that part 0 instead of ending the call.
      If mTurno1Inicio = 0 Then
        CalculaCHTurno = 0
        Exit Function
			End If
			
			If mTurno1Fim <> 0 Then
        dblT1 = mTurno1Fim - mTurno1Inicio
			Else
        dblT1 = 0
			End If
			
			
			If mTurno2Inicio <> 0 Then
        dblT2 = mTurno2Fim - mTurno2Inicio
			Else
        dblT2 = 0
			End If
			
			If dblT1 < 0 Then
        dblT1 = dblT1 + (24 * 60)
			End If
			
			If dblT2 < 0 Then
        dblT2 = dblT2 + (24 * 60)
			End If
			
		End If
		
		
' With times between 0 and 1440 each wrapped span stays under 1440, so the sum fits in a Short;
' e.g. 480 to 720 plus 780 to 1080 gives 240 + 300 = 540.
CalculaCHTurno = CShort(dblT1 + dblT2)
		
  End Function
  ''' <summary>
  ''' Builds turn 1 as start-end, then adds / and turn 2 as start-end; it returns an empty string
  ''' when either turn 1 time is 0.
  ''' </summary>
  Public Function GetDescricaoJornada() As String
    Dim varDef As String
    Dim bytHora As Short
    Dim bytMin As Short

    varDef = ""
    
    If mTurno1Inicio = 0 Or mTurno1Fim = 0 Then
      GetDescricaoJornada = varDef
      Exit Function
    End If
    
    ' Int of the division gives the whole hours and Mod gives the remaining minutes, e.g. 495
    ' gives 8 hours and 15 minutes, each passed through Format6 with the "0#" pattern.
    bytHora = VB.Int(mTurno1Inicio / 60)
    bytMin = mTurno1Inicio Mod 60
    varDef = VB6Methods.Format6(bytHora, "0#", 0, 0) & ":" & VB6Methods.Format6(bytMin, "0#", 0, 0)
    
    bytHora = VB.Int(mTurno1Fim / 60)
    bytMin = mTurno1Fim Mod 60
    varDef = varDef & "-" & VB6Methods.Format6(bytHora, "0#", 0, 0) & ":" & VB6Methods.Format6(bytMin, "0#", 0, 0)
    
    ' Turn 2 is appended only when both of its times are non-zero; otherwise the text ends after
    ' turn 1.
    If mTurno2Inicio <> 0 And mTurno2Fim <> 0 Then
      bytHora = VB.Int(mTurno2Inicio / 60)
      bytMin = mTurno2Inicio Mod 60
      varDef = varDef & "/" & VB6Methods.Format6(bytHora, "0#", 0, 0) & ":" & VB6Methods.Format6(bytMin, "0#", 0, 0)
      
      bytHora = VB.Int(mTurno2Fim / 60)
      bytMin = mTurno2Fim Mod 60
      varDef = varDef & "-" & VB6Methods.Format6(bytHora, "0#", 0, 0) & ":" & VB6Methods.Format6(bytMin, "0#", 0, 0)
    End If
    
    GetDescricaoJornada = If(varDef, "")
    
  End Function

  ''' <summary>
  ''' Only the code string needs setting, so CodHorario never returns Nothing; the Short fields
  ''' already start at 0, which the methods read as empty times.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    mCodHorario = ""
  End Sub
End Class
