' Shows a person's history of GFIP occurrence codes and categories in a grid and drives insert,
' edit, delete and print from a toolbar. When the registration selector CRMATR1 reports a valid
' choice, the person's keys are copied into shared P_hcg* variables and sMostraGrid reads every
' record for that person through oHstGfip (MontaSet, then LeProximo) into grCot. Clicking a row
' stores its date in P_hcgDataCodigo, which the edit form and the delete step use with the person
' code as the record key. The edit form is opened modally with P_ModoOperacao set to 1 for insert
' or 0 for edit, and a P_CodRetorno of 0 afterwards triggers a refresh. Each action first checks
' the privilege string given through Privilegios.
Option Strict Off
Option Explicit On
Friend Class f76HistoricoCodGfip
	Inherits VBLibrary.VB6Form
	'=========================================================================
	' Objetivo: Histórico de códigos de ocorrência e categorias do Gfip
	'=========================================================================

    Private oHstGfip As New o76HistoricoCodGfip

	''' <summary>
	''' Set True while Form_Load configures the selector, and back to False only if the selector
	''' starts.
	''' </summary>
	Private lfLoading As Short
    Private lsUsrPrivInd As String = ""
	''' <summary>
	''' Help context handed to the edit form; Form_Load picks it by the running module number.
	''' </summary>
	Private llHelpIDDep As Integer

	Private llHelpContextID As Integer

	''' <summary>
	''' Keeps the value and also applies it to this form's own HelpContextID.
	''' </summary>
	WriteOnly Property HelpID() As Integer
        Set(ByVal Value As Integer)
			llHelpContextID = Value
            Me.HelpContextID = llHelpContextID
		End Set
	End Property

	''' <summary>
	''' Indicator string passed to CR_f76ChecaUsrPriv before each toolbar action and before the grid
	''' is loaded.
	''' </summary>
	Public WriteOnly Property Privilegios() As String
		Set(ByVal Value As String)
			lsUsrPrivInd = Value
		End Set
	End Property
	
    ''' <summary>
    ''' Selector errors go to the shared error display with type 16; its return value is not used.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        Dim lErr As Short
        lErr = oErr.CR_ExibeErros(CodErro, Descricao, 16, Onde, Tipo)
    End Sub

    ''' <summary>
    ''' A True status means a registration was chosen: its keys are copied and the grid is filled.
    ''' False empties the grid, resets the keys, restores the load-time toolbar layout and restarts
    ''' the selector.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        '== Verifica status ==
        If Status = True Then
            ' Lets pending repaints run before the selector's values are read.
            VBLibrary.VB6Methods.DoEvents6() '== Para dar um refresh ==
            P_hcgCodPessoa = CRMATR1.CR_oCodPessoa
            P_hcgCodAgrupMatr = CRMATR1.CR_oCodAgrupMatr
            P_hcgNroFilial = CRMATR1.CR_oNroFilial
            P_hcgNroMatricula = CRMATR1.CR_oMatricula
            sMostraGrid()
        Else '== Tratamento de erro ==
            Me.MousePointer = 11
            With grCot
                .Rows = 1
                ' Rows = 1 drops all data rows, then Height / 230 adds blank rows to fill the
                ' visible area at about 230 twips per row; a grid 2300 high gets 10 rows, the
                ' header plus 9 blanks.
                .Rows = grCot.Height / 230
            End With

            ' -1 is the person code used here when no registration is selected.
            P_hcgCodPessoa = -1
            P_hafFilial = 0
            P_hcgCodAgrupMatr = ""
            P_hcgNroMatricula = 0
            CRTBAR1.CR_SetBarra("2220202")
            MATRIC.Candidato = 0 '== Permite somente empregados e colaboradores ==
            Dim lRet As Short
            lRet = CR_fStartMATRIC(CRMATR1)
            Me.MousePointer = 0
        End If
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Any runtime error jumps to L7, is shown, then resumes at L6 so the mouse pointer is
        ' always restored.
        On Error GoTo L7



        Select Case button.Key
            Case "SAI"
                Close()
            Case "INCLUI"
                ' Show(1, Me) is modal, so P_CodRetorno is checked only after the edit form
                ' closes; 0 means it saved, and clicking refresh reloads the grid.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPRIV_INCLUI, 0) = False Then GoTo L6
                P_ModoOperacao = 1
                Me.MousePointer = 11
                f76HistoricoCodGfipEdita.HelpID = llHelpIDDep
                f76HistoricoCodGfipEdita.Show(1, Me)
                If P_CodRetorno = 0 Then
                    CRTBAR1.CR_ClicaBotao(crTBAR_REFRESH)
                    GoTo L6
                End If

            Case "EDITA"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPRIV_ALTERA, 0) = False Then GoTo L6
                ' Edit mode uses the row date stored in P_hcgDataCodigo by the last grid click.
                P_ModoOperacao = 0
                f76HistoricoCodGfipEdita.HelpID = llHelpIDDep
                f76HistoricoCodGfipEdita.Show(1, Me)
                If P_CodRetorno = 0 Then
                    CRTBAR1.CR_ClicaBotao(crTBAR_REFRESH)
                    GoTo L6
                End If
            Case "EXCLUI"

                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPRIV_EXCLUI, 0) = False Then GoTo L6
                ' Deletes the record keyed by person and the clicked row's date; the audit entry
                ' and refresh happen only when Retorno is 0.
                If oErr.CR_Msg(msgAtencao, msgDeleta, "Exclusão") = vbYes Then
                    With oHstGfip
                        .CodPessoa = P_hcgCodPessoa
                        .DataCodigo = P_hcgDataCodigo
                        .Exclui()
                        If .Retorno = 0 Then
                            oAudit.CR_Registra("Hist. GFIP/Exclui/Matr.: " & CStr(P_hcgNroMatricula))
                            CRTBAR1.CR_ClicaBotao(crTBAR_REFRESH)
                        End If
                    End With
                End If
            Case "CANCELA"
                ' Unlocks the selector locked by a grid click and reloads the grid, leaving
                ' row-selection mode.
                CRMATR1.CR_iBloqueado = False
                sMostraGrid()
            Case "IMPRIME"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPRIV_IMPRIME, 0) = False Then GoTo L6
                ' Show(0, Me) is modeless, so this handler returns while the print form stays
                ' open.
                f76HistoricoCodGfipImprime.Show(0, Me)
                VBLibrary.VB6Methods.DoEvents6()
                Me.Refresh()
        End Select
L6:
        Me.MousePointer = 0
        Exit Sub
L7:
        Dim lErr As Short
        lErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L6
	End Sub
	
    ''' <summary>
    ''' Positions the form, resets the shared keys, connects oHstGfip to the system database, builds
    ''' the 15 column headers, limits the selector to active records and starts it; if the selector
    ''' cannot start, the form closes.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        Me.Top = twips_per_pixely * 10
        Me.Left = twips_per_pixelx * 10

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2220202")

        P_hafFilial = 0
        P_hcgNroMatricula = 0
        P_hcgCodPessoa = 0

        ' The connection and database type must be set before MontaSet or Exclui is called.
        oHstGfip.BD = HSIS.BDConexao
        oHstGfip.TipoBanco = HSIS.BDClasse

        With grCot
            .Cols = 15
            .Rows = grCot.Height / 230

            ' Every header column gets the same alignment code 5.
            .set_FixedAlignment(0, 5)
            .set_FixedAlignment(1, 5)
            .set_FixedAlignment(2, 5)
            .set_FixedAlignment(3, 5)
            .set_FixedAlignment(4, 5)
            .set_FixedAlignment(5, 5)
            .set_FixedAlignment(6, 5)
            .set_FixedAlignment(7, 5)
            .set_FixedAlignment(8, 5)
            .set_FixedAlignment(9, 5)
            .set_FixedAlignment(10, 5)
            .set_FixedAlignment(11, 5)
            .set_FixedAlignment(12, 5)
            .set_FixedAlignment(13, 5)
            .set_FixedAlignment(14, 5)
            .set_ColWidth(0, 1125)
            .set_ColWidth(1, 1000)
            .set_ColWidth(2, 2300)
            .set_ColWidth(3, 1000)
            .set_ColWidth(4, 1000)
            .set_ColWidth(5, 2300)
            .set_ColWidth(6, 1200)
            .set_ColWidth(7, 2300)
            .set_ColWidth(8, 1400)
            .set_ColWidth(9, 2300)
            .set_ColWidth(10, 750)
            .set_ColWidth(11, 750)
            .set_ColWidth(12, 625)
            .set_ColWidth(13, 1375)
            .set_ColWidth(14, 1375)
            ' Row 0 is the fixed header; the column order here must match the order sMostraGrid
            ' writes.
            .Row = 0
            .Col = 0
            .Text = "Data"
            .Col = 1
            .Text = "Categ.Gfip"
            .Col = 2
            .Text = "Denom. Categ. Gfip"
            .Col = 3
            .Text = "Classe"
            .Col = 4
            .Text = "Ocorr. Gfip"
            .Col = 5
            .Text = "Denom. Ocorrência Gfip"
            .Col = 6
            .Text = "Categ.eSocial"
            .Col = 7
            .Text = "Denom. Categ. eSocial"
            .Col = 8
            .Text = "Grau Exp.eSocial"
            .Col = 9
            .Text = "Denom.Grau Exp.eSocial"
            .Col = 10
            .Text = "GPS"
            .Col = 11
            .Text = "Empresa"
            .Col = 12
            .Text = "Filial"
            .Col = 13
            .Text = "Matrícula"
            .Col = 14
            .Text = "Nro. Registro"
        End With

        lfLoading = True

        With MATRIC
            .Cadastro = crCADASTRO_FC
            .Pessoa = crPESSOA_FORDAEMPREGADO
            .Situacao = crAPENASATIVOS
            .PermiteSelecao = True
        End With

        If CR_fStartMATRIC(CRMATR1) = True Then
            If HSIS.NroModulo = crMODULO_ESOCIAL Then
                llHelpIDDep = crHELP_ESO_HIST_GFIP_ESOCIAL
            Else
                llHelpIDDep = crHELP_CAD_HIST_GFIP_ESOCIAL
            End If
            lfLoading = False
        Else
            Me.Close()
        End If
    End Sub

	''' <summary>
	''' Redraws the outline around the grid on each paint.
	''' </summary>
	Private Sub Form_Paint() Handles MyBase.Paint
		Call CR_sOutline(grCot, Me)
	End Sub
	
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        ' If the save button is active, a Yes answer cancels the close and clicks save instead.
        If CRTBAR1.CR_BotaoAtivo(crTBAR_GRAVA) Then
            If oErr.CR_ExibeErros(1, "", 36, "Confirmação", 1) = vbYes Then
                Cancel = 1
                CRTBAR1.CR_ClicaBotao(crTBAR_GRAVA)
            End If
        End If
	End Sub
	
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Errors are ignored while the form unloads.
        On Error Resume Next
        Me.MousePointer = 11
        Me.MousePointer = 0
	End Sub
	
    Private Sub grCot_Click() Handles grCot.Click
        With grCot
            .Col = 0
            ' Column 0 holds the formatted date; an empty cell is a blank filler row, so the grid
            ' is refreshed instead of selecting.
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(crTBAR_REFRESH)
            Else
                ' The dd/mm/yyyy text from the grid becomes the record key used by edit and
                ' delete.
                P_hcgDataCodigo = CStr(grCot.Text)
                .Col = 0 'primeira coluna com informações
                .ColSel = .Cols - 1
                CRTBAR1.CR_SetBarra("2110101")
                ' Locking the selector keeps the person from changing while a row is selected;
                ' CANCELA unlocks it.
                CRMATR1.CR_iBloqueado = True 'bloqueia campos de seleção
            End If
        End With
    End Sub

    Private Sub grCot_DblClick() Handles grCot.DblClick
        On Error GoTo L1
        ' Requires the change privilege, then does the same selection as a single click and clicks
        ' the edit button, whose handler checks the privilege again.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPRIV_ALTERA, 0) = False Then GoTo L0
        With grCot
            .Col = 0
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(crTBAR_REFRESH)
                GoTo L0
            Else
                P_hcgDataCodigo = CStr(grCot.Text)
                .Col = 0 'primeira coluna com informações
                .ColSel = .Cols - 1
                CRTBAR1.CR_ClicaBotao(crTBAR_EDITA)
            End If
        End With
L0:
        Exit Sub
L1:
        Dim lErr As Short
        lErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualização", 0)
        Resume L0
    End Sub

    ''' <summary>
    ''' Reloads the grid for P_hcgCodPessoa, writing one row per record until Retorno is nonzero,
    ''' then sets the toolbar to its list layout. On error the message is shown and the cursor
    ''' restored, but the toolbar is left as it was.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo L0

        If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPRIV_NOPRIV, 0) = False Then Exit Sub

        With grCot
            .Rows = 1
            .Rows = grCot.Height / 230
            .Enabled = True
        End With

        Me.MousePointer = 11
        oHstGfip.CodPessoa = P_hcgCodPessoa
        oHstGfip.TotalSet = True
        oHstGfip.MontaSet()

        Dim iLin As Short
        ' Starts at 1 because row 0 is the header.
        iLin = 1
        If oHstGfip.Retorno = 0 Then
            With oHstGfip
                Do While .Retorno = 0
                    With grCot
                        .Row = iLin
                        .Col = 0
                        .set_ColAlignment(0, 5)
                        .Text = VBLibrary.VB6Methods.Format6(oHstGfip.DataCodigo, "dd/mm/yyyy", 0, 0)
                        .Col = 1
                        .set_ColAlignment(1, 5)
                        .Text = oHstGfip.CategTrab
                        .Col = 2
                        .set_ColAlignment(2, 2)
                        ' Description columns come from CR_fGetDescrCarac using a table name and
                        ' the code from the record.
                        .Text = oModObj.CR_fGetDescrCarac("CATEGTRA", VBLibrary.VB6SpecialMethods.ByVal6(oHstGfip.CategTrab))
                        .Col = 3
                        .set_ColAlignment(3, 5)
                        .Text = oHstGfip.ClasseContrib
                        .Col = 4
                        .set_ColAlignment(4, 5)
                        .Text = oHstGfip.Ocorrencia
                        .Col = 5
                        .set_ColAlignment(5, 2)
                        .Text = oModObj.CR_fGetDescrCarac("TABOCOR", oHstGfip.Ocorrencia)
                        .Col = 6
                        .set_ColAlignment(6, 5)
                        .Text = oHstGfip.ESCodCateg
                        .Col = 7
                        .set_ColAlignment(7, 2)
                        .Text = oModObj.CR_fGetDescrCarac("CATTRAES", oHstGfip.ESCodCateg)
                        .Col = 8
                        .set_ColAlignment(8, 5)
                        ' A degree of 0 is shown blank, although the description lookup below
                        ' still receives "0".
                        .Text = CStr(If(oHstGfip.ESGrauExp = 0, "", CStr(oHstGfip.ESGrauExp)))
                        .Col = 9
                        .set_ColAlignment(9, 2)
                        .Text = oModObj.CR_fGetDescrCarac("TABOCESO", CStr(oHstGfip.ESGrauExp))
                        .Col = 10
                        .set_ColAlignment(10, 5)
                        .Text = oHstGfip.Reserva
                        .Col = 11
                        .set_ColAlignment(11, 5)
                        .Text = oHstGfip.CodEmpresa
                        .Col = 12
                        .set_ColAlignment(12, 5)
                        .Text = CStr(oHstGfip.NroFilial)
                        .Col = 13
                        .set_ColAlignment(13, 5)
                        .Text = CStr(oHstGfip.NroMatrExterno)
                        .Col = 14
                        .set_ColAlignment(14, 2)
                        .Text = CStr(oHstGfip.NroRegistro)

                        iLin = iLin + 1
                        ' Adds a row once iLin passes the last index: with rows 0 to 9, after
                        ' filling row 9 iLin is 10, so Rows becomes 11 and the next record has a
                        ' place.
                        If iLin > (.Rows - 1) Then .Rows = iLin + 1
                    End With
                    ' LeProximo moves to the next record and sets Retorno, which ends the loop
                    ' when nonzero; DoEvents keeps the window responsive during long reads.
                    .LeProximo()
                    System.Windows.Forms.Application.DoEvents()
                Loop
            End With
        End If
        CRTBAR1.CR_SetBarra("1220201")
        Me.MousePointer = 0

        Exit Sub
L0:
        Dim lErr As Short
        lErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exibição da Tela", 0)
        Me.MousePointer = 0
    End Sub
End Class
