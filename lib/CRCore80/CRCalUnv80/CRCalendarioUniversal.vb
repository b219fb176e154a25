' Builds a modal calendar dialog in code on each call and returns the one selected date as
' dd/MM/yyyy text, or "" when the dialog closes any way other than OK. A mouse selection on the
' calendar also closes the dialog as OK.
Namespace CRCalUnv80

    ''' <summary>Date picker dialog of the programs (CR77Lib.oCalend).</summary>
    Public Class CRCalendarioUniversal

        ''' <summary>Shows a calendar titled pTitulo; the chosen date as dd/mm/yyyy, or "" when cancelled.</summary>
        Public Function CR_GetData(Optional ByVal pTitulo As String = "") As String
            ' Using disposes the form and the controls it owns once the result is read. An empty
            ' title falls back to "Calendário".
            Using f As New Form With {.Text = If(pTitulo = "", "Calendário", pTitulo), .FormBorderStyle = FormBorderStyle.FixedDialog,
                                      .MaximizeBox = False, .MinimizeBox = False, .StartPosition = FormStartPosition.CenterScreen}
                Dim cal As New MonthCalendar With {.MaxSelectionCount = 1, .Location = New Point(10, 10)}
                Dim cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
                Dim cmdCancela As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
                f.Controls.Add(cal)
                ' The client area is the calendar plus a 10 px margin on each side. The extra 55
                ' px of height holds the button row, which sits 12 px below the calendar.
                f.ClientSize = New Size(cal.Width + 20, cal.Height + 55)
                ' The buttons are right-aligned: OK starts 170 px and Cancelar 85 px from the
                ' right edge.
                cmdOK.Location = New Point(f.ClientSize.Width - 170, cal.Bottom + 12)
                cmdCancela.Location = New Point(f.ClientSize.Width - 85, cal.Bottom + 12)
                f.Controls.AddRange(New Control() {cmdOK, cmdCancela})
                f.AcceptButton = cmdOK
                f.CancelButton = cmdCancela
                ' Setting DialogResult closes the modal form, so picking a date with the mouse
                ' confirms it without pressing OK.
                AddHandler cal.DateSelected, Sub() f.DialogResult = DialogResult.OK
                If f.ShowDialog() <> DialogResult.OK Then Return ""
                ' MaxSelectionCount 1 makes SelectionStart the only chosen date. InvariantCulture
                ' keeps the "/" separators whatever the user's culture.
                Return cal.SelectionStart.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            End Using
        End Function

    End Class

End Namespace
