' Fills and formats parts of a form built around a flex grid named GridHeader and a set of list
' boxes named lstDados. Two alignment routines set the alignment of each column for two grid
' layouts. They index columns up to 74 and up to 63, so the grid needs at least that many columns
' when each one runs. sCarregaDados fills one list box from a lookup table read through the shared
' connection CR77LibLogin.HSIS.BDConexao. Column 0 of the grid serves as a mark column: the
' exclusion toggle shows or hides it, and the unmark button clears its pictures. After a privilege
' check, the export button hands off to one of two XML generators, chosen by option buttons.
Partial Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

    '**************************
    '*** ESocial Preparativo
    '*** Alterações requeridas pelo processo de Averbação de Inconsistências
    '*** Campos Adicionados
    '*** dtCodEvento
    '*** tEvDtExcl
    '*** tEvCodLoginExcl
    '*** id_globalEvento
    'Pode ser "0" - Evento, "1" - Exclusão de Evento

    '****** ESOCIAL
    'Alinhar Colunas do Grid
    Public Sub sAlinhaCamposDetalheCAT()
        ' Sets alignment for columns 0 to 74 of the CAT detail layout. Every column is
        ' bottom-aligned, and each one is either left or centred; no other setting is used. Each
        ' index is fixed, so inserting or removing a grid column means renumbering every later
        ' line in this routine.
        GridHeader.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'S-2220
        GridHeader.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'S-2210
        GridHeader.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'NroEmpregador
        GridHeader.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'TipoInscrEmpregador
        GridHeader.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Empresa 
        GridHeader.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom    'Nome do Empregador
        GridHeader.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'CPF do Empregador
        GridHeader.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'CodCateg 
        GridHeader.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Indicativo de Obito no Acidente 
        GridHeader.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Tipo de Acidente de Trabalho
        GridHeader.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Tipo de Acidente de Trabalho
        GridHeader.ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpJorTpHor
        GridHeader.ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom    'cpJorTpHorDsc
        GridHeader.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom    'cpJorTrbRemun
        GridHeader.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom    'cpJorTrbRemunDsc
        GridHeader.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Dia de consequencia: Morte
        GridHeader.ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Dia de consequencia: Despertou sem designacao da causa
        GridHeader.ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Dia de consequencia: Sintomas
        GridHeader.ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Dia de consequencia: Nao trabalho por recomendacao do medico
        GridHeader.ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Dia de consequencia: Nao trabalho por recomendacao do medico
        GridHeader.ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Dia de consequencia: Morte .1
        GridHeader.ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'Dia de consequencia: Despertou sem designacao da causa.1
        GridHeader.ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Dia de consequencia: Sintomas.1
        GridHeader.ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom    'Observação
        GridHeader.ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpCATCodCateg 
        GridHeader.ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpCATInobAcdtTrabal
        GridHeader.ColAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'cpCATTipoAcidTrabal
        GridHeader.ColAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpTipoPessoaTBT
        GridHeader.ColAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpNacionTiPReg
        GridHeader.ColAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Data de Admissao via XML 2.01.02
        GridHeader.ColAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Nome do Trabalhador ou Matrícula
        GridHeader.ColAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Nacionalidade
        GridHeader.ColAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'CPF
        GridHeader.ColAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom    'PIS/PASEP/CI
        GridHeader.ColAlignment(34) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' Codigo do Afastamento
        GridHeader.ColAlignment(35) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' Data do Afastamento 
        GridHeader.ColAlignment(36) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' Trab Hora Trabalhada
        GridHeader.ColAlignment(37) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom    ' Codigo CID
        GridHeader.ColAlignment(38) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' Trab Observacao 
        GridHeader.ColAlignment(39) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'dtCodAfast
        GridHeader.ColAlignment(40) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '5707
        GridHeader.ColAlignment(41) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'dtCODATESTADO
        GridHeader.ColAlignment(42) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'filNroFilialGPS
        GridHeader.ColAlignment(43) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'dtCodLotacaoGPS
        GridHeader.ColAlignment(44) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'regCODPostoDeTrabalho
        GridHeader.ColAlignment(45) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'cpTipoGPS
        GridHeader.ColAlignment(46) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpCATCODEmpregador
        GridHeader.ColAlignment(47) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'cpCATNomeEmpregador
        GridHeader.ColAlignment(48) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpCATCPF
        GridHeader.ColAlignment(49) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'cpCATPISPPCI
        GridHeader.ColAlignment(50) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'cpPARamTipoEmp
        GridHeader.ColAlignment(51) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpIndAprend
        GridHeader.ColAlignment(52) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpPAREmpregador
        GridHeader.ColAlignment(53) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpPARNomeEmpregador
        GridHeader.ColAlignment(54) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpPARNomeTrabRel
        GridHeader.ColAlignment(55) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpPARNroInscricao 
        GridHeader.ColAlignment(56) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpPARCPF
        GridHeader.ColAlignment(57) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpPARPisPasep
        GridHeader.ColAlignment(58) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpPAREndereco 
        GridHeader.ColAlignment(59) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'tEvDtEvento
        GridHeader.ColAlignment(60) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'tSituacao
        GridHeader.ColAlignment(61) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' Veio recibo do trabalhador 
        GridHeader.ColAlignment(62) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' Desligado GH
        GridHeader.ColAlignment(63) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  ' Retificacao GH
        '** Controle do Processo
        GridHeader.ColAlignment(64) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  ' tEvDtExcl
        ' Columns 64 and 65 hold the exclusion date and exclusion login. Like the generation dates
        ' in 67 and 68, they are left-aligned, while the surrounding status columns are centred.
        GridHeader.ColAlignment(65) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  ' tEvCodLoginExcl
        GridHeader.ColAlignment(66) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' tEvCodLogin
        GridHeader.ColAlignment(67) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  ' pDtGeracaoRE
        GridHeader.ColAlignment(68) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  ' pDtGeracaoNG
        GridHeader.ColAlignment(69) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' protocoloEvento
        GridHeader.ColAlignment(70) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' Situacao Envio ao Governo
        GridHeader.ColAlignment(71) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' Data de Validação RH
        GridHeader.ColAlignment(72) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' spEvDtProcessamento
        GridHeader.ColAlignment(73) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' envGovDtEnvio 
        ' Column 74 is the last one this layout touches. Any further columns in the grid keep
        ' whatever alignment they already had.
        GridHeader.ColAlignment(74) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' Benefício 
    End Sub

    '****** ESOCIAL
    'Alinhar Colunas do Grid para UI de Detalhe de Afastamentos Temporarios
    Public Sub sAlinhaCamposDetalheAfastTemp()
        ' Sets alignment for columns 0 to 63 of the temporary-leave layout. Past column 9 its
        ' indexes differ from the CAT layout; for example, Observação is column 15 here and column
        ' 23 there. Each routine therefore fits only its own column set.
        GridHeader.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'S-2220
        GridHeader.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'S-2210
        GridHeader.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'NroEmpregador
        GridHeader.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'TipoInscrEmpregador
        GridHeader.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Empresa
        GridHeader.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom    'Nome do Empregador Empregador
        GridHeader.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'CPF do Empregador
        GridHeader.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'CodCateg Empregador
        GridHeader.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Indicativo de Obito no Acidente
        GridHeader.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Tipo de Acidente de Trabalho
        GridHeader.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Jornada de Trabalho
        ' Columns 11 to 13 carry no label but are still set, so every index from 0 to 63 gets an
        ' alignment.
        GridHeader.ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'Dia de consequencia: Morte
        GridHeader.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom    'Observação
        GridHeader.ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpJorTrbRemunDsc
        GridHeader.ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'AfasCodCateg
        GridHeader.ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpAfasTipoPessoa Vinculo
        GridHeader.ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpAfasNacionTrabal
        GridHeader.ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpAfasCPFTrabalha 
        GridHeader.ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpAfasPISPASEP
        GridHeader.ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom    'cpTrabNome
        GridHeader.ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'TrabSexo
        GridHeader.ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'TrabGrauInstr
        GridHeader.ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'dtDtNasc 
        GridHeader.ColAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpAfasCodAfast
        GridHeader.ColAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom '15264
        GridHeader.ColAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '5707
        GridHeader.ColAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '5707
        GridHeader.ColAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '15265
        GridHeader.ColAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  ' data do fim do afastamento
        GridHeader.ColAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpAfasEstadoCliente
        GridHeader.ColAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' lotCodlotacao
        GridHeader.ColAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'cpgpsdtNroFilial
        GridHeader.ColAlignment(34) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'cpAfasCODPostoTrabalho
        GridHeader.ColAlignment(35) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpEmpAltitudeLocal
        GridHeader.ColAlignment(36) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'Código do Evento 
        GridHeader.ColAlignment(37) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Data do Evento
        GridHeader.ColAlignment(38) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'Situação
        GridHeader.ColAlignment(39) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'SE FOI DESLIGADO
        GridHeader.ColAlignment(40) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '5977
        GridHeader.ColAlignment(41) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '5977
        GridHeader.ColAlignment(42) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '5977
        GridHeader.ColAlignment(43) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '5977
        GridHeader.ColAlignment(44) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '5977
        GridHeader.ColAlignment(45) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom    '15265
        GridHeader.ColAlignment(46) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpHistoricoDtRecebTrab
        GridHeader.ColAlignment(47) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpGPSDtComunicPrev
        GridHeader.ColAlignment(48) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'cpGPSDtPericPrevid
        GridHeader.ColAlignment(49) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpPreATIVNome
        GridHeader.ColAlignment(50) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpPreNroConvenio 
        GridHeader.ColAlignment(51) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpPreNroProcess 
        GridHeader.ColAlignment(52) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'cpPreDTapose 
        GridHeader.ColAlignment(53) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'cpPareEstado
        GridHeader.ColAlignment(54) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '5707
        GridHeader.ColAlignment(55) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '6355
        GridHeader.ColAlignment(56) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  'cpPARcodcateg
        GridHeader.ColAlignment(57) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  'pareNomeEmpregador 
        GridHeader.ColAlignment(58) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom ' pareNroInsc 
        GridHeader.ColAlignment(59) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' pareCPFEmpregador
        GridHeader.ColAlignment(60) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' pareCPFTitular 
        GridHeader.ColAlignment(61) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  ' pareEndereco
        GridHeader.ColAlignment(62) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        ' If this layout runs after the CAT one on the same grid, columns 64 and above keep their
        ' CAT alignments, because nothing here resets them.
        GridHeader.ColAlignment(63) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom  ' Situacao Conceito

    End Sub

    ''' <summary>
    ''' Loads list box lstDados(pIndex) from one lookup table. Index 0 gives enabled branches of the
    ''' logged-in company, 1 gives enabled lotações for CR77Lib.P_EmpLotac, and 2 gives person types
    ''' that take part in eSocial with link type 1 or 2. Any other index runs no query and leaves
    ''' the list as it was. pIndex is passed ByRef but is only read.
    ''' </summary>
    Private Sub sCarregaDados(ByRef pIndex As Short)

        ' Any error jumps to Trata_Erro. From there, execution either resumes after the failing
        ' statement or moves to the cleanup block.
        On Error GoTo Trata_Erro

        Dim lsSql As String = ""
        ' Stays Nothing when pIndex matches no case; the cleanup block checks for this before
        ' closing.
        Dim lrsDados As ADODB.Recordset
        Dim liRetorno As Short
        Dim lcmdDados As ADODB.Command

        ' The hourglass is reset only in the cleanup block, so every exit from this routine has to
        ' pass through Trata_Erro_Continue_Next.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Select Case pIndex

            Case Is = 0
                'FILIAL
                lsSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                lsSql = lsSql & " FROM "
                lsSql = lsSql & "FILIAL"
                lsSql = lsSql & " WHERE "
                ' The company code is bound to this ? placeholder as a parameter rather than being
                ' concatenated into the SQL text.
                lsSql = lsSql & "filCodEmpresa = ?"
                ' Rows with filHabilitado equal to 0 or NULL are loaded, so a branch whose flag
                ' was never filled in counts as enabled.
                lsSql = lsSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                lsSql = lsSql & " ORDER BY "
                lsSql = lsSql & "filCodEmpresa ASC, filNroFilial ASC"

                ' A new Command is built on each call and pointed at the shared connection. The
                ' one parameter appended below fills the single ? in the text.
                lcmdDados = New ADODB.Command
                lcmdDados.ActiveConnection = CR77LibLogin.HSIS.BDConexao
                lcmdDados.CommandText = lsSql
                ' The "" & prefix turns the company code into a string before binding it as a
                ' VarChar input of up to 255 characters.
                lcmdDados.Parameters.Append(lcmdDados.CreateParameter("pCodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, "" & CR77LibLogin.HSIS.CodEmpresa))
                lrsDados = lcmdDados.Execute()
                ' Clearing happens after Execute. If Execute fails and the handler jumps to
                ' cleanup, the previous items remain in the list.
                lstDados(pIndex).Clear()
                While Not lrsDados.EOF
                    ' The display text is the branch number passed through CR_fAjustaDireita with
                    ' width 4 and fill "0", then " - ", then the branch name.
                    lstDados(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(lrsDados.Fields.Item("filNroFilial").Value, 4, "0") & " - " & lrsDados.Fields.Item("filNomeFilial").Value, -1)
                    ' ItemData stores the raw branch number on the item just added (NewIndex). A
                    ' selection can then be mapped back to its number without parsing the display
                    ' text.
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = lrsDados.Fields.Item("filNroFilial").Value
                    lrsDados.MoveNext()
                End While

            Case Is = 1 'LOTAÇÃO
                lsSql = "SELECT lotCodLotacao, lotDenominacao"
                lsSql = lsSql & " FROM "
                lsSql = lsSql & "LOTACAO"
                lsSql = lsSql & " WHERE "
                ' This parameter is bound to CR77Lib.P_EmpLotac, not to HSIS.CodEmpresa as the
                ' branch query is. Lotações therefore follow that value even when it differs from
                ' the logged-in company.
                lsSql = lsSql & "lotCodEmpresa = ?"
                lsSql = lsSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                lsSql = lsSql & " ORDER BY "
                lsSql = lsSql & "lotCodEmpresa ASC, lotCodLotacao ASC"

                lcmdDados = New ADODB.Command
                lcmdDados.ActiveConnection = CR77LibLogin.HSIS.BDConexao
                lcmdDados.CommandText = lsSql
                ' As with the branch query, the "" & prefix makes the bound value a string.
                lcmdDados.Parameters.Append(lcmdDados.CreateParameter("pEmpLotac", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, "" & CR77Lib.P_EmpLotac))
                lrsDados = lcmdDados.Execute()
                lstDados(pIndex).Clear()

                While Not lrsDados.EOF
                    ' The code is padded with 17 spaces and then cut to 17 characters, so the " -
                    ' " separators line up in a fixed-width font. For example, code "AB12" becomes
                    ' "AB12" plus 13 spaces, and any code longer than 17 characters is truncated.
                    ' No ItemData is stored here, so the code can only be read back from the text.
                    lstDados(pIndex).AddItem(Strings.Left(lrsDados.Fields.Item("lotCodlotacao").Value & Space(17), 17) & " - " & lrsDados.Fields.Item("lotDenominacao").Value, -1)
                    lrsDados.MoveNext()
                End While
            Case Is = 2
                lsSql = "SELECT tppCodTipoPessoa, tppDenominacao"
                lsSql = lsSql & " FROM "
                lsSql = lsSql & "TIPO_PESSOA"
                lsSql = lsSql & " WHERE "
                ' The filter uses only constants, so the SQL runs directly on the connection with
                ' no Command or parameters.
                lsSql = lsSql & " tppESParticipaESocial = 1"
                lsSql = lsSql & " AND (tppESTipoVinculo = 1 or tppESTipoVinculo = 2)"
                lsSql = lsSql & " ORDER BY "
                lsSql = lsSql & "tppCodTipoPessoa ASC"
                lrsDados = CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , 0)
                lstDados(pIndex).Clear()

                While Not lrsDados.EOF
                    ' The display text is the code, then " - ", then the name. As with lotações,
                    ' no ItemData is set.
                    lstDados(pIndex).AddItem(lrsDados.Fields.Item("tppCodTipoPessoa").Value & " - " & lrsDados.Fields.Item("tppDenominacao").Value, -1)
                    lrsDados.MoveNext()
                End While
        End Select

Trata_Erro_Continue_Next:
        ' Closes only a recordset that was opened. For an unmatched pIndex, or an error before
        ' Execute returned, lrsDados is still Nothing.
        If Not lrsDados Is Nothing Then
            lrsDados.Close()
        End If
        lrsDados = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        ' CR_TrataErros receives the error number, the message and the routine name, and its
        ' return value selects how to recover.
        liRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        ' A return of 5 resumes at the statement after the one that failed. Any other value
        ' abandons the rest of the load and goes to cleanup, which closes the recordset and
        ' restores the pointer.
        If liRetorno = 5 Then
            Resume Next
        Else
            Resume Trata_Erro_Continue_Next
        End If

    End Sub

    '****** ESOCIAL
    'Tratamento do Botao Desmarca Todas as Opções no Grid
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click

        Dim liRegistro As Short

        ' Walks the data rows starting at 1, skipping header row 0. When the grid has only the
        ' header row, the loop does nothing.
        For liRegistro = 1 To GridHeader.Rows - 1 Step +1
            ' Setting Row and Col moves the grid's current cell, and after the loop it stays
            ' wherever the last pass left it.
            GridHeader.Row = liRegistro
            GridHeader.Col = 1
            ' Only rows with text in column 1 are unmarked. Rows whose column 1 is empty keep
            ' their column 0 picture.
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                ' Calling LoadPicture6 with no file gives an empty picture, which replaces the
                ' mark shown in column 0 of this row.
                GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next

    End Sub

    '****** ESOCIAL
    'Tratamento do Botao de Exclusão de Eventos
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click

        ' idEvExcl records whether exclusion mode is on, and each click flips it. Turning the mode
        ' off hides column 0 by setting its width to 0 and disables the select, unmark and
        ' generate-exclusion buttons. Marks already placed in column 0 are not cleared, so they
        ' are still there when the mode is turned back on.
        If idEvExcl = True Then
            GridHeader.ColWidth(0) = 0
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            ' A width of 500 shows column 0 again so rows can be marked, and the three buttons
            ' become usable.
            GridHeader.ColWidth(0) = 500
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If

    End Sub

    '****** ESOCIAL
    'ComandButton de Geração de Arquivo XML
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        ' Export proceeds only when CR_f76ChecaUsrPriv reports the crPrivAlterar privilege for
        ' lsUsrPrivInd. When it returns False, this handler does nothing further.
        If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) Then
            ' Option 0 runs pGeraXML2210 and option 1 runs pGeraXML2230. Because of the ElseIf,
            ' option 0 wins if both are set, and nothing is generated if neither is.
            If opTipoEvento(0).Value = True Then
                Call pGeraXML2210()
            ElseIf opTipoEvento(1).Value = True Then
                Call pGeraXML2230()
            End If
        End If

    End Sub

End Class
