Imports System.Windows.Forms

Namespace CRDirList80

    ''' <summary>
    ''' Folder chooser: Show opens the folder dialog at CR_Diretorio; a confirmed choice replaces
    ''' CR_Diretorio (without the closing backslash), a cancelled one leaves it as it was.
    ''' </summary>
    Public Class DirList
        Inherits VBLibrary.VB6UserControl

        Private mDiretorio As String = ""
        Private mInvisivel As Boolean

        Public Property CR_Diretorio() As String
            Get
                Return mDiretorio
            End Get
            Set(ByVal value As String)
                mDiretorio = If(value, "")
            End Set
        End Property

        Public Property InvisibleAtRuntime() As Boolean
            Get
                Return mInvisivel
            End Get
            Set(ByVal value As Boolean)
                mInvisivel = value
                Me.Visible = Not value
            End Set
        End Property

        Public Shadows Sub Show()
            Using dlg As New FolderBrowserDialog()
                dlg.Description = "Selecione o diretório"
                dlg.SelectedPath = mDiretorio
                If dlg.ShowDialog(Me.FindForm()) = DialogResult.OK Then
                    mDiretorio = dlg.SelectedPath.TrimEnd("\"c, "/"c)
                End If
            End Using
        End Sub

    End Class

End Namespace
