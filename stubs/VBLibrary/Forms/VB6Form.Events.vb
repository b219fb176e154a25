' Stand-in for the VB6 migration runtime: VB6Form's VB6 events (QueryUnload, Unload, Activate, KeyDown, KeyPress) and Show(modal, owner).
Imports System.Windows.Forms

Namespace VBLibrary

    Partial Public Class VB6Form

        Public Event QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Public Event Unload(ByRef Cancel As Short)
        Public Event Activate()
        ' VB6 Resize: when the form is first shown and whenever its size changes after Load (not while the designer builds it).
        Public Shadows Event Resize As EventHandler
        Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Public Shadows Event KeyPress(ByRef KeyAscii As Short)

        ' Set by Unload6 so QueryUnload tells vbFormCode; set when the form is gone so a modal Show disposes it.
        Friend UnloadingByCode As Boolean
        Private mUnloaded As Boolean

        ' VB6 Show: 1 (vbModal) waits for the form; the owner is optional. MDI children join the MDI form.
        Public Shadows Sub Show(Optional ByVal Modal As Object = Nothing, Optional ByVal OwnerForm As Object = Nothing)
            Dim isModal As Boolean = Modal IsNot Nothing AndAlso Not TypeOf Modal Is Reflection.Missing AndAlso CInt(Modal) <> 0
            Dim owner As IWin32Window = TryCast(OwnerForm, IWin32Window)
            mUnloaded = False
            mHiddenModal = False
            If isModal Then
                If Me.Visible Then Me.Visible = False
                If owner Is Nothing Then owner = Form.ActiveForm
                If owner Is Me Then owner = Nothing
                Me.ShowDialog(owner)
                mHiddenModal = False
                ' A form unloaded while modal is gone, as in VB6; a hidden one keeps its state.
                If mUnloaded AndAlso Not Me.IsDisposed Then Me.Dispose()
            Else
                If Me.MDIChild AndAlso Me.MdiParent Is Nothing AndAlso VB6MdiForm.Current IsNot Nothing AndAlso Not VB6MdiForm.Current.IsDisposed Then
                    Me.MdiParent = VB6MdiForm.Current
                End If
                If owner IsNot Nothing AndAlso TypeOf owner Is Form AndAlso Me.MdiParent Is Nothing AndAlso owner IsNot Me Then
                    Me.Owner = DirectCast(owner, Form)
                End If
                MyBase.Show()
                If mCloseAfterLoad Then
                    mCloseAfterLoad = False
                    Me.Close()
                    Return
                End If
                Me.BringToFront()
                RunWhileFormsLoaded(Me)
            End If
        End Sub

        ' Hiding a modal form ends its dialog; Mono then reports a closing, which is no VB6 Unload: the form stays loaded.
        Private mHiddenModal As Boolean

        Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
            If Not value AndAlso Me.Modal AndAlso Not UnloadingByCode Then mHiddenModal = True
            MyBase.SetVisibleCore(value)
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            If mHiddenModal AndAlso Not UnloadingByCode Then
                MyBase.OnFormClosing(e)
                Return
            End If
            MyBase.OnFormClosing(e)
            If e.Cancel Then
                UnloadingByCode = False
                Return
            End If
            Dim mode As Short
            Select Case e.CloseReason
                Case CloseReason.MdiFormClosing : mode = VBRUN.QueryUnloadConstants.vbFormMDIForm
                Case CloseReason.WindowsShutDown : mode = VBRUN.QueryUnloadConstants.vbAppWindows
                Case CloseReason.TaskManagerClosing : mode = VBRUN.QueryUnloadConstants.vbAppTaskManager
                Case CloseReason.FormOwnerClosing : mode = VBRUN.QueryUnloadConstants.vbFormOwner
                Case CloseReason.ApplicationExitCall : mode = VBRUN.QueryUnloadConstants.vbFormCode
                Case Else : mode = If(UnloadingByCode, VBRUN.QueryUnloadConstants.vbFormCode, VBRUN.QueryUnloadConstants.vbFormControlMenu)
            End Select
            UnloadingByCode = False
            Dim cancel As Short = 0
            RaiseEvent QueryUnload(cancel, mode)
            If cancel = 0 Then RaiseEvent Unload(cancel)
            If cancel <> 0 Then
                e.Cancel = True
            Else
                mUnloaded = True
            End If
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            If Not mHiddenModal OrElse UnloadingByCode Then RemoveLoaded()
            MyBase.OnFormClosed(e)
        End Sub

        ' VB6 Unload of a form that was never shown: the events run and the form goes.
        Friend Function UnloadHidden() As Boolean
            Dim cancel As Short = 0
            Dim mode As Short = VBRUN.QueryUnloadConstants.vbFormCode
            UnloadingByCode = False
            RaiseEvent QueryUnload(cancel, mode)
            If cancel = 0 Then RaiseEvent Unload(cancel)
            If cancel <> 0 Then Return False
            mUnloaded = True
            RemoveLoaded()
            Return True
        End Function

        ' Activate runs when the form becomes the active one, and on its first showing even where no window
        ' manager activates it (a bare X display); it does not run twice without a deactivation between.
        Private mActive As Boolean

        Protected Overrides Sub OnActivated(ByVal e As EventArgs)
            MyBase.OnActivated(e)
            If mActive Then Return
            mActive = True
            RaiseEvent Activate()
        End Sub

        Protected Overrides Sub OnDeactivate(ByVal e As EventArgs)
            MyBase.OnDeactivate(e)
            mActive = False
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If IsLoaded AndAlso Not ObjectIsInitializing Then RaiseEvent Resize(Me, e)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Resize(Me, e)
            If mActive OrElse Me.IsDisposed OrElse Not Me.Visible Then Return
            mActive = True
            RaiseEvent Activate()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' The VB6 event comes first: KeyCode = 0 keeps the key from the control.
            Dim keyCode As Short = CShort(e.KeyCode And Keys.KeyCode)
            Dim shift As Short = VB6KeyArgs.ShiftOf(e)
            RaiseEvent KeyDown(keyCode, shift)
            If keyCode = 0 Then
                e.Handled = True
                e.SuppressKeyPress = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            ' The VB6 event comes first: a changed KeyAscii is the character the control gets, 0 none.
            Dim keyAscii As Short = CShort(AscW(e.KeyChar))
            RaiseEvent KeyPress(keyAscii)
            VB6KeyArgs.Apply(e, keyAscii)
            MyBase.OnKeyPress(e)
        End Sub

    End Class

    ' VB6 key event arguments: KeyCode, Shift (1 shift, 2 ctrl, 4 alt) and KeyAscii, written back into the Windows Forms event.
    Friend NotInheritable Class VB6KeyArgs
        Public Shared Function ShiftOf(ByVal e As KeyEventArgs) As Short
            Dim s As Short = 0
            If e.Shift Then s = s Or 1S
            If e.Control Then s = s Or 2S
            If e.Alt Then s = s Or 4S
            Return s
        End Function

        Public Shared Sub Apply(ByVal e As KeyPressEventArgs, ByVal keyAscii As Short)
            If keyAscii = 0 Then
                e.Handled = True
            ElseIf keyAscii <> AscW(e.KeyChar) Then
                e.KeyChar = ChrW(keyAscii)
            End If
        End Sub
    End Class

End Namespace
