''' <summary>
''' Converts a ColaboradorModel into a new ColaboradorDTO in one shared function with no state of
''' its own. Employment fields go to DadosCorporativo, personal and document fields to
''' DadosPessoais, and address fields to its nested Endereco. Situation, sex and marital-status
''' codes become fixed lowercase strings, and date fields pass through Helpers.FormataData. The
''' remaining fields are copied across, and Perfil is always set to a constant.
''' </summary>
Public Class ModelParaDTO

    ''' <summary>
    ''' The nested DadosCorporativo, DadosPessoais and Endereco objects are written to directly, so
    ''' ColaboradorDTO must already create them.
    ''' </summary>
    Public Shared Function ConversorColaborador(ByVal colaborador As ColaboradorModel) As ColaboradorDTO
        Dim cDTO As New ColaboradorDTO

        cDTO.Id = colaborador.IdDormeFen
        cDTO.DadosCorporativo.EmailCorporativo = colaborador.Email
        cDTO.DadosCorporativo.CNPJEmpregrador = colaborador.CNPJFilialPagadora
        ' Perfil is a literal, so every converted record carries "colaborador" whatever the model
        ' holds.
        cDTO.DadosCorporativo.Perfil = "colaborador"
        ' Missing dates pass through as Nothing.
        cDTO.DadosCorporativo.DataAdmissao = Helpers.FormataData(colaborador.DataAdmissao)
        ' Salario is copied into SalarioLiquido unchanged, with no deduction computed here.
        cDTO.DadosCorporativo.SalarioLiquido = colaborador.Salario
        cDTO.DadosCorporativo.Cargo = colaborador.Cargo
        ' Only situation code "3" marks the employee inactive.
        cDTO.DadosCorporativo.Ativo = IIf(colaborador.CodSituacao <> "3", True, False)

        cDTO.DadosPessoais.CPF = colaborador.CPF
        cDTO.DadosPessoais.NomeCompleto = colaborador.Nome
        cDTO.DadosPessoais.DataNascimento = Helpers.FormataData(colaborador.DataNascimento)
        ' Any code other than "1", empty included, maps to "feminino".
        cDTO.DadosPessoais.Sexo = IIf(colaborador.CodSexo = "1", "masculino", "feminino")

        ' Matching is by exact string, so a code such as "01" or " 1" falls to Case Else.
        Select Case colaborador.CodEstadoCivilRAIS

            Case "1"
                cDTO.DadosPessoais.EstadoCivil = "solteiro"
            Case "2"
                cDTO.DadosPessoais.EstadoCivil = "casado"
            Case "3"
                cDTO.DadosPessoais.EstadoCivil = "divorciado"
            Case "4"
                cDTO.DadosPessoais.EstadoCivil = "separado"
            Case "5"
                cDTO.DadosPessoais.EstadoCivil = "viuvo"
            Case Else
                ' Codes outside 1 to 5 all map to "outros".
                cDTO.DadosPessoais.EstadoCivil = "outros"
        End Select

        cDTO.DadosPessoais.Nacionalidade = colaborador.Nacionalidade
        cDTO.DadosPessoais.NomeMae = colaborador.NomeMae

        cDTO.DadosPessoais.RG = colaborador.RG
        cDTO.DadosPessoais.RGOrgaoEmissor = colaborador.RGOrgaoEmissor
        ' The RG issue date goes through the same FormataData conversion as the admission and
        ' birth dates.
        cDTO.DadosPessoais.RGDataEmissao = Helpers.FormataData(colaborador.RGDataEmissao)
        cDTO.DadosPessoais.RGUF = colaborador.RGEstado

        cDTO.DadosPessoais.Endereco.EndCEP = colaborador.EndCEP
        cDTO.DadosPessoais.Endereco.EndRua = colaborador.EndRua
        cDTO.DadosPessoais.Endereco.EndNumero = colaborador.EndNumero
        cDTO.DadosPessoais.Endereco.EndComplemento = colaborador.EndComplemento
        cDTO.DadosPessoais.Endereco.EndBairro = colaborador.EndBairro
        ' The IBGE municipality code is copied unchanged, with no lookup or check.
        cDTO.DadosPessoais.Endereco.EndIdCidadeIBGE = colaborador.EndCodMunicipioIBGE

        Return cDTO
    End Function

End Class
