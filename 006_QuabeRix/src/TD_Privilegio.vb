''' <summary>
''' The time-attendance privileges of this program (L_LIB.L_fVerificaAcesso), added to the shared
''' TD_Privilegio of the CR77Lib family.
''' </summary>
Partial Friend Structure TD_Privilegio
    Dim CadColab, CadGrupoHorario, CadHorario, CadJornada, CadCracha, CadLocais, CadFabricantes, CadDissollelors, CadOcorrPonto, CadDiaPonte As String
    Dim Parametros, EscServ, EscServTurma, TurmaEscala, Competencia, BancoHoras, CPONTO, PROCESSAM, LISTAAPURA, LISTAOCORR, LSTMRCIMP, MARCPENDTE As String
    Dim ABONOCOLET, ALTCOLHOR, ATRBCRACHA, CONVNAOREP, EXPFOLHA, GERAACJEF, GERACRACHA, GERAHISHOR, GERARQAFDT, HISTHORAR, IMPCRACHA As String
End Structure
