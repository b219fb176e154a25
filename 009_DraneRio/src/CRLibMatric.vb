Imports CRLib80

Module CRLibMatric
   ''' <summary>
   ''' One value shared across the assembly; whatever code set it last is what every reader sees.
   ''' </summary>
   Public MATRIC As TD_SelMatric

   ''' <summary>
   ''' Readies a registration selector for the session: connection, database kind and company, and
   ''' the kind of registration, person and situation, candidates, title and selection that MATRIC
   ''' holds. False (the selector raised its error) when it cannot read.
   ''' </summary>
   Public Function CR_fStartMATRIC(ByVal pMatr As CRSelMat80.CRMATR) As Boolean
      With pMatr
         .CR_DBConexao = HSIS.BDConexao
         .CR_DBClasse = HSIS.BDClasse
         .CR_CodEmpresa = HSIS.CodEmpresa
         .CR_Candidato = MATRIC.Candidato
         .CR_Cadastro = MATRIC.Cadastro
         .CR_Pessoa = MATRIC.Pessoa
         .CR_Situacao = MATRIC.Situacao
         .CR_PermiteSelecao = MATRIC.PermiteSelecao
         If Trim(MATRIC.TituloQuadro) <> "" Then .CR_TituloQuadro = MATRIC.TituloQuadro
         CR_fStartMATRIC = .CR_Inicializa()
      End With
   End Function
End Module
