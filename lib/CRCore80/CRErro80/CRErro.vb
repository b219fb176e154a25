Namespace CRErro80

    ''' <summary>
    ''' Error display: shows a numbered error with the catalogue text of its number, the caller's
    ''' description and where it happened, and returns the button pressed (a MsgBoxResult value).
    ''' </summary>
    Public Class CRErro

        Public Const TITULO_PADRAO As String = "Mitadex"

        ''' <summary>
        ''' pCod: catalogue number (pModo 1, or numbers from 1000 up) or a runtime error number.
        ''' pEstilo: MsgBox style (16 critical, 64 information, 292 Yes/No...); 0 gives
        ''' Abort/Retry/Ignore, as the callers that answer 4 (retry) and 5 (resume next) expect.
        ''' </summary>
        Public Function CR_ExibeErros(ByVal pCod As Integer, Optional ByVal pDescr As String = "", Optional ByVal pEstilo As Integer = vbCritical, Optional ByVal pOnde As String = "", Optional ByVal pModo As Short = 0) As Short
            Dim sTexto As String = ""
            Dim sCat As String = CRCatalogo.Texto(pCod)

            If sCat <> "" AndAlso (pModo <> 0 OrElse pCod >= 1000 OrElse Trim(pDescr & "") = "") Then
                sTexto = sCat
            End If
            If Trim(pDescr & "") <> "" Then
                If sTexto <> "" Then sTexto = sTexto & vbNewLine
                sTexto = sTexto & pDescr
            End If
            If sTexto = "" Then sTexto = "Erro não catalogado."
            If pCod <> 0 Then sTexto = "Erro " & pCod & ": " & sTexto
            If Trim(pOnde & "") <> "" Then sTexto = sTexto & vbNewLine & vbNewLine & "Onde: " & pOnde

            If pEstilo = 0 Then pEstilo = MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical
            Return CShort(MsgBox(sTexto, CType(pEstilo, MsgBoxStyle), TITULO_PADRAO))
        End Function

    End Class

End Namespace
