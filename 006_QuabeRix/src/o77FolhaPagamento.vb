' Record holding company and folha codes, two denominations and three Short settings (TipoFolha,
' FolhaConsolidadora, NaoEmiteRecibo). Each property reads or writes one mtfl-prefixed field, with
' no conversion or check. o77FolhaPagto carries the same seven values with matching types under
' unprefixed field names, so copying between the two classes is a direct property-by-property
' assignment.
Imports ADODB
Imports VBLibrary

''' <summary>
''' Plain data holder with no methods; a new instance holds empty strings and zeros.
''' </summary>
Friend Class o77FolhaPagamento


  Private Const ctObj As String = "o77FolhaPagamento"

  ''' <summary>
  ''' CodEmpresa and CodFolha are text, so codes with leading zeros keep them; nothing trims or pads
  ''' them.
  ''' </summary>
  Private mtflCodEmpresa As String = ""
  Private mtflCodFolha As String = ""
  ''' <summary>
  ''' Denominations are free text and start as empty strings, not Nothing, until a caller assigns
  ''' otherwise.
  ''' </summary>
  Private mtflDenominFolha As String = ""
  Private mtflDenominRotina As String = ""
  ''' <summary>
  ''' The three Short fields start at 0 and accept any Short value; no range or flag check is made.
  ''' </summary>
  Private mtflTipoFolha As Short
  Private mtflFolhaConsolidadora As Short
  ''' <summary>
  ''' NaoEmiteRecibo likewise holds any Short, and the code that reads it decides what its values
  ''' mean.
  ''' </summary>
  Private mtflNaoEmiteRecibo As Short

  ' ************************************************************************************
  ' Name: CodEmpresa
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Folhapagto
  ' ************************************************************************************
  Public Property CodEmpresa() As String
        Get
            CodEmpresa = mtflCodEmpresa
        End Get
        Set(ByVal Value As String)
            mtflCodEmpresa = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: CodFolha
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Folhapagto
  ' ************************************************************************************
  Public Property CodFolha() As String
        Get
            CodFolha = mtflCodFolha
        End Get
        Set(ByVal Value As String)
            mtflCodFolha = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: DenominFolha
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Folhapagto
  ' ************************************************************************************
  Public Property DenominFolha() As String
        Get
            DenominFolha = mtflDenominFolha
        End Get
        Set(ByVal Value As String)
            mtflDenominFolha = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: DenominRotina
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Folhapagto
  ' ************************************************************************************
  Public Property DenominRotina() As String
        Get
            DenominRotina = mtflDenominRotina
        End Get
        Set(ByVal Value As String)
            mtflDenominRotina = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: TipoFolha
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Folhapagto
  ' ************************************************************************************
  Public Property TipoFolha() As Short
        Get
            TipoFolha = mtflTipoFolha
        End Get
        Set(ByVal Value As Short)
            mtflTipoFolha = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: FolhaConsolidadora
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Folhapagto
  ' ************************************************************************************
  Public Property FolhaConsolidadora() As Short
        Get
            FolhaConsolidadora = mtflFolhaConsolidadora
        End Get
        Set(ByVal Value As Short)
            ' Stored as given; no check ties it to TipoFolha.
            mtflFolhaConsolidadora = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: NaoEmiteRecibo
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Folhapagto
  ' ************************************************************************************
  Public Property NaoEmiteRecibo() As Short
        Get
            NaoEmiteRecibo = mtflNaoEmiteRecibo
        End Get
        Set(ByVal Value As Short)
            mtflNaoEmiteRecibo = Value
        End Set
    End Property
End Class
