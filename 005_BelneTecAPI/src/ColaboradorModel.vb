''' <summary>
''' Employee as ColaboradorDAL reads it, with its remote id and last send time.
''' </summary>
Public Class ColaboradorModel
    ''' <summary>
    ''' IdDormeFen and UltimoEnvio are text, as is the DTO's Id, so an id can pass between them
    ''' unchanged.
    ''' </summary>
    Public Property IdDormeFen As String
    Public Property UltimoEnvio As String
    Public Property CodPessoa As Long
    Public Property CodEmpresa As String
    Public Property NomeEmpresa As String
    Public Property CodFilial As String
    Public Property NomeFilial As String
    Public Property CNPJFilialPagadora As String
    Public Property NroMatricula As String
    Public Property Nome As String
    Public Property CodTipoPessoa As String
    Public Property NomeTipoPessoa As String
    Public Property CodSituacao As String
    Public Property CPF As String
    ''' <summary>
    ''' Dates are nullable, so a missing date stays Nothing instead of taking a default date, while
    ''' the DTO holds dates as text.
    ''' </summary>
    Public Property DataNascimento As Date?
    Public Property CodSexo As String
    Public Property CodEstadoCivil As String
    ''' <summary>
    ''' Two marital status codes are kept here, while the DTO has a single EstadoCivil field.
    ''' </summary>
    Public Property CodEstadoCivilRAIS As String
    Public Property CodNacionalidade As String
    Public Property Nacionalidade As String
    Public Property NomeMae As String
    Public Property RG As String
    Public Property RGOrgaoEmissor As String
    Public Property RGDataEmissao As Date?
    Public Property RGEstado As String
    Public Property EndCEP As String
    Public Property EndRua As String
    Public Property EndNumero As String
    Public Property EndComplemento As String
    Public Property EndBairro As String
    Public Property EndCodMunicipioIBGE As String
    Public Property DataAdmissao As Date?
    Public Property CodCargo As String
    Public Property Cargo As String
    Public Property Email As String
    ''' <summary>
    ''' Salario is a plain Decimal, not nullable, so an employee with no salary value reads as 0.
    ''' </summary>
    Public Property Salario As Decimal
End Class
