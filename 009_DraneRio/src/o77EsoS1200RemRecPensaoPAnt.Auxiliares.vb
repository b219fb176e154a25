Option Strict Off
Option Explicit On

Partial Friend Class o77EsoS1200RemRecPensaoPAnt

    ''' <summary>The codes this class names through vb6.</summary>
    Private NotInheritable Class vb6
        Public Enum enumRetorno
            ctOk = 0
            ctVazio = 1
            ctErro = 2
        End Enum
        Public Enum enumTipoDoBanco
            ctNulo = -1
        End Enum
        ''' <summary>Salva's mode: 1 insert, 0 update.</summary>
        Public Enum enumModoGravacao
            ctAltera = 0
            ctInclui = 1
        End Enum
        ''' <summary>Answer of oErr.CR_ExibeErros that runs the statement again.</summary>
        Public Enum enumAcao
            ctReExecute = 4
        End Enum
    End Class

    ''' <summary>
    ''' " WHERE " and the key of the payment the pension row belongs to (generation date and hour,
    ''' company, competence, worker, period), in the marks CR_Traduz reads; the callers add the
    ''' row's own key.
    ''' </summary>
    Private Function sWHERE() As String
        sWHERE = " WHERE DataGeracao = @" & mDataGeracao
        sWHERE = sWHERE & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sWHERE = sWHERE & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sWHERE = sWHERE & " AND Competencia = %" & mCompetencia
        sWHERE = sWHERE & " AND cpfTrab =$[" & mcpfTrab & "]"
        sWHERE = sWHERE & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
    End Function

End Class
