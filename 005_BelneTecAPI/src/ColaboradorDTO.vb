''' <summary>
''' Employee as the API takes it. The nested objects are created here, since ModelParaDTO fills
''' them directly.
''' </summary>
Public Class ColaboradorDTO
    Public Property Id As String
    ''' <summary>
    ''' The nested objects start non-null, so code can set DadosCorporativo.Cargo without creating
    ''' the parent first, unless the property is replaced with Nothing.
    ''' </summary>
    Public Property DadosCorporativo As New DadosCorporativoDTO
    Public Property DadosPessoais As New DadosPessoaisDTO

    Public Class DadosCorporativoDTO
        Public Property EmailCorporativo As String
        Public Property CNPJEmpregrador As String
        Public Property Perfil As String
        ''' <summary>
        ''' Dates are text here while ColaboradorModel holds them as Date?, so a model date must be
        ''' turned into text to fill these.
        ''' </summary>
        Public Property DataAdmissao As String
        ''' <summary>
        ''' SalarioLiquido and Ativo are value types, so they are never null: left unset, they hold
        ''' 0 and False instead of being absent.
        ''' </summary>
        Public Property SalarioLiquido As Decimal
        Public Property Cargo As String
        Public Property Ativo As Boolean
    End Class

    Public Class DadosPessoaisDTO
        Public Property CPF As String
        Public Property NomeCompleto As String
        Public Property DataNascimento As String
        Public Property Sexo As String
        Public Property EstadoCivil As String
        Public Property Nacionalidade As String
        Public Property NomeMae As String
        Public Property RG As String
        Public Property RGOrgaoEmissor As String
        Public Property RGDataEmissao As String
        Public Property RGUF As String
        Public Property Endereco As New EnderecoDTO
    End Class

    Public Class EnderecoDTO
        Public Property EndCEP As String
        Public Property EndRua As String
        Public Property EndNumero As String
        Public Property EndComplemento As String
        Public Property EndBairro As String
        Public Property EndIdCidadeIBGE As String
    End Class
End Class
