Namespace CREmpMgr80

    ''' <summary>CRGerenciadorEmpresas.CR_Retorno: 0 found, 1 not found, 2 failure (as the DAO classes of the programs).</summary>
    Public Enum CRErros
        croOK = 0
        croNaoEncontrado = 1
        croErro = 2
    End Enum

End Namespace
