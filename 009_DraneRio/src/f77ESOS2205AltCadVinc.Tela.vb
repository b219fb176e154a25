' Lists saved event records in GridHeader and lets the user edit, delete, or turn selected rows
' into S-3000 exclusion records. Clicking a grid row copies its key columns (1 to 4 and 9) into
' the shared oEsoS2100 object, which MontaSet loads and whose fields then fill txCampo. The
' toolbar SALVA and EXCLUI actions, and the exclusion generator, reuse that same object keyed by
' GridHeader.RowSel. Rows count as selected when cell 0 holds picOk.Picture. Form_Load must run
' first, because it gives every data object its connection and class before any handler calls
' them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports CR77LibView42
Imports CRSelMat80
Imports CRToolBar80
Imports CRSegMgr80
Imports CRErro80
Imports CR77Lib
Imports CR77LibLogin42
Partial Friend Class f77ESOS2205AltCadVinc
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' For each row whose cell 0 holds the picOk picture, reloads the record from key columns 1, 2,
	''' 3, 4 and 9 of GridHeader.RowSel. When MontaSet leaves Retorno at 0, the record's Exportado
	''' is set to "E" and it is saved with Salva(2). An oExclEventos record is then filled from it
	''' and saved with Salva(1). Every exclusion record made by one click shares the dtGer/hrGer
	''' stamp.
	''' </summary>
	Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim iQtdMarcados As Short
        Dim tp As Double
        Dim dtGer As Date
        Dim hrGer As String = ""
        Dim iLin As Short
        tp = VB6Methods.Timer6()
        ' Waits until Timer6 is more than one second past tp, or has wrapped at midnight, so the
        ' hh:mm:ss stamp taken next cannot equal one taken by an earlier click in the same second.
        Do
            System.Threading.Thread.Sleep(50)
        Loop Until VB6Methods.Timer6() > tp + 1 OrElse VB6Methods.Timer6() < tp
        ' The formatted text is stored in a Date variable, which relies on Option Strict Off to
        ' convert it implicitly.
        dtGer = VB6Methods.Format6(VB.Today, "dd/mm/yyyy")
        hrGer = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")

        ' bGerou is True only once an exclusion record has been saved, while iQtdMarcados counts
        ' marked rows even when MontaSet fails. With 3 marked rows of which 1 is not found, the
        ' count is 3, bGerou is True, and the summary message shows once. If all marked rows fail,
        ' neither message appears.
        Dim bGerou As Boolean = False
        ' The two branches build the same record. The other branch also passes oEsoS2100's
        ' inscription fields straight to CR_f77GetIdEvento, and shows a message per row with the
        ' new idEvento before saving.
        If mTipoAlteracao = 1 Then
            iQtdMarcados = 0
            For iLin = 1 To GridHeader.Rows - 1
                GridHeader.Row = iLin
                GridHeader.Col = 0
                ' `Is` compares object references, so a row counts as marked only if the exact
                ' picOk.Picture object was assigned to it, as cmdSelecionaTodos and
                ' GridHeader_Click do.
                If GridHeader.CellPicture Is picOk.Picture Then
                    iQtdMarcados = iQtdMarcados + 1
                    With oEsoS2100
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        ' CShort throws on non-numeric branch text, and this method has no On
                        ' Error handler to catch it.
                        .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
                        .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
                        .TotalSet = False
                        .MontaSet()
                        ' Retorno 0 is treated as "record found". Rows that fail are skipped
                        ' silently but still counted in iQtdMarcados.
                        If .Retorno = 0 Then
                            .BuscaChave()
                            .Exportado = "E" ' Conforme combinado, vamos marcar Exportado="E"
                            .Salva(2)
                            With oExclEventos
                                .DataGeracao = dtGer
                                .HoraGeracao = hrGer
                                .CodEmpresa = oEsoS2100.CodEmpresa
                                .NroFilial = oEsoS2100.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = oEsoS2100.Evento
                                .versao = oEsoS2100.verProc  ' Informações do evento originário
                                .tpAmb = oEsoS2100.tpAmb
                                .procEmi = oEsoS2100.procEmi
                                .verProc = oEsoS2100.verProc
                                .tpInscricao = oEsoS2100.tpInscricao
                                .nrInscricao = oEsoS2100.nrInscricao
                                ' The exclusion points at the original event through the return
                                ' receipt held on the loaded record.
                                .nrReciboEvento = oEsoS2100.nrReciboRetorno
                                .cpfTrab = oEsoS2100.cpfTrab
                                .nisTrab = oEsoS2100.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()
                                ' idEvento is computed for the "S-3000" event type from the
                                ' inscription type and number copied just above. nrReciboRetorno
                                ' is then cleared, so the new record starts with no return
                                ' receipt.
                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(1)
                                bGerou = True
                            End With
                        End If
                    End With
                End If
            Next

            If bGerou Then
                VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
            End If
            If iQtdMarcados = 0 Then
                VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
            End If
        Else
            iQtdMarcados = 0
            For iLin = 1 To GridHeader.Rows - 1
                GridHeader.Row = iLin
                GridHeader.Col = 0
                If GridHeader.CellPicture Is picOk.Picture Then
                    iQtdMarcados = iQtdMarcados + 1
                    With oEsoS2100
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
                        .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
                        .TotalSet = False
                        .MontaSet()
                        If .Retorno = 0 Then
                            .BuscaChave()
                            .Exportado = "E" ' Conforme combinado, vamos marcar Exportado="E"
                            .Salva(2)

                            With oExclEventos
                                .DataGeracao = dtGer
                                .HoraGeracao = hrGer
                                .CodEmpresa = oEsoS2100.CodEmpresa
                                .NroFilial = oEsoS2100.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = oEsoS2100.Evento
                                .versao = oEsoS2100.verProc  ' Informações do evento originário
                                .tpAmb = oEsoS2100.tpAmb
                                .procEmi = oEsoS2100.procEmi
                                .verProc = oEsoS2100.verProc
                                .tpInscricao = oEsoS2100.tpInscricao
                                .nrInscricao = oEsoS2100.nrInscricao
                                .nrReciboEvento = oEsoS2100.nrReciboRetorno
                                .cpfTrab = oEsoS2100.cpfTrab
                                .nisTrab = oEsoS2100.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()
                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(oEsoS2100.tpInscricao, oEsoS2100.nrInscricao, "S-3000")
                                ' In this branch, N generated rows produce N per-row messages,
                                ' followed by the single summary message below.
                                VB6Methods.MsgBox6("Foi gerado o evento de exclusão " & oExclEventos.idEvento & ", o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                                .nrReciboRetorno = ""
                                .Salva(1)
                                bGerou = True
                            End With
                        End If
                    End With

                End If
            Next

            If bGerou Then
                VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
            End If
            If iQtdMarcados = 0 Then
                VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
            End If
        End If
    End Sub

	''' <summary>
	''' Marks cell 0 with picOk on every non-blank row whose column 17 is "S" and whose column 192
	''' is non-empty. It never unmarks anything. bJaDeu limits the rejection message to one per
	''' click. For example, with rows A (eligible), B (column 192 empty) and C (eligible), A and C
	''' are marked and the message shows once.
	''' </summary>
	Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim iLin As Short
        Dim bJaDeu As Boolean = False
        For iLin = 1 To GridHeader.Rows - 1
            GridHeader.Row = iLin
            If Trim(GridHeader.get_TextMatrix(GridHeader.Row, 1)) <> "" Then
                If (GridHeader.get_TextMatrix(GridHeader.Row, 17) <> "S") Or (GridHeader.get_TextMatrix(GridHeader.Row, 192) = "") Then
                    If Not bJaDeu Then
                        VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
                        bJaDeu = True
                    End If
                Else
                    GridHeader.Col = 0
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        Next
    End Sub

	''' <summary>
	''' Both handlers pass list lstDados(Index) to sMarcaDesmarcaTodos: False here to clear it, True
	''' in cmdTodSel_Click to check it.
	''' </summary>
	Private Sub cmdTodDes_Click(ByRef Index As Short)
		Dim bMarca As Boolean
		
		bMarca = False
		Call sMarcaDesmarcaTodos(lstDados(Index), bMarca)
	End Sub
	
	Private Sub cmdTodSel_Click(ByRef Index As Short)
		Dim bMarca As Boolean
		
        bMarca = True
		Call sMarcaDesmarcaTodos(lstDados(Index), bMarca)
	End Sub
	
	''' <summary>
	''' Forwards a selector error to oErr.CR_ExibeErros with the caption "Seleção de Matrícula". The
	''' returned value is discarded.
	''' </summary>
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)
        Dim X As Short
        X = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
    End Sub
	
    ''' <summary>
    ''' Accepts a person picked in CRMATR1 only if its CR_oTpPessoaCodigo equals the text before the
    ''' first "-" of some lstDados(2) item. For example, an item "01 - X" yields "01". The person is
    ''' then appended to lstDados(3) unless an item already ends with the same code.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        ' Errors are skipped rather than reported. For example, an lstDados(2) item without "-"
        ' makes InStr return 0, so Left receives a length of -1.
        On Error Resume Next
        VBLibrary.VB6Methods.DoEvents6()
        If Status Then
            With CRMATR1
                Dim bAchou As Boolean = False
                Dim lId As Short
                For lId = 0 To lstDados(2).ListCount - 1
                    If .CR_oTpPessoaCodigo = Trim(Microsoft.VisualBasic.Left(lstDados(2).List(lId), InStr(lstDados(2).List(lId), "-") - 1)) Then
                        bAchou = True
                        Exit For
                    End If
                Next
                If Not bAchou Then
                    VB6Methods.MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
                    Exit Sub
                End If
                'verifica se o codigo já existe
                'para não inserir duplicidade na lista
                For lId = 0 To lstDados(3).ListCount - 1
                    ' Val of the last 10 characters recovers the code written at the end of each
                    ' item by the desc layout built below.
                    If (.CR_oCodPessoa = Val(Microsoft.VisualBasic.Right(lstDados(3).List(lId), 10))) Then
                        'já existe
                        Exit Sub
                    End If
                Next lId
                ' The item text is matricula, name and branch, then 200 spaces, then the code
                ' formatted by CR_fAjustaDireita to 10 characters. That tail is what the duplicate
                ' check above reads back with Right(...,10).
                Dim desc As String = CRMATR1.CR_oMatricula & "  -  " & CRMATR1.CR_oNomePessoa & "  (Filial: " & CRMATR1.CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(CRMATR1.CR_oCodPessoa, 10, "")
                lstDados(3).AddItem(desc)
            End With
        End If
    End Sub
	
	''' <summary>
	''' Dispatches toolbar buttons by Key. Any runtime error jumps to L7, which reports it and ends
	''' at L6 so the hourglass pointer is always reset.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L7
        Dim desc As String = ""
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                ' EXCLUI deletes a whole generation only while iExclGeracao is True. Clearing it
                ' here makes a later delete remove a single record.
                iExclGeracao = False
            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                SSTab1.Tab = 0
                CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crEnumPrivilegios.Gravar, 0) Then
                    Exit Sub
                End If
                ' Writes the txCampo values onto the record keyed by the selected row. CShort on
                ' txCampo(3) raises an error for non-numeric text, which L7 reports.
                With oEsoS2100
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
                    .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = CShort(txCampo(3).Text)
                    .nrRecibo = txCampo(2).Text
                    ' nrReciboRetorno still holds the value loaded by the last row click, so an
                    ' audit note is added only when the user changed it. For example, held "123"
                    ' and typed "456" give " *Recibo Retorno Informado: 456".
                    If .nrReciboRetorno <> txCampo(4).Text Then
                        desc = " *Recibo Retorno Informado: " & txCampo(4).Text
                    Else
                        desc = ""
                    End If
                    .nrReciboRetorno = txCampo(4).Text
                    .BuscaChaveInteira()
                    ' Exportado is assigned again after BuscaChaveInteira, so the value saved is
                    ' the one typed in txCampo(1).
                    .Exportado = txCampo(1).Text
                    .Salva(2)

                    SSTab1.Tab = 0

                    ' Only on success is the change audited, the list refreshed through
                    ' CmdBusca_Click, and toolbar button 7 clicked. Button 7 is the same one
                    ' GridHeader_Click uses to search.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S2205 Alterações Cadastrais/Contratuais/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & CStr(.NroFilial) & " /CPF: " & .cpfTrab & desc)
                        CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(7)
                    End If
                End With
            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crEnumPrivilegios.Excluir, 0) Then
                    Exit Sub
                End If
                If iExclGeracao Then
                    ' lstLista.Text is read as a date in characters 1 to 10 and a time in
                    ' characters 14 to 21. "dd/mm/yyyy - hh:mm:ss" fits this layout, with " - " in
                    ' positions 11 to 13.
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Microsoft.VisualBasic.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Exclusão") = MsgBoxResult.Yes Then
                        ' Segue para exclusão
                    Else
                        GoTo L6
                    End If
                Else
                    ' 6 is the numeric value of MsgBoxResult.Yes.
                    If oErr.CR_Msg(12, 292, "Exclusão") = 6 Then
                        ' Segue para exclusão
                    Else
                        GoTo L6
                    End If
                End If
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                With oEsoS2100
                    ' For a whole generation, NroFilial is 0 and chvIdentificacao is empty, so
                    ' only date, hour and company are set as key values before Exclui.
                    If iExclGeracao Then
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = 0
                        .chvIdentificacao = ""
                    Else
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
                        .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
                    End If
                    .Exclui()

                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S2205 Exclusões Cadastrais/Contratuais/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & CStr(.NroFilial) & " /CPF: " & .cpfTrab)
                        CRTBAR1.CR_ClicaBotao(7)
                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With
                ' This reload runs whatever Exclui returned. mTipoAlteracao 1, 2 or any other
                ' value picks the list loader, and the flag is then reset.
                If iExclGeracao Then
                    If mTipoAlteracao = 1 Then
                        Call sCarregaListaAltCad()
                    ElseIf mTipoAlteracao = 2 Then
                        Call sCarregaListaAltContrComVinc()
                    Else
                        Call sCarregaListaAltContrSemVinc()
                    End If
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If
        End Select
' Reached after a cancelled confirmation, a finished action, or an error, so the pointer is always
' restored.
L6:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L7:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L6
    End Sub
	
	''' <summary>
	''' On F4, picks the export name from whichever opAlter option is set ("S2205", "S2206" or
	''' "S2306", or empty if none). If cell (1, 2) is blank, it runs a search instead of exporting.
	''' 115 is the value of Keys.F4, so the inner check always passes here.
	''' </summary>
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
        Dim NomeArqGrv As String
        NomeArqGrv = ""
		If KeyCode = System.Windows.Forms.Keys.F4 Then
            If opAlter(0).Value Then
                NomeArqGrv = "S2205"
            ElseIf opAlter(1).Value Then
                NomeArqGrv = "S2206"
            ElseIf opAlter(2).Value Then
                NomeArqGrv = "S2306"
            End If

            With GridHeader
                .Col = 2
                .Row = 1
                If Trim(.Text) = "" Then
                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbPesquisar)
                    Exit Sub
                End If
                If KeyCode = 115 Then
                    GridToXcell(GridHeader, NomeArqGrv)
                End If
            End With
        End If
    End Sub
	
	''' <summary>
	''' Sets privilege index AltCad and mTipoAlteracao 1. It then gives every data object the
	''' session's connection and class, builds the lookup tables, starts the selector, loads tabs 0
	''' to 2, builds the grid, and locks the fields.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		Me.Icon = CR77LibView.FMDI.Icon
		Me.Top = 0
		Me.Left = 0
        lsUsrPrivInd = L_LIB.P_Priv.AltCad
        mTipoAlteracao = 1

        CRTBAR1.CR_MostraTitulo((CR77LibLogin.HSIS.MostraTituloTBar))
        CRTBAR1.CR_SetBarra("2222200")

        With oEsoS2100
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2100Dep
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
        oGRPS.BD = CR77LibLogin.HSIS.BDConexao
        oGRPS.TipoBanco = CR77LibLogin.HSIS.BDClasse
        With oHorar
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oHorarDia
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oDep
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With
        oAgInt.BDConexao = CR77LibLogin.HSIS.BDConexao
        oAgInt.BDClasse = CR77LibLogin.HSIS.BDClasse
        oInstEns.BDConexao = CR77LibLogin.HSIS.BDConexao
        oInstEns.BDClasse = CR77LibLogin.HSIS.BDClasse
        oExclEventos.BDConexao = CR77LibLogin.HSIS.BDConexao
        oExclEventos.BDClasse = CR77LibLogin.HSIS.BDClasse

        oParGlo.BD = CR77LibLogin.HSIS.BDConexao
        oParGlo.TipoBanco = CR77LibLogin.HSIS.BDClasse
        oParFil.BD = CR77LibLogin.HSIS.BDConexao
        oParFil.TipoBanco = CR77LibLogin.HSIS.BDClasse


        ' Entries start at index 1, where code 0 has empty text as the blank choice. In the table
        ' below, ReDim allocates 0 to 10 but only indices 1 to 5 are filled.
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

        Dim bRes As Boolean
        ' The selector options are set on CRLibMatric.MATRIC before CR_fStartMATRIC binds CRMATR1.
        ' Its result bRes is not read afterwards.
        With CRLibMatric.MATRIC
            .Cadastro = crEnumTipoCadastro.Nenhum
            .Pessoa = crEnumTipoPessoa.Nenhuma
            .Situacao = crEnumUltimaSituacao.Nenhuma
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
            bRes = CR_fStartMATRIC(CRMATR1)
        End With

        SSTab2.Tab = 0
        SSTab1.Tab = 0
        ' All four tabs are shown, but sCarregaDados is called only for tabs 0, 1 and 2.
        SSTab2.set_TabVisible(0, True)
        SSTab2.set_TabVisible(1, True)
        SSTab2.set_TabVisible(2, True)
        SSTab2.set_TabVisible(3, True)

        Dim lID As Short
        If SSTab2.get_TabVisible(0) = True Then
            lID = 0
            Call sCarregaDados(lID)
        End If
        If SSTab2.get_TabVisible(1) = True Then
            lID = 1
            Call sCarregaDados(lID)
        End If
        If SSTab2.get_TabVisible(2) = True Then
            lID = 2
            Call sCarregaDados(lID)
        End If
        Call sMontaGrid()
        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()
        ' Builds the competence as year then two-digit month: month 3 formats as "03" through
        ' "0#".
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#")
    End Sub
	
	''' <summary>
	''' Errors are ignored while clearing midEvento and releasing oEmp.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        On Error Resume Next
        midEvento = ""
        oEmp = Nothing
    End Sub
	
	''' <summary>
	''' A blank column 1 means the title row was clicked, so it searches. While idEvExcl is set and
	''' cmdExcluiEvento is enabled, a click toggles the picOk mark on eligible rows and clears it,
	''' with a message, on ineligible ones. The row's record is then loaded into txCampo.
	''' </summary>
	Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo L1
        If GridHeader.get_TextMatrix(GridHeader.RowSel, 1) = "" Then
            CRTBAR1.CR_ClicaBotao(7)  ' Se for em branco, clicou no título, então pesquisa
            Exit Sub
        Else
            If idEvExcl And cmdExcluiEvento.Enabled Then
                GridHeader.Col = 1
                If GridHeader.Text = "" Then
                    Exit Sub
                End If
                If (GridHeader.get_TextMatrix(GridHeader.RowSel, 17) <> "S") Or (GridHeader.get_TextMatrix(GridHeader.RowSel, 192) = "") Then
                    VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
                    GridHeader.Col = 0
                    GridHeader.CellPicture = VB6Methods.LoadPicture6()
                Else
                    GridHeader.Col = 0
                    ' Toggling compares picture handles rather than object references, so a mark
                    ' is recognised by its image handle.
                    If VB6Support.GetPictureHandle6(GridHeader.CellPicture) = VB6Support.GetPictureHandle6(picOk.Picture) Then
                        GridHeader.CellPicture = VB6Methods.LoadPicture6()
                    Else
                        GridHeader.CellPicture = picOk.Picture
                    End If
                End If

            End If
            cmdExcluiEvento.Enabled = True  ' Para podermos clicar na caixinha
        End If
        With oEsoS2100
            .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
            .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
            .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
            .TotalSet = False
            .MontaSet()
            ' If MontaSet fails, the handler exits here, so cmdDependentes and cmdExcluiEvento
            ' keep their previous states.
            If .Retorno = 0 Then
                txCampo(0).Text = .IndExportacao
                txCampo(1).Text = .Exportado
                txCampo(2).Text = .nrRecibo
                txCampo(3).Text = CStr(.indRetificacao)
                txCampo(4).Text = .nrReciboRetorno
                CRTBAR1.CR_SetBarra("2122200")
            Else
                Exit Sub
            End If
        End With
        ' Dependents are enabled for alteration types 1 and 3, and disabled for 2 or any other
        ' value.
        If mTipoAlteracao = 1 Then
            cmdDependentes.Enabled = True
        ElseIf mTipoAlteracao = 2 Then
            cmdDependentes.Enabled = False
        ElseIf mTipoAlteracao = 3 Then
            cmdDependentes.Enabled = True
        Else
            cmdDependentes.Enabled = False
        End If
        cmdExcluiEvento.Enabled = True  ' Para podermos clicar na caixinha
L6:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' Reports the error under "GridHeader_Click" and resumes at L6 to reset the pointer.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume L6
        Resume
    End Sub

    ''' <summary>
    ''' A blank column 1 triggers a search. Otherwise the trimmed column 20 is passed to
    ''' f77ESOPainelComunicacaoResumo, which is shown modeless with Show(0). The fields are then
    ''' unlocked with the same toolbar state and iExclGeracao reset as EDITA.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbPesquisar)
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

End Class
