Option Strict Off
Option Explicit On

''' <summary>Questions about the other programs running on this machine.</summary>
Friend Module CR77LibWAPI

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

End Module
