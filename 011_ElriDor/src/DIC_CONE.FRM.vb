' Lets the user choose a database type and an ODBC data source, enter a user ID and password when
' needed, and open an ADO connection kept in the shared ICNX object. On load, the type list is
' filled and DSN names are read from the registry. Picking a type sets ICNX.BDTipo and enables the
' credentials for any type but index 0. Picking a DSN enables the open button, which builds the
' connection string, opens the connection, records the database name and path, and then clicks the
' toolbar's locate button. Launching the ODBC administrator sets lfDSNAlterado, so the DSN list
' reloads the next time its combo gets focus.
Imports System.ComponentModel
Imports VBLibrary
Imports VBLibrary.VB6Methods

Friend Class DIC_ConexaoIndep
	
	Inherits VBLibrary.VB6Form
	
'-----------------------------------------------------------------------------
'   Variáveis locais
'-----------------------------------------------------------------------------
    Private lfDSNAlterado As Boolean
    Private lfLoading As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

'-----------------------------------------------------------------------------
'   Trata o evento Click da caixa ccombo que tem a relação de DNS
'-----------------------------------------------------------------------------
Private Sub cbDSN_Click() Handles cbDSN.Click

	' Errors from the assignment or from SetFocus are ignored, and the open button then stays as
	' set.
	On Error Resume Next
	
	cmdAbreBD.Enabled = False 
	If cbDSN.ListCount = 0 Then 
		Exit Sub
	End If
	' Index 0 is the "Selecione um DSN" placeholder added by sLoadDSNs, so choosing it keeps the
	' open button disabled.
	If cbDSN.ListIndex = 0 Then 
		Exit Sub
	End If
	
	ICNX.DSN = Trim(cbDSN.Text)
	cmdAbreBD.Enabled = True 
	cmdAbreBD.SetFocus
	
End Sub

Private Sub cbDSN_GotFocus() Handles cbDSN.GotFocus
	' Reloads only after the ODBC administrator was started, because DSNs may have been added or
	' removed there.
	If lfDSNAlterado = True Then 
        sLoadDSNs()
    End If
End Sub


Private Sub cmdAbreBD_Click() Handles cmdAbreBD.Click
    On Error GoTo L1
    '-----------------------------------------------------------------------------
    '   Critica se o usuário preencheu o usuário da conexão...
    '-----------------------------------------------------------------------------
    If ICNX.BDTipo > 0 Then
        ' These checks run only when BDTipo is above 0, which is any type but the first list
        ' entry; type 0 connects with the DSN alone.
        If Trim(txUserID.Text) = "" Then
            MsgBox6("Falta Identificação do usuário!", System.Windows.Forms.MessageBoxButtons.OK + System.Windows.Forms.MessageBoxIcon.Error, "Crítica")
            txUserID.SetFocus()
            Exit Sub
        End If

        If Trim(txUserPWD.Text) = "" Then
            MsgBox6("Falta Senha do usuário!", System.Windows.Forms.MessageBoxButtons.OK + System.Windows.Forms.MessageBoxIcon.Error, "Crítica")
            txUserPWD.SetFocus()
            Exit Sub
        End If
    End If
    '-----------------------------------------------------------------------------
    '   Abre o banco com o DSN selecionado
    '-----------------------------------------------------------------------------
    MousePointer = VBRUN.MousePointerConstants.vbHourglass
    '--- Desnecessário... ICNX.BDAberto foi declarado com valor False
    ICNX.BDAberto = False
    ' A new connection is created on every attempt, and BDAberto stays False unless Open succeeds.
    ICNX.Cnx = New ADODB.Connection
    '--- Guarda a string de conexão para o Microsoft Access ou para qualquer outro banco
    If ICNX.BDTipo = 0 Then
        ICNX.BDCnxStr = "DSN=" & ICNX.DSN
    Else
        ' For example, DSN "X", user "u" and password "p" give "DSN=X;UID=u;PWD=p". The text goes
        ' in untrimmed, although the checks above trimmed it.
        ICNX.BDCnxStr = "DSN=" & ICNX.DSN & ";UID=" & txUserID.Text & ";PWD=" & txUserPWD.Text
    End If
    With ICNX.Cnx
        .CursorLocation = ADODB.CursorLocationEnum.adUseClient
        ' In ADO, a timeout of 0 means the open waits without limit.
        .ConnectionTimeout = 0
        ' Microsoft SQLServer
        .ConnectionString = ICNX.BDCnxStr
        .Open()
    End With
    ICNX.BDAberto = True

    Call CRLibDicion.sSetBDDataFormat(ICNX.Cnx, ICNX.BDTipo)

    ' Replaces the text stored in cbBanco_Click with the I_vBDNome entry for the same index.
    ICNX.BDModelo = I_vBDNome.GetValue(ICNX.BDTipo)

    '--- BDNome virá armazenado sem as informações de path (Em 2012)
    With ICNX
        .BDNome = CRLibDicion.fGetDBQ(.Cnx.ConnectionString)
        ' BDNome is both input and output here, so the value read from the connection string is
        ' split into a name and a path.
        Call CRLibDicion.sExtraiPathNome(.BDNome, .BDNome, .BDPath)
    End With
L0:
    MousePointer = VBRUN.MousePointerConstants.vbDefault
    ' Resume L0 also reaches this line after an error, so the locate button is clicked even when
    ' the open failed.
    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBLocaliza)
    Exit Sub
L1:
    MsgBox6("(" & Err.Number & ")-" & Err.Description, System.Windows.Forms.MessageBoxButtons.OK + System.Windows.Forms.MessageBoxIcon.Error, "Abertura Conexão Independente")
    ICNX.BDAberto = False
    Resume L0
End Sub

Private Sub cmdAdmODBC_Click() Handles cmdAdmODBC.Click
    
    ' Shell returns without waiting, so the reload is deferred to the next focus of cbDSN.
    Shell("ODBCAd32.exe", AppWinStyle.NormalFocus)
    lfDSNAlterado = True 
End Sub

Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
	On Error GoTo L1
	Dim sCmd As String
	
	sCmd = Button.Key
	' Only the "SAI" key acts; any other key just resets the pointer.
	Select Case sCmd
		Case "SAI"
			Unload6(Me)
			Exit Sub
	End Select
L0: 
	MousePointer = VBRUN.MousePointerConstants.vbDefault
	Exit Sub
L1: 
	CRLibDicion.oErr.CR_ExibeErros(Err.Number, Err.Description, System.Windows.Forms.MessageBoxButtons.OK + System.Windows.Forms.MessageBoxIcon.Error, "Operação", 0)
	Resume L0
End Sub

Private Sub Form_Load() Handles MyBase.Load
	
	Top = (VisualBasic6_Support.Screen6.Height - Height) / 2
	Left = (VisualBasic6_Support.Screen6.Width - Width) / 2
	
	CRTBAR1.CR_MostraTitulo(CRLibDicion.gfMostraTitulo)
	CRTBAR1.CR_SetBarra("0")
	
	lfLoading = True
	
	' The list position becomes ICNX.BDTipo: Access 0, Oracle 1, SQL Server 2, PostgreSQL 3, SAP
	' HANA 4. Reordering the list changes both the credential rule and the I_vBDNome lookup.
	cbBanco.AddItem("Microsoft Access", -1)
	cbBanco.AddItem("Oracle", -1)
	cbBanco.AddItem("Microsoft SQL Server", -1)
	cbBanco.AddItem("PostgreSQL", -1)
	cbBanco.AddItem("SAP HANA", -1)
	' With no type selected, the credentials stay disabled until cbBanco_Click runs.
	cbBanco.ListIndex = -1
	If CRLibCnx.ICNX.BDFixaTipo = True Then
		cbBanco.Enabled = False
	End If
	cbDSN.Enabled = False 
	
	sLoadDSNs()
	
	lfLoading = False 
	ICNX.BDAberto = False 
	lfDSNAlterado = False 
	sSetaFrame(False)
End Sub

Private Sub sSetaFrame(ByVal pModo As Boolean)
	
	frIdentificacao.Enabled = pModo 
	txUserID.Enabled = pModo 
	txUserPWD.Enabled = pModo 
	lblUserID.Enabled = pModo 
	lblUserPWD.Enabled = pModo 
	
End Sub

Private Sub cbBanco_Click() Handles cbBanco.Click
	
	cbDSN.Enabled = True 
	' The list index is used directly as the type code.
	ICNX.BDTipo = cbBanco.ListIndex
	ICNX.BDModelo = cbBanco.Text
	If ICNX.BDTipo = 0 Then
		sSetaFrame(False)
	Else
		sSetaFrame(True)
	End If
	
End Sub

Private Sub sLoadDSNs()
	On Error GoTo L1
	Dim sRegVal As String
	Dim iKeyIdx As Short
	Dim sDSNName As String
	
	'-----------------------------------------------------------------------------
	'   Recarrega a relação de DSNs
	'-----------------------------------------------------------------------------
	sDSNName = ""
	Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
	
	cbDSN.Clear()
	' Every reload clears the credentials and disables opening until a DSN is picked again.
	frIdentificacao.Enabled = False 
	cmdAbreBD.Enabled = False 
	txUserID.Text = ""
	txUserPWD.Text = ""
	With CRLibDicion.oRegistry
		.CR_HKEY = CRRegMgr80.crEnumTipoHKEY.gREG_HKEY_LOCAL_MACHINE
		.CR_PermanentKey = "SOFTWARE"
		.CR_SubKey = "ODBC"
		cbDSN.AddItem("Selecione um DSN", -1)
		iKeyIdx = 0
		' When the key listing fails, the combo holds only the placeholder.
		If Not .CR_ListaChaves("ODBC.INI")  Then
		Else
			sDSNName = .CR_GetChave(iKeyIdx)
			' The loop stops at the first empty name, so indexes must be consecutive from 0.
			Do While sDSNName <> ""
				cbDSN.AddItem(sDSNName, -1)
				iKeyIdx = iKeyIdx + 1
				sDSNName = .CR_GetChave(iKeyIdx)
				DoEvents6()
			Loop 
		End If
	End With 
	cbDSN.Enabled = True 
	' JAN/95
	lfDSNAlterado = False 
L0: 
	' This runs on success and on error alike, leaving the placeholder selected.
	cbDSN.ListIndex = 0 
	Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	Exit Sub
L1: 
	MsgBox6("(" & Err.Number & ")-" & Err.Description, System.Windows.Forms.MessageBoxButtons.OK + System.Windows.Forms.MessageBoxIcon.Error, "Carga das Fontes de Dados")
	Resume L0
End Sub


Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    DIC_Login = Nothing
End Sub


Private Sub txUserID_KeyPress(ByRef KeyAscii As Short) Handles txUserID.KeyPress
    ' Enter (13) moves focus to the password box, and Enter there moves it to the open button.
    If KeyAscii = 13 Then
        txUserPWD.SetFocus()
    End If
End Sub

Private Sub txUserPWD_KeyPress(ByRef KeyAscii As Short) Handles txUserPWD.KeyPress
    If KeyAscii = 13 Then
        cmdAbreBD.SetFocus()
    End If
End Sub

End Class
