' Fills the GridHeader grid with eSocial S1030 position-table records for the entry picked in
' lstLista: the entry's date, time and branch number become filters on oEsoS1030, MontaSet opens
' the set, and LeProximo advances it until Retorno is nonzero. Each record becomes one
' tab-separated grid row, with coded fields turned into labels and changed columns given a
' background color. The export button then depends on the S-1000 check, and every exit, including
' errors, passes through Saida to restore redraw and the mouse pointer.
Partial Friend Class f77ESOS1030TabCargos
    Inherits VBLibrary.VB6Form
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim i As Short, j As Short
        Dim sAcumCargo As String = ""
        Dim sContEsp As String = ""
        Dim sdedicExcl As String = ""
        Dim sSitCargo As String = ""
        On Error GoTo LeftErro
        Call sMontaGrid()
        i = 0
        GridHeader.Redraw = False
        With oEsoS1030
            ' The selected entry is read by position: characters 1-10 are the date, 14-21 the time
            ' and 25-28 the branch, so a non-numeric branch makes CShort raise and sends control
            ' to LeftErro.
            .DataGeracao = Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            ' When midEvento is empty, idEvento is not assigned here and keeps whatever value
            ' oEsoS1030 already holds.
            If midEvento <> "" Then .idEvento = midEvento
            .TotalSet = True
            .MontaSet()

            ' A nonzero Retorno right after MontaSet means no set was opened, so the jump skips
            ' the S-1000 check and leaves cmdExportacao as it was.
            If .Retorno <> 0 Then
                GoTo Saida
            Else
                Call sAlinhaCamposDetalhe()
                ' Only the header row remains, so the i-th record is appended at row i, which the
                ' cell coloring below depends on.
                GridHeader.Rows = 1
            End If

            While .Retorno = 0
                i = i + 1
                Select Case .acumCargo
                    Case 1
                        sAcumCargo = "1 - Não acumulável"
                    Case 2
                        sAcumCargo = "2 - Profissional de Saúde"
                    Case 3
                        sAcumCargo = "3 - Professor"
                    Case 4
                        sAcumCargo = "4 - Técnico/Científico"
                    Case Else
                        sAcumCargo = ""
                End Select
                Select Case .contagemEsp
                    Case 1
                        sContEsp = "1 - Não"
                    Case 2
                        sContEsp = "2 - Professor (Infantil, Fundamental e Médio)"
                    Case 3
                        sContEsp = "3 - Professor de Ensino Superior, Magistrado, Membro de Ministério Público, Membro do Tributnal de Contas (comingresso anterior a 16/12/2008 EC nr. 20/98)"
                    Case 4
                        sContEsp = "4 - Atividade de risco."
                    Case Else
                        sContEsp = ""
                End Select
                ' The value is compared as the string "1", so any other value, including an empty
                ' one, is shown as "Não".
                Select Case .dedicExcl
                    Case "1"
                        sdedicExcl = "Sim"
                    Case Else
                        sdedicExcl = "Não"
                End Select
                Select Case .sitCargo
                    Case 1
                        sSitCargo = "1 - Criação"
                    Case 2
                        sSitCargo = "2 - Extinção"
                    Case 3
                        sSitCargo = "3 - Reestruturação"
                    Case Else
                        sSitCargo = ""
                End Select
                GridHeader.AddItem(.DataGeracao & " " & Chr(9) & _
                                   .HoraGeracao & Chr(9) & _
                                   .CodEmpresa & Chr(9) & _
                                   .NroFilial & Chr(9) & _
                                    oModObj.CR_f77GetNomeFilial(.CodEmpresa, CShort(.NroFilial)) & vbTab & _
                                   .CodCargo & Chr(9) & _
                                   .descCargo & Chr(9) & _
                                   .Operacao & Chr(9) & _
                                   .IndExportacao & Chr(9) & _
                                   .Exportado & Chr(9) & _
                                   .Evento & Chr(9) & _
                                   .versao & Chr(9) & _
                                   .idEvento & Chr(9) & _
                                   .tpAmb & Chr(9) & _
                                   .procEmi & Chr(9) & _
                                   .indSegmento & Chr(9) & _
                                   .verProc & Chr(9) & _
                                   .tpInscricao & Chr(9) & _
                                   .nrInscricao & Chr(9) & _
                                   .dtIniValidade & Chr(9) & _
                                   .dtFimValidade & Chr(9) & _
                                   .CodCBO & Chr(9) & _
                                   sAcumCargo & Chr(9) & _
                                   sContEsp & Chr(9) & _
                                   sdedicExcl & Chr(9) & _
                                   .NrLei & Chr(9) & _
                                   .dtLei & Chr(9) & _
                                   sSitCargo & Chr(9) & _
                                   .nroRecibo & Chr(9) & _
                                   .dtIniNovaValidadeAlt & Chr(9) & _
                                   .dtFimNovaValidadeAlt & Chr(9) & _
                                   .ChaveAlteracao & Chr(9), -1)
                ' Character j of ChaveAlteracao marks grid column j; for example "0001" colors
                ' column 3, the NroFilial column, because columns count from 0 with the date. Only
                ' the first 40 characters are checked, and positions past the string's end yield
                ' "" and color nothing.
                For j = 1 To 40
                    If Mid(.ChaveAlteracao, j, 1) = "1" Then
                        GridHeader.Col = j
                        GridHeader.Row = i
                        GridHeader.CellBackColor = VBLibrary.VB6Support.FromOleColor6(65535)
                    End If
                Next j
                .LeProximo()
            End While
            ' With fewer than 14 records, the row count is set to fill the control at 230 units
            ' per row; a Height of 3450 gives 15 rows.
            If i < 14 Then GridHeader.Rows = CInt(GridHeader.Height / 230)

            If i > 0 Then cmdExportacao.Enabled = True Else cmdExportacao.Enabled = False
        End With

        ' This replaces the button state set just above: export stays enabled only when the S-1000
        ' check returns False, whether or not any rows were found.
        If ESO_Valida_Sem_Retorno_S1000() = False Then
            cmdExportacao.Enabled = True
        Else
            cmdExportacao.Enabled = False
            VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não existe retorno do EVENTO S-1000!", MsgBoxStyle.Information, Nothing)
        End If
Saida:
        GridHeader.Redraw = True
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
LeftErro:
        ' After the error is shown, execution resumes at Saida, so the grid is redrawn and the
        ' pointer reset even on failure.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Saida
        Resume
    End Sub
End Class
