Namespace CRSelMat80

    ''' <summary>Which registrations the selector offers: 0 every one, 1 employees only (no candidates).</summary>
    Public Enum crEnumTipoCadastro
        cr0CadastroTodos = 0
        cr_TipoCadastroINDEFINIDO = 0
        PESSOAS = 0
        Nenhum = 0
        egOpcional = 0
        PermiteTodos = 0
        crCAD = 0
        crCadUsuario = 0
        crEnumTipoCadSemCad = 0
        TD_NORMAIS = 0

        crTDFuncionario = 1
        optFuncionario = 1
        crTipoEmpregado = 1
        crCadEmpregado = 1
        crSelEmpregado = 1
        crAtivo = 1
    End Enum

    ''' <summary>Which persons: 0 any, 1 natural persons only (those with a PESSOA_FISICA record).</summary>
    Public Enum crEnumTipoPessoa
        TODOS = 0
        cr_TipoPessoaINDEFINIDO = 0
        Nenhuma = 0
        eMsCheck = 0
        PessoaTodos = 0
        Todas = 0
        crEnumTodaPessoa = 0
        crFisJuridica = 0

        FISICA = 1
        crTDFisica = 1
        optPessoaFisica = 1
        crtpFisica = 1
        crFisica = 1
        crSelFisica = 1
        crFsRemuneradas = 1
    End Enum

    ''' <summary>By the last situation of the registration: 0 any, 1 active only (not terminated, '3').</summary>
    Public Enum crEnumUltimaSituacao
        cr_Todos = 0
        crNENHUMA = 0
        Nenhuma = 0
        crTDInclusa = 0
        optSIT_Ultima = 0
        crMatSituacaoTodas = 0
        crTodosCadastrados = 0
        eMsCheck = 0
        eTodos = 0
        crSelExcluida = 0
        Indiferente = 0
        crTodasSituacoes = 0
        crEnumUltimaSit = 0
        PONTO = 0

        crAtivo = 1
    End Enum

End Namespace
