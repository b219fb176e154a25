' Keeps one record's values in Private fields, mostly Short with several Double fields, and
' exposes many of them through Public properties, including String properties that hold the number
' of each process slot per charge. Each property copies a value straight into or out of its own
' field. No property reads another field, calls a method or touches the ADODB objects, so
' properties can be written and read in any order. Apart from type conversion, each read returns
' what was last written. Conversion happens inside the SIND type properties, which turn a Short
' into a Double and back. It also happens in the implicit conversions that Option Strict Off
' applies to a caller's argument before a setter runs.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Friend Class o76Rubricas
	Implements System.IDisposable
	
	''' <summary>
	''' Each property here only reads or writes its own field. There is no validation and no link
	''' between fields, so keeping type codes, process numbers and limits consistent is up to the
	''' caller. Until set, String members return Nothing rather than an empty string, and numeric
	''' members return 0. Option Strict Off lets mismatched field and property types convert
	''' silently.
	''' </summary>
	Private mvarCn As ADODB.Connection
	''' <summary>
	''' Stays Nothing until assigned, as do mvarCn and mvarDaux. No property in this file reads any
	''' of the three, so filling or reading the record works without an open connection or a
	''' positioned row.
	''' </summary>
	Private mvarDset As ADODB.Recordset
	Private mvarDaux As ADODB.Recordset
	
	''' <summary>
	''' A Short holds -32768 to 32767. Unless the project turns off integer overflow checks,
	''' assigning an Integer such as 40000 here raises OverflowException instead of wrapping to a
	''' negative value.
	''' </summary>
	Private mrubCodigoRubrica As Short
	''' <summary>
	''' Minimum and maximum are stored as given. Nothing here checks that a minimum is at or below
	''' its maximum, or that a value lies between them.
	''' </summary>
	Private mrubReferMinima As Double
	Private mrubReferMaxima As Double
	''' <summary>
	''' A Double keeps about 15 to 16 significant digits and stores decimal fractions such as 0.1
	''' approximately, so 0.1 + 0.2 does not equal 0.3 exactly. An equality test against one of
	''' these values has to allow for that.
	''' </summary>
	Private mrubValorMinimo As Double
	''' <summary>
	''' Until written, the minimum and maximum both read 0, which as a range admits only the value
	''' 0.
	''' </summary>
	Private mrubValorMaximo As Double
	''' <summary>
	''' These Short fields start at 0, so a stored 0 cannot be told apart from a value that was
	''' never set.
	''' </summary>
	Private mrubOrdemEmissao As Short
	Private mrubIndImpressao As Short
	Private mrubPrioridade As Short
	''' <summary>
	''' This is a Double, unlike the Short code fields. A unit value such as 12.75 is kept as is
	''' here, but copying it into any Short field of this class rounds it to 13.
	''' </summary>
	Private mrubValorUnitario As Double
	''' <summary>
	''' Under Option Strict Off, a Boolean written into a Short becomes -1 for True and 0 for False.
	''' A test such as "= 1" therefore never matches a value that came from True.
	''' </summary>
	Private mrubGravaFicha As Short
	Private mrubParticipaRateio As Short
	Private mrubRateioRubrBase As Short
	Private mrubAutoComplem As Short
	Private mrubHabilitada As Short
	Private mrubEnqRubFixa As Short
	Private mrubCodRubFinal As Short
	''' <summary>
	''' Declared beside the record values, but neither this field nor mvarRetorno, mvarOpVisual or
	''' mvarOptArgum is read or written by any property in this file. Assigning record properties
	''' leaves all four unchanged.
	''' </summary>
	Private mvarModo As Short
	Private mvarRetorno As Short
	Private mvarOpVisual As Short
	Private mvarOptArgum As Short
	
	''' <summary>
	''' The only Integer among these fields; the other flag and code fields are Short. Values above
	''' 32767 fit here but not in the Short fields.
	''' </summary>
	Private mrubESNatRub As Integer
	''' <summary>
	''' The ES fields from here to mrubESRepResc are all Short and all start at 0. Writing one never
	''' changes another, so any combination is accepted, including several set at once.
	''' </summary>
	Private mrubESINSS As Short
	Private mrubESIRRF As Short
	Private mrubESFGTS As Short
	Private mrubESContrSind As Short
	Private mrubESRepDSR As Short
	Private mrubESRep13S As Short
	Private mrubESRepFerias As Short
	Private mrubESRepResc As Short
	''' <summary>
	''' ESFator is a Double, so a factor of 1.5 keeps its fraction here. Copied into one of the
	''' Short fields beside it, 1.5 becomes 2, and 2.5 also becomes 2 because the conversion rounds
	''' half to even.
	''' </summary>
	Private mrubESFator As Double
	''' <summary>
	''' This is a Short like its neighbours, so a value past 32767 cannot be held, and assigning one
	''' from a wider type raises OverflowException.
	''' </summary>
	Private mrubNroFilLocal As Short
	''' <summary>
	''' Legal proceedings are held in numbered slots per charge: an unnumbered slot first, then 1
	''' upward. INSS slots run to 15, and each carries an ExtDec value besides its type and number.
	''' IRRF, FGTS and SIND slots run to 9 and hold type and number only.
	''' </summary>
	Private mrubESTipoProcessoINSS As Short
	Private mrubESExtDecProcessoINSS As Short
	Private mrubESTipoProcessoIRRF As Short
	Private mrubESTipoProcessoFGTS As Short
	''' <summary>
	''' Declared Double, while the type codes of the other charges are Short. Every SIND type field
	''' in this class is Double, and each SIND type property converts it to and from Short.
	''' </summary>
	Private mrubESTipoProcessoSIND As Double
	Private mrubESInformativa As Short
	''' <summary>
	''' Slot 1 repeats the unnumbered slot's layout field for field. Copying slot N into slot N+1
	''' therefore means copying the INSS type and ExtDec, the IRRF and FGTS types, the SIND Double
	''' type and each charge's number string.
	''' </summary>
	Private mrubESTipoProcesso1INSS As Short
	Private mrubESExtDecProcesso1INSS As Short
	Private mrubESTipoProcesso1IRRF As Short
	Private mrubESTipoProcesso1FGTS As Short
	Private mrubESTipoProcesso1SIND As Double
	''' <summary>
	''' ESTipoProcesso1SIND exposes a Double field as Short. Under Option Strict Off the getter
	''' narrows implicitly. A fractional value rounds half to even, so 2.5 reads as 2 and 3.5 as 4.
	''' A value outside -32768..32767 raises OverflowException on read. The setter widens exactly,
	''' so any value written through this property reads back unchanged.
	''' </summary>
	Public Property ESTipoProcesso1SIND() As Short
		Get
			ESTipoProcesso1SIND = mrubESTipoProcesso1SIND
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso1SIND = value
		End Set
	End Property
	''' <summary>
	''' The number lives in its own String field, apart from the Double type above, so the SIND
	''' conversion never affects it. Text is stored as given, with no trimming, padding or format
	''' check, so " 123" and "123" stay different values.
	''' </summary>
	Public Property ESNroProcesso1SIND() As String
		Get
			ESNroProcesso1SIND = mrubESNroProcesso1SIND
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso1SIND = value
		End Set
	End Property
	Private mrubESTipoProcesso2INSS As Short
	Private mrubESExtDecProcesso2INSS As Short
	Private mrubESTipoProcesso2IRRF As Short
	''' <summary>
	''' Slot 2 IRRF is declared before slot 1 IRRF further down. Member order in a VB class has no
	''' effect, so regrouping these properties cannot change behaviour.
	''' </summary>
	Public Property ESTipoProcesso2IRRF() As Short
		Get
			ESTipoProcesso2IRRF = mrubESTipoProcesso2IRRF
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso2IRRF = value
		End Set
	End Property
	''' <summary>
	''' .NET strings cannot be changed in place, so a caller that keeps the string it passed in or
	''' read out cannot alter this slot through it. Only another call to the setter replaces the
	''' stored value.
	''' </summary>
	Public Property ESNroProcesso2IRRF() As String
		Get
			ESNroProcesso2IRRF = mrubESNroProcesso2IRRF
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso2IRRF = value
		End Set
	End Property
	Private mrubESTipoProcesso2FGTS As Short
	''' <summary>
	''' A type written without a number, or a number without a type, is kept exactly as written.
	''' Slot 2 FGTS has nothing beyond these two values to mark it as filled.
	''' </summary>
	Public Property ESTipoProcesso2FGTS() As Short
		Get
			ESTipoProcesso2FGTS = mrubESTipoProcesso2FGTS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso2FGTS = value
		End Set
	End Property
	Public Property ESNroProcesso2FGTS() As String
		Get
			ESNroProcesso2FGTS = mrubESNroProcesso2FGTS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso2FGTS = value
		End Set
	End Property
	''' <summary>
	''' This is a Double like every SIND type field, so it can hold values a Short cannot, such as
	''' 40000 or 2.5, if the field is written directly. The property below only ever writes whole
	''' numbers in the Short range.
	''' </summary>
	Private mrubESTipoProcesso2SIND As Double
	''' <summary>
	''' Same Double-to-Short conversion as ESTipoProcesso1SIND. A value set here reads back as set.
	''' A fractional or out-of-range value put straight into the field is rounded or overflows when
	''' read.
	''' </summary>
	Public Property ESTipoProcesso2SIND() As Short
		Get
			ESTipoProcesso2SIND = mrubESTipoProcesso2SIND
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso2SIND = value
		End Set
	End Property
	''' <summary>
	''' Setting the number does not touch mrubESTipoProcesso2SIND, so clearing only the number
	''' leaves the slot's Double type as it was.
	''' </summary>
	Public Property ESNroProcesso2SIND() As String
		Get
			ESNroProcesso2SIND = mrubESNroProcesso2SIND
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso2SIND = value
		End Set
	End Property
	''' <summary>
	''' Each slot from 3 to 9 has the same five fields: the INSS type and ExtDec, the IRRF and FGTS
	''' types as Short, and the SIND type as Double.
	''' </summary>
	Private mrubESTipoProcesso3INSS As Short
	Private mrubESExtDecProcesso3INSS As Short
	Private mrubESTipoProcesso3IRRF As Short
	Private mrubESTipoProcesso3FGTS As Short
	Private mrubESTipoProcesso3SIND As Double
	Private mrubESTipoProcesso4INSS As Short
	Private mrubESExtDecProcesso4INSS As Short
	Private mrubESTipoProcesso4IRRF As Short
	Private mrubESTipoProcesso4FGTS As Short
	Private mrubESTipoProcesso4SIND As Double
	Private mrubESTipoProcesso5INSS As Short
	Private mrubESExtDecProcesso5INSS As Short
	Private mrubESTipoProcesso5IRRF As Short
	Private mrubESTipoProcesso5FGTS As Short
	Private mrubESTipoProcesso5SIND As Double
	Private mrubESTipoProcesso6INSS As Short
	Private mrubESExtDecProcesso6INSS As Short
	Private mrubESTipoProcesso6IRRF As Short
	Private mrubESTipoProcesso6FGTS As Short
	Private mrubESTipoProcesso6SIND As Double
	Private mrubESTipoProcesso7INSS As Short
	Private mrubESExtDecProcesso7INSS As Short
	Private mrubESTipoProcesso7IRRF As Short
	Private mrubESTipoProcesso7FGTS As Short
	Private mrubESTipoProcesso7SIND As Double
	Private mrubESTipoProcesso8INSS As Short
	Private mrubESExtDecProcesso8INSS As Short
	Private mrubESTipoProcesso8IRRF As Short
	Private mrubESTipoProcesso8FGTS As Short
	Private mrubESTipoProcesso8SIND As Double
	Private mrubESTipoProcesso9INSS As Short
	Private mrubESExtDecProcesso9INSS As Short
	Private mrubESTipoProcesso9IRRF As Short
	Private mrubESTipoProcesso9FGTS As Short
	Private mrubESTipoProcesso9SIND As Double
	''' <summary>
	''' ESVlUnit is a Short while mrubValorUnitario is a Double, so a unit value of 12.75 copied
	''' into it would become 13. ESAlimFator and ESAlimVlUnit are Short as well.
	''' </summary>
	Private mrubESAlimFator As Short
	Private mrubESVlUnit As Short
	Private mrubESAlimVlUnit As Short
	''' <summary>
	''' Double like the SIND type fields, while the neighbouring ES flags are Short.
	''' </summary>
	Private mrubESCompEvento As Double
	Private mrubESRefDivCHDia As Short
	''' <summary>
	''' INSS slots 10 to 15 have only type and ExtDec fields here, two per slot and twelve in all,
	''' with no IRRF, FGTS or SIND partners.
	''' </summary>
	Private mrubESTipoProcesso10INSS As Short
	Private mrubESExtDecProcesso10INSS As Short
	Private mrubESTipoProcesso11INSS As Short
	Private mrubESExtDecProcesso11INSS As Short
	Private mrubESTipoProcesso12INSS As Short
	Private mrubESExtDecProcesso12INSS As Short
	Private mrubESTipoProcesso13INSS As Short
	Private mrubESExtDecProcesso13INSS As Short
	Private mrubESTipoProcesso14INSS As Short
	Private mrubESExtDecProcesso14INSS As Short
	Private mrubESTipoProcesso15INSS As Short
	Private mrubESExtDecProcesso15INSS As Short
	''' <summary>
	''' Starts as False, and no property in this file reads or sets it, so it keeps its value
	''' through any number of property writes.
	''' </summary>
	Private mvarExpProc As Boolean
	''' <summary>
	''' ESCPRP, ESCPRPProc and EStetoRemun are plain Short values with public properties further
	''' down. Each starts at 0, and none of them checks the others.
	''' </summary>
	Private mrubESCPRP As Short
	Private mrubESCPRPProc As Short
	Private mrubEStetoRemun As Short
	
	'RPPS     ****************************************************************************************
	Private mrubESTipoProcessoRPPS As Short
	Private mrubESExtDecProcessoRPPS As Short
	Private mrubESTipoProcesso1RPPS As Short
	Private mrubESExtDecProcesso1RPPS As Short
	Private mrubESTipoProcesso2RPPS As Short
	Private mrubESExtDecProcesso2RPPS As Short
	Private mrubESTipoProcesso3RPPS As Short
	Private mrubESExtDecProcesso3RPPS As Short
	Private mrubESTipoProcesso4RPPS As Short
	Private mrubESExtDecProcesso4RPPS As Short
	Private mrubESTipoProcesso5RPPS As Short
	Private mrubESExtDecProcesso5RPPS As Short
	Private mrubESTipoProcesso6RPPS As Short
	Private mrubESExtDecProcesso6RPPS As Short
	Private mrubESTipoProcesso7RPPS As Short
	Private mrubESExtDecProcesso7RPPS As Short
	Private mrubESTipoProcesso8RPPS As Short
	Private mrubESExtDecProcesso8RPPS As Short
	Private mrubESTipoProcesso9RPPS As Short
	Private mrubESExtDecProcesso9RPPS As Short
	
	''' <summary>
	''' The three values of an RPPS slot are set independently. Setting a number leaves that slot's
	''' type and ExtDec as they were, and clearing a type does not clear its number.
	''' </summary>
	Public Property ESTipoProcessoRPPS() As Short
		Get
			' Assigning to the property name sets the getter's return value. It does not call the
			' setter.
			ESTipoProcessoRPPS = mrubESTipoProcessoRPPS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcessoRPPS = value
		End Set
	End Property
	''' <summary>
	''' A number set for the unnumbered RPPS slot is not copied to slot 1 or any other slot; each
	''' slot keeps its own string.
	''' </summary>
	Public Property ESNroProcessoRPPS() As String
		Get
			ESNroProcessoRPPS = mrubESNroProcessoRPPS
		End Get
		Set(ByVal value As String)
			mrubESNroProcessoRPPS = value
		End Set
	End Property
	''' <summary>
	''' ExtDec reads 0 until set. Under Option Strict Off, passing True stores -1 and passing False
	''' stores 0.
	''' </summary>
	Public Property ESExtDecProcessoRPPS() As Short
		Get
			ESExtDecProcessoRPPS = mrubESExtDecProcessoRPPS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcessoRPPS = value
		End Set
	End Property
	
	''' <summary>
	''' Slot 1 is stored apart from the unnumbered slot above. No property moves a slot's values
	''' together, so shifting entries between RPPS slots means copying the type, number and ExtDec
	''' of each slot.
	''' </summary>
	Public Property ESTipoProcesso1RPPS() As Short
		Get
			ESTipoProcesso1RPPS = mrubESTipoProcesso1RPPS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso1RPPS = value
		End Set
	End Property
	Public Property ESNroProcesso1RPPS() As String
		Get
			ESNroProcesso1RPPS = mrubESNroProcesso1RPPS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso1RPPS = value
		End Set
	End Property
	Public Property ESExtDecProcesso1RPPS() As Short
		Get
			ESExtDecProcesso1RPPS = mrubESExtDecProcesso1RPPS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso1RPPS = value
		End Set
	End Property
	
	''' <summary>
	''' Under Option Strict Off, a String argument such as "3" converts to 3 before the setter runs.
	''' A string such as "3a" raises InvalidCastException and leaves the field unchanged.
	''' </summary>
	Public Property ESTipoProcesso2RPPS() As Short
		Get
			ESTipoProcesso2RPPS = mrubESTipoProcesso2RPPS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso2RPPS = value
		End Set
	End Property
	Public Property ESNroProcesso2RPPS() As String
		Get
			ESNroProcesso2RPPS = mrubESNroProcesso2RPPS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso2RPPS = value
		End Set
	End Property
	Public Property ESExtDecProcesso2RPPS() As Short
		Get
			ESExtDecProcesso2RPPS = mrubESExtDecProcesso2RPPS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso2RPPS = value
		End Set
	End Property
	
	''' <summary>
	''' A Double argument is rounded half to even before the setter runs, so 2.5 stores 2 and 3.5
	''' stores 4. The SIND getters apply the same rule when they read.
	''' </summary>
	Public Property ESTipoProcesso3RPPS() As Short
		Get
			ESTipoProcesso3RPPS = mrubESTipoProcesso3RPPS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso3RPPS = value
		End Set
	End Property
	Public Property ESNroProcesso3RPPS() As String
		Get
			ESNroProcesso3RPPS = mrubESNroProcesso3RPPS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso3RPPS = value
		End Set
	End Property
	Public Property ESExtDecProcesso3RPPS() As Short
		Get
			ESExtDecProcesso3RPPS = mrubESExtDecProcesso3RPPS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso3RPPS = value
		End Set
	End Property
	
	''' <summary>
	''' Assigning Nothing to this Short property stores 0, the same value as a slot never set, so
	''' Nothing clears the type.
	''' </summary>
	Public Property ESTipoProcesso4RPPS() As Short
		Get
			ESTipoProcesso4RPPS = mrubESTipoProcesso4RPPS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso4RPPS = value
		End Set
	End Property
	Public Property ESNroProcesso4RPPS() As String
		Get
			ESNroProcesso4RPPS = mrubESNroProcesso4RPPS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso4RPPS = value
		End Set
	End Property
	Public Property ESExtDecProcesso4RPPS() As Short
		Get
			ESExtDecProcesso4RPPS = mrubESExtDecProcesso4RPPS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso4RPPS = value
		End Set
	End Property
	
	''' <summary>
	''' RPPS slots 1 to 9 each have exactly three properties: type, number and ExtDec, in that
	''' order. No indexed access exists here, so a loop over the slots has to name all 27
	''' properties.
	''' </summary>
	Public Property ESTipoProcesso5RPPS() As Short
		Get
			ESTipoProcesso5RPPS = mrubESTipoProcesso5RPPS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso5RPPS = value
		End Set
	End Property
	Public Property ESNroProcesso5RPPS() As String
		Get
			ESNroProcesso5RPPS = mrubESNroProcesso5RPPS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso5RPPS = value
		End Set
	End Property
	Public Property ESExtDecProcesso5RPPS() As Short
		Get
			ESExtDecProcesso5RPPS = mrubESExtDecProcesso5RPPS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso5RPPS = value
		End Set
	End Property
	
	''' <summary>
	''' Setting slot 6 does not shift or clear slots 5 or 7, and any gaps between filled slots are
	''' kept as written.
	''' </summary>
	Public Property ESTipoProcesso6RPPS() As Short
		Get
			ESTipoProcesso6RPPS = mrubESTipoProcesso6RPPS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso6RPPS = value
		End Set
	End Property
	Public Property ESNroProcesso6RPPS() As String
		Get
			ESNroProcesso6RPPS = mrubESNroProcesso6RPPS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso6RPPS = value
		End Set
	End Property
	Public Property ESExtDecProcesso6RPPS() As Short
		Get
			ESExtDecProcesso6RPPS = mrubESExtDecProcesso6RPPS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso6RPPS = value
		End Set
	End Property
	''' <summary>
	''' An Integer argument above 32767, such as 40000, raises OverflowException at the call, before
	''' this setter stores anything.
	''' </summary>
	Public Property ESTipoProcesso7RPPS() As Short
		Get
			ESTipoProcesso7RPPS = mrubESTipoProcesso7RPPS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso7RPPS = value
		End Set
	End Property
	Public Property ESNroProcesso7RPPS() As String
		Get
			ESNroProcesso7RPPS = mrubESNroProcesso7RPPS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso7RPPS = value
		End Set
	End Property
	Public Property ESExtDecProcesso7RPPS() As Short
		Get
			ESExtDecProcesso7RPPS = mrubESExtDecProcesso7RPPS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso7RPPS = value
		End Set
	End Property
	
	''' <summary>
	''' Field and property are both Short, so a read returns the stored value with no conversion at
	''' all.
	''' </summary>
	Public Property ESTipoProcesso8RPPS() As Short
		Get
			ESTipoProcesso8RPPS = mrubESTipoProcesso8RPPS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso8RPPS = value
		End Set
	End Property
	Public Property ESNroProcesso8RPPS() As String
		Get
			ESNroProcesso8RPPS = mrubESNroProcesso8RPPS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso8RPPS = value
		End Set
	End Property
	Public Property ESExtDecProcesso8RPPS() As Short
		Get
			ESExtDecProcesso8RPPS = mrubESExtDecProcesso8RPPS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso8RPPS = value
		End Set
	End Property
	
	Public Property ESTipoProcesso9RPPS() As Short
		Get
			ESTipoProcesso9RPPS = mrubESTipoProcesso9RPPS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso9RPPS = value
		End Set
	End Property
	Public Property ESNroProcesso9RPPS() As String
		Get
			ESNroProcesso9RPPS = mrubESNroProcesso9RPPS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso9RPPS = value
		End Set
	End Property
	Public Property ESExtDecProcesso9RPPS() As Short
		Get
			ESExtDecProcesso9RPPS = mrubESExtDecProcesso9RPPS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso9RPPS = value
		End Set
	End Property
	
	'RPPB     ****************************************************************************************
	
	Public Property ESCPRP() As Short
		Get
			ESCPRP = mrubESCPRP
		End Get
		Set(ByVal value As Short)
			mrubESCPRP = value
		End Set
	End Property
	''' <summary>
	''' This value is independent of ESCPRP: writing one neither checks nor changes the other, so a
	''' non-zero ESCPRPProc with a zero ESCPRP is stored as given.
	''' </summary>
	Public Property ESCPRPProc() As Short
		Get
			ESCPRPProc = mrubESCPRPProc
		End Get
		Set(ByVal value As Short)
			mrubESCPRPProc = value
		End Set
	End Property
	''' <summary>
	''' VB name lookup ignores case, so callers that write ESTetoRemun reach this same property and
	''' field.
	''' </summary>
	Public Property EStetoRemun() As Short
		Get
			EStetoRemun = mrubEStetoRemun
		End Get
		Set(ByVal value As Short)
			mrubEStetoRemun = value
		End Set
	End Property
	
	''' <summary>
	''' Slots 10 to 15 exist for INSS only. Code that loops over slots of every charge must stop at
	''' 9 for IRRF, FGTS, SIND and RPPS.
	''' </summary>
	Public Property ESTipoProcesso10INSS() As Short
		Get
			ESTipoProcesso10INSS = mrubESTipoProcesso10INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso10INSS = value
		End Set
	End Property
	Public Property ESNroProcesso10INSS() As String
		Get
			ESNroProcesso10INSS = mrubESNroProcesso10INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso10INSS = value
		End Set
	End Property
	''' <summary>
	''' INSS ExtDec values from slot 10 on are stored the same way as in slots 1 to 9. Nothing here
	''' limits ExtDec to a set of codes, so any Short is accepted.
	''' </summary>
	Public Property ESExtDecProcesso10INSS() As Short
		Get
			ESExtDecProcesso10INSS = mrubESExtDecProcesso10INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso10INSS = value
		End Set
	End Property
	Public Property ESTipoProcesso11INSS() As Short
		Get
			ESTipoProcesso11INSS = mrubESTipoProcesso11INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso11INSS = value
		End Set
	End Property
	Public Property ESNroProcesso11INSS() As String
		Get
			ESNroProcesso11INSS = mrubESNroProcesso11INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso11INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso11INSS() As Short
		Get
			ESExtDecProcesso11INSS = mrubESExtDecProcesso11INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso11INSS = value
		End Set
	End Property
	''' <summary>
	''' Slot 12 can be written while slots 10 and 11 stay empty, because nothing here keeps the INSS
	''' slots packed from the start.
	''' </summary>
	Public Property ESTipoProcesso12INSS() As Short
		Get
			ESTipoProcesso12INSS = mrubESTipoProcesso12INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso12INSS = value
		End Set
	End Property
	Public Property ESNroProcesso12INSS() As String
		Get
			ESNroProcesso12INSS = mrubESNroProcesso12INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso12INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso12INSS() As Short
		Get
			ESExtDecProcesso12INSS = mrubESExtDecProcesso12INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso12INSS = value
		End Set
	End Property
	Public Property ESTipoProcesso13INSS() As Short
		Get
			ESTipoProcesso13INSS = mrubESTipoProcesso13INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso13INSS = value
		End Set
	End Property
	Public Property ESNroProcesso13INSS() As String
		Get
			ESNroProcesso13INSS = mrubESNroProcesso13INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso13INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso13INSS() As Short
		Get
			ESExtDecProcesso13INSS = mrubESExtDecProcesso13INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso13INSS = value
		End Set
	End Property
	''' <summary>
	''' INSS slots 10 to 15 keep the same three-property order as slots 1 to 9, so code that fills
	''' slots by position can treat INSS 1 to 15 alike.
	''' </summary>
	Public Property ESTipoProcesso14INSS() As Short
		Get
			ESTipoProcesso14INSS = mrubESTipoProcesso14INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso14INSS = value
		End Set
	End Property
	Public Property ESNroProcesso14INSS() As String
		Get
			ESNroProcesso14INSS = mrubESNroProcesso14INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso14INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso14INSS() As Short
		Get
			ESExtDecProcesso14INSS = mrubESExtDecProcesso14INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso14INSS = value
		End Set
	End Property
	Public Property ESTipoProcesso15INSS() As Short
		Get
			ESTipoProcesso15INSS = mrubESTipoProcesso15INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso15INSS = value
		End Set
	End Property
	Public Property ESNroProcesso15INSS() As String
		Get
			ESNroProcesso15INSS = mrubESNroProcesso15INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso15INSS = value
		End Set
	End Property
	''' <summary>
	''' This is the last INSS value. Counting the unnumbered slot, INSS has 16 slots, against 10
	''' each for IRRF, FGTS, SIND and RPPS.
	''' </summary>
	Public Property ESExtDecProcesso15INSS() As Short
		Get
			ESExtDecProcesso15INSS = mrubESExtDecProcesso15INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso15INSS = value
		End Set
	End Property
	
	''' <summary>
	''' Slot 1 INSS has type, number and ExtDec, while slot 1 IRRF and FGTS below have type and
	''' number only. The same split holds for every numbered slot.
	''' </summary>
	Public Property ESTipoProcesso1INSS() As Short
		Get
			ESTipoProcesso1INSS = mrubESTipoProcesso1INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso1INSS = value
		End Set
	End Property
	''' <summary>
	''' Accepts text of any length, and no length or character rule is checked here.
	''' </summary>
	Public Property ESNroProcesso1INSS() As String
		Get
			ESNroProcesso1INSS = mrubESNroProcesso1INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso1INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso1INSS() As Short
		Get
			ESExtDecProcesso1INSS = mrubESExtDecProcesso1INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso1INSS = value
		End Set
	End Property
	Public Property ESTipoProcesso1IRRF() As Short
		Get
			ESTipoProcesso1IRRF = mrubESTipoProcesso1IRRF
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso1IRRF = value
		End Set
	End Property
	Public Property ESNroProcesso1IRRF() As String
		Get
			ESNroProcesso1IRRF = mrubESNroProcesso1IRRF
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso1IRRF = value
		End Set
	End Property
	Public Property ESTipoProcesso1FGTS() As Short
		Get
			ESTipoProcesso1FGTS = mrubESTipoProcesso1FGTS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso1FGTS = value
		End Set
	End Property
	Public Property ESNroProcesso1FGTS() As String
		Get
			ESNroProcesso1FGTS = mrubESNroProcesso1FGTS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso1FGTS = value
		End Set
	End Property
	
	''' <summary>
	''' The slot 2 INSS properties come after slot 1 IRRF and FGTS, while slot 2 IRRF, FGTS and SIND
	''' sit near the top of the class. The order differs, but every slot 2 value is still reached by
	''' name.
	''' </summary>
	Public Property ESTipoProcesso2INSS() As Short
		Get
			ESTipoProcesso2INSS = mrubESTipoProcesso2INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso2INSS = value
		End Set
	End Property
	Public Property ESNroProcesso2INSS() As String
		Get
			ESNroProcesso2INSS = mrubESNroProcesso2INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso2INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso2INSS() As Short
		Get
			ESExtDecProcesso2INSS = mrubESExtDecProcesso2INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso2INSS = value
		End Set
	End Property
	
	Public Property ESTipoProcesso3INSS() As Short
		Get
			ESTipoProcesso3INSS = mrubESTipoProcesso3INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso3INSS = value
		End Set
	End Property
	Public Property ESNroProcesso3INSS() As String
		Get
			ESNroProcesso3INSS = mrubESNroProcesso3INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso3INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso3INSS() As Short
		Get
			ESExtDecProcesso3INSS = mrubESExtDecProcesso3INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso3INSS = value
		End Set
	End Property
	Public Property ESTipoProcesso3IRRF() As Short
		Get
			ESTipoProcesso3IRRF = mrubESTipoProcesso3IRRF
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso3IRRF = value
		End Set
	End Property
	Public Property ESNroProcesso3IRRF() As String
		Get
			ESNroProcesso3IRRF = mrubESNroProcesso3IRRF
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso3IRRF = value
		End Set
	End Property
	''' <summary>
	''' Setting slot 3 FGTS does not copy the value into slot 3 IRRF or INSS; each charge's slot is
	''' independent even at the same slot number.
	''' </summary>
	Public Property ESTipoProcesso3FGTS() As Short
		Get
			ESTipoProcesso3FGTS = mrubESTipoProcesso3FGTS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso3FGTS = value
		End Set
	End Property
	Public Property ESNroProcesso3FGTS() As String
		Get
			ESNroProcesso3FGTS = mrubESNroProcesso3FGTS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso3FGTS = value
		End Set
	End Property
	''' <summary>
	''' Same Double-to-Short conversion as ESTipoProcesso1SIND. Only values written through this
	''' setter are sure to read back unchanged.
	''' </summary>
	Public Property ESTipoProcesso3SIND() As Short
		Get
			ESTipoProcesso3SIND = mrubESTipoProcesso3SIND
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso3SIND = value
		End Set
	End Property
	''' <summary>
	''' The slot 3 SIND number is a String even though the type beside it is a Double, so neither
	''' conversion nor rounding ever applies to the number.
	''' </summary>
	Public Property ESNroProcesso3SIND() As String
		Get
			ESNroProcesso3SIND = mrubESNroProcesso3SIND
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso3SIND = value
		End Set
	End Property
	
	Public Property ESTipoProcesso4INSS() As Short
		Get
			ESTipoProcesso4INSS = mrubESTipoProcesso4INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso4INSS = value
		End Set
	End Property
	Public Property ESNroProcesso4INSS() As String
		Get
			ESNroProcesso4INSS = mrubESNroProcesso4INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso4INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso4INSS() As Short
		Get
			ESExtDecProcesso4INSS = mrubESExtDecProcesso4INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso4INSS = value
		End Set
	End Property
	Public Property ESTipoProcesso4IRRF() As Short
		Get
			ESTipoProcesso4IRRF = mrubESTipoProcesso4IRRF
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso4IRRF = value
		End Set
	End Property
	Public Property ESNroProcesso4IRRF() As String
		Get
			ESNroProcesso4IRRF = mrubESNroProcesso4IRRF
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso4IRRF = value
		End Set
	End Property
	Public Property ESTipoProcesso4FGTS() As Short
		Get
			ESTipoProcesso4FGTS = mrubESTipoProcesso4FGTS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso4FGTS = value
		End Set
	End Property
	Public Property ESNroProcesso4FGTS() As String
		Get
			ESNroProcesso4FGTS = mrubESNroProcesso4FGTS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso4FGTS = value
		End Set
	End Property
	''' <summary>
	''' Same Double-to-Short conversion as ESTipoProcesso1SIND. Only values written through this
	''' setter are sure to read back unchanged.
	''' </summary>
	Public Property ESTipoProcesso4SIND() As Short
		Get
			ESTipoProcesso4SIND = mrubESTipoProcesso4SIND
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso4SIND = value
		End Set
	End Property
	Public Property ESNroProcesso4SIND() As String
		Get
			ESNroProcesso4SIND = mrubESNroProcesso4SIND
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso4SIND = value
		End Set
	End Property
	
	''' <summary>
	''' Slot 5 follows the same order as slots 3 to 8: INSS type, number and ExtDec, then IRRF type
	''' and number, FGTS type and number, and SIND type and number, nine properties per slot.
	''' </summary>
	Public Property ESTipoProcesso5INSS() As Short
		Get
			ESTipoProcesso5INSS = mrubESTipoProcesso5INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso5INSS = value
		End Set
	End Property
	Public Property ESNroProcesso5INSS() As String
		Get
			ESNroProcesso5INSS = mrubESNroProcesso5INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso5INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso5INSS() As Short
		Get
			ESExtDecProcesso5INSS = mrubESExtDecProcesso5INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso5INSS = value
		End Set
	End Property
	Public Property ESTipoProcesso5IRRF() As Short
		Get
			ESTipoProcesso5IRRF = mrubESTipoProcesso5IRRF
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso5IRRF = value
		End Set
	End Property
	Public Property ESNroProcesso5IRRF() As String
		Get
			ESNroProcesso5IRRF = mrubESNroProcesso5IRRF
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso5IRRF = value
		End Set
	End Property
	Public Property ESTipoProcesso5FGTS() As Short
		Get
			ESTipoProcesso5FGTS = mrubESTipoProcesso5FGTS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso5FGTS = value
		End Set
	End Property
	Public Property ESNroProcesso5FGTS() As String
		Get
			ESNroProcesso5FGTS = mrubESNroProcesso5FGTS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso5FGTS = value
		End Set
	End Property
	''' <summary>
	''' Same Double-to-Short conversion as ESTipoProcesso1SIND. Only values written through this
	''' setter are sure to read back unchanged.
	''' </summary>
	Public Property ESTipoProcesso5SIND() As Short
		Get
			ESTipoProcesso5SIND = mrubESTipoProcesso5SIND
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso5SIND = value
		End Set
	End Property
	Public Property ESNroProcesso5SIND() As String
		Get
			ESNroProcesso5SIND = mrubESNroProcesso5SIND
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso5SIND = value
		End Set
	End Property
	
	Public Property ESTipoProcesso6INSS() As Short
		Get
			ESTipoProcesso6INSS = mrubESTipoProcesso6INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso6INSS = value
		End Set
	End Property
	Public Property ESNroProcesso6INSS() As String
		Get
			ESNroProcesso6INSS = mrubESNroProcesso6INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso6INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso6INSS() As Short
		Get
			ESExtDecProcesso6INSS = mrubESExtDecProcesso6INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso6INSS = value
		End Set
	End Property
	Public Property ESTipoProcesso6IRRF() As Short
		Get
			ESTipoProcesso6IRRF = mrubESTipoProcesso6IRRF
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso6IRRF = value
		End Set
	End Property
	Public Property ESNroProcesso6IRRF() As String
		Get
			ESNroProcesso6IRRF = mrubESNroProcesso6IRRF
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso6IRRF = value
		End Set
	End Property
	Public Property ESTipoProcesso6FGTS() As Short
		Get
			ESTipoProcesso6FGTS = mrubESTipoProcesso6FGTS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso6FGTS = value
		End Set
	End Property
	Public Property ESNroProcesso6FGTS() As String
		Get
			ESNroProcesso6FGTS = mrubESNroProcesso6FGTS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso6FGTS = value
		End Set
	End Property
	''' <summary>
	''' Same Double-to-Short conversion as ESTipoProcesso1SIND. Only values written through this
	''' setter are sure to read back unchanged.
	''' </summary>
	Public Property ESTipoProcesso6SIND() As Short
		Get
			ESTipoProcesso6SIND = mrubESTipoProcesso6SIND
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso6SIND = value
		End Set
	End Property
	Public Property ESNroProcesso6SIND() As String
		Get
			ESNroProcesso6SIND = mrubESNroProcesso6SIND
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso6SIND = value
		End Set
	End Property
	
	Public Property ESTipoProcesso7INSS() As Short
		Get
			ESTipoProcesso7INSS = mrubESTipoProcesso7INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso7INSS = value
		End Set
	End Property
	Public Property ESNroProcesso7INSS() As String
		Get
			ESNroProcesso7INSS = mrubESNroProcesso7INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso7INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso7INSS() As Short
		Get
			ESExtDecProcesso7INSS = mrubESExtDecProcesso7INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso7INSS = value
		End Set
	End Property
	Public Property ESTipoProcesso7IRRF() As Short
		Get
			ESTipoProcesso7IRRF = mrubESTipoProcesso7IRRF
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso7IRRF = value
		End Set
	End Property
	Public Property ESNroProcesso7IRRF() As String
		Get
			ESNroProcesso7IRRF = mrubESNroProcesso7IRRF
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso7IRRF = value
		End Set
	End Property
	Public Property ESTipoProcesso7FGTS() As Short
		Get
			ESTipoProcesso7FGTS = mrubESTipoProcesso7FGTS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso7FGTS = value
		End Set
	End Property
	Public Property ESNroProcesso7FGTS() As String
		Get
			ESNroProcesso7FGTS = mrubESNroProcesso7FGTS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso7FGTS = value
		End Set
	End Property
	''' <summary>
	''' Same Double-to-Short conversion as ESTipoProcesso1SIND. Only values written through this
	''' setter are sure to read back unchanged.
	''' </summary>
	Public Property ESTipoProcesso7SIND() As Short
		Get
			ESTipoProcesso7SIND = mrubESTipoProcesso7SIND
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso7SIND = value
		End Set
	End Property
	Public Property ESNroProcesso7SIND() As String
		Get
			ESNroProcesso7SIND = mrubESNroProcesso7SIND
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso7SIND = value
		End Set
	End Property
	
	''' <summary>
	''' Writing slot 8 of one charge does not check the slot 8 values of the other charges. INSS may
	''' list a process in slot 8 while IRRF slot 8 stays empty.
	''' </summary>
	Public Property ESTipoProcesso8INSS() As Short
		Get
			ESTipoProcesso8INSS = mrubESTipoProcesso8INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso8INSS = value
		End Set
	End Property
	Public Property ESNroProcesso8INSS() As String
		Get
			ESNroProcesso8INSS = mrubESNroProcesso8INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso8INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso8INSS() As Short
		Get
			ESExtDecProcesso8INSS = mrubESExtDecProcesso8INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso8INSS = value
		End Set
	End Property
	Public Property ESTipoProcesso8IRRF() As Short
		Get
			ESTipoProcesso8IRRF = mrubESTipoProcesso8IRRF
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso8IRRF = value
		End Set
	End Property
	Public Property ESNroProcesso8IRRF() As String
		Get
			ESNroProcesso8IRRF = mrubESNroProcesso8IRRF
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso8IRRF = value
		End Set
	End Property
	Public Property ESTipoProcesso8FGTS() As Short
		Get
			ESTipoProcesso8FGTS = mrubESTipoProcesso8FGTS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso8FGTS = value
		End Set
	End Property
	Public Property ESNroProcesso8FGTS() As String
		Get
			ESNroProcesso8FGTS = mrubESNroProcesso8FGTS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso8FGTS = value
		End Set
	End Property
	''' <summary>
	''' Same Double-to-Short conversion as ESTipoProcesso1SIND. Only values written through this
	''' setter are sure to read back unchanged.
	''' </summary>
	Public Property ESTipoProcesso8SIND() As Short
		Get
			ESTipoProcesso8SIND = mrubESTipoProcesso8SIND
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso8SIND = value
		End Set
	End Property
	Public Property ESNroProcesso8SIND() As String
		Get
			ESNroProcesso8SIND = mrubESNroProcesso8SIND
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso8SIND = value
		End Set
	End Property
	
	''' <summary>
	''' Slot 9 is the highest slot shared by INSS and IRRF; INSS continues in the slot 10 to 15
	''' properties above.
	''' </summary>
	Public Property ESTipoProcesso9INSS() As Short
		Get
			ESTipoProcesso9INSS = mrubESTipoProcesso9INSS
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso9INSS = value
		End Set
	End Property
	Public Property ESNroProcesso9INSS() As String
		Get
			ESNroProcesso9INSS = mrubESNroProcesso9INSS
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso9INSS = value
		End Set
	End Property
	Public Property ESExtDecProcesso9INSS() As Short
		Get
			ESExtDecProcesso9INSS = mrubESExtDecProcesso9INSS
		End Get
		Set(ByVal value As Short)
			mrubESExtDecProcesso9INSS = value
		End Set
	End Property
	Public Property ESTipoProcesso9IRRF() As Short
		Get
			ESTipoProcesso9IRRF = mrubESTipoProcesso9IRRF
		End Get
		Set(ByVal value As Short)
			mrubESTipoProcesso9IRRF = value
		End Set
	End Property
	''' <summary>
	''' Like every number property, this returns the stored String as it is, so the text read back
	''' is the same reference that was passed to the setter.
	''' </summary>
	Public Property ESNroProcesso9IRRF() As String
		Get
			ESNroProcesso9IRRF = mrubESNroProcesso9IRRF
		End Get
		Set(ByVal value As String)
			mrubESNroProcesso9IRRF = value
		End Set
	End Property
End Class
