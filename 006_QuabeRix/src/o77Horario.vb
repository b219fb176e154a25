''' <summary>
''' Schedule record holding company and schedule codes, daily hours, cycle settings, interval and
''' rest settings, and group and description text. Every property stores and returns its field as
''' given, except CHDiaria, which exposes a Double field as a Short. No property validates ranges or
''' keeps related fields consistent with one another.
''' </summary>
Friend Class o77Horario

  Private Const ctObj As String = "o77Horario"

  ''' <summary>
  ''' CodEmpHorario and CodHorario are free text, kept exactly as set with no trimming or padding,
  ''' so any comparison against them sees the stored text unchanged.
  ''' </summary>
  Private mCodEmpHorario As String = ""
  Private mCodHorario As String = ""
  ''' <summary>
  ''' TurnoUnico, like the other Short settings here, accepts any Short value and starts at 0;
  ''' nothing restricts it to 0 or 1.
  ''' </summary>
  Private mTurnoUnico As Short
  ''' <summary>
  ''' Declared Double, but the CHDiaria property reads and writes it only as a Short. Because that
  ''' Short setter is its only writer, the field always holds a whole number.
  ''' </summary>
  Private mCHDiaria As Double
  Private mRepousoSemanal As Short
  ''' <summary>
  ''' The default 0 lies outside the listed values, and TipoCiclo accepts any Short, so callers must
  ''' handle unset or unknown codes.
  ''' </summary>
  Private mTipoCiclo As Short '1 Semanal, 2 Mensal, 3 Outros
  ''' <summary>
  ''' DiaSemanaInicioCiclo is a plain Short; no day-numbering scheme is enforced here, and nothing
  ''' links it to TipoCiclo.
  ''' </summary>
  Private mDiaSemanaInicioCiclo As Short
  Private mCompensatoria As Short
  Private mCodigoCJEF As Short
  ''' <summary>
  ''' IntervPreAssinalado, Interjornada and IntervaloAdicional are independent Shorts; none is
  ''' derived from the others or from CHDiaria.
  ''' </summary>
  Private mIntervPreAssinalado As Short

  Private mInterjornada As Short

  'Propriedades das Tabelas Auxiliares
  Private mCodGrupo As String = ""
  ''' <summary>
  ''' DescrHorario and DescrGrupo are stored text. Setting CodHorario or CodGrupo does not refresh
  ''' them, so a caller that changes a code must also reset the matching description.
  ''' </summary>
  Private mDescrHorario As String = ""
  Private mDescrGrupo As String = ""

  ' Propriedades novas
  Private mValorDSR As Double
  Private mIntervaloAdicional As Short

  ' Proprieddades Novas
  Private mDescontaIntervaloTunico As Short
  ''' <summary>
  ''' DescontaIntervaloTunico and MudaFlexFixo are Shorts returned as set; the code that reads them
  ''' fixes their meaning.
  ''' </summary>
  Private mMudaFlexFixo As Short

  '**************************************************************************
  'PROPRIEDADES
  '**************************************************************************

  ' ************************************************************************************
  ' Name: CodGrupo
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property CodGrupo() As String
        Get
            ' CodGrupo is text and is not checked against any o77GrupoHorario.CodGrupo; the class
            ' keeps no reference to a group object.
            CodGrupo = mCodGrupo
        End Get
        Set(ByVal Value As String)
            mCodGrupo = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: CodEmpHorario         
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property CodEmpHorario() As String
        Get
            CodEmpHorario = mCodEmpHorario
        End Get
        Set(ByVal Value As String)
            mCodEmpHorario = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: CodHorario     
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property CodHorario() As String
        Get
            CodHorario = mCodHorario
        End Get
        Set(ByVal Value As String)
            mCodHorario = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: TurnoUnico 
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property TurnoUnico() As Short
        Get
            TurnoUnico = mTurnoUnico
        End Get
        Set(ByVal Value As Short)
            mTurnoUnico = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: CHDiaria   
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property CHDiaria() As Short
        Get
            ' CShort rounds to the nearest whole number, with halves going to even (7.5 gives 8,
            ' 6.5 gives 6). Since the setter below stores a Short, the field is already whole: set
            ' 8, stored 8.0, read back 8.
            CHDiaria = CShort(mCHDiaria)
        End Get
        Set(ByVal Value As Short)
            ' Widening from Short to Double is exact. A fractional Double such as 7.5 from
            ' o77GrupoHorario.CHDiaria must be converted to Short before it reaches this setter,
            ' so that conversion decides the rounding and the fraction is lost.
            mCHDiaria = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: RepousoSemanal 
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property RepousoSemanal() As Short
        Get
            RepousoSemanal = mRepousoSemanal
        End Get
        Set(ByVal Value As Short)
            ' RepousoSemanal stores any Short; nothing here relates it to TipoCiclo or
            ' DiaSemanaInicioCiclo.
            mRepousoSemanal = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: TipoCiclo  
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property TipoCiclo() As Short
        Get
            ' Returns 0 for a record whose cycle type was never set.
            TipoCiclo = mTipoCiclo
        End Get
        Set(ByVal Value As Short)
            ' Any Short is accepted, including values outside 1 to 3.
            mTipoCiclo = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: DiaSemanaInicioCiclo 
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property DiaSemanaInicioCiclo() As Short
        Get
            DiaSemanaInicioCiclo = mDiaSemanaInicioCiclo
        End Get
        Set(ByVal Value As Short)
            mDiaSemanaInicioCiclo = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: Compensatoria 
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property Compensatoria() As Short
        Get
            Compensatoria = mCompensatoria
        End Get
        Set(ByVal Value As Short)
            mCompensatoria = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: CodigoCJEF  
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property CodigoCJEF() As Short
        Get
            ' CodigoCJEF is stored as a Short with no lookup or check.
            CodigoCJEF = mCodigoCJEF
        End Get
        Set(ByVal Value As Short)
            mCodigoCJEF = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: IntervPreAssinalado
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property IntervPreAssinalado() As Short
        Get
            IntervPreAssinalado = mIntervPreAssinalado
        End Get
        Set(ByVal Value As Short)
            mIntervPreAssinalado = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: Interjornada 
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property Interjornada() As Short
        Get
            Interjornada = mInterjornada
        End Get
        Set(ByVal Value As Short)
            ' Read back exactly as stored; no minimum is enforced.
            mInterjornada = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: DescrGrupo  
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property DescrGrupo() As String
        Get
            DescrGrupo = mDescrGrupo
        End Get
        Set(ByVal Value As String)
            mDescrGrupo = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: DescrHorario       
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property DescrHorario() As String
        Get
            DescrHorario = mDescrHorario
        End Get
        Set(ByVal Value As String)
            mDescrHorario = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: ValorDSR
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property ValorDSR() As Double
        Get
            ' Unlike CHDiaria, ValorDSR keeps its Double precision end to end, so a value such as
            ' 7.33 reads back unchanged.
            ValorDSR = mValorDSR
        End Get
        Set(ByVal Value As Double)
            mValorDSR = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: IntervaloAdicional
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property IntervaloAdicional() As Short
        Get
            IntervaloAdicional = mIntervaloAdicional
        End Get
        Set(ByVal Value As Short)
            mIntervaloAdicional = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: DescontaIntervaloTunico
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property DescontaIntervaloTunico() As Short
        Get
            DescontaIntervaloTunico = mDescontaIntervaloTunico
        End Get
        Set(ByVal Value As Short)
            mDescontaIntervaloTunico = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: MudaFlexFixo
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Horario
  ' ************************************************************************************
  Public Property MudaFlexFixo() As Short
        Get
            MudaFlexFixo = mMudaFlexFixo
        End Get
        Set(ByVal Value As Short)
            mMudaFlexFixo = Value
        End Set
    End Property

End Class
