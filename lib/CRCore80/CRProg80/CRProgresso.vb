Namespace CRProg80

    ''' <summary>
    ''' Modeless progress window of long runs (CR77Lib.oProgresso): opened by the first
    ''' CR_SetProgresso, closed by CR_Termina. CR_SetProgresso answers True once the user has
    ''' pressed Interromper (only offered when CR_iPermiteInterromper).
    ''' </summary>
    Public Class CRProgresso

        Private mFrm As FrmProgresso

        Public Property CR_iAtivaGlobal As Boolean
        Public Property CR_iPermiteInterromper As Boolean = True
        Public Property CR_iTituloJanela As String = ""
        Public Property CR_iTituloProcesso As String = ""

        ''' <summary>Percentage of the global bar (shown when CR_iAtivaGlobal).</summary>
        Public WriteOnly Property CR_iPercGlobal As Short
            Set(ByVal value As Short)
                Janela().pbGlobal.Value = Math.Max(0, Math.Min(100, CInt(value)))
            End Set
        End Property

        Private Function Janela() As FrmProgresso
            If mFrm Is Nothing OrElse mFrm.IsDisposed Then
                mFrm = New FrmProgresso
                mFrm.Show()
            End If
            Return mFrm
        End Function

        ''' <summary>Shows pTexto and pPerc percent; True when the user asked to interrupt.</summary>
        Public Function CR_SetProgresso(ByVal pTexto As String, ByVal pPerc As Object) As Boolean
            Dim f As FrmProgresso = Janela()
            f.Text = CR_iTituloJanela
            f.lblProcesso.Text = CR_iTituloProcesso
            f.lblTexto.Text = "" & pTexto
            f.pbParcial.Value = CInt(Math.Max(0, Math.Min(100, Val("" & pPerc))))
            f.pbGlobal.Visible = CR_iAtivaGlobal
            f.cmdCancela.Visible = CR_iPermiteInterromper
            Application.DoEvents()
            Return CR_iPermiteInterromper AndAlso f.Cancelado
        End Function

        Public Sub CR_Termina()
            If mFrm IsNot Nothing Then
                mFrm.Close()
                mFrm.Dispose()
                mFrm = Nothing
            End If
        End Sub

    End Class

End Namespace
