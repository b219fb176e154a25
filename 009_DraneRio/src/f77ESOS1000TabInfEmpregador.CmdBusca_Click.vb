' Searches the record picked in lstLista by loading its date, time and operation into oEsoS1000,
' running the query, and highlighting in each returned row the fields it marks as changed. Finding
' rows enables cmdExportacao, and errors go to CR_ExibeErros before the pointer resets.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class f77ESOS1000TabInfEmpregador
	Inherits VBLibrary.VB6Form

    Private Sub CmdBusca_Click() Handles CmdBusca.Click

        Dim nExportar As Short

        On Error GoTo CmdBusca_Click_Error


        With oEsoS1000

            ' The list text is read by fixed positions: characters 1–10 hold the date, 14–21 the
            ' time and 26 the operation.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .Operacao = VB.Mid(lstLista.Text, 26, 1)
            .TotalSet = True

            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            .MontaSet()
            ' When there are no rows, the export toggle is skipped and the button keeps its state.
            If .Retorno <> 0 Then
                GoTo CmdBusca_Click1
            End If
            Do While .Retorno = 0
                For X = 1 To .MaxFieldSet
                    ' Character X of ChaveAlteracao flags field X, and a "1" paints it yellow (OLE
                    ' &HFFFF) and bold.
                    If VB.Mid(.ChaveAlteracao, X, 1) = "1" Then
                        txcampo(X).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFF)
                        txcampo(X).FontBold = True
                        ' Only fields 1 to 7 have a txeCampo counterpart.
                        If X <= 7 Then
                            txeCampo(X).BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFF)
                            txeCampo(X).FontBold = True
                        End If
                    End If
                Next X
                nExportar = 1
                .LeProximo()
            Loop

            ' Trata Botao Exportar
            If nExportar > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If


CmdBusca_Click1:
        End With


CmdBusca_Click_Exit:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

CmdBusca_Click_Error:

        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume CmdBusca_Click_Exit
        Resume

    End Sub

End Class
