Imports VBLibrary

''' <summary>
''' The program's main window as the other windows reach it (FMDI), centring of child windows and
''' the progress window.
''' </summary>
Friend Module CR77LibView

    ''' <summary>The program's MDI window (each program's own MDI form: its menus are read late-bound).</summary>
    Public FMDI As Object

    ''' <summary>
    ''' Keeps pForm as the program's main window, shows the user in its title, starts its
    ''' access-control check (Timer1) at one a minute (a main window without Timer1 has none) and
    ''' logs out (frees the station's seat) once the window has closed.
    ''' </summary>
    Public Sub CR_s76SetMDI(ByVal pForm As Object)
        On Error Resume Next
        FMDI = pForm
        If Trim(HSIS.UsrNome & "") <> "" Then
            pForm.Text = pForm.Text & " - " & HSIS.UsrNome
        End If
        AddHandler CType(pForm, System.Windows.Forms.Form).FormClosed, AddressOf CR_s77LogOut
        pForm.Timer1.Interval = 60000
    End Sub

    ''' <summary>Screen (0, 1) the main window lies on, kept by the main window.</summary>
    Public FMDINroTela As Short

    ''' <summary>
    ''' Background of the main window: Bin\FUNDO&lt;pCustomID&gt;.JPG of the system folder for a
    ''' customised installation, else Bin\FUNDO.JPG; none when the file is not there.
    ''' </summary>
    Public Sub CR_s76SetaImgFundo(ByVal pCustomID As String)
        On Error Resume Next
        Dim sArq As String = HSIS.DiretorioRoot & "Bin\FUNDO" & Trim(pCustomID & "") & ".JPG"
        If FMDI Is Nothing Then Exit Sub
        If VB6Methods.Dir6(sArq, FileAttribute.Normal) = "" Then sArq = HSIS.DiretorioRoot & "Bin\FUNDO.JPG"
        If VB6Methods.Dir6(sArq, FileAttribute.Normal) <> "" Then
            FMDI.BackgroundImage = VB6Methods.LoadPicture6(sArq)
        End If
    End Sub

    ''' <summary>Centres pForm in the main window (on the screen when there is none).</summary>
    Public Sub CR_s76CenterForm(ByVal pForm As Object)
        On Error Resume Next
        If FMDI Is Nothing Then
            pForm.Left = (VisualBasic6_Support.Screen6.Width - pForm.Width) / 2
            pForm.Top = (VisualBasic6_Support.Screen6.Height - pForm.Height) / 2
        Else
            pForm.Left = (FMDI.ScaleWidth - pForm.Width) / 2
            pForm.Top = (FMDI.ScaleHeight - pForm.Height) / 2
        End If
    End Sub

    ''' <summary>
    ''' Progress window: modes 0 and 2 open it at 0% (2 without interruption), other modes report
    ''' pPerc. Errors leave the result False.
    ''' </summary>
    Public Function CR_fSetProgresso(ByVal pCap As String, ByVal pModo As Short, ByVal pProc As String, Optional ByVal pTitulo As String = "", Optional ByVal pPerc As Short = 0) As Boolean
        On Error Resume Next
        With oProgresso
            .CR_iTituloJanela = pCap
            .CR_iTituloProcesso = pTitulo
            If pModo = 0 Or pModo = 2 Then
                If pModo = 2 Then .CR_iPermiteInterromper = False
                CR_fSetProgresso = .CR_SetProgresso(pProc, 0)
            Else
                CR_fSetProgresso = .CR_SetProgresso(pProc, pPerc)
            End If
        End With
    End Function

End Module
