' Lists eSocial events of two kinds in one grid, chosen by mTipoEvento: 1 for CAT accident records
' and 2 for temporary leave records, each with its own column layout built by sMontaGridCAT or
' sMontaGridAfastTemp. Choosing the kind, or typing a full competence, rebuilds the grid and then
' calls sCarregaLista, while a list click calls CmdBusca_Click. A single grid click copies the
' row's key columns into o77AcTrab or o77AfTemp, calls MontaSet and shows the export and receipt
' values in five txCampo boxes; in deletion mode it also toggles a check picture in column 0. A
' double click passes the row's event id to f77ESOPainelComunicacaoResumo. The column indexes read
' by the click handlers must stay in step with the header layouts.
Imports CRToolBar80.modCR
Imports VBLibrary
Imports VBLibrary.compat
Imports DraneRio.G77

Partial Friend Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

#Region "Movido do F77ESOSAFASTLEGAIS"
    '-- Variaveis Private
    '-- Versao 1.00 - Inicial
    '-- Versao 1.03 - Credenciamento - TMF3528

    Private midEvento As String = ""
    Private oExclEventos As New o77EsoExclEventos
    Private oHstAfa As New o76HistoricoAfastamento
    Private oHstADO As New oHistAcDoeOc
    Private oSauCslt As New oSauConsulta

    ''' <summary>
    ''' Reused on every click: each click overwrites its key properties and sets TotalSet to False
    ''' before calling MontaSet.
    ''' </summary>
    Private o77AcTrab As New o77EsoAcidTrab
    Private o77AcTrabAgCaus As New o77EsoAcidTrabAgCaus
    Private o77AcTrabPAtg As New o77EsoAcidTrabPAting
    ''' <summary>
    ''' Same pattern as o77AcTrab, but its key also carries a motive and an occurrence type taken
    ''' from the grid row.
    ''' </summary>
    Private o77AfTemp As New o77EsoAfTemporario23
    Private oParGlo As New o77ParametroGlobalESocial
    Private oParFil As New o77ParametroFilialEsocial

    Private lsUsrPrivInd As String = ""

    ''' <summary>
    ''' Receives the return value of CR_ExibeErros. The grid builders declare their own local X loop
    ''' counter, which hides this field.
    ''' </summary>
    Private X As Int16

    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Private oFilial As New o76Filial

    ''' <summary>
    ''' Set True after a list click with entries runs the search, and False after a double click
    ''' opens an event.
    ''' </summary>
    Private iExclGeracao As Boolean
    Private sTipoEmpresa As String = ""

    Private sNrInEmpresa As String = ""

    ''' <summary>
    ''' 1 selects CAT accident events and 2 selects temporary leave events. It is set to the option
    ''' index plus one; any other value makes the click handlers load nothing.
    ''' </summary>
    Private mTipoEvento As Int16
    ''' <summary>
    ''' Together with cmdExcluiEvento.Enabled, this turns a grid click into a selection toggle for
    ''' deletion.
    ''' </summary>
    Private idEvExcl As Boolean
    Private iIdentifAmbiente As String = ""
    Private sNatJuridica As String = ""

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    ''' <summary>
    ''' Loads the clicked row's record into the detail boxes. In deletion mode it first toggles that
    ''' row's selection, accepting only rows that were exported and carry a receipt.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo Err_Renamed
        Dim sTpProc As String = ""

        cmdParteAtingida.Enabled = False
        cmdAgenteCausador.Enabled = False

        ' Column 1 holds the generation date. An empty one marks a blank filler row, so the
        ' toolbar is reset and deletion is disabled.
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CR_LimpaBarra)
                cmdExcluiEvento.Enabled = False
                Exit Sub
            End If

        End With

        ' In deletion mode the click toggles the check picture in column 0 before the record
        ' loads.
        If idEvExcl = True And cmdExcluiEvento.Enabled = True Then
            GridHeader.Col = 1
            If GridHeader.Text = "" Then  'se grid vazio, nao faz nada
                Exit Sub
            Else
                ' The receipt and exported columns differ by layout: CAT uses 74 and 18, leave
                ' uses 63 and 20, matching their header texts.
                If mTipoEvento = 1 Then
                    GridHeader.Col = 74
                    sTpProc = GridHeader.Text
                    GridHeader.Col = 18
                Else
                    GridHeader.Col = 63
                    sTpProc = GridHeader.Text
                    GridHeader.Col = 20 'exportado
                End If
                ' Not applies to the comparison, so a row is refused when its exported flag is
                ' anything but S or its receipt is empty. For example, Exportado S with a blank
                ' receipt is refused and its picture cleared.
                If Not GridHeader.Text = "S" Or sTpProc = "" Then
                    MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    GridHeader.Col = 0
                    GridHeader.CellPicture = LoadPicture6()
                Else
                    GridHeader.Col = 0
                    ' Comparing picture handles tells whether the cell already shows the check, so
                    ' a second click on the same row clears it.
                    If VB6Support.GetPictureHandle6(GridHeader.CellPicture) = VB6Support.GetPictureHandle6(picOk.Picture) Then
                        GridHeader.CellPicture = LoadPicture6()
                    Else
                        GridHeader.CellPicture = picOk.Picture
                    End If
                End If
            End If
        End If


        ' Reached for every non-blank row, whether or not the row was accepted for selection.
        cmdExcluiEvento.Enabled = True

        If mTipoEvento = 1 Then

            With o77AcTrab
                ' Cells are read through TextMatrix at RowSel, so the Col changes above do not
                ' affect which cells supply the key.
                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                .dtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)

                .TotalSet = False
                .MontaSet()
                ' A nonzero Retorno leaves the text boxes and the toolbar exactly as they were
                ' before the click.
                If .Retorno <> 0 Then
                    Exit Sub
                End If

                txCampo(0).Text = .IndExportacao
                txCampo(1).Text = .Exportado
                txCampo(8).Text = CStr(.indRetificacao)
                txCampo(9).Text = .nrRecibo
                txCampo(4).Text = .nrReciboRetorno
            End With
            Me.CRTBAR1.CR_SetBarra("2122200")
            ' The affected-part and causing-agent buttons are enabled only after a CAT row loads;
            ' each click and sLimpaCampos disable them first.
            cmdParteAtingida.Enabled = True
            cmdAgenteCausador.Enabled = True
        ElseIf mTipoEvento = 2 Then
            With o77AfTemp
                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                ' The leave layout swaps columns 10 and 11 compared with CAT, so the occurrence
                ' date here comes from column 11.
                .DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 11)
                ' Motive keeps the first two characters of column 12, and the occurrence type is
                ' Val of the first character of column 13. For example, a cell starting with 07
                ' gives motive 07, and a non-digit first character gives type 0.
                .CodMotivo = Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 12), 2)
                .TpOcrAfast = Val(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 13), 1))

                .TotalSet = False
                .MontaSet()
                If .Retorno <> 0 Then
                    Exit Sub
                End If

                txCampo(0).Text = .IndExportacao
                txCampo(1).Text = .Exportado
                txCampo(8).Text = CStr(.indRetificacao)
                txCampo(9).Text = .nrRecibo
                txCampo(4).Text = .nrReciboRetorno
            End With
            Me.CRTBAR1.CR_SetBarra("2122200")
        End If

Fim_Click:
        Me.MousePointer = 0
        Exit Sub

' Reports the error through oErr with the method name, then resumes at Fim_Click so the mouse
' pointer is restored.
Err_Renamed:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 7 + 8 + 1, "GridHeader_Click", 0)
        Resume Fim_Click
        Resume
    End Sub

    ''' <summary>
    ''' Opens the summary panel for the clicked row, passing its trimmed Id.Evento (column 21 for
    ''' CAT, 23 for leave), then unlocks the detail boxes.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With Me.GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CR_LimpaBarra)
                Exit Sub
            End If

            If mTipoEvento = 1 Then
                .Col = 21
            ElseIf mTipoEvento = 2 Then
                .Col = 23
            End If

            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)

            .Col = 0
            ' Show(0) opens the panel without blocking, so the unlocking and toolbar change that
            ' follow run at once.
            f77ESOPainelComunicacaoResumo.Show(0)
        End With

        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False
    End Sub

    ''' <summary>
    ''' Clears the detail boxes. Only when the list has entries does it run the search and set
    ''' iExclGeracao; an empty list leaves the grid untouched.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        sLimpaCampos()
        cmdExportacao.Enabled = False
        If Me.lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

    End Sub

    ''' <summary>
    ''' Locks or unlocks the same five txCampo boxes the click handler fills. On Error Resume Next
    ''' lets the remaining boxes still be set if one fails.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        On Error Resume Next
        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo
        txCampo(4).Locked = pTipo
    End Sub


    ''' <summary>
    ''' Limits the three indicator boxes to one character and the two receipt boxes to 40
    ''' characters.
    ''' </summary>
    Public Sub sDefineTamCampo()
        With Me
            .txCampo(0).MaxLength = 1
            .txCampo(1).MaxLength = 1
            .txCampo(8).MaxLength = 1
            .txCampo(9).MaxLength = 40
            .txCampo(4).MaxLength = 40
        End With
    End Sub

    ''' <summary>
    ''' Empties the five detail boxes and disables the CAT-only buttons until a row loads again.
    ''' </summary>
    Private Sub sLimpaCampos()
        With Me
            .txCampo(0).Text = "" : .txCampo(1).Text = "" : .txCampo(8).Text = "" : .txCampo(9).Text = "" : .txCampo(4).Text = ""
        End With
        cmdParteAtingida.Enabled = False
        cmdAgenteCausador.Enabled = False
    End Sub

    ''' <summary>
    ''' Builds the 75-column CAT layout. The click handlers rely on columns 1 to 4, 9 and 10 for the
    ''' key, 18 for the exported flag, 21 for the event id and 74 for the receipt.
    ''' </summary>
    Public Sub sMontaGridCAT()
        Dim X As Short

        ' Any failing property assignment is skipped, so one bad width or index does not stop the
        ' rest of the layout.
        On Error Resume Next

        With GridHeader

            .Clear()
            ' Gives one row per 230 units of grid height, so the grid has as many rows as fit its
            ' area; for example, a height of 4600 gives 20 rows.
            .Rows = (Me.GridHeader.Height / 230)
            .Cols = 75

            ' A width of 0 hides column 0, which holds the selection picture, and likewise columns
            ' 16, 20 and 41.
            .ColWidth(0) = 0
            .ColWidth(1) = 1000 : .ColWidth(2) = 1000 : .ColWidth(3) = 1000 : .ColWidth(4) = 1000 : .ColWidth(5) = 2500 : .ColWidth(6) = 1300 : .ColWidth(7) = 1300
            .ColWidth(8) = 1300 : .ColWidth(9) = 1800 : .ColWidth(10) = 1300 : .ColWidth(11) = 1300 : .ColWidth(12) = 3000 : .ColWidth(13) = 2500 : .ColWidth(14) = 1800
            .ColWidth(15) = 1800 : .ColWidth(16) = 0 : .ColWidth(17) = 1300 : .ColWidth(18) = 1300 : .ColWidth(19) = 1000 : .ColWidth(20) = 0 : .ColWidth(21) = 3500
            .ColWidth(22) = 1500 : .ColWidth(23) = 4000 : .ColWidth(24) = 1400 : .ColWidth(25) = 1400
            .ColWidth(26) = 1800 : .ColWidth(27) = 1700 : .ColWidth(28) = 1700 : .ColWidth(29) = 1800 : .ColWidth(30) = 1300 : .ColWidth(31) = 1800
            .ColWidth(32) = 3000 : .ColWidth(33) = 1400 : .ColWidth(34) = 1300 : .ColWidth(35) = 1300 : .ColWidth(36) = 1300 : .ColWidth(37) = 1300 : .ColWidth(38) = 2000
            .ColWidth(39) = 5000 : .ColWidth(40) = 1300 : .ColWidth(41) = 0 : .ColWidth(42) = 1300 : .ColWidth(43) = 1300 : .ColWidth(44) = 1600 : .ColWidth(45) = 5000
            .ColWidth(46) = 1800 : .ColWidth(47) = 2000 : .ColWidth(48) = 2500 : .ColWidth(49) = 3500 : .ColWidth(50) = 3500
            .ColWidth(51) = 1400 : .ColWidth(52) = 1400 : .ColWidth(53) = 1000 : .ColWidth(54) = 3000 : .ColWidth(55) = 2000 : .ColWidth(56) = 2000 : .ColWidth(57) = 1400 : .ColWidth(58) = 1400 : .ColWidth(59) = 1400 : .ColWidth(60) = 1400
            .ColWidth(61) = 1600 : .ColWidth(62) = 1400 : .ColWidth(63) = 5000 : .ColWidth(64) = 6000 : .ColWidth(65) = 6000 : .ColWidth(66) = 1500 : .ColWidth(67) = 6000 : .ColWidth(68) = 3000 : .ColWidth(69) = 1600 : .ColWidth(70) = 1400 : .ColWidth(71) = 1000 : .ColWidth(72) = 1300 : .ColWidth(73) = 1500 : .ColWidth(74) = 4000

            For X = 0 To 74
                .FixedAlignment(X) = 4
            Next X

            ' Row 0 is the header row, and each column's label is written into it.
            .Row = 0
            .Col = 0 : .Text = "Sel." : .Col = 1 : .Text = "Data" : .Col = 2 : .Text = "Hora" : .Col = 3 : .Text = "Cód.Emp." : .Col = 4 : .Text = "Nro.Filial" : .Col = 5 : .Text = "Nome Filial"
            .Col = 6 : .Text = "CPF" : .Col = 7 : .Text = "NIS" : .Col = 8 : .Text = "Matr.Mitadex" : .Col = 9 : .Text = "Identificação Pessoa" : .Col = 10 : .Text = "Dt.Ocorrência"
            .Col = 11 : .Text = "Matr.eSocial" : .Col = 12 : .Text = "Tipo Categoria" : .Col = 13 : .Text = "Tipo Vínculo" : .Col = 14 : .Text = "Início Intervalo Geração" : .Col = 15 : .Text = "Final Intervalo Geração"
            .Col = 16 : .Text = "" : .Col = 17 : .Text = "Selecionado" : .Col = 18 : .Text = "Exportado" : .Col = 19 : .Text = "Evento" : .Col = 20 : .Text = ""
            .Col = 21 : .Text = "Id.Evento" : .Col = 22 : .Text = "Retificação" : .Col = 23 : .Text = "Nr.Recibo Retificação"
            .Col = 24 : .Text = "Id.Ambiente" : .Col = 25 : .Text = "Proc.Emissão" : .Col = 26 : .Text = "Versão Proc.Emissão" : .Col = 27 : .Text = "Tp.Registrador CAT" : .Col = 28 : .Text = "Tp.Inscr. Registrador" : .Col = 29 : .Text = "Nr.Inscr. Registrador"
            .Col = 30 : .Text = "Tp.Inscr." : .Col = 31 : .Text = "Nr.Inscrição" : .Col = 32 : .Text = "Nome Trabalhador" : .Col = 33 : .Text = "Cód.Categoria" : .Col = 34 : .Text = "Dt.Nascimento" : .Col = 35 : .Text = "Cód.Cargo" : .Col = 36 : .Text = "Dt.Acidente"
            .Col = 37 : .Text = "Hr.Acidente" : .Col = 38 : .Text = "Horas Trab.Antes Acid." : .Col = 39 : .Text = "Tipo Acidente" : .Col = 40 : .Text = "Tipo CAT" : .Col = 41 : .Text = ""
            .Col = 42 : .Text = "CAT Óbito" : .Col = 43 : .Text = "Data Óbito" : .Col = 44 : .Text = "Comun.Polícia" : .Col = 45 : .Text = "Cód.Sit.Geradora"
            .Col = 46 : .Text = "Iniciativa CAT" : .Col = 47 : .Text = "Observação" : .Col = 48 : .Text = "Tipo Local" : .Col = 49 : .Text = "Descrição do Local"
            .Col = 50 : .Text = "Descrição Logradouro" : .Col = 51 : .Text = "Nr.Logradouro" : .Col = 52 : .Text = "Cód.Município"
            .Col = 53 : .Text = "UF" : .Col = 54 : .Text = "CNPJ Local Acidente" : .Col = 55 : .Text = "Pais Local Acidente" : .Col = 56 : .Text = "Cód.Postal Local Acidente" : .Col = 57 : .Text = "Cód. CNES"
            .Col = 58 : .Text = "Dt.Atendimento" : .Col = 59 : .Text = "Hr.Atendimento" : .Col = 60 : .Text = "Ind.Internação" : .Col = 61 : .Text = "Duração Tratamento"
            .Col = 62 : .Text = "Ind.Afastamento" : .Col = 63 : .Text = "Lesão" : .Col = 64 : .Text = "Descrição Compl.Lesão" : .Col = 65 : .Text = "Diagnóstico Provável"
            .Col = 66 : .Text = "Código CID" : .Col = 67 : .Text = "Observação" : .Col = 68 : .Text = "Nome Médico" : .Col = 69 : .Text = "Órgão de Classe"
            .Col = 70 : .Text = "Nr. CRM" : .Col = 71 : .Text = "UF CRM" : .Col = 72 : .Text = "Dt.CAT Origem" : .Col = 73 : .Text = "Nr.CAT Origem"
            .Col = 74 : .Text = "Nro. Recibo"

        End With
    End Sub

    ''' <summary>
    ''' Builds the 64-column leave layout. Here Exportado is column 20, Id.Evento is 23 and the
    ''' receipt is 63; columns 0, 18, 22, 51 to 59 and 62 are hidden.
    ''' </summary>
    Public Sub sMontaGridAfastTemp()
        Dim X As Short

        On Error Resume Next

        With GridHeader
            .Clear()
            .Rows = (Me.GridHeader.Height / 230)
            .Cols = 64

            .ColWidth(0) = 0
            .ColWidth(1) = 1000 : .ColWidth(2) = 1000 : .ColWidth(3) = 1000 : .ColWidth(4) = 1000 : .ColWidth(5) = 2500 : .ColWidth(6) = 1300 : .ColWidth(7) = 1300
            .ColWidth(8) = 1300 : .ColWidth(9) = 1800 : .ColWidth(10) = 1300 : .ColWidth(11) = 1300 : .ColWidth(12) = 3000 : .ColWidth(13) = 1600 : .ColWidth(14) = 2500
            .ColWidth(15) = 2500 : .ColWidth(16) = 1800 : .ColWidth(17) = 1800 : .ColWidth(18) = 0 : .ColWidth(19) = 1300 : .ColWidth(20) = 1300 : .ColWidth(21) = 1200
            .ColWidth(22) = 0 : .ColWidth(23) = 3500
            .ColWidth(24) = 1500 : .ColWidth(25) = 4000 : .ColWidth(26) = 1400 : .ColWidth(27) = 1400
            .ColWidth(28) = 1600 : .ColWidth(29) = 1300 : .ColWidth(30) = 1500 : .ColWidth(31) = 3000 : .ColWidth(32) = 3000 : .ColWidth(33) = 1300
            .ColWidth(34) = 3000 : .ColWidth(35) = 1800 : .ColWidth(36) = 1700 : .ColWidth(37) = 4000 : .ColWidth(38) = 1300 : .ColWidth(39) = 1600
            .ColWidth(40) = 3500 : .ColWidth(41) = 1600 : .ColWidth(42) = 1300 : .ColWidth(43) = 1000 : .ColWidth(44) = 1500 : .ColWidth(45) = 1700 : .ColWidth(46) = 1500 : .ColWidth(47) = 1700 '26/1
            .ColWidth(48) = 3000 : .ColWidth(49) = 3000 : .ColWidth(50) = 3000 : .ColWidth(51) = 0 : .ColWidth(52) = 0 : .ColWidth(53) = 0
            .ColWidth(54) = 0 : .ColWidth(55) = 0 : .ColWidth(56) = 0 : .ColWidth(57) = 0 : .ColWidth(58) = 0 : .ColWidth(59) = 0 '26/1
            .ColWidth(60) = 1400 : .ColWidth(61) = 3000 : .ColWidth(62) = 0 : .ColWidth(63) = 4000
            'ITG 040

            For X = 0 To 63
                .FixedAlignment(X) = 4
            Next X

            .Row = 0
            .Col = 0 : .Text = "Sel." : .Col = 1 : .Text = "Data" : .Col = 2 : .Text = "Hora" : .Col = 3 : .Text = "Cód.Emp." : .Col = 4 : .Text = "Nro.Filial" : .Col = 5 : .Text = "Nome Filial"
            .Col = 6 : .Text = "CPF" : .Col = 7 : .Text = "NIS" : .Col = 8 : .Text = "Matr.Mitadex" : .Col = 9 : .Text = "Identificação Pessoa" : .Col = 10 : .Text = "Matr.eSocial" : .Col = 11 : .Text = "Dt.Ocorrência" : .Col = 12 : .Text = "Motivo" : .Col = 13 : .Text = "Tp.Ocor.Afast."

            .Col = 14 : .Text = "Tipo Categoria" : .Col = 15 : .Text = "Tipo Vínculo"
            .Col = 16 : .Text = "Início Intervalo Geração" : .Col = 17 : .Text = "Final Intervalo Geração" : .Col = 18 : .Text = "Data Geração"
            .Col = 19 : .Text = "Selecionado" : .Col = 20 : .Text = "Exportado" : .Col = 21 : .Text = "Evento" : .Col = 22 : .Text = ""
            .Col = 23 : .Text = "Id.Evento" : .Col = 24 : .Text = "Retificação" : .Col = 25 : .Text = "Nro. Recibo"
            .Col = 26 : .Text = "Id.Ambiente" : .Col = 27 : .Text = "Proc.Emissão" : .Col = 28 : .Text = "Versão Proc.Emissão" 'ITG 040 inclusão coluna
            .Col = 29 : .Text = "Tp.Inscr."
            .Col = 30 : .Text = "Nr.Inscrição" : .Col = 31 : .Text = "Nome Trabalhador" : .Col = 32 : .Text = "Cod.Categ(TSVE)" : .Col = 33 : .Text = "Dt.Afastamento"
            .Col = 34 : .Text = "Cód.Afastamento" : .Col = 35 : .Text = "Afast.Mesmo Motivo" : .Col = 36 : .Text = "Tp.Acid.Transito"
            .Col = 37 : .Text = "Observação" : .Col = 38 : .Text = "Código CID" : .Col = 39 : .Text = "Nr.Dias Afastamento"

            .Col = 40 : .Text = "Nome Médico" : .Col = 41 : .Text = "Órgão de Classe" : .Col = 42 : .Text = "Nr. CRM" : .Col = 43 : .Text = "UF CRM"
            .Col = 44 : .Text = "CNPJ Cessionário" : .Col = 45 : .Text = "Inf. Ônus Cessionário"
            .Col = 46 : .Text = "CNPJ Sindicato" : .Col = 47 : .Text = "Inf. Ônus Sindicato"
            .Col = 48 : .Text = "Retificação Origem " : .Col = 49 : .Text = "Retificação Tp.Processo"
            .Col = 50 : .Text = "Retificação Nr.Processo" : .Col = 51 : .Text = ""
            .Col = 52 : .Text = "" : .Col = 53 : .Text = "" : .Col = 54 : .Text = "" : .Col = 55 : .Text = "" : .Col = 56 : .Text = ""
            .Col = 57 : .Text = "" : .Col = 58 : .Text = "" : .Col = 59 : .Text = ""
            .Col = 60 : .Text = "Dt.Retorno" : .Col = 61 : .Text = "Cód. Afastamento" : .Col = 62 : .Text = "" : .Col = 63 : .Text = "Nro. Recibo"

        End With
    End Sub

    ''' <summary>
    ''' Index 0 gives 1 (CAT) and index 1 gives 2 (leave). The matching layout is rebuilt before
    ''' sCarregaLista is called, and the CAT-only buttons are shown only for CAT.
    ''' </summary>
    Private Sub opTipoEvento_Click(ByRef Index As Short)

        mTipoEvento = Index + 1
        If mTipoEvento = 1 Then
            sMontaGridCAT()
            sCarregaLista()
            cmdParteAtingida.Visible = True
            cmdAgenteCausador.Visible = True
        ElseIf mTipoEvento = 2 Then
            sMontaGridAfastTemp()
            sCarregaLista()
            cmdParteAtingida.Visible = False
            cmdAgenteCausador.Visible = False
        End If

    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' ClipText leaves out mask literals, so the rebuild runs only once six characters are
        ' typed; shorter input, or deleting below six, does nothing.
        If Len6(txeCompet.ClipText) = 6 Then
            If mTipoEvento = 1 Then
                sMontaGridCAT()
                sCarregaLista()
            ElseIf mTipoEvento = 2 Then
                sMontaGridAfastTemp()
                sCarregaLista()
            End If
        End If
    End Sub

#End Region


End Class
