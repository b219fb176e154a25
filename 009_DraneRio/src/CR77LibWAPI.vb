Option Strict Off
Option Explicit On

''' <summary>
''' Questions about the machine that the program asks the Windows API elsewhere: other programs
''' running, the clock in milliseconds and when the user last used keyboard or mouse. They are
''' answered here with .NET, which Mono also runs: the last input is the last one the program's own
''' windows received (counted from the first question on).
''' </summary>
Friend Module CR77LibWAPI

    Private mUltimaEntrada As Integer = Environment.TickCount
    Private mFiltro As FiltroEntrada

    ''' <summary>Notes the time of each keyboard or mouse message of the program's windows.</summary>
    Private Class FiltroEntrada
        Implements System.Windows.Forms.IMessageFilter

        Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
            ' WM_KEYFIRST..WM_KEYLAST (&H100-&H109) and WM_MOUSEFIRST..WM_MOUSELAST (&H200-&H20E).
            If (m.Msg >= &H100 And m.Msg <= &H109) Or (m.Msg >= &H200 And m.Msg <= &H20E) Then mUltimaEntrada = Environment.TickCount
            Return False
        End Function
    End Class

    ''' <summary>True when a program whose main window has the title pTitulo is running.</summary>
    Public Function CR_f76Executando(ByVal pTitulo As String) As Boolean
        On Error Resume Next
        CR_f76Executando = False
        For Each oProc As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
            If String.Equals(oProc.MainWindowTitle, pTitulo, StringComparison.OrdinalIgnoreCase) Then
                CR_f76Executando = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>Milliseconds since the system started.</summary>
    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function

    ''' <summary>Fills dwTime with the tick count of the last keyboard or mouse input.</summary>
    Public Function GetLastInputInfo(ByRef plii As LASTINPUTINFO) As Boolean
        If mFiltro Is Nothing Then
            mFiltro = New FiltroEntrada
            System.Windows.Forms.Application.AddMessageFilter(mFiltro)
        End If
        plii.dwTime = mUltimaEntrada
        Return True
    End Function

End Module
