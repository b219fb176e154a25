' Maps message numbers to Portuguese texts for CR_Msg and CR_ExibeErros. The numbers are sparse,
' and some share a text (1013 and 1019, 1002 and 2002). For an unknown number Texto gives "", and
' each caller then supplies its own fallback. For example, CR_Msg(23, ...) shows "Mensagem 23.",
' and CR_ExibeErros(23) with no description shows "Erro não catalogado.".
Namespace CRErro80

    ''' <summary>
    ''' Message catalogue of CR_Msg and CR_ExibeErros: one text per number, as the callers use
    ''' the numbers (their checks and comments tell the meaning).
    ''' </summary>
    Friend Module CRCatalogo

        ''' <summary>
        ''' The dictionary is built once, when the module is first used, and no shown code changes
        ''' it afterwards. Adding a message means adding a pair here. A repeated number makes the
        ''' collection initializer's Add throw, which fails the module's initialization on first
        ''' use. CR_ExibeErros shows a number from 1000 up with its catalogue text even when the
        ''' caller also passes a description, so that range should only hold texts that still read
        ''' well next to a description.
        ''' </summary>
        Private ReadOnly mTextos As New Dictionary(Of Integer, String) From {
            {1, "Existem alterações não salvas. Deseja cancelar a edição?"},
            {5, "O programa já está em execução nesta estação."},
            {12, "Confirma a exclusão do registro?"},
            {13, "Número não informado."},
            {14, "Denominação não informada."},
            {15, "Registro já existente: a chave informada já está cadastrada."},
            {16, "Confirma a exclusão?"},
            {21, "Mês inválido: informe um mês entre 01 e 12."},
            {22, "Data inválida."},
            {24, "Código inválido ou não informado."},
            {30, "Máscara de edição do CNPJ não encontrada."},
            {31, "Máscara de edição do CEI não encontrada."},
            {32, "Máscara de edição do CPF não encontrada."},
            {34, "Máscara de edição do código de município (IBGE) não encontrada."},
            {45, "Registro não encontrado."},
            {47, "Parâmetro global não informado ou inválido."},
            {101, "Empresa não indicada."},
            {126, "Informe o código do grupo."},
            {130, "Competência não informada."},
            {134, "Número de filial inválido (1 a 9999)."},
            {135, "Tipo de pessoa não informado."},
            {149, "Nenhuma filial encontrada."},
            {202, "Operação não permitida durante a edição: salve ou cancele antes."},
            {216, "Impressão: relatório não encontrado."},
            {217, "Impressão: erro ao abrir o relatório."},
            {218, "Impressão: impressora não disponível."},
            {219, "Impressão: erro ao gerar o relatório."},
            {238, "A data final é anterior à data inicial."},
            {251, "Nenhuma rubrica vinculada."},
            {260, "Não foi possível carregar os grupos de filiais."},
            {261, "Parâmetros do arquivo SEFIP incompletos: contate o analista de sistemas."},
            {262, "Parâmetros do arquivo GRRF incompletos: contate o analista de sistemas."},
            {264, "Nenhum tipo de pessoa selecionado."},
            {265, "Parâmetros do CAGED incompletos: contate o analista de sistemas."},
            {266, "Parâmetros do CAGED inválidos: valores numéricos esperados."},
            {267, "Nenhum item selecionado."},
            {272, "Selecione apenas um item."},
            {275, "CPF inválido: dígito verificador não confere."},
            {276, "CPF inválido: dígito verificador não confere. Deseja continuar?"},
            {278, "O número informado não tem 11 dígitos. Deseja continuar?"},
            {289, "Pessoa não informada."},
            {309, "O registro não pode ser excluído: existem dados vinculados."},
            {360, "Telefone inválido: informe o DDD separado por '-'."},
            {378, "Filial responsável não encontrada."},
            {470, "Usuário sem privilégio para esta operação."},
            {504, "Empresa não selecionada."},
            {519, "Nenhuma empresa cadastrada ou liberada para o usuário."},
            {535, "Competência inválida."},
            {537, "Referência fora dos limites permitidos."},
            {538, "Valor fora dos limites permitidos."},
            {549, "Opção permitida somente na competência de dezembro, sem 13º salário."},
            {561, "As duas opções não podem ser marcadas ao mesmo tempo."},
            {662, "Arquivo de configuração Bin\HSeg80.cnx não encontrado."},
            {725, "Feche as janelas abertas antes de trocar de empresa."},
            {816, "Nenhuma empresa selecionada."},
            {848, "Limite de estações por usuário excedido."},
            {852, "O horário de acesso do usuário termina em breve."},
            {1002, "Conexão com o banco de dados não definida."},
            {1005, "Configuração do sistema não encontrada."},
            {1013, "Erro na tradução da instrução SQL."},
            {1019, "Erro na tradução da instrução SQL."},
            {1020, "Tipo de banco de dados não definido."},
            {1024, "Gravação sem busca prévia da chave (BuscaChave)."},
            {2002, "Conexão com o banco de dados não definida."}
        }

        ''' <summary>
        ''' Returns the catalogue text of pCod, or "" when the number has no entry. Zero and
        ''' negative numbers simply miss.
        ''' </summary>
        Public Function Texto(ByVal pCod As Integer) As String
            Dim s As String = Nothing
            If mTextos.TryGetValue(pCod, s) Then Return s
            ' A miss leaves s as Nothing, so returning "" explicitly lets callers concatenate the
            ' result and compare it with "" without a null check.
            Return ""
        End Function

    End Module

End Namespace
