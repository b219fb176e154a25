Option Strict Off
Option Explicit On

Imports VBLibrary

''' <summary>
''' What the legal-obligation screens (eSocial events S-1060, S-2200, S-2220, S-2240 ...) share:
''' the person register (oCadPes, made and connected when the main window loads) and the eSocial
''' risk map that S-1060 and S-2240/S-2241 read, and the writing of the SEFIP and GRRF files.
''' </summary>
Module F_LEGAIS

    ''' <summary>Person register, connected by MDIObteLorial's Load.</summary>
    Public oCadPes As CRCadPes80.CRCadastroDePessoal

    ''' <summary>
    ''' Builds the company's eSocial risk map for the interval (ESO_SAU_LOT_CARGO_RISCO and its
    ''' equipment, ESO_SAU_LOT_CARGO_RISCO_EPI) anew from the health module's risk map
    ''' (SAU_LOT_CARGO_RISCO by branch, unit, position and risk, with dated registrations, and the
    ''' equipment of each registration, SAU_LOT_CARGO_RISCO_EQUIP). Each risk takes its latest
    ''' registration made by the interval's end; a risk eliminated before the interval starts is
    ''' left out. The environment code is the branch in four digits and the unit, plus "_" and the
    ''' position when module option (7, 15) says environments are kept per position (a value other
    ''' than blank, 0 or 1), as the event screens build it. pTipoEmpresa is the company's
    ''' registration type (1 CNPJ, 2 CPF) that the environments of the company's own branches take.
    ''' </summary>
    Public Sub CR_sGeraMapaRiscosDetalhado(ByVal pEmpExMed As String, ByVal pDataInicial As String, ByVal pDataFinal As String, ByVal pTipoEmpresa As String)

        Dim oMapa As New o76SauMapaRiscoNew
        Dim oEso As New o77EsoSauLotCrgRisco
        Dim oFilial As New o76Filial
        Dim sOpcao As String = ""
        Dim bPorCargo As Boolean
        Dim sChave As String
        Dim sUltChave As String = ""
        Dim sAmbiente As String
        Dim i As Short

        On Error GoTo Erro_Mapa

        Call oFAD.CR_fGetOpcaoModulo(7, 15, sOpcao)
        bPorCargo = Not (sOpcao = "" Or sOpcao = "0" Or sOpcao = "1")

        ' The map is made anew: every row of the company goes first.
        With oEso
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
            .CodEmpresa = HSIS.CodEmpresa
            .Exclui()
        End With

        With oMapa
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
            .CodEmpresa = HSIS.CodEmpresa
            .TotalSet = True
            .MontaSet(HSIS.CodEmpresa, pEmpExMed)
        End With

        ' Rows come by branch, unit, position, group and risk, the latest registration first.
        Do While oMapa.Retorno = 0

            sChave = oMapa.NroFilial & "|" & oMapa.CodLotacao & "|" & oMapa.CodCargo & "|" & oMapa.CodGrupoRisco & "|" & oMapa.CodRisco
            If sChave = sUltChave Then GoTo Proximo
            If IsDate(pDataFinal) And IsDate(oMapa.DataRegistro) Then
                If CDate(oMapa.DataRegistro) > CDate(pDataFinal) Then GoTo Proximo
            End If
            sUltChave = sChave
            If IsDate(pDataInicial) And IsDate(oMapa.GerDataEliminacaoRisco) Then
                If CDate(oMapa.GerDataEliminacaoRisco) < CDate(pDataInicial) Then GoTo Proximo
            End If

            sAmbiente = Format6(oMapa.NroFilial, "000#") & oMapa.CodLotacao
            If bPorCargo Then sAmbiente = sAmbiente & "_" & oMapa.CodCargo

            With oEso
                .CodEmpresa = HSIS.CodEmpresa
                .CodAmbiente = sAmbiente
                .CodGrupoRisco = oMapa.CodGrupoRisco
                .CodRisco = oMapa.CodRisco
                ' One environment gathers the positions of its unit when it is not kept per
                ' position: a risk already written for it stays as the first position gave it.
                If .BuscaChave() Then GoTo Proximo

                .NroFilial = oMapa.NroFilial
                .CodLotacao = oMapa.CodLotacao
                .CodCargo = oMapa.CodCargo
                .codLotacaoAmbiente = Format6(oMapa.NroFilial, "000#") & oMapa.CodLotacao
                If oMapa.PrestServTercTpInscr <> 0 And Trim(oMapa.PrestServTercNrInscr) <> "" Then
                    ' Environment in a third party's establishment, under its registration.
                    .LocalAmbiente = 2
                    .TpInscr = oMapa.PrestServTercTpInscr
                    .NrInscr = oMapa.PrestServTercNrInscr
                Else
                    .LocalAmbiente = 1
                    .TpInscr = Val(pTipoEmpresa)
                    oFilial.BDConexao = HSIS.BDConexao
                    oFilial.CodEmpresa = HSIS.CodEmpresa
                    oFilial.NroFilial = oMapa.NroFilial
                    oFilial.TotalSet = False
                    oFilial.MontaSet()
                    If oFilial.Retorno = 0 Then
                        .NrInscr = If(Val(pTipoEmpresa) = 1, oFilial.CGCCompleto, oFilial.CPFNumero)
                    Else
                        .NrInscr = ""
                    End If
                End If
                .DescrAmbiente0 = oMapa.GerDescrAmbiente1
                .DescrAmbiente1 = oMapa.GerDescrAmbiente2
                .DescrAmbiente2 = oMapa.GerDescrAmbiente3
                .DescrAmbiente3 = oMapa.GerDescrAmbiente4
                .DescrAmbiente4 = oMapa.GerDescrAmbiente5
                .DescrAmbiente5 = oMapa.GerDescrAmbiente6
                .DescrAmbiente6 = oMapa.GerDescrAmbiente7
                .DescrAmbiente7 = oMapa.GerDescrAmbiente8
                .DescrAmbiente8 = oMapa.GerDescrAmbiente9
                .DescrAmbiente9 = oMapa.GerDescrAmbiente10
                .DescrAmbiente10 = oMapa.GerDescrAmbiente11
                .DescrAmbiente11 = oMapa.GerDescrAmbiente12
                .DescrAmbiente12 = oMapa.GerDescrAmbiente13
                .DescrAmbiente13 = oMapa.GerDescrAmbiente14
                .DescrAmbiente14 = oMapa.GerDescrAmbiente15
                .DescrAmbiente15 = oMapa.GerDescrAmbiente16
                .DescrAmbiente16 = oMapa.GerDescrAmbiente17
                .DescrAmbiente17 = oMapa.GerDescrAmbiente18
                .DescrAmbiente18 = oMapa.GerDescrAmbiente19
                .DescrAmbiente19 = oMapa.GerDescrAmbiente20
                .DescrAmbiente20 = oMapa.GerDescrAmbiente21
                .DescrAmbiente21 = oMapa.GerDescrAmbiente22
                .DescrAmbiente22 = oMapa.GerDescrAmbiente23
                .DescrAmbiente23 = oMapa.GerDescrAmbiente24
                .DataRegistro = oMapa.DataRegistro
                .CodFtRiscoAmb = oMapa.codAgente
                .CodFtRiscoInsPer = oMapa.CodAgenteInsPer
                .CodFtRiscoApEsp = oMapa.CodAgenteApEsp
                .IntConc = oMapa.GerIntensConcentracao
                .IntConcVlrDbl = Val(Replace(oMapa.GerIntensConcentracao, ",", "."))
                .tecMedicao = oMapa.GerTecnicaUtilizada
                .UtilizaEPC = fUtilizaEPC(oMapa.GerEpiNaoUsado, oMapa.GerProtecaoEpiEpc)
                .UtilizaEPI = fUtilizaEPI(oMapa.GerEpiNaoUsado, oMapa.GerProtecaoEpiEpc)
                .HierarquiaMedProtColetiva = oMapa.HierarquiaMedProtColetiva
                .Insalubridade = oMapa.Insalubridade
                .Periculosidade = oMapa.Periculosidade
                .AposentEsp = oMapa.AposEspecial
                .GerLimiteTolerancia = oMapa.GerLimiteTolerancia
                .eficaciaEpc = ""
                .DataEliminacaoRisco = If(IsDate(oMapa.GerDataEliminacaoRisco), oMapa.GerDataEliminacaoRisco, "")
                .CodEmpresaOrig = oMapa.CodEmpresa
                .NroFilialOrig = oMapa.NroFilial
                .codLotacaoOrig = oMapa.CodLotacao
                .CodCargoOrig = oMapa.CodCargo
                .CodGrupoRiscoOrig = oMapa.CodGrupoRisco
                .CodRiscoOrig = oMapa.CodRisco
                .DataRegistroOrig = oMapa.DataRegistro
                .Salva(1)
            End With

            Call sGeraEpiMapa(oMapa, sAmbiente)

Proximo:
            oMapa.LeProximo()
            i = i + 1
            If i Mod 50 = 0 Then DoEvents6()
        Loop

        Exit Sub

Erro_Mapa:
        Call CR_s77ExibeMsg(Err, "Geração do Mapa de Riscos (eSocial)")

    End Sub

    ''' <summary>
    ''' The equipment of one registration of the health map, written under the environment, group
    ''' and risk of the eSocial map. Efficacy goes as "S"/"N" (1/2 in the map); the requirement
    ''' flags keep the map's 1/2.
    ''' </summary>
    Private Sub sGeraEpiMapa(ByVal oMapa As o76SauMapaRiscoNew, ByVal pAmbiente As String)

        Dim rsEqp As ADODB.Recordset
        Dim sEficacia As String
        Dim iTipo As Short

        rsEqp = fConsulta("SELECT * FROM SAU_LOT_CARGO_RISCO_EQUIP WHERE sreCodEmpresa = ? AND sreNroFilial = ? AND sreCodLotacao = ? AND sreCodCargo = ?" &
                          " AND sreCodGrupoRisco = ? AND sreCodRisco = ? AND sreDataRegistro = ? ORDER BY sreCodEquipamento",
                          oMapa.CodEmpresa, CInt(oMapa.NroFilial), oMapa.CodLotacao, oMapa.CodCargo, CInt(oMapa.CodGrupoRisco), CInt(oMapa.CodRisco), CDate(oMapa.DataRegistro))

        Do While Not rsEqp.EOF
            Dim sEquip As String = "" & rsEqp.Fields("sreCodEquipamento").Value
            Dim rsExiste As ADODB.Recordset = fConsulta("SELECT emeCodEquipamento FROM ESO_SAU_LOT_CARGO_RISCO_EPI WHERE emeCodEmpresa = ? AND emeCodAmbiente = ? AND emeCodGrupoRisco = ? AND emeCodRisco = ? AND emeCodEquipamento = ?",
                                                        HSIS.CodEmpresa, pAmbiente, CInt(oMapa.CodGrupoRisco), CInt(oMapa.CodRisco), sEquip)
            If rsExiste.EOF Then
                iTipo = Val(oModObj.CR_f77GetEquipamentoEpiEpc(P_EmpEquip, sEquip))
                Select Case Val("" & rsEqp.Fields("sreESEficaciaEpiEpc").Value)
                    Case 1 : sEficacia = "S"
                    Case 2 : sEficacia = "N"
                    Case Else : sEficacia = ""
                End Select
                ' Type 1 is an EPI (certificate number and EPI efficacy); type 2 an EPC
                ' (description and EPC efficacy).
                fConsulta("INSERT INTO ESO_SAU_LOT_CARGO_RISCO_EPI (emeCodEmpresa, emeCodAmbiente, emeCodGrupoRisco, emeCodRisco, emeCodEquipamento, emeCodAgente," &
                         " emeEStpEpiEpc, emeESdscEpc, emeESeficaciaEpc, emeNroCA, emeESeficaciaEpi, emeESReqEPIMedProtecao, emeESReqEPICodFuncionamento," &
                         " emeESReqEPIPrazoValidade, emeESReqEPIPeriodoTroca, emeESReqEPIHigienizacao) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                         HSIS.CodEmpresa, pAmbiente, CInt(oMapa.CodGrupoRisco), CInt(oMapa.CodRisco), sEquip, oMapa.codAgente,
                         CInt(iTipo), If(iTipo = 2, oModObj.CR_f76GetNomeEquipamento(P_EmpEquip, sEquip), ""), If(iTipo = 2, sEficacia, ""),
                         If(iTipo = 1, "" & rsEqp.Fields("sreNroCaEpi").Value, ""), If(iTipo = 1, sEficacia, ""),
                         CInt(Val("" & rsEqp.Fields("sreESReqEPIMedProtecao").Value)), CInt(Val("" & rsEqp.Fields("sreESReqEPICodFuncionamento").Value)),
                         CInt(Val("" & rsEqp.Fields("sreESReqEPIPrazoValidade").Value)), CInt(Val("" & rsEqp.Fields("sreESReqEPIPeriodoTroca").Value)),
                         CInt(Val("" & rsEqp.Fields("sreESReqEPIHigienizacao").Value)))
            End If
            rsExiste.Close()
            rsEqp.MoveNext()
        Loop
        rsEqp.Close()

    End Sub

    ''' <summary>EPC use of a risk (eSocial utilizEPC) from the map's protection fields, as S-2240 reads them.</summary>
    Private Function fUtilizaEPC(ByVal pEpiNaoUsado As Short, ByVal pProtecao As Short) As Short
        If pEpiNaoUsado = 2 Or pEpiNaoUsado = 3 Then Return 1
        Select Case pProtecao
            Case 0, 1, 2, 3, 6, 8 : Return 2
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>EPI use of a risk (eSocial utilizEPI) from the map's protection fields, as S-2240 reads them.</summary>
    Private Function fUtilizaEPI(ByVal pEpiNaoUsado As Short, ByVal pProtecao As Short) As Short
        If pEpiNaoUsado = 1 Or pEpiNaoUsado = 3 Then Return 1
        Select Case pProtecao
            Case 0, 1, 2, 3, 4, 7 : Return 2
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Writes the file pNomeArq of a SEFIP or GRRF from the records of company pCodEmp that
    ''' pRegistros (oSefip or oGrrf) reads, in the layout order, 360 columns a line (Parte1 in 250,
    ''' Parte2 in 110).
    ''' </summary>
    Friend Sub sGravaArquivoLeiaute(ByVal pRegistros As Object, ByVal pCodEmp As String, ByVal pNomeArq As String)
        Dim iArq As Short = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(iArq, pNomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, 360)
        Try
            pRegistros.CodEmpresa = pCodEmp
            pRegistros.MontaSet(0)
            Do While pRegistros.Retorno = 0
                VB6FileMethods.FilePrintLine6(iArq, Strings.Left(pRegistros.Parte1 & Space(250), 250) & Strings.Left(pRegistros.Parte2 & Space(110), 110))
                pRegistros.LeProximo()
            Loop
        Finally
            VB6FileMethods.FileClose6(iArq)
        End Try
    End Sub

End Module
