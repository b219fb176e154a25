' Loads the records of one generation into a tab-delimited grid, opens detail forms for the
' selected grid row, marks rows or sheet lines with a picture, and handles the person picker and
' the toolbar commands. oEsoS1200Rem is shared: the search fills its key from lstLista and walks
' its result set, while save and delete fill its key from the selected grid row. The other
' handlers read fixed GridHeader columns: 1 date, 2 time, 3 company, 4 competence, 5 branch, 7
' CPF, 15 exported flag, 28 name and 41 return receipt. The grid therefore has to be filled by
' CmdBusca_Click before those handlers act, and a successful save or delete calls CmdBusca_Click
' again to refresh it.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form

Private Sub CmdBusca_Click() Handles CmdBusca.Click
Dim iInd As Short
Dim I As Short
Dim lsIndiceCategoria As String
Dim lsIndiceVinculo As String
Dim lsIndiceApuracao As String

   On Error GoTo L1

   ' Redraw stays off while rows are added; the L0 path turns it back on, and an error also
   ' reaches L0 through Resume.
   GridHeader.Redraw = False

   Call sMontaGrid()

   iInd = 0

   Me.SSTab1.Tab = 0
   With oEsoS1200Rem

      ' The key is read from fixed character positions of the selected lstLista entry: characters
      ' 1-10 give the date, 14-21 the time and 25-28 the branch.
      .DataGeracao = VB.Left(Me.lstLista.Text, 10)
      .HoraGeracao = VB.Mid(Me.lstLista.Text, 14, 8)
      .CodEmpresa = HSIS.CodEmpresa
      .Competencia = Me.txeCompet.ClipText
      .NroFilial = VB.Mid(Me.lstLista.Text, 25, 4)
      ' An empty midEvento leaves idEvento at whatever value the object already held.
      If midEvento <> "" Then .idEvento = midEvento
      .TotalSet = True
      ' After MontaSet, a Retorno of 0 means a current record is available; LeProximo moves
      ' forward until Retorno becomes nonzero.
      Call .MontaSet()

      If .Retorno = 0 Then

         Call Me.sAlinhaCamposDetalhe()
         ' Only the header row is kept, so AddItem appends data starting at row 1.
         Me.GridHeader.Rows = 1

       While .Retorno = 0

         iInd = iInd + 1

         lsIndiceCategoria = ""
         lsIndiceVinculo = ""
         lsIndiceApuracao = ""

         For I = 1 To 11
            ' Entries 1 to 11 of the category table are searched. A code with no match leaves
            ' the text empty, and the grid then shows "MV".
            If .ESTipoCategoria = vtESTipoCategoria(I).CodTipo Then
               lsIndiceCategoria = vtESTipoCategoria(I).DenTipo
               Exit For
            End If
         Next I

         ' Only entries 1 to 10 of the bond table are searched; a code with no match shows "MV".
         For I = 1 To 10
            If .ESTipoVinculo = vtESTipoVinculo(I).CodTipo Then
               lsIndiceVinculo = vtESTipoVinculo(I).DenTipo
               Exit For
            End If
         Next I
         ' Only the value 1 gives the monthly label; any other value, 0 included, gives the annual
         ' one.
         If .indApuracao = 1 Then
            lsIndiceApuracao = "1-Mensal"
         Else
            lsIndiceApuracao = "2-Anual(13ºSalário)"
         End If
         ' Column 0 is left empty to hold the selection picture, and columns 17 and 30 are also
         ' blank. A CodPessoa of 0, or a key or matricula of "0", is shown as "MV". Column 7 holds
         ' cpfTrab, column 15 Exportado, column 28 nomeTrab and column 41 nrReciboRetorno, which
         ' the other handlers read by position.
         Me.GridHeader.AddItem("" _
                             & Chr(9) & .DataGeracao _
                             & Chr(9) & .HoraGeracao _
                             & Chr(9) & .CodEmpresa _
                             & Chr(9) & .Competencia _
                             & Chr(9) & .NroFilial _
                             & Chr(9) & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) _
                             & Chr(9) & .cpfTrab _
                             & Chr(9) & .nisTrab _
                             & Chr(9) & If(.CodPessoa = 0, "MV", .CodPessoa) _
                             & Chr(9) & If(.chvIdentificacao = "0", "MV", .chvIdentificacao) _
                             & Chr(9) & If(.matricula = "0", "MV", .matricula) _
                             & Chr(9) & If(lsIndiceCategoria = "", "MV", lsIndiceCategoria) _
                             & Chr(9) & If(lsIndiceVinculo = "", "MV", lsIndiceVinculo) _
                             & Chr(9) & .IndExportacao _
                             & Chr(9) & .Exportado _
                             & Chr(9) & .Evento _
                             & Chr(9) & "" _
                             & Chr(9) & .idEvento _
                             & Chr(9) & .indRetificacao _
                             & Chr(9) & .nrRecibo _
                             & Chr(9) & lsIndiceApuracao _
                             & Chr(9) & .perApuracao _
                             & Chr(9) & .tpAmb _
                             & Chr(9) & .procEmi _
                             & Chr(9) & .verProc _
                             & Chr(9) & .tpInscricao _
                             & Chr(9) & .nrInscricao _
                             & Chr(9) & .nomeTrab _
                             & Chr(9) & .qtdDiasInterm _
                             & Chr(9) & "" _
                             & Chr(9) & .indMV _
                             & Chr(9) & .infComplNmTrab _
                             & Chr(9) & Format6(.infComplDtNascto, "dd/mm/yyyy", 0, 0) _
                             & Chr(9) & .infComplCodCBO _
                             & Chr(9) & .infComplNatAtividade _
                             & Chr(9) & .infComplQtdDiasTrab _
                             & Chr(9) & .cnpjEmpregadorAnterior _
                             & Chr(9) & .matriculaEmpregadorAnterior _
                             & Chr(9) & .dtInicioVinculoEmprAnterior _
                             & Chr(9) & .observacaoEmprAnterior _
                             & Chr(9) & .nrReciboRetorno, -1)

         Call .LeProximo()
       End While

         If iInd < 30 And CInt(Me.GridHeader.Height / 230) > iInd Then
            ' With fewer than 30 records, and when the grid height allows more rows than the loaded
            ' records, the row count is reset from the grid height, e.g. a
            ' height of 4600 gives 20 rows. Rows past the loaded records are blank, and the other
            ' handlers treat a blank column 1 as a filler row.
            Me.GridHeader.Rows = Me.GridHeader.Height / 230
         End If
         ' The export button is enabled only when at least one record was loaded. When MontaSet
         ' returns nonzero, this whole block is skipped and the button keeps its previous state.
         If iInd > 0 Then
            Me.cmdExportacao.Enabled = True
         Else
            Me.cmdExportacao.Enabled = False
         End If

         GridHeader.Redraw = True
         GridHeader.RowSel = 0

      End If
   End With

L0:
   GridHeader.Redraw = True

   MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
   Exit Sub

L1:
   ' Resume L0 makes the error path also restore Redraw and the mouse pointer.
   X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
   Resume L0

End Sub
Private Sub cmdOutrosVinc_Click() Handles cmdOutrosVinc.Click

  ' Any failing read or assignment below is skipped, so the form can open with partial data.
  On Error Resume Next

  GridHeader.Col = 1
  ' Col is set to 1, and Text then reads the current Row, not RowSel. A blank value marks a filler
  ' row, which opens nothing.
  If GridHeader.Text <> "" Then
     f77ESOS1200OutrosVinculos.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
     f77ESOS1200OutrosVinculos.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
     f77ESOS1200OutrosVinculos.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
     f77ESOS1200OutrosVinculos.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
     f77ESOS1200OutrosVinculos.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
     f77ESOS1200OutrosVinculos.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
     f77ESOS1200OutrosVinculos.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)

     ' Show(1, …) opens the form modally, so this handler waits until that form closes.
     f77ESOS1200OutrosVinculos.Show(1, Nothing)
  End If

End Sub
Private Sub cmdProcJud_Click() Handles cmdProcJud.Click

   ' Unlike cmdOutrosVinc_Click, there is no filler-row check here, so a blank row passes empty
   ' strings to the form.
   On Error Resume Next


   f77ESOS1200ProcJud.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
   f77ESOS1200ProcJud.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
   f77ESOS1200ProcJud.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
   f77ESOS1200ProcJud.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
   f77ESOS1200ProcJud.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
   f77ESOS1200ProcJud.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
   f77ESOS1200ProcJud.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)

   f77ESOS1200ProcJud.Show(1, Nothing)

End Sub
Private Sub cmdRemPerAnt_Click() Handles cmdRemPerAnt.Click

   ' Same transfer of the RowSel columns to a modal form as in cmdProcJud_Click, also with no
   ' blank-row check.
   On Error Resume Next


   f77ESOS1200RemRecPAnt.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
   f77ESOS1200RemRecPAnt.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
   f77ESOS1200RemRecPAnt.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
   f77ESOS1200RemRecPAnt.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
   f77ESOS1200RemRecPAnt.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
   f77ESOS1200RemRecPAnt.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
   f77ESOS1200RemRecPAnt.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)

   f77ESOS1200RemRecPAnt.Show(1, Nothing)

End Sub
Private Sub cmdRemPerApur_Click() Handles cmdRemPerApur.Click

   ' Same column transfer as the other detail buttons; the target form opens modally.
   On Error Resume Next


   f77ESOS1200RemRec.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
   f77ESOS1200RemRec.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
   f77ESOS1200RemRec.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
   f77ESOS1200RemRec.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
   f77ESOS1200RemRec.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
   f77ESOS1200RemRec.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
   f77ESOS1200RemRec.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)

   f77ESOS1200RemRec.Show(1, Nothing)

End Sub
Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
   Dim iInd As Short
   Dim liEhCirurgia As Boolean
   Dim lsTemCirurgia As String

   ' liEhCirurgia makes the warning appear at most once per click, however many rows are rejected.
   liEhCirurgia = False
   lsTemCirurgia = ""

   For iInd = 1 To GridHeader.Rows - 1
       GridHeader.Row = iInd
       GridHeader.Col = 41
       lsTemCirurgia = GridHeader.Text
       GridHeader.Col = 15
       ' A row is marked only when column 15 is "S" and column 41 (return receipt) is not empty.
       ' Pictures already set on other rows are not cleared.
       If GridHeader.Text = "S" And lsTemCirurgia <> "" Then
          GridHeader.Col = 0
          GridHeader.CellPicture = picOk.Picture
       Else
          GridHeader.Col = 1
          ' Filler rows, whose column 1 is blank, are skipped without a warning.
          If GridHeader.Text <> "" Then
             If liEhCirurgia = False Then
               MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", vbCritical, "Crítica")
               liEhCirurgia = True
             End If
          End If
       End If
   Next

End Sub
Private Sub CmdSelTodasFolhas_Click() Handles CmdSelTodasFolhas.Click

Dim I As Short

   For I = 1 To grCot.Rows - 1
      grCot.Row = I
      grCot.Col = 0
      ' Lines with an empty column 0 are left unmarked; a marked line gets the picture in column
      ' 2.
      If grCot.Text <> "" Then
         grCot.Col = 2
         grCot.CellPicture = picOk.Picture
      End If
   Next I

End Sub

Private Sub cmdTodDes_Click(ByRef Index As Short)
Dim liTodosSel As Boolean

   With Me.lstDados(Index)
      liTodosSel = False
      ' False is passed to sMarcaDesmarcaTodos here, and cmdTodSel_Click passes True for the same
      ' list.
      Call sMarcaDesmarcaTodos(lstDados(Index), liTodosSel)
   End With

End Sub
Private Sub cmdTodSel_Click(ByRef Index As Short)
Dim liTodosSel As Boolean

   With Me.lstDados(Index)
      liTodosSel = True
      Call sMarcaDesmarcaTodos(lstDados(Index), liTodosSel)
   End With

End Sub

Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro

    ' Picker errors are shown with a fixed title in place of the Onde value the event supplies.
    oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)

End Sub
Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta

Dim iCont As Integer
Dim lsTipo As String
Dim lsCodPessoa As String
Dim liAchou As Boolean

On Error Resume Next

   ' Pending UI messages are processed before the picker answer is handled.
   DoEvents6()

   If Status Then
      With CRMATR1
         liAchou = False
         For iCont = 0 To Me.lstDados(2).ListCount - 1
             ' The type code is the trimmed text before the first hyphen of each lstDados(2)
             ' entry. The chosen person must match one of these codes to be added.
             lsTipo = Trim(VB.Left(Me.lstDados(2).List(iCont), (InStr(Me.lstDados(2).List(iCont), "-") - 1)))
             If CRMATR1.CR_oTpPessoaCodigo = lsTipo Then
                liAchou = True
                Exit For
             End If
         Next

         If Not liAchou Then
            MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", vbCritical, "Crítica")
         Else
            'Não incluir MATRÍCULA se já estiver na lista
            For iCont = 0 To Me.lstDados(3).ListCount - 1
                lsCodPessoa = Val(VB.Right(Me.lstDados(3).List(iCont), 10))
                If CRMATR1.CR_oCodPessoa = lsCodPessoa Then
                   Exit Sub
                End If
            Next

           Call Me.lstDados(3).AddItem(CRMATR1.CR_oMatricula & "  -  " & CRMATR1.CR_oNomePessoa & "  (Filial: " & CRMATR1.CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(CRMATR1.CR_oCodPessoa, 10, ""), True)

         End If
      End With
   End If

End Sub
Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

Dim Opc As String

On Error GoTo L8

   Opc = Button.Key
   Select Case Opc
     Case "SAI"

         Me.Close()
         Exit Sub

      Case "EDITA" 'Liberado para Editar

         Call sBloqueiaCampos(False)
         CRTBAR1.CR_SetBarra("2211101")
         ' Clearing iExclGeracao makes a later EXCLUI delete only the selected row, not the whole
         ' generation.
         Me.iExclGeracao = False
         Me.SSTab1.Tab = 1

      Case "CANCELA"

         Call sLimpaCampos()
         Call sBloqueiaCampos(True)
         Me.SSTab1.Tab = 0
         CRTBAR1.CR_SetBarra("2222201")

      Case "SALVA"

         If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.prvAlteraItem, 0) Then
            Exit Sub
         End If

         With oEsoS1200Rem
            ' The key comes from the selected grid row, and the edited values come from txCampo 0,
            ' 1, 8 and 9. Val turns non-numeric text in txCampo(8) into 0.
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            .IndExportacao = txCampo(0).Text
            .Exportado = txCampo(1).Text
            .indRetificacao = Val(txCampo(8).Text)
            .nrRecibo = txCampo(9).Text

            Call .BuscaChave()

           ' Exportado is assigned again after BuscaChave, so Salva(2) writes the value from
           ' txCampo(1) whatever the lookup left in the field.
           .Exportado = txCampo(1).Text
            Call .Salva(2)
            ' A nonzero Retorno does nothing further here. On success the change is audited, the
            ' grid is reloaded and Cancel is clicked to lock the fields again.
            If Not (.Retorno = 0) Then
            Else
               Call oAudit.CR_Registra("S-1200 Remuneração Trabalhador - RGPS" & .DataGeracao & "-" & .HoraGeracao _
                                       & " /Empresa " & .CodEmpresa _
                                       & " /Filial " & .NroFilial _
                                       & " /CPF: " & .cpfTrab)

               Call Me.CmdBusca_Click()
                Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_Cancela)
            End If
         End With

      Case "EXCLUI"

         If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.prvExcluiItem, 0) Then
            Exit Sub
         End If

         ' iExclGeracao chooses between two deletes. When it is set, the whole generation named in
         ' lstLista is confirmed; otherwise the standard message for a single record is shown.
         If Me.iExclGeracao Then
            If MsgBox6(" Você confirma a exclusão de toda geração Data: " & VB.Left(Me.lstLista.Text, 10) & "  Hora: " & VB.Mid(Me.lstLista.Text, 14, 8), vbQuestion + vbDefaultButton2 + vbYesNo, "Exclusão") <> vbYes Then
               Exit Sub
            End If
         Else
            If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
               Exit Sub
            End If
         End If

         MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
         With oEsoS1200Rem

            If Me.iExclGeracao Then
               .DataGeracao = VB.Left(Me.lstLista.Text, 10)
               .HoraGeracao = VB.Mid(Me.lstLista.Text, 14, 8)
               .CodEmpresa = HSIS.CodEmpresa
               ' For a whole-generation delete, the branch is set to 0 and the CPF to empty, and
               ' only date, time and company identify the records.
               .NroFilial = 0
               .cpfTrab = ""
            Else
               .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
               .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
               .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
               .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
               .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
               .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            End If
            Call .Exclui()
            If Not (.Retorno = 0) Then
            Else
               Call oAudit.CR_Registra("S-1200 Remuneração Trabalhador - RGPS/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao _
                                       & " /Empresa " & .CodEmpresa _
                                       & " /Filial " & .NroFilial _
                                       & " /CPF: " & .cpfTrab)

               Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_Cancela)
               Call sLimpaCampos()
               Call sMontaGrid()

            End If
         End With

         ' These steps run whether or not Exclui succeeded. A generation delete reloads the list
         ' and resets the flag, a row delete repeats the search, and sCarregaLista then runs again
         ' in both cases.
         If Me.iExclGeracao Then
            Call Me.sCarregaLista()
            Me.iExclGeracao = False
            Call sMontaGrid()
         Else
            Call Me.CmdBusca_Click()
         End If

        Call Me.sCarregaLista()
      Case "IMPRIME"

         ' Show(0, …) opens the print form modelessly, so the toolbar handler continues without
         ' waiting for it.
         Call f77ESOS1200Impressao.Show(0, Nothing)

         DoEvents6()

         Me.Refresh()

   End Select

L7:
   MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
   Exit Sub

L8:
   ' Resume L7 also puts back the default mouse pointer after the hourglass set by EXCLUI.
   X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
   Resume L7

End Sub

End Class
