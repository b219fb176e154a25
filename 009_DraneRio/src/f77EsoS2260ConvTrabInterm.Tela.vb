' Runs a screen for intermittent-work call-up records (grid GridHeader, generation list lstLista,
' filter lists lstDados) that edits, deletes or turns marked records into exclusion events.
' Form_Load binds every data object to the session connection and fills the lookup tables. Grid
' clicks load the chosen row into oESOS2260CvTrInt and txCampo fields, and the toolbar handler
' saves or deletes from the grid's selected row. iExclGeracao is shared state: clicking lstLista
' sets it, so a later delete removes the whole generation, while editing or double-clicking clears
' it, so only one record is deleted.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77EsoS2260ConvTrabInterm
    Inherits VBLibrary.VB6Form

	''' <summary>
	''' For each grid row marked with the picOk picture, marks the stored record as "E" and writes a
	''' new exclusion record in oExclEventos that carries its identification and its return receipt.
	''' Contador counts marked rows, and flag is set only after an exclusion record has been saved.
	''' </summary>
	Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
		Dim Contador As Short
		Dim inExp As Double
		Dim vHora As String
		Dim vData As Date
		Dim iCont As Short
		Dim flag As Boolean
		
		' Waits for more than one second on the UI thread before the date and time are
		' captured. The generation time is stored only to the second (hh:mm:ss).
		inExp = VB6Methods.Timer6()
		' The second condition ends the wait if the timer reading drops below the starting value,
		' so a counter reset cannot keep the loop running.
		Do 
			System.Threading.Thread.Sleep(50)
		Loop Until VB6Methods.Timer6() > inExp + 1 OrElse VB6Methods.Timer6() < inExp
		
		vData = VB6Methods.Format6(Today, "dd/mm/yyyy")
		vHora = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
		' vData and vHora are taken once, so every exclusion record made in this run shares one
		' generation date and time.
		flag = False
		For iCont = 1 To GridHeader.Rows - 1
			GridHeader.Row = iCont
			GridHeader.Col = 0
			' Only rows whose column 0 picture is the picOk object go to the Else branch, and
			' unmarked rows are skipped.
			If Not GridHeader.CellPicture Is picOk.Picture Then
			Else
				Contador = Contador + 1
				With oESOS2260CvTrInt
					' Fills the key (generation date, time, company, branch, identification key)
					' from grid columns 1 to 4 and 9; MontaSet then loads the record, and Retorno
					' 0 means it was found.
					.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
					.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
					.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
					.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
					.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
					.TotalSet = False
					.MontaSet()
					If .Retorno = 0 Then
						.BuscaChave()
						.Exportado = "E"
                        ' The existing record is saved with mode 2, while the new exclusion record
                        ' below is saved with mode 1.
                        .Salva(2)
						
						With oExclEventos
							
							.DataGeracao = vData
							.HoraGeracao = vHora
							.CodEmpresa = oESOS2260CvTrInt.CodEmpresa
							.NroFilial = oESOS2260CvTrInt.NroFilial
							.IndExportacao = "S"
							.Exportado = ""
							.Evento = oESOS2260CvTrInt.Evento
							.tpAmb = oESOS2260CvTrInt.tpAmb
							.procEmi = oESOS2260CvTrInt.procEmi
							.verProc = oESOS2260CvTrInt.verProc
							.tpInscricao = oESOS2260CvTrInt.tpInscricao
							.nrInscricao = oESOS2260CvTrInt.nrInscricao
							' The receipt returned for the original event becomes the receipt of
							' the event being excluded.
							.nrReciboEvento = oESOS2260CvTrInt.nrReciboRetorno
                            .cpfTrab = oESOS2260CvTrInt.cpfTrab
                            .nisTrab = oESOS2260CvTrInt.nisTrab
                            ' Period fields are left neutral (0 and empty) in the exclusion
                            ' record.
                            .indApuracao = 0
                            .perApuracao = ""
							.BuscaChave()
							
                            ' The event id is built from the inscription type and number for the
                            ' "S-3000" event, after BuscaChave has run on the new record.
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
							
							.nrReciboRetorno = ""
							
							.Salva(1)
							
							flag = True
							
						End With
					End If
				End With
			End If
		Next 
		
		If flag = True Then
			VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
		End If
		
		' With no marked row the user gets an error; otherwise the grid is reloaded so the new "E"
		' status shows.
		If Contador = 0 Then
			VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
		Else
			CmdBusca_Click()
		End If
	End Sub
	
	''' <summary>
	''' Marks every row whose column 17 is "S" and whose column 44 is not empty. A non-empty row
	''' that fails this check keeps its current picture, and the warning appears only once for the
	''' whole pass because Cancelar is set after the first one.
	''' </summary>
	Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim iCont As Short
        Dim Cancelar As Boolean = False
        Dim MsgRc As String = ""
        With GridHeader
            For iCont = 1 To .Rows - 1
                .Row = iCont
                .Col = 44
                MsgRc = .Text
                .Col = 17
                If .Text = "S" And MsgRc <> "" Then
                    .Col = 0
                    .CellPicture = picOk.Picture
                Else
                    .Col = 1
                    If .Text <> "" Then
                        If Cancelar = False Then
                            VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                            Cancelar = True
                        End If
                    End If
                End If
            Next iCont
        End With
    End Sub
	
	Private Sub cmdTodDes_Click(ByRef Index As Short)
		' Clears the chosen list and always clears list 4 as well.
		sMarcaDesmarcaTodos(lstDados(CInt(Index)), False)
		sMarcaDesmarcaTodos(lstDados(CInt(4)), False)
	End Sub
	
	Private Sub cmdTodSel_Click(ByRef Index As Short)
		sMarcaDesmarcaTodos(lstDados(CInt(Index)), True)
	End Sub
	
	''' <summary>
	''' Forwards selection-component errors to the shared error display, titled for registration
	''' selection.
	''' </summary>
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)
		Call CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
	End Sub
	
	''' <summary>
	''' Adds the person picked in CRMATR1 to list 3, after checking that the person type is enabled
	''' and that the person is not already listed. A negative response clears lCodPessoa and
	''' deselects list 4.
	''' </summary>
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        Dim i As Short
        Dim achou As Boolean

        On Error Resume Next


        VB6Methods.DoEvents6()

        If Status = True Then

            With CRMATR1

                achou = False

                ' List 2 items start with a type code before "-"; for an item "1-Empregado" the
                ' text compared is "1", against the trimmed person type code.
                For i = 0 To lstDados(CShort(2)).ListCount - 1

                    If Trim(.CR_oTpPessoaCodigo) = Left(lstDados(CShort(2)).List(i), InStr(lstDados(CShort(2)).List(i), "-") - 1) Then
                        achou = True
                        Exit For
                    End If

                Next i

                If achou = False Then
                    VB6Methods.MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub

                End If

                lCodPessoa = .CR_oCodPessoa

                For i = 0 To lstDados(CShort(3)).ListCount - 1
                    If .CR_oCodPessoa = Val(Right(lstDados(CShort(3)).List(i), 10)) Then
                        Exit Sub
                    End If
                Next i

                lstDados(CShort(3)).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & CR77Lib.oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""))

            End With


        Else
            lCodPessoa = 0

            sMarcaDesmarcaTodos(lstDados(CShort(4)), False)

        End If


    End Sub
	
	''' <summary>
	''' Runs the toolbar action chosen by key. Any runtime error, such as CShort on an empty
	''' txCampo(8) or branch column, goes to TrataErro, which shows it and resumes at TrataErr to
	''' restore the mouse pointer.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		On Error GoTo TrataErro
		
		Select Case Button.Key
			Case "SAI"
				
                Me.Close()
				Exit Sub
				
			Case "EDITA"
				
				Call sBloqueiaCampos(False)
				CRTBAR1.CR_SetBarra("2211100")
				' Clearing iExclGeracao means a later EXCLUI removes only the selected record, not
				' the whole generation.
				iExclGeracao = False
				SSTab1.Tab = 1
			Case "CANCELA"
				
				Call sLimpaCampos()
				
				Call sBloqueiaCampos(True)
				
				CRTBAR1.CR_SetBarra("2222200")
				
			Case "SALVA"
				
				' Saving needs the alter privilege for this screen's privilege key; without it the
				' case ends with nothing changed.
				If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.priv_Altera, 0) Then
					Exit Sub
				End If
				
				With oESOS2260CvTrInt
					
					.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
					.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
					.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
					.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
					.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
					.CodConv = GridHeader.TextMatrix(GridHeader.RowSel, 29)
					
					.IndExportacao = txCampo(0).Text
					.Exportado = txCampo(1).Text
					.indRetificacao = CShort(txCampo(8).Text)
					.nrRecibo = txCampo(9).Text
					
					.BuscaChave()
					' Exportado is set again after BuscaChave, so the value saved is the one typed
					' in txCampo(1).
					.Exportado = txCampo(1).Text
                    .Salva(2)
					
					If .Retorno = 0 Then
                        CR77Lib.oAudit.CR_Registra("S-2260 Convoc. Trab. Intermitente/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
						
						Call CmdBusca_Click()
						CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbrLimpa)
					End If
					
					' The first tab is shown again whether or not the save succeeded.
					SSTab1.Tab = 0
					
				End With
				
                
			Case "EXCLUI"
				
				If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.priv_Exclui, 0) Then
					Exit Sub
				End If

                ' The confirmation text takes the date from the first 10 characters of the
                ' lstLista item and the time from the 8 characters starting at position 14.
                If iExclGeracao = True Then
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Left(Me.lstLista.Text, 10) & "  Hora: " & Mid(Me.lstLista.Text, 14, 8), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        ' Exit Select skips to TrataErr, which only restores the pointer.
                        Exit Select
                    End If
                Else
                    If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then
                        Exit Select
                    End If
                End If

                MousePointer = VBRUN.MousePointerConstants.vbHourglass

				With oESOS2260CvTrInt
                    ' A whole-generation delete identifies the rows by generation date, time and
                    ' company only, with branch 0 and empty key and convocation code. A single
                    ' delete also uses the branch, key and code columns.
                    If iExclGeracao = True Then
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = 0
                        .chvIdentificacao = ""
                        .CodConv = ""
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        .CodConv = GridHeader.TextMatrix(GridHeader.RowSel, 29)
                    End If
                    .Exclui()

                    If .Retorno = 0 Then
                        CR77Lib.oAudit.CR_Registra("S-2260 Convoc. Trab. Intermitente/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbrLimpa)
                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With

                ' The refresh runs whatever Retorno is: a generation delete reloads lstLista and
                ' the grid and resets the flag, while a single delete just repeats the search.
                If iExclGeracao = True Then
                    Call sCarregaLista()
                    iExclGeracao = False
                    Call sMontaGrid()
                Else
                    Call CmdBusca_Click()
                End If


        End Select

' Shared exit: normal flow and the error handler both end here so the hourglass pointer is always
' reset.
TrataErr:

        MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação")
		
		Resume TrataErr
		
	End Sub
	
	
	''' <summary>
	''' Binds each data object to the session connection and type, builds the lookup tables, starts
	''' the registration selector, loads the filter lists and locks the edit fields until a record
	''' is chosen.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon

        Me.Top = 0
		Me.Left = 0

        ' lsUsrPrivInd is the privilege key later checked by SALVA and EXCLUI.
        lsUsrPrivInd = L_LIB.P_Priv.ConvTrabInterm

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)

        CRTBAR1.CR_SetBarra("2222200")

        lblConvocacao.Caption = ""
		
		With PL1
			.DBClasse = CR77LibLogin.HSIS.BDClasse
			.DBConexao = CR77LibLogin.HSIS.BDConexao
		End With
		
		With oESOS2260CvTrInt
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
		
		With oHistConvInterm
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
		
		With oEmp
			.CR_BDClasse = CR77LibLogin.HSIS.BDClasse
			.CR_BDConexao = CR77LibLogin.HSIS.BDConexao
			.CR_TempPath = CR77LibLogin.HSIS.DiretorioTemp
		End With
		
		With oFilial
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
			
		
		With oParGlo
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		With oParFil
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		With oExclEventos
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
		
		' Both lookup tables leave index 0 unused; entry 1 is a blank item with code 0, and each
		' description begins with its code.
		ReDim vtESTipoCategoria(11)
		vtESTipoCategoria(1).CodTipo = 0
		vtESTipoCategoria(1).DenTipo = ""
		vtESTipoCategoria(2).CodTipo = 1
		vtESTipoCategoria(2).DenTipo = "1-Empregado"
		vtESTipoCategoria(3).CodTipo = 2
		vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
		vtESTipoCategoria(4).CodTipo = 3
		vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
		vtESTipoCategoria(5).CodTipo = 4
		vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
		vtESTipoCategoria(6).CodTipo = 5
		vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
		vtESTipoCategoria(7).CodTipo = 6
		vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
		vtESTipoCategoria(8).CodTipo = 7
		vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
		vtESTipoCategoria(9).CodTipo = 8
		vtESTipoCategoria(9).DenTipo = "8-Estagiário"
		vtESTipoCategoria(10).CodTipo = 9
		vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
		vtESTipoCategoria(11).CodTipo = 10
		vtESTipoCategoria(11).DenTipo = "10-Outros"
		
		ReDim vtESTipoVinculo(10)
		vtESTipoVinculo(1).CodTipo = 0
		vtESTipoVinculo(1).DenTipo = ""
		vtESTipoVinculo(2).CodTipo = 1
		vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
		vtESTipoVinculo(3).CodTipo = 2
		vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
		vtESTipoVinculo(4).CodTipo = 3
		vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
		vtESTipoVinculo(5).CodTipo = 9
		vtESTipoVinculo(5).DenTipo = "9-Outros"
		
		With CRLibMatric.MATRIC
			.Cadastro = 0
			.Pessoa = 0
			.Situacao = 0
			.PermiteSelecao = True
			.TituloQuadro = "Seleção Individual"
		End With
		
		CRLibMatric.CR_fStartMATRIC(CRMATR1)
		
		SSTab2.Tab = 0
		
		' Tab 0 is hidden. Tabs 1 to 3 are made visible here, so the checks below load lists 0 to
		' 2 with sCarregaDados.
		SSTab2.TabVisible(0) = False
		SSTab2.TabVisible(1) = True
		SSTab2.TabVisible(2) = True
		SSTab2.TabVisible(3) = True
		SSTab2.TabVisible(4) = True
		
		If SSTab2.TabVisible(1) Then
            Call sCarregaDados(0)
        End If
        If SSTab2.TabVisible(2) Then
            Call sCarregaDados(1)
        End If
        If SSTab2.TabVisible(3) Then
            Call sCarregaDados(2)
        End If
        Call sMontaGrid()

        Call sBloqueiaCampos(True)
		Call sDefineTamCampo()
		
        ' Default competence is the year followed by a two-digit month, so month 7 gives "07" and
        ' the text has six characters, year first.
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#")

		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		
		'Nota: neste evento não usamos a instrução 'on error goto', porque neste
		'      caso será interessante ignorar o erro (normalmente o registro não vai
		'      existir na tabela).
		On Error Resume Next
		
		midEvento = ""
	End Sub
	
	''' <summary>
	''' Loads the clicked row into the edit fields. In exclusion-selection mode (idEvExcl with
	''' cmdExcluiEvento enabled) it first switches the row's check picture on or off. A blank column
	''' 1 resets the toolbar and stops there.
	''' </summary>
	Private Sub GridHeader_Click() Handles GridHeader.Click
        Dim MsgRc As String = ""

        On Error GoTo TrataErro


        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbrLimpa)
                Exit Sub
            End If
        End With

        If idEvExcl = True And cmdExcluiEvento.Enabled = True Then
            With GridHeader
                .Col = 1
                If .Text = "" Then
                    Exit Sub
                End If
                .Col = 44
                MsgRc = .Text
                .Col = 17
                ' Rows without "S" in column 17 or a value in column 44 cannot be marked, and any
                ' mark they had is cleared.
                If .Text <> "S" Or MsgRc = "" Then
                    VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    .Col = 0
                    .CellPicture = VB6Methods.LoadPicture6()
                Else
                    .Col = 0
                    ' Pictures are compared by handle, so a cell that shows picOk's image counts
                    ' as marked and the click clears it.
                    If VB6Support.GetPictureHandle6(.CellPicture) = VB6Support.GetPictureHandle6(picOk.Picture) Then
                        .CellPicture = VB6Methods.LoadPicture6()
                    Else
                        .CellPicture = picOk.Picture
                    End If
                End If
            End With
        End If

        cmdExcluiEvento.Enabled = True

        With oESOS2260CvTrInt
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
            .CodConv = GridHeader.TextMatrix(GridHeader.RowSel, 29)

            .TotalSet = False

            .MontaSet()


            ' If the record is not found (Retorno not 0) the fields keep their previous contents
            ' and the toolbar is not changed.
            If .Retorno <> 0 Then
                Exit Sub
            Else
                txCampo(0).Text = .IndExportacao
                txCampo(1).Text = .Exportado
                txCampo(8).Text = CStr(.indRetificacao)
                txCampo(9).Text = .nrRecibo
                CRTBAR1.CR_SetBarra("2122200")
            End If
        End With


TrataErr:

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click")

        Resume TrataErr

        Resume

    End Sub
	
	''' <summary>
	''' Opens the communication summary panel for the event id in column 20, then unlocks the fields
	''' for editing in single-record mode.
	''' </summary>
	Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
		
		With GridHeader
			
			.Col = 1
			
			If Trim(.Text) = "" Then
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbrLimpa)
				Exit Sub
			End If

            .Col = 20
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
			.Col = 0
			
			f77ESOPainelComunicacaoResumo.Show(0)
			
		End With
		
		
		
		Call sBloqueiaCampos(False)
		
		CRTBAR1.CR_SetBarra("2211100")
		
		iExclGeracao = False
	End Sub

    Private Sub lstDados_Click(ByRef Index As Short)

        ' When nothing in list 3 is selected, list 4 is deselected too.
        If lstDados(CShort(3)).SelCount = 0 Then
            sMarcaDesmarcaTodos(lstDados(CShort(4)), False)
        End If

    End Sub

    ''' <summary>
    ''' Choosing a generation reloads the grid for it and sets iExclGeracao, so the next EXCLUI asks
    ''' to delete the whole generation; with an empty list nothing is loaded and the flag stays as
    ''' it was.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        Call sLimpaCampos()

        cmdExportacao.Enabled = False

        If Me.lstLista.ListCount > 0 Then

            Call CmdBusca_Click()

            CRTBAR1.CR_SetBarra("2212200")

            iExclGeracao = True

        End If

    End Sub
    ''' <summary>
    ''' Locks or unlocks the same four fields (0, 1, 8, 9) that sDefineTamCampo sizes and
    ''' sLimpaCampos clears.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        On Error Resume Next

        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo

    End Sub

    ''' <summary>
    ''' Three fields take one character each and the receipt field (9) takes up to 40.
    ''' </summary>
    Public Sub sDefineTamCampo()


        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(8).MaxLength = 1
        txCampo(9).MaxLength = 40
    End Sub
	Private Sub sLimpaCampos()
		
        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""

	End Sub
End Class
