' A modal list window opened by PL.Ativa. It receives the column titles and a loader delegate,
' fills a ListView from the loader when it is built, and refills it whenever the other order
' button is checked. It closes with OK only through sEscolhe, which copies the selected row into
' Escolha. Cancelling goes through CancelButton, so Escolha stays Nothing.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace CRPLst80

    ''' <summary>
    ''' The pick-list window: the rows the list read, in columns, with the order by code or by name.
    ''' Enter or a double click takes the current row; Esc or Cancelar leaves with no choice.
    ''' </summary>
    Friend Class PLJanela
        Inherits Form

        Private ReadOnly mLista As New ListView()
        Private ReadOnly mOrdCod As New RadioButton()
        Private ReadOnly mOrdAlfa As New RadioButton()
        ''' <summary>
        ''' Returns the rows; it is called once at construction and again on every order switch.
        ''' </summary>
        Private ReadOnly mCarrega As Func(Of Boolean, List(Of String()))
        Private mEscolha As String()

        ''' <param name="pCarrega">Reads the rows; its argument is True for the alphabetical order.</param>
        Public Sub New(ByVal pTitulo As String, ByVal pColunas As String(), ByVal pCarrega As Func(Of Boolean, List(Of String())), ByVal pTemOrdAlfa As Boolean, ByVal pAlfa As Boolean)
            mCarrega = pCarrega
            Me.Text = pTitulo
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.KeyPreview = True
            Me.ClientSize = New Size(460, 330)

            mLista.View = View.Details
            mLista.FullRowSelect = True
            mLista.MultiSelect = False
            mLista.HideSelection = False
            mLista.SetBounds(8, 8, 444, 270)
            For Each c As String In pColunas
                ' The width is split evenly: with three columns, CInt(440 / 3) = 147, minus 4
                ' gives 143 each, which fits inside the 444-wide list.
                mLista.Columns.Add(c, CInt(440 / pColunas.Length) - 4)
            Next
            AddHandler mLista.DoubleClick, Sub() sEscolhe()
            Me.Controls.Add(mLista)

            mOrdCod.Text = "Código"
            mOrdCod.SetBounds(8, 290, 80, 24)
            mOrdAlfa.Text = "Alfabética"
            mOrdAlfa.SetBounds(92, 290, 90, 24)
            ' With no alphabetical order, that button is disabled and the code order is checked
            ' whatever pAlfa says.
            mOrdAlfa.Enabled = pTemOrdAlfa
            mOrdAlfa.Checked = pAlfa And pTemOrdAlfa
            mOrdCod.Checked = Not mOrdAlfa.Checked
            ' Both buttons raise CheckedChanged on a switch, and the Checked test makes only the
            ' newly checked one reload. The handlers are attached after the initial Checked values
            ' are set, so the only first load is the call at the end of the constructor.
            AddHandler mOrdCod.CheckedChanged, Sub() If mOrdCod.Checked Then sCarrega(False)
            AddHandler mOrdAlfa.CheckedChanged, Sub() If mOrdAlfa.Checked Then sCarrega(True)
            Me.Controls.Add(mOrdCod)
            Me.Controls.Add(mOrdAlfa)

            Dim ok As New Button()
            ok.Text = "OK"
            ok.SetBounds(290, 290, 76, 26)
            AddHandler ok.Click, Sub() sEscolhe()
            Dim cancela As New Button()
            cancela.Text = "Cancelar"
            cancela.SetBounds(376, 290, 76, 26)
            ' Esc and Cancelar close the window with Cancel without passing through sEscolhe.
            cancela.DialogResult = DialogResult.Cancel
            Me.Controls.Add(ok)
            Me.Controls.Add(cancela)
            Me.CancelButton = cancela

            sCarrega(mOrdAlfa.Checked)
        End Sub

        ''' <summary>The chosen row's columns, or Nothing when the list was left with no choice.</summary>
        Public ReadOnly Property Escolha() As String()
            Get
                Return mEscolha
            End Get
        End Property

        Private Sub sCarrega(ByVal pAlfa As Boolean)
            mLista.BeginUpdate()
            mLista.Items.Clear()
            For Each linha As String() In mCarrega(pAlfa)
                mLista.Items.Add(New ListViewItem(linha))
            Next
            mLista.EndUpdate()
            ' The first row is preselected so that Enter or OK works at once; an empty list leaves
            ' nothing selected.
            If mLista.Items.Count > 0 Then
                mLista.Items(0).Selected = True
                mLista.Items(0).Focused = True
            End If
        End Sub

        Private Sub sEscolhe()
            ' OK or Enter with nothing selected keeps the window open.
            If mLista.SelectedItems.Count = 0 Then Exit Sub
            Dim item As ListViewItem = mLista.SelectedItems(0)
            Dim r(item.SubItems.Count - 1) As String
            For i As Integer = 0 To r.Length - 1
                r(i) = item.SubItems(i).Text
            Next
            mEscolha = r
            ' Setting DialogResult closes the modal window, and the caller then reads Escolha.
            Me.DialogResult = DialogResult.OK
        End Sub

        ' Centred on a small form near the screen's edge, the window would start partly off screen.
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            Dim area As Rectangle = Screen.FromControl(Me).WorkingArea
            ' Each coordinate is clamped into the working area. For example, with the area's right
            ' edge at 1280, a width of 476 and Left at 900: Min(900, 804) = 804, then Max(0, 804)
            ' = 804.
            Me.Location = New Point(Math.Max(area.Left, Math.Min(Me.Left, area.Right - Me.Width)), Math.Max(area.Top, Math.Min(Me.Top, area.Bottom - Me.Height)))
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' KeyPreview sends Enter here even while the ListView has the focus.
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
                sEscolhe()
            End If
        End Sub

    End Class

End Namespace
