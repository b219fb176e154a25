' Starts the program: builds a major.minor version string, reads the system and temp folders from
' the registry subkey for that version, makes both end in a backslash, sets the help file, then
' shows the main MDI form.
Option Strict Off
Option Explicit On

Module DCMAIN

<STAThread()> _
Public Sub MAIN()
	
	On Error Resume Next
	
	I_sVersao = CStr(VisualBasic6_Support.App6.Major) & "." & CStr(VisualBasic6_Support.App6.Minor)
	
	System.Windows.Forms.Application.EnableVisualStyles()
	
	With oRegistry
		.CR_HKEY = 2
		.CR_PermanentKey = "SOFTWARE"
		.CR_SubKey = "Mitadex\" & I_sVersao
		I_sSisPath = .CR_LeValor("Aplicativo", "DirSistema")
		
		' An empty system folder means nothing is registered for this version, so startup ends
		' before any form opens.
		If I_sSisPath = "" Then
			MsgBox("Versão 8.0 do Mitadex não está instalada!", MsgBoxStyle.Critical, "Inicialização")
			Exit Sub
		End If
		
		I_sTmpPath = .CR_LeValor("Aplicativo", "DirTemp")
		
		If Right(I_sSisPath, 1) <> "\" Then
			I_sSisPath = I_sSisPath & "\"
		End If
		
		' Temp falls back to the system folder, which already ends in a backslash.
		If I_sTmpPath = "" Then
			I_sTmpPath = I_sSisPath
		End If
		If Right(I_sTmpPath, 1) <> "\" Then
			I_sTmpPath = I_sTmpPath & "\"
		End If
		
		VisualBasic6_Support.App6.HelpFile = I_sSisPath & "help\DBDic77.chm"
		
		I_TipoPessoaDefault = .CR_LeValor("Aplicativo", "TipoPessoaDefault")
		If I_TipoPessoaDefault <> "" Then
			CType(MDIDicionario.mnuArqOpc(5), ToolStripMenuItem).Enabled = False
			CType(MDIDicionario.mnuArqOpc(6), ToolStripMenuItem).Enabled = False
		End If
		
	End With
	
	'modo do formato ano - mês - dias  ->  yy-mm-dd ou yyyy-mm-dd
	oLib.CR_MascaraData = "mm/dd/yyyy"
	
	MDIDicionario.Show()
	
End Sub
End Module
