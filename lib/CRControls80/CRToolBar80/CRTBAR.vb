Imports System.Drawing
Imports System.Windows.Forms

Namespace CRToolBar80

    ''' <summary>
    ''' The forms' toolbar: SAI, INCLUI, EDITA, EXCLUI, SALVA, CANCELA, SELECT, IMPRIME (and the two
    ''' ordering buttons of the dictionary lists). A click, by the user or by CR_ClicaBotao, raises
    ''' Clicado with a VB6Button whose Key names the button.
    ''' </summary>
    Public Class CRTBAR
        Inherits VBLibrary.VB6UserControl

        Public Event Clicado(ByVal Button As VBLibrary.VB6Button)

        ' Position on the bar (the crEnumTBBotoes number), key and caption of each button.
        Private Shared ReadOnly sNumeros() As Integer = {1, 3, 4, 5, 6, 7, 8, 9, 10, 11}
        Private Shared ReadOnly sChaves() As String = {"SAI", "INCLUI", "EDITA", "EXCLUI", "SALVA", "CANCELA", "SELECT", "IMPRIME", "ORDCOD", "ORDNOME"}
        Private Shared ReadOnly sTitulos() As String = {"Sair", "Incluir", "Editar", "Excluir", "Salvar", "Cancelar", "Selecionar", "Imprimir", "Ordem Código", "Ordem Alfabética"}
        ' CR_SetBarra's digits, in order, are the buttons after SAI.
        Private Const PRIMEIRO_DIGITO As Integer = 1

        Private WithEvents mBarra As ToolStrip
        Private mBotoes(sChaves.Length - 1) As ToolStripButton
        Private mEstados(sChaves.Length - 1) As Integer
        Private mMostraTitulo As Boolean = True
        Private mModeloNovo As Boolean
        Private mPermiteSelecao As Boolean
        Private mAutoRedraw As Boolean

        Public Sub New()
            MyBase.New()
            mBarra = New ToolStrip()
            mBarra.Dock = DockStyle.Fill
            mBarra.GripStyle = ToolStripGripStyle.Hidden
            mBarra.RenderMode = ToolStripRenderMode.System
            mBarra.ImageScalingSize = New Size(16, 16)
            For i As Integer = 0 To sChaves.Length - 1
                Dim b As New ToolStripButton(sTitulos(i))
                b.Name = "btn" & sChaves(i)
                b.Tag = "Key" & vbCr & sChaves(i) & vbLf
                b.ToolTipText = sTitulos(i)
                b.Image = fDesenhaIcone(sTitulos(i))
                b.TextImageRelation = TextImageRelation.ImageAboveText
                mBotoes(i) = b
                mBarra.Items.Add(b)
                If i = 0 Then mBarra.Items.Add(New ToolStripSeparator())
            Next
            Me.Controls.Add(mBarra)
            ' Until the form sets the bar, only SAI is offered.
            CR_SetBarra("0")
            sAplicaTitulo()
        End Sub

        ' A small square with the caption's first letter stands for the button's picture.
        Private Shared Function fDesenhaIcone(ByVal pTitulo As String) As Image
            Dim bmp As New Bitmap(16, 16)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Transparent)
                g.FillRectangle(Brushes.SteelBlue, 1, 1, 14, 14)
                Using f As New Font(FontFamily.GenericSansSerif, 8, FontStyle.Bold, GraphicsUnit.Pixel)
                    Dim sf As New StringFormat()
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Center
                    g.DrawString(pTitulo.Substring(0, 1), f, Brushes.White, New RectangleF(0, 0, 16, 16), sf)
                End Using
            End Using
            Return bmp
        End Function

        Private Function fPosicao(ByVal pBotao As Integer) As Integer
            Return Array.IndexOf(sNumeros, pBotao)
        End Function

        ' 0 hides the button; an odd digit enables it, an even one shows it disabled.
        Private Sub sAplicaEstado(ByVal pPos As Integer, ByVal pEstado As Integer)
            Dim b As ToolStripButton = mBotoes(pPos)
            If b Is Nothing Then Exit Sub
            mEstados(pPos) = pEstado
            If sChaves(pPos) = "SELECT" Then
                ' SELECT belongs to the selection mode; there its digit only disables it.
                b.Available = mPermiteSelecao
                b.Enabled = Not (pEstado > 0 AndAlso pEstado Mod 2 = 0)
            Else
                b.Available = (pEstado <> 0)
                b.Enabled = (pEstado Mod 2 = 1)
            End If
        End Sub

        Private Sub sAplicaTitulo()
            For Each b As ToolStripButton In mBotoes
                If b Is Nothing Then Continue For
                b.DisplayStyle = If(mMostraTitulo, ToolStripItemDisplayStyle.ImageAndText, ToolStripItemDisplayStyle.Image)
            Next
        End Sub

        ''' <summary>One digit per button after SAI (INCLUI, EDITA, EXCLUI, SALVA, CANCELA, SELECT,
        ''' IMPRIME, ORDCOD, ORDNOME); missing digits hide their buttons. SAI is always offered.</summary>
        Public Sub CR_SetBarra(ByVal pEstados As String)
            If pEstados Is Nothing Then pEstados = ""
            sAplicaEstado(0, 1)
            For i As Integer = PRIMEIRO_DIGITO To sChaves.Length - 1
                Dim d As Integer = 0
                If i <= pEstados.Length AndAlso Char.IsDigit(pEstados(i - 1)) Then d = AscW(pEstados(i - 1)) - AscW("0"c)
                sAplicaEstado(i, d)
            Next
        End Sub

        Public Sub CR_SetBotao(ByVal pBotao As crEnumTBBotoes, ByVal pStatus As crEnumTBBotaoStatus)
            Dim p As Integer = fPosicao(CInt(pBotao))
            If p >= 0 Then sAplicaEstado(p, CInt(pStatus))
        End Sub

        ''' <summary>True while the button is shown and enabled.</summary>
        Public Function CR_BotaoAtivo(ByVal pBotao As crEnumTBBotoes) As Boolean
            Dim p As Integer = fPosicao(CInt(pBotao))
            If p < 0 OrElse mBotoes(p) Is Nothing Then Return False
            Return mBotoes(p).Available AndAlso mBotoes(p).Enabled
        End Function

        ''' <summary>Presses a button from code: Clicado is raised as if the user had clicked it.</summary>
        Public Sub CR_ClicaBotao(ByVal pBotao As crEnumTBBotoes)
            Dim p As Integer = fPosicao(CInt(pBotao))
            If p < 0 OrElse mBotoes(p) Is Nothing Then Exit Sub
            RaiseEvent Clicado(New VBLibrary.VB6Button(mBotoes(p), sNumeros(p)))
        End Sub

        Private Sub mBarra_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles mBarra.ItemClicked
            Dim p As Integer = Array.IndexOf(mBotoes, TryCast(e.ClickedItem, ToolStripButton))
            If p < 0 OrElse Not e.ClickedItem.Enabled Then Exit Sub
            RaiseEvent Clicado(New VBLibrary.VB6Button(mBotoes(p), sNumeros(p)))
        End Sub

        ''' <summary>Shows or hides the captions under the buttons.</summary>
        Public Sub CR_MostraTitulo(ByVal pMostra As Boolean)
            mMostraTitulo = pMostra
            sAplicaTitulo()
        End Sub

        ''' <summary>The newer look: the professional renderer instead of the system one.</summary>
        Public Property CR_ModeloNovo() As Boolean
            Get
                Return mModeloNovo
            End Get
            Set(ByVal value As Boolean)
                mModeloNovo = value
                mBarra.RenderMode = If(value, ToolStripRenderMode.Professional, ToolStripRenderMode.System)
            End Set
        End Property

        ''' <summary>Selection mode: the SELECT button is offered.</summary>
        Public Property CR_PermiteSelecao() As Boolean
            Get
                Return mPermiteSelecao
            End Get
            Set(ByVal value As Boolean)
                mPermiteSelecao = value
                Dim p As Integer = Array.IndexOf(sChaves, "SELECT")
                sAplicaEstado(p, mEstados(p))
            End Set
        End Property

        ''' <summary>The pointer over the bar as a VB6 MousePointer value (0 default, 11 hourglass).</summary>
        Public ReadOnly Property CR_MousePointer() As Short
            Get
                If Me.Cursor Is Cursors.WaitCursor Then Return VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                Return VBLibrary.VBRUN.MousePointerConstants.vbDefault
            End Get
        End Property

        Public Property AutoRedraw() As Boolean
            Get
                Return mAutoRedraw
            End Get
            Set(ByVal value As Boolean)
                mAutoRedraw = value
            End Set
        End Property

        ''' <summary>Lets the buttons and their pictures go when the form unloads.</summary>
        Public Sub CR_Destroy()
            For i As Integer = 0 To mBotoes.Length - 1
                If mBotoes(i) IsNot Nothing Then
                    If mBotoes(i).Image IsNot Nothing Then mBotoes(i).Image.Dispose()
                    mBotoes(i).Dispose()
                    mBotoes(i) = Nothing
                End If
            Next
            mBarra.Items.Clear()
        End Sub

        Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
            MyBase.OnBackColorChanged(e)
            mBarra.BackColor = Me.BackColor
        End Sub

    End Class

End Namespace
