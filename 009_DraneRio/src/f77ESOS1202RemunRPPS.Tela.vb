' Maintains eSocial S-1202 remuneration records through a form. When the form loads, it gives each
' record object the same database connection and class, builds the record grid and the sheet grid,
' and sets both competence fields to the current year and month. Changing a competence field
' reloads the record list or the sheet list. Clicking a grid row copies its key columns into
' oEsoS1202Rem, reloads that record and shows its fields. A double-click opens the communication
' summary panel. The toolbar pattern, the locked state of the fields and iExclGeracao are switched
' between these handlers.
Option Strict Off
Option Explicit On

Partial Friend Class f77ESOS1202RemunRPPS
	Inherits VBLibrary.VB6Form


    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 0
        Me.Left = 0
        lsUsrPrivInd = P_Priv.RemRPPS


        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222201")

        ' Every data object below must get HSIS's connection and database class before any handler
        ' loads data. Some objects use the BD/TipoBanco properties, others use BDConexao/BDClasse,
        ' and oEmp also gets the temp directory.
        With oParCalc
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
        With oEstCUs
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With


        With oEsoS1202Rem
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEsoS1202RemPJ
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEsoS1202RemRec
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEsoS1202RemRecIt
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEsoS1202RemRecPlSauOp
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEsoS1202RemRecPlSauOpDep
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1202RemRecPAnt
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEsoS1202RemRecItPAnt
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With


        oTpPess.BD = HSIS.BDConexao

        With oDep
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oParGlo
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        SSTab1.Tab = 0

        ' The module option is read into sParam. Val on the trimmed text turns it into
        ' iMetodoRateio, so blank or non-numeric text gives 0.
        oFAD.CR_fGetOpcaoModulo(6, 8, sParam)
        iMetodoRateio = Val(Trim(sParam))

        ' The visible row count comes from the control height divided by 230. For example, a
        ' height of 4600 gives 20 rows. sMontaGrid repeats this sizing after clearing the grid.
        GridHeader.Rows = GridHeader.Height / 230

        GridHeader.Cols = 38

        ' A width of 0 hides a column while keeping its data. Columns 0, 17 and 30 to 36 are
        ' hidden here. Handlers still read hidden cells such as column 37.
        GridHeader.ColWidth(0) = 0
        GridHeader.ColWidth(1) = 1000
        GridHeader.ColWidth(2) = 1000
        GridHeader.ColWidth(3) = 1000
        GridHeader.ColWidth(4) = 1000
        GridHeader.ColWidth(5) = 1000
        GridHeader.ColWidth(6) = 2500
        GridHeader.ColWidth(7) = 1300
        GridHeader.ColWidth(8) = 1300
        GridHeader.ColWidth(9) = 1300
        GridHeader.ColWidth(10) = 1800
        GridHeader.ColWidth(11) = 1500
        GridHeader.ColWidth(12) = 1500

        GridHeader.ColWidth(13) = 2500
        GridHeader.ColWidth(14) = 1300
        GridHeader.ColWidth(15) = 1300
        GridHeader.ColWidth(16) = 1000
        GridHeader.ColWidth(17) = 0

        GridHeader.ColWidth(18) = 3500
        GridHeader.ColWidth(19) = 1400
        GridHeader.ColWidth(20) = 4000
        GridHeader.ColWidth(21) = 1300
        GridHeader.ColWidth(22) = 1500
        GridHeader.ColWidth(23) = 1400
        GridHeader.ColWidth(24) = 1400
        GridHeader.ColWidth(25) = 2500
        GridHeader.ColWidth(26) = 1200
        GridHeader.ColWidth(27) = 1500
        GridHeader.ColWidth(28) = 3500

        GridHeader.ColWidth(29) = 1500

        GridHeader.ColWidth(30) = 0
        GridHeader.ColWidth(31) = 0
        GridHeader.ColWidth(32) = 0
        GridHeader.ColWidth(33) = 0
        GridHeader.ColWidth(34) = 0
        GridHeader.ColWidth(35) = 0
        GridHeader.ColWidth(36) = 0

        GridHeader.ColWidth(37) = 4000

        Dim i As Short
        For i = 0 To 37
            GridHeader.FixedAlignment(i) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        Next i

        ' The lookup tables are filled from index 1, so index 0 stays unset. Entry 1 is code 0
        ' with an empty label, used as the blank choice.
        ReDim vtESTipoCategoria(11)
        vtESTipoCategoria(1).CodTipo = 0 : vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1 : vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2 : vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3 : vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4 : vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5 : vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6 : vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7 : vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8 : vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
        vtESTipoCategoria(10).CodTipo = 9 : vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10 : vtESTipoCategoria(11).DenTipo = "10-Outros"

        ' The array has room for 10 entries but only indexes 1 to 5 are filled here. The codes
        ' jump from 3 to 9.
        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"

        With MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.PermiteTodos
            .Pessoa = CRSelMat80.crEnumTipoPessoa.PessoaTodos
            .Situacao = CRSelMat80.crEnumUltimaSituacao.eTodos
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        ' The selection options must be set on MATRIC before CR_fStartMATRIC is called with the
        ' CRMATR1 control.
        Call CR_fStartMATRIC(CRMATR1)


        ' The sheet grid is sized from its height in the same way, using 235 per row. Column 2
        ' holds the check picture toggled by grCot_Click. Column 6 is hidden.
        grCot.Rows = grCot.Height / 235
        grCot.Cols = 7

        'Set the column width for all columns
        grCot.ColWidth(0) = 700
        grCot.ColWidth(1) = 3420
        grCot.ColWidth(2) = 375
        grCot.ColWidth(3) = 1100
        grCot.ColWidth(4) = 1100
        grCot.ColWidth(5) = 895
        grCot.ColWidth(6) = 0

        grCot.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Folha"

        grCot.Col = 1
        grCot.Text = "Denominação"

        grCot.Col = 2
        grCot.Text = "?"

        grCot.Col = 3
        grCot.Text = "Inic. Vig."

        grCot.Col = 4
        grCot.Text = "Fim Vig."

        grCot.Col = 5
        grCot.Text = "Carac."

        SSTab2.Tab = 0
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True
        ' Data is loaded only for tabs 0 to 2, and only if they are visible. Tab 3 is made visible
        ' but is not loaded here.
        If SSTab2.TabVisible(0) Then
            sCarregaDados(0)
        End If
        If SSTab2.TabVisible(1) Then
            sCarregaDados(1)
        End If
        If SSTab2.TabVisible(2) Then
            sCarregaDados(2)
        End If

        ' sMontaGrid writes the header captions for the widths set above. Fields start locked, and
        ' their maximum lengths are set once.
        sMontaGrid()
        sBloqueiaCampos(True)
        sDefineTamCampo()

        ' The competence is built as the year plus a two-digit month, so month 3 gives "03".
        ' Assigning these texts fires txeCompet_Change and txeCompetFiltro_Change, which load the
        ' record list and the sheet list.
        txeCompet.Text = CStr(Year(Today())) & VBLibrary.VB6Methods.Format6(Month(Today()), "0#", 0, 0)
        txeCompetFiltro.Text = CStr(Year(Today())) & VBLibrary.VB6Methods.Format6(Month(Today()), "0#", 0, 0)


    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        On Error Resume Next

        ' On unload the current event id is cleared and oEmp is released. On Error Resume Next
        ' keeps the form closing even if either step fails.
        midEvento = ""

        oEmp = Nothing

    End Sub
    Private Sub grCot_Click() Handles grCot.Click
        Dim lCont As Short
        Dim lQtd As Short
        Dim lLinha As Short


        ' Only rows whose column 0 is not empty can be checked. Setting Col to 2 moves to the
        ' check cell of the clicked row, since Row is left unchanged.
        grCot.Col = 0
        If grCot.Text <> "" Then
            grCot.Col = 2
            If grCot.CellPicture Is picOk.Picture Then
                grCot.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            Else
                grCot.CellPicture = picOk.Picture
            End If
            lQtd = grCot.Rows - 1
            lCont = 0
            ' The loop counts checked rows into lCont. It moves grCot.Row, so afterwards the
            ' current row is the last one.
            For lLinha = 1 To lQtd
                grCot.Row = lLinha
                grCot.Col = 2
                If grCot.CellPicture Is picOk.Picture Then
                    lCont = lCont + 1
                End If

            Next lLinha

        End If

    End Sub
    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo ErrorHandler

        Dim lSequen As String
        lSequen = ""

        ' Clicking a row with no date in column 1 acts like pressing Cancel on the toolbar and
        ' stops there.
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.toCancelar)
                Exit Sub
            End If
        End With

        ' In exclusion mode the column 0 check is toggled only for exported rows, meaning column
        ' 15 is "S" and column 37 is filled. Other rows get a message and lose their check.
        If idEvExcl And cmdExcluiEvento.Enabled = True Then
            GridHeader.Col = 1
            If GridHeader.Text = "" Then Exit Sub
            GridHeader.Col = 37
            lSequen = GridHeader.Text
            GridHeader.Col = 15
            If GridHeader.Text <> "S" Or lSequen = "" Then
                VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", vbCritical, "Crítica")
                GridHeader.Col = 0
                GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            Else
                GridHeader.Col = 0
                If GridHeader.CellPicture Is picOk.Picture Then
                    GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        End If

        cmdExcluiEvento.Enabled = True

        ' The record key comes from the selected row's columns 1 to 5 and column 7. MontaSet
        ' reloads the record. A nonzero Retorno exits before the fields are filled and the command
        ' buttons are enabled.
        With oEsoS1202Rem
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            .TotalSet = False : .MontaSet()
            If .Retorno <> 0 Then Exit Sub

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(8).Text = .indRetificacao
            txCampo(9).Text = .nrRecibo

            ' The toolbar changes to a different button pattern only after a record has loaded.
            CRTBAR1.CR_SetBarra("2122201")
        End With

        cmdProcJud.Enabled = True
        cmdRemPerApur.Enabled = True
        cmdRemPerAnt.Enabled = True

TrataErro:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

ErrorHandler:
        ' The error is shown, then Resume TrataErro jumps back to restore the default mouse
        ' pointer before exiting.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume TrataErro
        Resume

    End Sub
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.toCancelar)
                Exit Sub
            End If
            ' Column 37 is a hidden cell and its trimmed text becomes the panel's CR_IdEvento. The
            ' value must be set before Show, so the panel receives it when it opens.
            .Col = 37
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With
        ' After the panel opens, the fields are unlocked, another toolbar pattern is set, and
        ' iExclGeracao is cleared. lstLista_Click sets iExclGeracao back to True.
        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211101")
        iExclGeracao = False
    End Sub
    Private Sub lstLista_Click() Handles lstLista.Click
        ' Choosing a list item clears the four fields and disables the three buttons. The search
        ' runs only if the list has items. Setting RowSel to 0 moves the selection back to the
        ' header row.
        Call sLimpaCampos()
        cmdExportacao.Enabled = False
        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212201")
            iExclGeracao = True
        End If
        GridHeader.RowSel = 0
    End Sub
    ''' <summary>
    ''' The same four fields, indexes 0, 1, 8 and 9, are locked or unlocked together. The same
    ''' indexes are sized by sDefineTamCampo and cleared by sLimpaCampos.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo
    End Sub
    Public Sub sDefineTamCampo()

        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(8).MaxLength = 1
        txCampo(9).MaxLength = 40

    End Sub
    ''' <summary>
    ''' The three buttons disabled here are enabled again only after GridHeader_Click loads a
    ''' record.
    ''' </summary>
    Private Sub sLimpaCampos()

        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""

        cmdProcJud.Enabled = False
        cmdRemPerApur.Enabled = False
        cmdRemPerAnt.Enabled = False
    End Sub
    Public Sub sMontaGrid()

        With GridHeader
            ' Clear removes all cell text, including the header row. The captions must therefore
            ' be written again. Column widths and alignments from Form_Load stay in effect.
            .Clear()

            .Rows = GridHeader.Height / 230

            .Row = 0

            .Col = 0 : .Text = "Sel."
            .Col = 1 : .Text = "Data"
            .Col = 2 : .Text = "Hora"
            .Col = 3 : .Text = "Cód.Emp."
            .Col = 4 : .Text = "Competência"
            .Col = 5 : .Text = "Nro.Filial"
            .Col = 6 : .Text = "Nome Filial"
            .Col = 7 : .Text = "CPF"
            .Col = 8 : .Text = "NIS"
            .Col = 9 : .Text = "Matr.Mitadex"
            .Col = 10 : .Text = "Identificação Pessoa"
            .Col = 11 : .Text = "Matr.eSocial"
            .Col = 12 : .Text = "Tipo Categoria"
            .Col = 13 : .Text = "Tipo Vínculo"
            .Col = 14 : .Text = "Selecionado"
            .Col = 15 : .Text = "Exportado"
            .Col = 16 : .Text = "Evento"
            .Col = 17 : .Text = ""
            .Col = 18 : .Text = "Id.Evento"
            .Col = 19 : .Text = "Retificação"
            .Col = 20 : .Text = "Nro. Recibo"
            .Col = 21 : .Text = "Ind.Apuração"
            .Col = 22 : .Text = "Período Apuração"
            .Col = 23 : .Text = "Id.Ambiente"
            .Col = 24 : .Text = "Proc.Emissão"
            .Col = 25 : .Text = "Versão Proc.Emissão"
            .Col = 26 : .Text = "Tp.Inscr."
            .Col = 27 : .Text = "Nr.Inscrição"
            .Col = 28 : .Text = "Nome Trabalhador"
            .Col = 29 : .Text = "Qtde.Dep.RPPS"
            .Col = 30 : .Text = ""
            .Col = 31 : .Text = ""
            .Col = 32 : .Text = ""
            .Col = 33 : .Text = ""
            .Col = 34 : .Text = ""
            .Col = 35 : .Text = ""
            .Col = 36 : .Text = ""
            .Col = 37 : .Text = "Nro. Recibo"
        End With
    End Sub
    Private Sub opTpApur_Click(ByRef Index As Short)


        ' Option 3 replaces the month with 13. For example, ClipText "202405" becomes "202413".
        ' Option 2 puts the current month back. Setting the text also fires txeCompet_Change, so
        ' sCarregaLista can run twice.
        If Index = 3 Then
            If txeCompet.Text <> "" Then
                txeCompet.Text = Strings.Left(txeCompet.ClipText, 4) & 13
            End If
            Call sCarregaLista()
        ElseIf Index = 2 Then
            If txeCompet.Text <> "" Then
                txeCompet.Text = Strings.Left(txeCompet.ClipText, 4) & VBLibrary.VB6Methods.Format6(Month(Today()), "0#", 0, 0)
            End If
            Call sCarregaLista()
        End If

    End Sub
    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' The apuração option follows the month suffix. "13" selects option 3, and any other value
        ' selects option 2. The list is reloaded after every edit.
        If Strings.Right(txeCompet.Text, 2) = "13" Then
            opTpApur(3).Value = True
        Else
            opTpApur(2).Value = True
        End If

        Call sCarregaLista()
    End Sub
    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change
        Dim cCompet As String


        cCompet = ""

        ' Nothing happens until the masked text has all six digits. The check runs on year plus
        ' month.
        If VBLibrary.VB6Methods.Len6(txeCompetFiltro.ClipText) = 6 Then
            cCompet = Strings.Left(txeCompetFiltro.ClipText, 4) & Strings.Right(txeCompetFiltro.ClipText, 2)

            ' After the message, the sheet search below is skipped when the competence does not
            ' validate.
            If oLib.CR_fValidaCompetencia(cCompet) <> CRLib80.crEnumValCompetencia.VC_COMPOK Then
                X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If

            ' The sheet list is searched only after the competence passes validation.
            Call sBuscaFolhas()
        End If
    End Sub
End Class
