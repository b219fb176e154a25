Namespace CRErro80

    ''' <summary>
    ''' Error and message manager of the programs (CR77Lib.oErr): numbered errors, runtime
    ''' errors with Abort/Retry/Ignore, catalogue messages and a modeless "please wait" note.
    ''' </summary>
    Public Class CRGerenciadorDeErros
        Inherits CRErro

        Private mFrmAguarde As Form

        Public ReadOnly Property eCritical As Integer
            Get
                Return MsgBoxStyle.Critical
            End Get
        End Property

        Public ReadOnly Property eInformation As Integer
            Get
                Return MsgBoxStyle.Information
            End Get
        End Property

        ''' <summary>
        ''' Runtime error: shows it with Abort/Retry/Ignore unless pEstilo names other buttons, and
        ''' returns 3 (abort), 4 (retry: the caller runs the statement again) or 5 (resume next).
        ''' </summary>
        Public Function CR_TrataErros(ByVal pCod As Integer, ByVal pDescr As String, Optional ByVal pEstilo As Integer = 0, Optional ByVal pOnde As String = "") As Short
            If (pEstilo And 7) = 0 Then pEstilo = pEstilo Or MsgBoxStyle.AbortRetryIgnore
            If (pEstilo And &H70) = 0 Then pEstilo = pEstilo Or MsgBoxStyle.Critical
            Return CR_ExibeErros(pCod, pDescr, pEstilo, pOnde, 0)
        End Function

        ''' <summary>Catalogue message pCodMsg with MsgBox style pEstilo and title pTitulo; returns the button.</summary>
        Public Function CR_Msg(ByVal pCodMsg As Integer, ByVal pEstilo As Integer, Optional ByVal pTitulo As String = "") As Short
            Dim sTexto As String = CRCatalogo.Texto(pCodMsg)
            If sTexto = "" Then sTexto = "Mensagem " & pCodMsg & "."
            If Trim(pTitulo & "") = "" Then pTitulo = TITULO_PADRAO
            Return CShort(MsgBox(sTexto, CType(pEstilo, MsgBoxStyle), pTitulo))
        End Function

        ''' <summary>Shows a modeless note (e.g. "Processando ...") until CR_HideStaticMsg.</summary>
        Public Sub CR_ShowStaticMsg(ByVal pTexto As String)
            CR_HideStaticMsg("")
            mFrmAguarde = New Form With {
                .Text = TITULO_PADRAO, .FormBorderStyle = FormBorderStyle.FixedDialog, .ControlBox = False,
                .StartPosition = FormStartPosition.CenterScreen, .Size = New Size(420, 110),
                .ShowInTaskbar = False, .TopMost = True}
            mFrmAguarde.Controls.Add(New Label With {.Text = pTexto, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
            mFrmAguarde.Show()
            Application.DoEvents()
        End Sub

        Public Sub CR_HideStaticMsg(ByVal pTexto As String)
            If mFrmAguarde IsNot Nothing Then
                mFrmAguarde.Close()
                mFrmAguarde.Dispose()
                mFrmAguarde = Nothing
            End If
        End Sub

    End Class

End Namespace
