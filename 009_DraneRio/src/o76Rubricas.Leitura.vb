Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports DraneRio.CR77Lib
Imports VBLibrary.VB6VariantMethods

Partial Friend Class o76Rubricas

	'======================================================
	'DECLARACAO DAS COLUNAS DA TABELA...
	'=======================================================

	'Modo de Atualizacao do registro:
	'1- Pronto pra efetuar UPDATEs, pois já foi feito um(ou mais)
	'   SELECTs anteriormente, ou foi feito um INSERT e não foi alterado.
	'2- Pronto para efetuar INSERTs, pois foi efetuada alteração de
	'   um registro recém-INSERIDO, ou principalmente porque não foi
	'   feito nem mesmo um SELECT anterior.

	'-1 -> Nada feito
	'0 -> Ok(sucesso)
	'1 -> nao encontrado
	'2 -> Erro

	' Coluna rubESNatRub -------------------------------
	' Coluna rubESINSS ---------------------------------
	' Coluna rubESIRRF ---------------------------------
	' Coluna rubESFGTS ---------------------------------
	' Coluna rubESContrSind ----------------------------
	' Coluna rubESRepDSR -------------------------------
	' Coluna rubESRep13S -------------------------------
	' Coluna rubESRepFerias ----------------------------
	' Coluna rubESRepResc ------------------------------
	' Coluna rubESFator --------------------------------
	' Coluna rubESInformativa --------------------------
	' Coluna rubESObservacao ---------------------------
	' Coluna rubESAlimFator ----------------------------
	' Coluna rubESVlUnit -------------------------------
	' Coluna rubESAlimVlUnit ---------------------------
	' Coluna rubESCompEvento ---------------------------
	' Coluna rubESRefDivCHDia --------------------------
	' Coluna rubESCPRP ---------------------------------
	' Coluna rubESCPRPProc -----------------------------
    ' Coluna rubEStetoRemun -------------------

	'+---------------------------------------------------+
	'| Próximo registro da tabela .                      |
	'+---------------------------------------------------+
	Public Sub LeProximo()

        ' Errors here are skipped, not handled. On success this sub leaves mvarRetorno to
        ' sMoveDados; it sets mvarRetorno itself only when there is no recordset or when EOF is
        ' reached (1).
        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = 1
        Else
            ' MoveNext runs before the EOF check, so each call skips the row already loaded. The
            ' first row has to be loaded by whatever opened the recordset.
            mvarDset.MoveNext()
            If mvarDset.EOF Then
                mvarRetorno = 1
            Else
                Call sMoveDados()
            End If

        End If

    End Sub

    Public Sub LeProximoESocial()

        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = 1
        Else
            mvarDset.MoveNext()
            If mvarDset.EOF Then
                mvarRetorno = 1
            Else
                Call sMoveDados()
                ' There is no check between the two calls, so the e-Social load runs even when
                ' sMoveDados failed. The final mvarRetorno depends on whichever call sets it last.
                Call sMoveDadosTabESocial()
            End If

        End If

    End Sub

    Public Sub LeProximoTfr()

        On Error Resume Next

        ' The Tfr and Prior readers walk mvarDaux, while the other readers walk mvarDset. The two
        ' cursors advance independently of each other.
        If mvarDaux Is Nothing Then
            mvarRetorno = 1
        Else
            mvarDaux.MoveNext()
            If mvarDaux.EOF Then
                mvarRetorno = 1
            Else
                Call sMoveDadosTfr()
            End If

        End If

    End Sub

    Public Sub LeProximoPrior()

        On Error Resume Next

        ' When there is no aux recordset, this reports 1 (not found) rather than an error.
        If mvarDaux Is Nothing Then
            mvarRetorno = 1
        Else
            mvarDaux.MoveNext()
            If mvarDaux.EOF Then
                mvarRetorno = 1
            Else
                Call sMoveDadosPrior()
            End If

        End If

    End Sub

    Public Sub LeProximaRegra()

        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = 1
        Else
            ' These are the same move-and-check steps as LeProximo, but they load the rule columns
            ' through sMoveDadosRegra.
            mvarDset.MoveNext()
            If mvarDset.EOF Then
                mvarRetorno = 1
            Else
                Call sMoveDadosRegra()
            End If

        End If

    End Sub

    Private Sub sMoveDadosTfr()

        On Error GoTo Err_MoveDados

        ' These two columns are assigned without a Null guard, so a Null sends the load to the
        ' error path with result 2.
        mtfrCodFolha = mvarDaux.Fields("tflCodFolha").Value
        mtfrDenomRotina = mvarDaux.Fields("tflDenominRotina").Value

        ' A Null rubric code on this row is kept as 0, so 0 means no rubric is linked to the
        ' routine.
        If IsNull6(mvarDaux.Fields("ttrCodigoRubrica").Value) Then
            mrubCodigoRubrica = 0
        Else
            mrubCodigoRubrica = mvarDaux.Fields("ttrCodigoRubrica").Value
        End If


        '=== Atualizando as variaveis de retorno da funcao ===
        mvarRetorno = 0

        Exit Sub

Err_MoveDados:
        ' The error is passed to oErr with the method name before the result is set to 2.
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados(tfr)")

        ' 2 means error, as opposed to 1, which means no more rows.
        mvarRetorno = 2

    End Sub

    Private Sub sMoveDadosPrior()

        On Error GoTo Err_MoveDados

        ' Only code, name and priority are refreshed here. Every other member keeps whatever an
        ' earlier load left in it.
        mrubCodigoRubrica = mvarDaux.Fields("RubCodigoRubrica").Value
        mrubDenominacao = mvarDaux.Fields("rubDenominacao").Value
        mrubPrioridade = mvarDaux.Fields("rubPrioridade").Value


        '=== Atualizando as variaveis de retorno da funcao ===
        mvarRetorno = 0

        Exit Sub

Err_MoveDados:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados(Prior)")

        mvarRetorno = 2

    End Sub

    Private Sub sMoveDados()
        On Error GoTo Err_BuscaDados

        ' MultiEmpresa
        mrubCodEmpresa = mvarDset.Fields("rubCodEmpresa").Value

        ' A Null in any column assigned directly jumps to Err_BuscaDados. Members already assigned
        ' then hold the new row while the rest still hold the previous row.
        mrubCodigoRubrica = mvarDset.Fields("RubCodigoRubrica").Value
        mrubDenominacao = mvarDset.Fields("rubDenominacao").Value
        ' Prefixing "" turns a Null column into an empty string instead of raising an error.
        mrubNomeReduzido = "" & mvarDset.Fields("rubNomeReduzido").Value
        mrubTipo = mvarDset.Fields("rubTipo").Value
        mrubComposicao = mvarDset.Fields("rubComposicao").Value
        mrubTipoReferencia = mvarDset.Fields("rubTipoReferencia").Value
        ' The limits are passed through CStr before oLib.CR_fFormataValor, so a Null here raises
        ' an error rather than becoming 0.
        mrubReferMinima = oLib.CR_fFormataValor(CStr(mvarDset.Fields("rubReferMinima").Value))
        mrubReferMaxima = oLib.CR_fFormataValor(CStr(mvarDset.Fields("rubReferMaxima").Value))
        mrubValorMinimo = oLib.CR_fFormataValor(CStr(mvarDset.Fields("rubValorMinimo").Value))
        mrubValorMaximo = oLib.CR_fFormataValor(CStr(mvarDset.Fields("rubValorMaximo").Value))
        mrubOrdemEmissao = mvarDset.Fields("rubOrdemEmissao").Value
        mrubVinculacao = "" & mvarDset.Fields("rubVinculacao").Value
        mrubIndImpressao = mvarDset.Fields("rubIndImpressao").Value
        mrubPrioridade = mvarDset.Fields("rubPrioridade").Value
        mrubCodigoRegra = "" & mvarDset.Fields("rubCodigoRegra").Value
        mrubValorUnitario = oLib.CR_fFormataValor(CStr(mvarDset.Fields("rubValorUnitario").Value))
        mrubGravaFicha = mvarDset.Fields("rubGravaFicha").Value
        mrubParticipaRateio = mvarDset.Fields("rubParticipaRateio").Value
        mrubRateioRubrBase = mvarDset.Fields("rubRateioRubrBase").Value
        mrubAutoComplem = mvarDset.Fields("rubAutoComplem").Value

        ' Null in the optional columns below is stored as 0, or "" for the note. This means a
        ' missing value cannot be told apart from an explicit 0.
        If IsNull6(mvarDset.Fields("rubHabilitada").Value) Then
            mrubHabilitada = 0
        Else
            mrubHabilitada = mvarDset.Fields("rubHabilitada").Value
        End If

        If IsNull6(mvarDset.Fields("rubCompHorNormal").Value) Then
            mrubEnqRubFixa = 0
        Else
            ' The column rubCompHorNormal feeds mrubEnqRubFixa. Rename both together if either
            ' changes.
            mrubEnqRubFixa = mvarDset.Fields("rubCompHorNormal").Value
        End If

        '------------------------------------------------------
        ' Tab e-Social - 28/11/2017
        '------------------------------------------------------------------------------
        '------------------------------------------------------------------------------
        ' Tabela 3 - Eventos Periódicos ou Eventos de estrutura -  Aba e-Social
        '------------------------------------------------------------------------------
        ' Natureza da Rubrica
        If IsNull6(mvarDset.Fields("rubESNatRub").Value) Then
            ' mrubESNatRub is an Integer, while the other e-Social flags are Short. Values outside
            ' -32768..32767 in those Short columns raise an overflow and end the load through the
            ' error path.
            mrubESNatRub = 0
        Else
            mrubESNatRub = mvarDset.Fields("rubESNatRub").Value
        End If
        ' Incidência de INSS
        If IsNull6(mvarDset.Fields("rubESINSS").Value) Then
            mrubESINSS = 0
        Else
            mrubESINSS = mvarDset.Fields("rubESINSS").Value
        End If
        ' Incidência do IRRF
        If IsNull6(mvarDset.Fields("rubESIRRF").Value) Then
            mrubESIRRF = 0
        Else
            mrubESIRRF = mvarDset.Fields("rubESIRRF").Value
        End If
        ' Incidência de FGTS
        If IsNull6(mvarDset.Fields("rubESFGTS").Value) Then
            mrubESFGTS = 0
        Else
            mrubESFGTS = mvarDset.Fields("rubESFGTS").Value
        End If
        ' Incidência de Contribuição sindical patronal
        If IsNull6(mvarDset.Fields("rubESContrSind").Value) Then
            mrubESContrSind = 0
        Else
            mrubESContrSind = mvarDset.Fields("rubESContrSind").Value
        End If
        ' Reflexo de DSR (Repouso Semanal Remunerado)
        If IsNull6(mvarDset.Fields("rubESRepDSR").Value) Then
            mrubESRepDSR = 0
        Else
            mrubESRepDSR = mvarDset.Fields("rubESRepDSR").Value
        End If
        ' Reflexo de 13o. Salário
        If IsNull6(mvarDset.Fields("rubESRep13S").Value) Then
            mrubESRep13S = 0
        Else
            mrubESRep13S = mvarDset.Fields("rubESRep13S").Value
        End If
        ' Reflexo de férias
        If IsNull6(mvarDset.Fields("rubESRepFerias").Value) Then
            mrubESRepFerias = 0
        Else
            mrubESRepFerias = mvarDset.Fields("rubESRepFerias").Value
        End If
        ' Reflexo de aviso prévio indenizado (rescisão)
        If IsNull6(mvarDset.Fields("rubESRepResc").Value) Then
            mrubESRepResc = 0
        Else
            mrubESRepResc = mvarDset.Fields("rubESRepResc").Value
        End If
        ' Fator refente ao identificador do ciclo de pagamento da rubrica referida no registro 2300
        If IsNull6(mvarDset.Fields("rubESFator").Value) Then
            mrubESFator = 0
        Else
            mrubESFator = mvarDset.Fields("rubESFator").Value
        End If
        ' Rubrica informativa
        If IsNull6(mvarDset.Fields("rubESInformativa").Value) Then
            mrubESInformativa = 0
        Else
            mrubESInformativa = mvarDset.Fields("rubESInformativa").Value
        End If
        ' Observação
        If IsNull6(mvarDset.Fields("rubESObservacao").Value) Then
            mrubESObservacao = ""
        Else
            mrubESObservacao = mvarDset.Fields("rubESObservacao").Value
        End If

        '------------------------------------------------------
        ' Tab e-Social - 07/12/2017
        '------------------------------------------------------------------------------
        '------------------------------------------------------------------------------
        ' Tabela 4 - Eventos Periodicos  -  Aba e-Social
        '     - Demonstrativo de valores pagos - Informações de Alimentação:
        '------------------------------------------------------------------------------
        ' Alimentação Fator
        If IsNull6(mvarDset.Fields("rubESAlimFator").Value) Then
            mrubESAlimFator = 0
        Else
            mrubESAlimFator = mvarDset.Fields("rubESAlimFator").Value
        End If
        ' Alimentação Vlr Unit
        If IsNull6(mvarDset.Fields("rubESVlUnit").Value) Then
            mrubESVlUnit = 0
        Else
            mrubESVlUnit = mvarDset.Fields("rubESVlUnit").Value
        End If
        ' Alimentação Vlr Alimentação
        If IsNull6(mvarDset.Fields("rubESAlimVlUnit").Value) Then
            mrubESAlimVlUnit = 0
        Else
            mrubESAlimVlUnit = mvarDset.Fields("rubESAlimVlUnit").Value
        End If

        '------------------------------------------------------
        ' Tab e-Social - 26/01/2018
        '------------------------------------------------------------------------------
        ' Tabela 4 - Eventos Periodicos  -  Aba e-Social
        '------------------------------------------------------------------------------
        ' Competência Evento
        If IsNull6(mvarDset.Fields("rubESCompEvento").Value) Then
            mrubESCompEvento = 0
        Else
            mrubESCompEvento = mvarDset.Fields("rubESCompEvento").Value
        End If

        '------------------------------------------------------
        ' Tab e-Social - 08/02/2018
        '------------------------------------------------------------------------------
        ' Tabela 5 - Eventos Periodicos - Aba e-Social
        '------------------------------------------------------------------------------
        ' Refere-se a Divisão de CH Dia
        If IsNull6(mvarDset.Fields("rubESRefDivCHDia").Value) Then
            mrubESRefDivCHDia = 0
        Else
            mrubESRefDivCHDia = mvarDset.Fields("rubESRefDivCHDia").Value
        End If
        ' CPRP
        If IsNull6(mvarDset.Fields("rubESCPRP").Value) Then
            mrubESCPRP = 0
        Else
            mrubESCPRP = mvarDset.Fields("rubESCPRP").Value
        End If
        ' Processo de CPRP
        If IsNull6(mvarDset.Fields("rubESCPRPProc").Value) Then
            mrubESCPRPProc = 0
        Else
            mrubESCPRPProc = mvarDset.Fields("rubESCPRPProc").Value
        End If

        ' Tabela 5 - Eventos Não Periódicos - Aba e-Social
        ' Compõe o salário de contribuição
        If IsNull6(mvarDset.Fields("rubEStetoRemun").Value) Then
            mrubEStetoRemun = 0
        Else
            mrubEStetoRemun = mvarDset.Fields("rubEStetoRemun").Value
        End If

        '=== Atualizando as variaveis de retorno da funcao ===
        mvarRetorno = 0
        ' Mode 1 (ready for UPDATE) is set only after every column loaded without error.
        mvarModo = 1

        Exit Sub

Err_BuscaDados:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Dados")

        ' On error this routine reports 2, as opposed to 1, which means end of data. The Tfr and
        ' Prior routines report 2 in the same case.
        mvarRetorno = 2

    End Sub

End Class
