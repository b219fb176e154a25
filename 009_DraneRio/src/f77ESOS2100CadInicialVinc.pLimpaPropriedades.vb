' Clears the cached oEsoS2100 worker record and looks up the receipt number of an exported S-2190
' preliminary-admission event in ESO_CAD_TRABALHADOR. pLimpaPropriedades sets each listed text
' field of oEsoS2100 to "" and each numeric one to 0. BuscaReciboInfPrelim reads CodEmpresa,
' chvIdentificacao and cpfTrab from that same object, so it must run before the reset, which
' blanks chvIdentificacao and cpfTrab. The lookup tries a match by identification key first and
' falls back to a match by CPF. Both queries are written with $[ ] and % markers that
' CR77Lib.oSQL.CR_Traduz turns into the SQL that gets executed.
Imports VB = Microsoft.VisualBasic
Imports System.Math

Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form



    ''' <summary>
    ''' Resets oEsoS2100 so a new worker can be loaded without values left over from the previous
    ''' one. CodEmpresa is not cleared, so the company filter used by the lookup survives the reset.
    ''' </summary>
    Private Sub pLimpaPropriedades()

        ' Text fields, including those that hold dates, are blanked with "" and code, type and
        ' amount fields are set to 0. A field added to oEsoS2100 must be added here too, or it
        ' will keep the previous worker's value.
        With oEsoS2100

            .cpfTrab = ""
            .nisTrab = ""
            .CodPessoa = 0
            .chvIdentificacao = ""
            .matricula = ""
            .ESTipoCategoria = 0
            .ESTipoVinculo = 0

            .DtInicioIntervGeracao = ""
            .DtFinalIntervGeracao = ""
            .DtGeracao = ""

            .IndExportacao = ""
            .Exportado = ""
            .Evento = ""
            .versao = ""
            .idEvento = ""
            .indRetificacao = 0
            .nrRecibo = ""
            .tpAmb = 0
            .procEmi = 0
            .verProc = ""

            .tpInscricao = 0
            .nrInscricao = ""

            .nomeTrab = ""
            .dtAlteracao = ""
            .Sexo = ""
            .RacaCor = 0
            .EstadoCivil = 0
            .grauInstrucao = 0
            .dtNascto = ""
            .codMunicipioNascto = ""
            .ufNascto = ""
            .paisNascto = ""
            .paisNacionalidade = ""
            .NomeMae = ""
            .nomePai = ""
            .nrCtps = ""
            .serieCtps = ""
            .ufCtps = ""
            .nrRIC = ""
            .orgaoEmissorRIC = ""
            .dtExpedicaoRIC = ""
            .nrRG = ""
            .orgaoEmissorRG = ""
            .dtExpedicaoRG = ""
            .nrRNE = ""
            .orgaoEmissorRNE = ""
            .dtExpedicaoRNE = ""
            .nrOC = ""
            .orgaoEmissorOC = ""
            .dtExpedicaoOC = ""
            .dtValidadeOC = ""
            .nrCNH = ""
            .dtExpedicaoCNH = ""
            .ufCNH = ""
            .dtValidadeCNH = ""
            .dtPriHab = ""
            .categoriaCNH = ""
            .tpLogradouroEndBR = ""
            .descLogradouroEndBR = ""
            .nrLogradouroEndBR = ""
            .complementoEndBR = ""
            .bairroEndBR = ""
            .cepEndBR = ""
            .codMunicipioEndBR = ""
            .ufEndBR = ""
            .paisResidenciaEndExt = ""
            .descLogradouroEndExt = ""
            .nrLogradouroEndExt = ""
            .complementoEndExt = ""
            .bairroEndExt = ""
            .nomeCidadeEndExt = ""
            .codPostalEndExt = ""
            .dtChegadaEstrang = ""
            .classTrabEstrang = 0
            .casadoBrEstrang = ""
            .filhosBrEstrang = ""

            .defMotoraInfoDefic = ""
            .defVisualInfoDefic = ""
            .defAuditivaInfoDefic = ""
            .defMentalInfoDefic = ""
            .defIntelectualInfoDefic = ""
            .reabilitacaoInfoDefic = ""
            .ObservacaoInfoDefic = ""

            .trabAposentado = ""

            .fonePrincipalContato = ""
            .foneAlternativoContato = ""
            .emaiPrincipalContato = ""
            .emaiAlternativoContato = ""

            .tpRegimeTrab = 0
            .tpRegimePrev = 0
            .nrRecINfPrelim = ""
            .DtAdmissao = ""
            .tpAdmissao = 0
            .indAdmissao = 0
            .indPrimeiroEmprego = ""
            .tpRegimeJor = 0
            .natAtividade = 0
            .mesdataBase = 0
            .cnpjSindCategProf = ""
            .optanteFGTS = 0
            .dtOpcaoFGTS = ""
            .hipLeg = 0
            .tpInscrAlocTemp = 0
            .nrInscrAlocTemp = ""
            .cpfTrabSubstituidoTemp = ""
            .matricTrabSubstituidoTemp = ""
            .indProvimEstat = 0
            .tpProvEstat = 0
            .dtNomeacaoEstat = ""
            .dtPosseEstat = ""
            .dtExercicioEstat = ""
            .CodCargo = ""
            .CodFuncao = ""
            .codCateg = ""
            .vlrSalFixo = 0
            .unidSalFixo = 0
            .descSalVariavel = ""
            .TpContrato = 0
            .dtTermino = ""

            .tpInscricaoLocTrab = 0
            .nrInscricaoLocTrab = ""
            .tpLogradLocTrabDom = ""
            .dscLogradLocTrabDom = ""
            .nrLogradLocTrabDom = ""
            .complementoLocTrabDom = ""
            .bairroLocTrabDom = ""
            .cepLocTrabDom = ""
            .codMunicLocTrabDom = ""
            .ufLocTrabDom = ""
            .cpfSubstituidoDom = ""
            .matricAntDom = ""
            .dtTransfDom = ""

            .qtdHorasTF = 0
            .tpJornadaTF = 0
            .dscTpJornadaTF = ""
            .codJornadaSegTFix = ""
            .codJornadaTerTFix = ""
            .codJornadaQuaTFix = ""
            .codJornadaQuiTFix = ""
            .codJornadaSexTFix = ""
            .codJornadaSabTFix = ""
            .codJornadaDomTFix = ""
            .codJornadaDiaVarTFix = ""

            .cnpjSindTrabalhador = ""
            .nrProcJudAlvJud = ""
            .cnpjEmpregadorAnterior = ""
            .dtInicioVinculoEmprAnterior = ""
            .matriculaEmpregadorAnterior = ""
            .observacaoEmprAnterior = ""

            .codCategOrigemTSVDS = ""
            .cnpjOrigemTSVDS = ""
            .dtAdmissaoOrigemTSVDS = ""
            .matricOrigemTSVDS = ""

            .categOrigemCedente = ""
            .cnpjCedente = ""
            .matriculaCedente = ""
            .dtAdmissaoCedente = ""
            .infoOnusCedente = 0

            .natEstagioTSVES = ""
            .nivEstagioTSVES = ""
            .areaAtuacaoTSVES = ""
            .nrApoliceTSVES = ""
            .vlrBolsaTSVES = 0
            .dtPrevistoTerminoTSVES = ""
            .cnpjInstEnsinoTSVES = ""
            .nomeRazaoInstEnsTSVES = ""
            .descLogradouroInstEnsTSVES = ""
            .nrLogradouroInstEnsTSVES = ""
            .bairroInstEnsTSVES = ""
            .cepInstEnsTSVES = ""
            .codMunicipioInstEnsTSVES = ""
            .ufInstEnsTSVES = ""
            .cnpjAgIntTSVES = ""
            .nomeRazaoAgIntTSVES = ""
            .descLogradouroAgIntTSVES = ""
            .nrLogradouroAgIntTSVES = ""
            .bairroAgIntTSVES = ""
            .cepAgIntTSVES = ""
            .codMunicipioAgIntTSVES = ""
            .ufAgIntTSVES = ""
            .cpfCoordenadorTSVES = ""
            .nomeCoordenadorTSVES = ""

            .nrReciboRetorno = ""

            .dtIniAfast = ""
            .dtDeslig = ""
            .nmSoc = ""
            .infoCota = ""
            .hipLeg = 0
            .justContr = ""
            .tpInscrTomaServ = 0
            .nrInscrTomaServ = ""
            .tpPlanRP = 0
            .nrProcJud = ""
            .codCateg = ""
            .codCarreira = ""
            .dtIngrCarr = ""

        End With


    End Sub


    ''' <summary>
    ''' Returns the most recent nrReciboRetorno of an exported S-2190 event in the current ambient,
    ''' or "" if none is found or an error occurs. The fallback query runs only when the first query
    ''' yields nothing.
    ''' </summary>
    Private Function BuscaReciboInfPrelim() As String

        ' Any runtime error jumps to Trata_Erro, which shows the error and leaves through
        ' Trata_Sai, so the function still returns.
        On Error GoTo Trata_Erro


        Dim sSql As String
        Dim oRs As ADODB.Recordset
        Dim it As Short

        sSql = "SELECT * FROM ESO_CAD_TRABALHADOR"
        ' The result starts as "", so every early exit returns an empty receipt.
        BuscaReciboInfPrelim = ""

        sSql = sSql & " WHERE "

        ' Values are pasted into the SQL text inside $[ ]. CodEmpresa and chvIdentificacao must
        ' already be set on oEsoS2100.
        sSql = sSql & " CodEmpresa =$[" & oEsoS2100.CodEmpresa & "]"
        sSql = sSql & " AND chvIdentificacao =$[" & oEsoS2100.chvIdentificacao & "]"

        sSql = sSql & " AND Exportado = $[S]"
        sSql = sSql & " AND Evento = $[S-2190]"
        ' tpAmb is compared to the ambient currently selected for eSocial, so receipts from the
        ' other ambient are never returned.
        sSql = sSql & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        ' The first pass accepts only rows with a nonzero category and a nonzero link type, keyed
        ' by chvIdentificacao. The second pass takes the opposite case.
        sSql = sSql & " AND ESTipoCategoria <> %0"
        sSql = sSql & " AND EsTipoVinculo <> %0"

        sSql = sSql & " AND nrReciboRetorno Is not Null"

        ' The extra receipt filter is added only when BDClasse is not 1. The IS NOT NULL test
        ' applies to every database class.
        If CR77LibLogin.HSIS.BDClasse <> 1 Then
            sSql = sSql & " AND nrReciboRetorno <> $[@@] "
        End If

        ' Newest generation date and time come first, so reading only the first row gives the
        ' latest receipt. On ties, the highest receipt number wins.
        sSql = sSql & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"


        With CR77Lib.oSQL

            ' If translation fails, error 1019 is shown with the generated SQL and the function
            ' returns "".
            If .CR_Traduz(sSql, False) = True Then
                oRs = CR77LibLogin.HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                it = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                GoTo Trata_Sai
            End If

        End With


        If oRs.EOF = False Then
            ' A NULL receipt maps to "" rather than being assigned to the String result.
            If IsNull6(oRs.Fields("nrReciboRetorno").Value) Then
                BuscaReciboInfPrelim = ""
            Else
                BuscaReciboInfPrelim = oRs.Fields("nrReciboRetorno").Value
            End If
        End If

        ' A receipt with only blanks counts as not found, so the CPF fallback still runs. A real
        ' receipt skips straight to cleanup.
        If Trim(BuscaReciboInfPrelim) <> "" Then
            GoTo Trata_Sai
        End If

        ' The first recordset is closed here because oRs is reassigned by the second query.
        oRs.Close()


        sSql = "SELECT * FROM ESO_CAD_TRABALHADOR"

        sSql = sSql & " WHERE "

        sSql = sSql & " CodEmpresa =$[" & oEsoS2100.CodEmpresa & "]"
        ' Fallback: matched by cpfTrab instead of chvIdentificacao. For example, if no S-2190 row
        ' with nonzero category and link exists for the key, a row for the same CPF with both set
        ' to 0 supplies the receipt.
        sSql = sSql & " AND cpfTrab =$[" & oEsoS2100.cpfTrab & "]"

        sSql = sSql & " AND Exportado = $[S]"
        sSql = sSql & " AND Evento = $[S-2190]"
        sSql = sSql & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        ' This pass is restricted to rows where both ESTipoCategoria and EsTipoVinculo are 0.
        sSql = sSql & " AND ESTipoCategoria = %0"
        sSql = sSql & " AND EsTipoVinculo = %0"

        sSql = sSql & " AND nrReciboRetorno Is not Null"

        If CR77LibLogin.HSIS.BDClasse <> 1 Then
            sSql = sSql & " AND nrReciboRetorno <> $[@@] "
        End If

        sSql = sSql & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"


        With CR77Lib.oSQL

            If .CR_Traduz(sSql, False) = True Then
                oRs = CR77LibLogin.HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                it = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                GoTo Trata_Sai
            End If

        End With


        ' Same reading as in the first pass. With no row, the result stays "" from the start of
        ' the function.
        If oRs.EOF = False Then
            If IsNull6(oRs.Fields("nrReciboRetorno").Value) Then
                BuscaReciboInfPrelim = ""
            Else
                BuscaReciboInfPrelim = oRs.Fields("nrReciboRetorno").Value
            End If
        End If


' Common exit for success, not found, failed translation and runtime errors. The recordset is
' closed and released in every case.
Trata_Sai:
        FechaRecordset(oRs)
        oRs = Nothing
        Exit Function


' Shows the runtime error number and text, then resumes at Trata_Sai to release the recordset. The
' function returns whatever value it held when the error was raised.
Trata_Erro:
        it = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
        Resume Trata_Sai
        Resume
        Exit Function

    End Function


End Class
