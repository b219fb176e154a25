' Fills the GridHeader grid with the process records of the generation picked in lstLista, and
' decides whether the export button may be used. The picked list text supplies the date, time and
' branch that are set on oEsoS1070 before MontaSet opens the record set. LeProximo then moves
' through the records until Retorno is nonzero. Each record becomes one tab-separated row, with
' coded fields turned into labels and the columns flagged in ChaveAlteracao highlighted.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support

Friend Partial Class f77ESOS1070TabProcessos
    Inherits VBLibrary.VB6Form

    Private Sub CmdBusca_Click() Handles CmdBusca.Click
Dim Reg As Short, Reg1 As Short
Dim lDesc1 As String = ""
Dim lDesc3 As String = ""
Dim lDesc4 As String = ""
Dim lDesc5 As String = ""
Dim lDesc6 As String = ""

On Error GoTo Erro_CmdBusca_Click

    sMontaGrid()

    Reg = 0

    With oEsoS1070
       ' The lstLista text is read by fixed position: characters 1-10 are the date, 14-21 the time
       ' and 25-28 the branch number, so list entries must keep that layout.
       .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
      .HoraGeracao = Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8)
       .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
      .NroFilial = Microsoft.VisualBasic.Mid(lstLista.Text, 25, 4)

      .TotalSet = True
            ' An empty midEvento leaves idEvento unchanged, so no event value is set here.
            If midEvento <> "" Then
                .idEvento = midEvento
            End If
       .MontaSet()

        ' With no records, skip straight to Final with the export button disabled.
        If .Retorno <> 0 Then
            cmdExportacao.Enabled = False
            GoTo Final
        End If

       sAlinhaCamposDetalhe()
        ' Cutting the grid to one row keeps only the header, so the Nth record read lands in row
        ' N, which the highlight loop depends on.
        GridHeader.Rows = 1

       While .Retorno = 0
            Reg = Reg + 1
            lDesc1 = ""
            lDesc3 = ""
            lDesc4 = ""
            lDesc5 = ""
       
       If .tpProcesso = "1" Then
        lDesc1 = "Administrativo"
       ElseIf .tpProcesso = "2" Then
        lDesc1 = "Judicial"
       ElseIf .tpProcesso = "3" Then
        lDesc1 = "N.Benefício"
       ElseIf .tpProcesso = "4" Then
        lDesc1 = "FAP"
       End If

       ' Any value other than 1 shows the second label.
       lDesc4 = If(.indDeposito = 1, "Sim", "Não")
       lDesc5 = If(.indAuditoria = 1, "Contribuinte", "Outra Entidade")
 
 		   ' Linear search of the decision-type table, where the first entry whose CodTipo equals
 		   ' indSusp wins; with no match, lDesc3 stays empty from the reset above.
 		   For Reg1 = 1 To 92
	         If .indSusp = vtESTipoDecisao(Reg1).CodTipo Then
	            lDesc3 = vtESTipoDecisao(Reg1).DenTipo
             Exit For
            End If
         Next Reg1

      ' lDesc6 is not reset at the top of the loop, so the final Else clears it for codes outside
      ' 1-8 and 99.
      If .IndMatProc = 1 Then
        ldesc6 = "1 - Tributária ou relativa a FGTS"
      ElseIf .IndMatProc = 2 Then
        ldesc6 = "2 - Autorização de trabalho de menor"
      ElseIf .IndMatProc = 3 Then
        ldesc6 = "3 - Dispensa, ainda que parcial, de contratação de pessoa com deficiência (PCD)"
      ElseIf .IndMatProc = 4 Then
        ldesc6 = "4 - Dispensa, ainda que parcial, de contratação de aprendiz"
      ElseIf .IndMatProc = 5 Then
        ldesc6 = "5 - Segurança e saúde do trabalhador"
      ElseIf .IndMatProc = 6 Then
        ldesc6 = "6 - Conversão de Licença Saúde em Acidente de Trabalho"
      ElseIf .IndMatProc = 7 Then
        ldesc6 = "7 - FGTS ou Contrib.Social Rescisória(Lei Compl. 110/2001)"
      ElseIf .IndMatProc = 8 Then
        ldesc6 = "8 - Contribuição sindical"
      ElseIf .IndMatProc = 99 Then
        ldesc6 = "99 - Outros assuntos."
      Else
        ldesc6 = ""
      End If

            GridHeader.AddItem(.DataGeracao & " " & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & _
            vbTab & .Operacao & vbTab & .IndExportacao & vbTab & .Exportado & _
            vbTab & .Evento & vbTab & .versao & vbTab & .idEvento & vbTab & _
            .tpAmb & vbTab & .procEmi & vbTab & _
            .indSegmento & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & _
            vbTab & .dtIniValidade & vbTab & .dtFimValidade & vbTab & _
            lDesc1 & vbTab & .nrProcesso & vbTab & lDesc3 & vbTab & Format6(.dtDecisao, "dd/mm/yyyy", 0, 0) & vbTab & _
            lDesc4 & vbTab & .ufVara & vbTab & .CodMunicipio & vbTab & _
            .idVara & vbTab & lDesc5 & vbTab & .CodSusp & vbTab & lDesc6 & vbTab & .Observacao & vbTab & _
            .nroRecibo & vbTab & .dtIniNovaValidadeAlt & vbTab & .dtFimNovaValidadeAlt & vbTab & _
            .ChaveAlteracao & vbTab & .IdentProcesso _
            , -1)
            ' Each of the first 40 characters of ChaveAlteracao flags the grid column with the
            ' same index; a "1" at position 3 paints column 3 of this record's row.
            For Reg1 = 1 To 40
               If Mid(.ChaveAlteracao, Reg1, 1) = "1" Then
                  GridHeader.Col = Reg1
                  GridHeader.Row = Reg
                  GridHeader.CellBackColor = FromOleColor6(&HFFFF)
               End If
            Next
            .LeProximo()
         End While

      ' With fewer than 14 records, the row count is set from the grid height to pad it with blank
      ' rows; a Height of 3450 gives 15 rows.
      If Reg < 14 Then
         GridHeader.Rows = GridHeader.Height / 230
      End If
      If Reg > 0 Then
            cmdExportacao.Enabled = True
        Else
            cmdExportacao.Enabled = False
        End If
    End With

        ' This check overrides the button state set just above, so the S-1000 result alone decides
        ' it.
        If CR77Lib.ESO_Valida_Sem_Retorno_S1000() = False Then
          cmdExportacao.Enabled = True
        Else
            cmdExportacao.Enabled = False
        MsgBox6("ATENÇÃO - Não existe retorno do EVENTO S-1000!", MsgBoxStyle.Information, Nothing)
      End If
' The normal path, the empty case and the error handler all end here to restore the mouse pointer.
Final:
   MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
   Exit Sub
Erro_CmdBusca_Click:
   ' The error number and text are shown through CR_ExibeErros, and control then resumes at Final.
   X = CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0))
   Resume Final
   Resume
End Sub

End Class
