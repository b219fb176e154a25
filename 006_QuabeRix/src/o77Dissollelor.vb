''' <summary>
''' Settings record for a device reached either through a serial port (COM number, port, speed) or
''' over TCP/IP (address, port), with maker code, status, location, company and unit codes. Every
''' property stores and returns its value unchanged except PortaTCP, which converts between text and
''' an integer field.
''' </summary>
Friend Class o77Dissollelor

  Private Const ctObj As String = "o77Dissollelor"

  Private mCodigo As Short
  Private mDenominacao As String = ""
  ''' <summary>
  ''' TipoComunicacao and ModoComunicacao are plain Short codes; nothing here ties them to which of
  ''' the COM or TCP fields are filled in.
  ''' </summary>
  Private mTipoComunicacao As Short
  Private mModoComunicacao As Short
  Private mCatraca As Short
  ''' <summary>
  ''' COMNroDissollelor and COMPorta are text, so they keep exactly what was typed, leading zeros
  ''' included.
  ''' </summary>
  Private mCOMNroDissollelor As String = ""
  Private mCOMPorta As String = ""
  ''' <summary>
  ''' COMVelocidade is a Short, so it holds only values from -32768 to 32767; a larger speed cannot
  ''' be stored.
  ''' </summary>
  Private mCOMVelocidade As Short
  Private mSituacao As Short
  Private mCodLocal As Short
  Private mEndIP As String = ""
  ''' <summary>
  ''' Kept as an Integer even though the PortaTCP property exposes text; the conversion happens
  ''' inside the property.
  ''' </summary>
  Private mPortaTCP As Integer
  Private mCodFabricante As Short
  ''' <summary>
  ''' NroFabREP is text, so any leading zeros survive; CodFabricante is a separate Short code.
  ''' </summary>
  Private mNroFabREP As String = ""
  Private mCodEmpLotac As String = ""
  Private mCodLotacao As String = ""

  Public Property CodEmpLotac() As String
        Get
            CodEmpLotac = mCodEmpLotac
        End Get
        Set(ByVal Value As String)
            mCodEmpLotac = Value
        End Set
    End Property
  Public Property CodLotacao() As String
        Get
            CodLotacao = mCodLotacao
        End Get
        Set(ByVal Value As String)
            mCodLotacao = Value
        End Set
    End Property

  Public Property Codigo() As Short
        Get
            Codigo = mCodigo
        End Get
        Set(ByVal Value As Short)
            mCodigo = Value
        End Set
    End Property
  Public Property Denominacao() As String
        Get
            Denominacao = mDenominacao
        End Get
        Set(ByVal Value As String)
            mDenominacao = Value
        End Set
    End Property
  Public Property TipoComunicacao() As Short
        Get
            TipoComunicacao = mTipoComunicacao
        End Get
        Set(ByVal Value As Short)
            mTipoComunicacao = Value
        End Set
    End Property
  Public Property ModoComunicacao() As Short
        Get
            ModoComunicacao = mModoComunicacao
        End Get
        Set(ByVal Value As Short)
            mModoComunicacao = Value
        End Set
    End Property
  Public Property Catraca() As Short
        Get
            Catraca = mCatraca
        End Get
        Set(ByVal Value As Short)
            mCatraca = Value
        End Set
    End Property
  Public Property COMNroDissollelor() As String
        Get
            COMNroDissollelor = mCOMNroDissollelor
        End Get
        Set(ByVal Value As String)
            mCOMNroDissollelor = Value
        End Set
    End Property
  Public Property COMPorta() As String
        Get
            COMPorta = mCOMPorta
        End Get
        Set(ByVal Value As String)
            mCOMPorta = Value
        End Set
    End Property
  Public Property COMVelocidade() As Short
        Get
            COMVelocidade = mCOMVelocidade
        End Get
        Set(ByVal Value As Short)
            mCOMVelocidade = Value
        End Set
    End Property
  Public Property Situacao() As Short
        Get
            Situacao = mSituacao
        End Get
        Set(ByVal Value As Short)
            mSituacao = Value
        End Set
    End Property
  Public Property CodLocal() As Short
        Get
            CodLocal = mCodLocal
        End Get
        Set(ByVal Value As Short)
            mCodLocal = Value
        End Set
    End Property
  Public Property EndIP() As String
        Get
            EndIP = mEndIP
        End Get
        Set(ByVal Value As String)
            mEndIP = Value
        End Set
    End Property
  Public Property PortaTCP() As String
        Get
            ' Reads back the digits of the stored integer, so leading zeros or spaces in the text
            ' that was set are lost. For example, setting "08080" reads back "8080", unlike
            ' COMPorta.
            PortaTCP = CStr(mPortaTCP)
        End Get
        Set(ByVal Value As String)
            ' CInt parses the text and rounds fractions half to even, so "8080.5" becomes 8080.
            ' Empty or non-numeric text throws InvalidCastException before the assignment, leaving
            ' the previous port in place.
            mPortaTCP = CInt(Value)
        End Set
    End Property
  Public Property CodFabricante() As Short
        Get
            CodFabricante = mCodFabricante
        End Get
        Set(ByVal Value As Short)
            mCodFabricante = Value
        End Set
    End Property
  Public Property NroFabREP() As String
        Get
            NroFabREP = mNroFabREP
        End Get
        Set(ByVal Value As String)
            mNroFabREP = Value
        End Set
    End Property
End Class
