' Holds one EML_CADASTRO_EMAIL row as plain properties, one per column. o77CadCadastroEmail fills
' these when it reads rows and reads them back when it builds INSERT and UPDATE statements. No
' property checks or changes its value except TipoEmail, which converts between String and its
' Short field.
Imports ADODB

Public Class o77CadastroEmail
    Const ctObj As String = "o77CadastroEmail"

    ''' <summary>
    ''' String fields start as "", so any left unset are written to the table as empty strings by
    ''' Inclui and Edita.
    ''' </summary>
    Private mCodTipoEmail As String = ""
    Private mDescricao As String = ""
    Private mCodEmailCorp As String = ""
    ''' <summary>
    ''' Short fields default to 0. Habilitado = 0 is the value CarregaHabilitado and
    ''' ExisteHabilitado filter on, so a saved object whose Habilitado was never set is counted by
    ''' them for its TipoEmail.
    ''' </summary>
    Private mTipoEmail As Short
    Private mHabilitado As Short
    Private mAutomatico As Short
    Private mAnexoEmail As String = ""
    Private mTextoEmail1 As String = ""
    Private mTextoEmail2 As String = ""
    Private mTextoEmail3 As String = ""
    Private mTextoEmail4 As String = ""
    Private mTextoEmail5 As String = ""
    Private mTextoEmail6 As String = ""
    Private mTextoEmail7 As String = ""
    Private mTextoEmail8 As String = ""
    Private mTextoEmail9 As String = ""
    Private mTextoEmail10 As String = ""

    Public Property CodTipoEmail() As String
        Get
            Return mCodTipoEmail
        End Get
        Set(ByVal pValue As String)
            mCodTipoEmail = pValue
        End Set
    End Property
    Public Property Descricao() As String
        Get
            Return mDescricao
        End Get
        Set(ByVal pValue As String)
            mDescricao = pValue
        End Set
    End Property
    Public Property CodEmailCorp() As String
        Get
            Return mCodEmailCorp
        End Get
        Set(ByVal pValue As String)
            mCodEmailCorp = pValue
        End Set
    End Property
    ''' <summary>
    ''' Declared String but backed by a Short: the setter converts, so "3" is stored as 3 and read
    ''' back as "3", while non-numeric text or a number outside Short range throws on assignment.
    ''' </summary>
    Public Property TipoEmail() As String
        Get
            Return mTipoEmail
        End Get
        Set(ByVal pValue As String)
            mTipoEmail = pValue
        End Set
    End Property
    ''' <summary>
    ''' Written bare into SQL as a number by Inclui and Edita, and compared with 0 by the two
    ''' Habilitado queries.
    ''' </summary>
    Public Property Habilitado() As Short
        Get
            Return mHabilitado
        End Get
        Set(ByVal pValue As Short)
            mHabilitado = pValue
        End Set
    End Property
    Public Property Automatico() As Short
        Get
            Return mAutomatico
        End Get
        Set(ByVal pValue As Short)
            mAutomatico = pValue
        End Set
    End Property
    Public Property AnexoEmail() As String
        Get
            Return mAnexoEmail
        End Get
        Set(ByVal pValue As String)
            mAnexoEmail = pValue
        End Set
    End Property
    ''' <summary>
    ''' TextoEmail1 to TextoEmail10 map one for one onto the columns of the same names in Carrega,
    ''' CarregaHabilitado, Inclui and Edita.
    ''' </summary>
    Public Property TextoEmail1() As String
        Get
            Return mTextoEmail1
        End Get
        Set(ByVal pValue As String)
            mTextoEmail1 = pValue
        End Set
    End Property
    Public Property TextoEmail2() As String
        Get
            Return mTextoEmail2
        End Get
        Set(ByVal pValue As String)
            mTextoEmail2 = pValue
        End Set
    End Property
    Public Property TextoEmail3() As String
        Get
            Return mTextoEmail3
        End Get
        Set(ByVal pValue As String)
            mTextoEmail3 = pValue
        End Set
    End Property
    Public Property TextoEmail4() As String
        Get
            Return mTextoEmail4
        End Get
        Set(ByVal pValue As String)
            mTextoEmail4 = pValue
        End Set
    End Property
    Public Property TextoEmail5() As String
        Get
            Return mTextoEmail5
        End Get
        Set(ByVal pValue As String)
            mTextoEmail5 = pValue
        End Set
    End Property
    Public Property TextoEmail6() As String
        Get
            Return mTextoEmail6
        End Get
        Set(ByVal pValue As String)
            mTextoEmail6 = pValue
        End Set
    End Property
    Public Property TextoEmail7() As String
        Get
            Return mTextoEmail7
        End Get
        Set(ByVal pValue As String)
            mTextoEmail7 = pValue
        End Set
    End Property
    Public Property TextoEmail8() As String
        Get
            Return mTextoEmail8
        End Get
        Set(ByVal pValue As String)
            mTextoEmail8 = pValue
        End Set
    End Property
    Public Property TextoEmail9() As String
        Get
            Return mTextoEmail9
        End Get
        Set(ByVal pValue As String)
            mTextoEmail9 = pValue
        End Set
    End Property
    Public Property TextoEmail10() As String
        Get
            Return mTextoEmail10
        End Get
        Set(ByVal pValue As String)
            mTextoEmail10 = pValue
        End Set
    End Property
End Class
