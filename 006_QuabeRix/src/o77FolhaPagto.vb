' Holds the same seven values as o77FolhaPagamento plus ImprLiqZero, CodFolhaAprop and
' CalculaDesligados. Every property is a direct read or write of one field, with no conversion or
' validation.
Imports ADODB
Imports VBLibrary
Friend Class o77FolhaPagto

  ''' <summary>
  ''' Unprefixed counterparts of the mtfl-prefixed fields in o77FolhaPagamento; the types match, so
  ''' values copy across without conversion.
  ''' </summary>
  Private mCodEmpresa As String = ""
  Private mCodFolha As String = ""
  Private mDenominFolha As String = ""
  Private mDenominRotina As String = ""
  Private mTipoFolha As Short
  Private mFolhaConsolidadora As Short
  Private mNaoEmiteRecibo As Short
  Private mHabilitado As Short
  ''' <summary>
  ''' ImprLiqZero has no counterpart in o77FolhaPagamento and reads 0 until set.
  ''' </summary>
  Private mImprLiqZero As Short
  Private mtflCalculaDesligados As Short

  'Propriedades da Tabela FolhaRem2
  Private mCodFolhaAprop As String = ""
  Private mCalculaDesligados As Short

  Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
  Public Property CodFolha() As String
        Get
            CodFolha = mCodFolha
        End Get
        Set(ByVal Value As String)
            mCodFolha = Value
        End Set
    End Property
  Public Property CodFolhaAprop() As String
        Get
            ' CodFolhaAprop is text, kept exactly as set and independent of CodFolha.
            CodFolhaAprop = mCodFolhaAprop
        End Get
        Set(ByVal Value As String)
            mCodFolhaAprop = Value
        End Set
    End Property
  Public Property DenominFolha() As String
        Get
            DenominFolha = mDenominFolha
        End Get
        Set(ByVal Value As String)
            mDenominFolha = Value
        End Set
    End Property
  Public Property DenominRotina() As String
        Get
            DenominRotina = mDenominRotina
        End Get
        Set(ByVal Value As String)
            mDenominRotina = Value
        End Set
    End Property
  Public Property TipoFolha() As Short
        Get
            TipoFolha = mTipoFolha
        End Get
        Set(ByVal Value As Short)
            mTipoFolha = Value
        End Set
    End Property

  Public Property FolhaConsolidadora() As Short
        Get
            ' The Short settings accept any value; no check links FolhaConsolidadora to TipoFolha.
            FolhaConsolidadora = mFolhaConsolidadora
        End Get
        Set(ByVal Value As Short)
            mFolhaConsolidadora = Value
        End Set
    End Property
  Public Property ImprLiqZero() As Short
        Get
            ImprLiqZero = mImprLiqZero
        End Get
        Set(ByVal Value As Short)
            mImprLiqZero = Value
        End Set
    End Property
  Public Property NaoEmiteRecibo() As Short
        Get
            NaoEmiteRecibo = mNaoEmiteRecibo
        End Get
        Set(ByVal Value As Short)
            mNaoEmiteRecibo = Value
        End Set
    End Property
  Public Property CalculaDesligados() As Short
        Get
            ' CalculaDesligados reads and writes mCalculaDesligados, the field declared under the
            ' FolhaRem2 heading.
            CalculaDesligados = mCalculaDesligados
        End Get
        Set(ByVal Value As Short)
            mCalculaDesligados = Value
        End Set
    End Property

End Class
