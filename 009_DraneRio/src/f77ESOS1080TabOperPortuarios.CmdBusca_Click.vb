' Loads the S-1080 port-operator records for the generation chosen in lstLista into GridHeader and
' decides whether export is allowed. The date (characters 1–10), time (14–21) and branch number
' (25–28) are cut from the selected list text and set on oEsoS1080 before MontaSet runs the query.
' LeProximo then steps through the rows. Any runtime error goes to TrataErro, which shows it and
' leaves through SaidaSub.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6CustomSC
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Methods
Imports VBLibrary.HasMenu
Imports VELSARIXLib80

Partial Friend Class f77ESOS1080TabOperPortuarios
	Inherits VBLibrary.VB6Form

	Private Sub CmdBusca_Click() Handles CmdBusca.Click
                Dim LinhaGrid As Short
                Dim i As Short

                On Error GoTo TrataErro

                ' Resets the grid before the new query fills it.
                sMontaGrid()

                LinhaGrid = 0

                With oEsoS1080
                    .DataGeracao = VB.Left(lstLista.Text, 10)
                    .HoraGeracao = Mid(lstLista.Text, 14, 8)
                    .CodEmpresa = HSIS.CodEmpresa
                    ' CShort raises an error if these four characters are not numeric, and that
                    ' error sends control to TrataErro.
                    .NroFilial = CShort(Mid(lstLista.Text, 25, 4))

                    ' When midEvento converts to a blank string, idEvento is not assigned, so
                    ' whatever value oEsoS1080 already holds is used.
                    If CStr(midEvento) <> "" Then
                        .idEvento = midEvento
                    End If
                    .TotalSet = True
                    .MontaSet()

                    ' With no records the routine leaves early with the export button disabled,
                    ' and the S-1000 check is not touched.
                    If .Retorno <> 0 Then
                        Me.cmdExportacao.Enabled = False
                        GoTo SaidaSub
                    End If

                    Call sAlinhaCamposDetalhe()

                    ' Keeps only the header row, so the data rows added below start at row 1 and
                    ' match LinhaGrid.
                    GridHeader.Rows = 1

                    ' Retorno stays 0 while a current record exists, and LeProximo changes it once
                    ' the records run out.
                    Do While .Retorno = 0
                        LinhaGrid = LinhaGrid + 1
                        Me.GridHeader.AddItem(.DataGeracao & " " & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .Operacao & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & .versao & vbTab & .idEvento & vbTab & .tpAmb & vbTab & .procEmi & vbTab & "" & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .dtIniValidade & vbTab & .dtFimValidade & vbTab & .nrInscOperPortuario & vbTab & .CodGPS & vbTab & .DenominacaoGPS & vbTab & .aliqRat & vbTab & Format6(.fap, "#0.0000", 0, 0) & vbTab & Format6(.aliqRatAjustada, "#0.0000", 0, 0) & vbTab & .nroRecibo & vbTab & .dtIniNovaValidadeAlt & vbTab & .dtFimNovaValidadeAlt & vbTab & .ChaveAlteracao & vbTab & .IdentOperPortuario, -1)
                        ' Each "1" in the first 40 characters of ChaveAlteracao paints the cell in
                        ' the same-numbered column yellow. For example, "0010" colours column 3 of
                        ' the current row.
                        For i = 1 To 40
                            If Mid(.ChaveAlteracao, i, 1) = "1" Then
                                Me.GridHeader.Col = i
                                Me.GridHeader.Row = LinhaGrid
                                Me.GridHeader.CellBackColor = FromOleColor6(&HFFFF)
                            End If
                        Next
                        .LeProximo()
                    Loop

                    ' With fewer than 14 records, the row count is set to fill the grid's height
                    ' at 230 units per row. A height of 3450 gives 15 rows.
                    If LinhaGrid < 14 Then
                        GridHeader.Rows = CInt(GridHeader.Height / 230)
                    End If

                    If LinhaGrid > 0 Then
                        Me.cmdExportacao.Enabled = True
                    Else
                        Me.cmdExportacao.Enabled = False

                    End If

                End With
                '---------------------------------------------------------------
                ' Verifica existencia de registro no S-1000
                '---------------------------------------------------------------
                If Not ESO_Valida_Sem_Retorno_S1000() Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                    MsgBox6("ATENÇÃO - Não existe retorno do EVENTO S-1000!", vbInformation, Nothing)

                End If

SaidaSub:
                MousePointer = vbDefault
                Exit Sub

TrataErro:
                X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
                ' Resuming at SaidaSub restores the mouse pointer after an error.
                Resume SaidaSub
                Resume

        End Sub

End Class
