' Declares program-wide enumerations and value-type records, with no executable code. The enums
' fix the integer codes that other code stores and compares, and the structures group related
' fields into one value. An enum member without an initializer takes the previous member's value
' plus one, so inserting or reordering a member shifts every later code in that run; new members
' are safest at the end of a run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

''' <summary>
''' Numbering starts at 1, so h24AltMarcacoesPontoEquipe is 24; 0 is not a member, so an unset
''' variable of this type matches no routine.
''' </summary>
Public Enum hTipoRotina
    h1DadosPessoaisDefFisico = 1
    h2DadosPessoaisEndereco
    h3DadosPessoaisFoto
    h4CurCurso
    h5CurEscolaridade
    h6CurExperiencia
    h7CurHistProfissional
    h8CurDivPalestras
    h9CurOutrasExper
    h10CurIdiomas
    h11ProgFerias
    h12ReqPessoal
    h13SolicMov
    h14SolicResc
    h15SolicVaga
    h16SolicAltSal
    h17SolicAltHor
    h18SolicADCMetas
    h19SolicAdto13
    h20SolicDepend
    h21SolicBenef
    h22SolicTrein
    h23DadosPessoaisEstCivil
    h24AltMarcacoesPontoEquipe
End Enum

''' <summary>
''' Numbering starts at 0, so crSemSignificado is the value of an unset variable and crDirecao is
''' 11.
''' </summary>
Public Enum crEnumLayOutSignificado
    crSemSignificado
    crCodigoEquipamento
    crNumeroCracha
    crNumeroMatricula
    crNumeroPIS
    crNumeroCPF
    crNumeroIdentidade
    crDataMarcacao
    crHoraMarcacao
    crDataMarcacaoFormatada
    crHoraMarcacaoFormatada
    crDirecao
End Enum
Public Enum crEnumTipoRestricao
    cr0RestricaoEmpresa
    cr1RestricaoFilial
    cr2RestricaoLotacao
End Enum

''' <summary>
''' crAFDOriginal is 0 and is therefore the default for an unset variable.
''' </summary>
Public Enum crEnumPtoTipoArquivo
    crAFDOriginal
    crAFDTratado
    crACJEF
End Enum
''' <summary>
''' The values are 1 and 2; a variable left at 0 matches neither.
''' </summary>
Public Enum crEnumPtoCompensacao
    crHorasAMaior = 1
    crHorasAMenor
End Enum
Public Enum crEnumCCustoSelectSet
    cr0CCusto
    crCCustoTabelaPrincipal = cr0CCusto ' o76CentroCusto names the main table so
    ''' <summary>
    ''' This continues from the 0 shared by the two names above, so it is 1.
    ''' </summary>
    cr1Estrutura
End Enum
Public Enum crEnumLotSelectSet
    cr0Lotacao
    cr1Subordinados
    cr2Organograma
    cr3Estrutura
End Enum
''' <summary>
''' Starts at 1, so crSuspensao is 49; any code between 50 and 599 matches no member.
''' </summary>
Public Enum crEnumOcorrenciaPonto
    crAfastamento = 1
    crAtestadoMedico
    crHorasAtraso
    crHorasNormais
    crHorasNoturnas
    crHorasFaltas
    crHorasRepouso
    crHorasExtrasTipoI
    crHorasExtrasTipoII
    crHorasExtrasTipoIII
    crHorasExtrasTipoIV
    crHorasExtrasNoturnaTipoI
    crHorasExtrasNoturnaTipoII
    crHorasExtrasNoturnaTipoIII
    crHorasExtrasNoturnaTipoIV
    crTrabalhoFolgaFeriadoDia
    crTrabalhoFolgaFeriadoNoite
    crHorasAdicionalNoturno
    crHorasAdicionalNoturnoHorasExtras
    crHorasDSRPerdidas
    crHorasReducaoNoturna
    crHorasFerias
    crHorasLicencaRemunerada
    crHorasSaidaAntecipada
    crHorasPagasDiaPonte
    crHorasDiaPonteDevidas
    crTrabalhoFolgaCompensadoDia
    crTrabalhoFolgaCompensadoNoite
    crTrabalhoFeriadoEfolgaDia
    crTrabalhoFeriadoEfolgaNoite
    crHorasIntervaloNusu
    crHorasAdicionalNoturnoCAP
    crNroDiasDSRFolgaTrabalhado
    crNroDiasFalta
    crHorasReducaoNoturnaHorasExtras
    crTrabalhoFolgaFeriadoDiaTipoII
    crTrabalhoFolgaFeriadoDiaTipoIII
    crTrabalhoFolgaFeriadoDiaTipoIV
    crTrabalhoFolgaFeriadoNoiteTipoII
    crTrabalhoFolgaFeriadoNoiteTipoIII
    crTrabalhoFolgaFeriadoNoiteTipoIV
    crTrabalhoFolgaCompensadoDiaTipoII
    crTrabalhoFolgaCompensadoDiaTipoIII
    crTrabalhoFolgaCompensadoDiaTipoIV
    crTrabalhoFolgaCompensadoNoiteTipoII
    crTrabalhoFolgaCompensadoNoiteTipoIII
    crTrabalhoFolgaCompensadoNoiteTipoIV
    crAfastamentoExameMedico
    crSuspensao
    ''' <summary>
    ''' The explicit 600 restarts the sequence, so crHorasSaidaPostergada is 601 and
    ''' crAfastPrimeiros15DiasCovid19 is 645.
    ''' </summary>
    crHorasEntradaAntecipada = 600
    crHorasSaidaPostergada
    crHorasDSRPerdidasFeriado
    crAfastServMilitar
    crAfastPrevidenciario
    crAfastAcidentario
    crAfastMaternidade
    crAfastLicComRemuneracao
    crAfastAcTrabalho
    crAfastLicencaMaternidade
    crAfastAborto
    crAfastMandatoSindical
    crAfastMandatoEleitoralSemRemuneracao
    crAfastQualificacaodeCurso
    crAfastAposentadoriaInvalidez
    crAfastCessaoTrabalhador
    crAfastCarcere
    crAfastOutrosMotivosAfastTemporario
    crAfastFamiliarEnfermo
    crAfastConselhoCuradorFGTS
    crAfastCeletistas
    crAfastNaoCeletistas
    crAfastLicRemunerada
    crAfastLicencaMaternidadeAdocao
    crAfastMandatoEleitoralComRemuneracao
    crAfastMariadaPenha
    crAfastCNPS
    crAfastRepresentanteSindical
    crAfastSuspensaodisciplinar
    crAfastServidorPublicoDisponibilidade
    crAfastNovoAfEm60dias
    crAfastNovoAfnaorel60dias
    crAfastAfastRegProprioSemRemun
    crAfastAfastRegProprioComRemun
    crAfastAcidTrabalhoSemAfastamento
    crHorasInterjornada
    crAfastLicPaternidade
    crAfastLicPaternidadeEstendida
    crPausaCafeExtrapolada
    crHorasIntervaloNusuNot
    crHorasIntervaloNusuNotAdcNot
    crHorasIntervaloNusuNotReducaoNot
    crAfastLicMaternidade180diasLei2016
    crAfastInatTrabAvulso90dias
    crAfastLicMaternidadeAntecipaçãopror
    crAfastPrimeiros15DiasCovid19
End Enum

''' <summary>
''' Fields declared with Dim in a Structure are Public, and as a value type an assignment copies the
''' whole record; String fields start as Nothing.
''' </summary>
Friend Structure TD_ValorizaHoras
    Dim Sind As String
    Dim Pagamento As String
    Dim Desconto As String
    Dim Compensacao As String
End Structure

Friend Structure TD_TlIntervalo
    ''' <summary>
    ''' Two integer bounds kept together as one pair value.
    ''' </summary>
    Dim inicio As Integer
    Dim FIM As Integer
End Structure
Friend Structure TD_TlDpp
    Dim E1 As Integer
    Dim S1 As Integer
    Dim E2 As Integer
    Dim S2 As Integer
End Structure
Friend Structure TD_ValorizaHorasPessoa
    Dim CodPes As Integer
    Dim Percent As Short
End Structure

Friend Structure TD_ValeTransp
    Dim TpVale As Short
    Dim dtInicio As String
    Dim dtFim As String
    Dim LinCompl As String
    Dim DtPesq As String
End Structure

''' <summary>
''' Mixes String, Short, Integer and Object fields, so default values differ: 0 for numbers and
''' Nothing for strings and objects.
''' </summary>
Friend Structure TFolha
    Dim CodEmpresa As String
    Dim TipoFolha As Short
    Dim TipoFolhaSecund As String
    ''' <summary>
    ''' Typed as Object, so under Option Strict Off this field can hold a Date, Nothing or any other
    ''' value, and code that uses it is late-bound.
    ''' </summary>
    Dim DtInicVigencia As Object
    Dim DtFimVigencia As Object
    Dim CaracFolha As Short
    Dim DataCompet As Integer
End Structure
