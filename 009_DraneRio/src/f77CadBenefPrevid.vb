' Maintains benefit records per person: a tree lists beneficiaries grouped by person, and one
' selected record is shown in editable fields. The shared object oCadBnfPrev is used both as a
' list cursor and as a single-record loader and saver. The selected record is keyed by lCodPessoa
' and iNroSeql. lfModoEdicao tracks the editing state and lfLoading stops the change handlers from
' reacting while code fills the fields. Form_Load must put the connection onto oCadBnfPrev before
' any query. Clicking a tree node parses its tag into the two keys and then presses EDITA, which
' loads the record through sMostraTela.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.Constants
Friend Class f77CadBenefPrevid
	Inherits VBLibrary.VB6Form
	''' <summary>
	''' Every operation sets properties on this object, calls a method and then reads the results
	''' and Retorno from the same properties. Listing and loading a single record therefore share
	''' its state.
	''' </summary>
	Dim oCadBnfPrev As New o77CadBenefPrevid
	''' <summary>
	''' True while code fills or clears fields, so the *_Change handlers do not switch the form into
	''' edit mode.
	''' </summary>
	Dim lfLoading As Boolean
	Dim lfTbVz As Short 'recebe retorno da chamada da Toobar
	''' <summary>
	''' Holds the node most recently added to the tree.
	''' </summary>
	Dim LWMatrItem As VB6Node
	''' <summary>
	''' Receives return codes from message boxes and the error handler.
	''' </summary>
	Dim X As Short
	''' <summary>
	''' Key of the current person node, "P" followed by CodPessoa, used as the parent key for that
	''' person's benefit nodes.
	''' </summary>
	Dim K As String = ""
	Dim L As String = ""
	''' <summary>
	''' 0 means no pending change, 1 means a new record is being included, and 2 means an existing
	''' record was changed. It is set by INCLUI and by the change handlers, and reset by save,
	''' cancel and node clicks.
	''' </summary>
	Dim lfModoEdicao As Short
	''' <summary>
	''' Person key of the selected record. It is set by the tree tag or by the selector's Resposta
	''' event and is read by sMostraTela, sSalva and the delete branch.
	''' </summary>
	Dim lCodPessoa As Integer
	Dim iNroSeql As Short
	''' <summary>
	''' 0 stands for "TODAS" (all branches) and is sent as the branch filter on the next search.
	''' </summary>
	Dim iNroFilial As Short
	''' <summary>
	''' Both CPF values are filled by CR_fGetMascEdicao in Form_Load, and the mask is applied to
	''' txeCPF.
	''' </summary>
	Dim CPFFormat As String = ""
	Dim CPFMask As String = ""

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		opOrdem = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opOrdem_001, opOrdem_000})
		opDtEnq = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opDtEnq_002, opDtEnq_001, opDtEnq_000})
		Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000, Label1_001})
		Label2 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label2_001, Label2_000})
		cmdPLst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPLst_001, cmdPLst_000})
		Me.ObjectIsInitializing = False
	End Sub
	
	''' <summary>
	''' Clears the fields with lfLoading set so the change handlers stay idle. Delete is disabled
	''' because no record is selected afterwards.
	''' </summary>
	Private Sub sLimpaTela()
		
		lfLoading = True
		CRMATR1.CR_Reset()
		txTipoBenef.Text = ""
		lblNomeBenef.Caption = ""
		txNroSeq.Text = ""
		txNroBenef.Text = ""
		txVlrBenef.Text = ""
		txeDataInicio.Text = ""
		txeCPF.Text = ""
		txPenMorteIdQuota.Text = ""
		txeDataAlteracao.Text = ""
		txeDataFim.Text = ""
		txMotivoFim.Text = ""
		lblMotivoCessacao.Caption = ""
		CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crEXCLUI, CRToolBar80.crEnumTBBotaoStatus.crDESABILITADO)
		lfLoading = False
		
	End Sub
	
	''' <summary>
	''' Loads one record keyed by lCodPessoa/iNroSeql, with TotalSet False. When Retorno is 0 it
	''' fills the fields and locks the person selector so an existing record cannot be moved to
	''' another person; otherwise it clears the form.
	''' </summary>
	Private Sub sMostraTela()
		
		On Error Resume Next
		
		Dim o As o77CadBenefPrevid
		o = oCadBnfPrev

		o.CodPessoa = lCodPessoa
		o.NroSeqlBenef = iNroSeql
		o.TotalSet = False
		o.MontaSet()

		If o.Retorno = 0 Then
			lfLoading = True
			frBenef.Enabled = True

			CRMATR1.CR_SetPessoa(lCodPessoa)
			CRMATR1.CR_iBloqueado = True

			txTipoBenef.Text = o.TipoBenef
			' The description comes from characteristic table "TPBNPRPP", the same table picklist
			' index 0 uses, so the label matches what the picklist would return.
			lblNomeBenef.Caption = oModObj.CR_fGetDescrCarac("TPBNPRPP", VB6SpecialMethods.ByVal6(o.TipoBenef))
			txNroSeq.Text = CStr(o.NroSeqlBenef)
			txNroBenef.Text = o.NroBenef
			' For example, 1234.5 is shown as 1,234.50, using the locale's separators.
			txVlrBenef.Text = VB6Methods.Format6(o.VlrBenef, "#,###,##0.00", 0, 0)
			txeDataInicio.Text = VB6Methods.Format6(o.DataInicio, "dd/mm/yyyy", 0, 0)

			txeCPF.Text = o.PenMorteCpfInst
			txPenMorteIdQuota.Text = o.PenMorteIdQuota

			txeDataAlteracao.Text = VB6Methods.Format6(o.DataAlteracao, "dd/mm/yyyy", 0, 0)
			txeDataFim.Text = VB6Methods.Format6(o.DataFim, "dd/mm/yyyy", 0, 0)
			txMotivoFim.Text = o.MotivoFim
			lblMotivoCessacao.Caption = oModObj.CR_fGetDescrCarac("TPCEBNPR", VB6SpecialMethods.ByVal6(o.MotivoFim))

			frBenef.Enabled = True
			lfLoading = False
		
		Else
			sLimpaTela()
		
		End If
		
		o = Nothing
		
	End Sub
	
	''' <summary>
	''' True means there are pending changes, so Save and Cancel are enabled and Include is
	''' disabled; False reverses all three.
	''' </summary>
	Private Sub sSetBotoesEdit(ByVal pModo As Boolean)
		
		If pModo Then
			CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crSALVA, CRToolBar80.crEnumTBBotaoStatus.crNORMAL)
			CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crCANCELA, CRToolBar80.crEnumTBBotaoStatus.crNORMAL)
			CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crINCLUI, CRToolBar80.crEnumTBBotaoStatus.crDESABILITADO)
		Else
			CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crSALVA, CRToolBar80.crEnumTBBotaoStatus.crDESABILITADO)
			CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crCANCELA, CRToolBar80.crEnumTBBotaoStatus.crDESABILITADO)
			CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crINCLUI, CRToolBar80.crEnumTBBotaoStatus.crNORMAL)
		End If

	End Sub
	
	''' <summary>
	''' Validates the date filter, then rebuilds the tree. Root "R" holds one node per person, and
	''' each person holds one child per benefit. A benefit node's tag has the form
	''' "%&lt;seq&gt;$&lt;person&gt;", which LWMatr_NodeClick parses.
	''' </summary>
	Private Sub o_CarregaMatriculas()
		Dim L_Base As String
		Dim M_Base As String
		
		L_Base = ""
		M_Base = ""
		
		On Error GoTo LTrataErro
		
		' Not binds tighter than And, so this reads (no valid start) And (valid end). The two
		' dates must be given together. When both are empty, every check is skipped and no date
		' filter is applied.
		If Not VB6Methods.IsDate6(txeDataSelInicio.Text) And VB6Methods.IsDate6(txeDataSelFinal.Text) Then
			X = oErr.CR_Msg(22, 64, "Crítica") '"Data incial"
			txeDataSelInicio.SetFocus()
			Exit Sub
		ElseIf VB6Methods.IsDate6(txeDataSelInicio.Text) And Not VB6Methods.IsDate6(txeDataSelFinal.Text) Then
			X = oErr.CR_Msg(22, 64, "Crítica") '"Data fnal"
			txeDataSelFinal.SetFocus()
			Exit Sub
		ElseIf VB6Methods.IsDate6(txeDataSelInicio.Text) Then
			' Day difference from start to end. A negative value means the end date is before the
			' start, e.g. start 10/05 and end 01/05 gives -9.
			If VB6VariantMethods.DateDiff6("d", txeDataSelInicio.Text, txeDataSelFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
				X = oErr.CR_Msg(238, 16, "Crítica")
				txeDataSelInicio.SetFocus()
				Exit Sub
			End If
		End If

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		Call sLimpaTela()
		With LWMatr
			Call .Nodes.Clear()
			.Style = MSComctlLib.TreeStyleConstants.tvwTreelinesPlusMinusPictureText
			.Indentation = 2
			.LabelEdit = MSComctlLib.LabelEditConstants.tvwManual
			.ImageList = CR77LibView.FMDI.ImageList1
			' Every person node is added with "R" as parent, so this key must exist before the
			' loop runs.
			LWMatrItem = .Nodes.Add(Nothing, MSComctlLib.TreeRelationshipConstants.tvwNext, "R", "Beneficiários", 0, 0)
			LWMatrItem.Image = 10
			LWMatrItem.Expanded = True
		End With

		With oCadBnfPrev
			.CodEmpresa = HSIS.CodEmpresa
			.NroFilial = iNroFilial

			' The first order option sends OrdemSet 1 and anything else sends 2.
			If opOrdem.Item(0).Value Then
				.OrdemSet = 1
			Else
				.OrdemSet = 2
			End If

			' An empty ClipText means the mask has no digits typed, so an empty string is sent
			' instead of the bare mask literals.
			.DataSelInicio = If(txeDataSelInicio.ClipText = "", "", txeDataSelInicio.FormattedText)
			.DataSelFinal = If(txeDataSelFinal.ClipText = "", "", txeDataSelFinal.Text)

			If opDtEnq.Item(0).Value Then
				.TipoEnquadramento = 1
			ElseIf opDtEnq.Item(1).Value Then
				.TipoEnquadramento = 2
			Else
				.TipoEnquadramento = 3
			End If

			' With TotalSet True the results are read as a sequence: the first row is available
			' after MontaSet and each further row after LeProximo, until Retorno is non-zero.
			.TotalSet = True
			Call .MontaSet()

			' If not even the first row comes back, the tree keeps only its root.
			If .Retorno <> 0 Then
				Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
		End With

		L = ""
		Dim wOld_CodPessoa As Integer
		' Rows are grouped by comparing each CodPessoa with the previous one, starting from 0.
		' Rows of one person must arrive adjacent, or the same person key would be added twice.
		While True
			If oCadBnfPrev.CodPessoa <> wOld_CodPessoa Then
				K = "P" & oCadBnfPrev.CodPessoa
				LWMatrItem = LWMatr.Nodes.Add("R", MSComctlLib.TreeRelationshipConstants.tvwChild, K, oCadBnfPrev.NroMatrExterno & " - " & oCadBnfPrev.NomeExtenso, 0, 0)
				LWMatrItem.Tag = CStr(oCadBnfPrev.CodPessoa)
				LWMatrItem.Image = 11
				LWMatrItem.Expanded = True
				L = VB.Left(oCadBnfPrev.NomeExtenso, 10)
				wOld_CodPessoa = oCadBnfPrev.CodPessoa
			End If

			L_Base = K
			' For example, person 123 with sequence 2 gets key "P123@2" and tag "%2$123".
			M_Base = L_Base & "@" & CStr(oCadBnfPrev.NroSeqlBenef)

			LWMatrItem = LWMatr.Nodes.Add(L_Base, MSComctlLib.TreeRelationshipConstants.tvwChild, M_Base, oCadBnfPrev.NroSeqlBenef & "   " & oCadBnfPrev.TipoBenef & "-" & oModObj.CR_fGetDescrCarac("TPBNPRPP", VB6SpecialMethods.ByVal6(oCadBnfPrev.TipoBenef)), 0, 0)
			LWMatrItem.Tag = "%" & oCadBnfPrev.NroSeqlBenef & "$" & oCadBnfPrev.CodPessoa
			LWMatrItem.Image = 12
			LWMatrItem.Expanded = True

			oCadBnfPrev.LeProximo()

			If oCadBnfPrev.Retorno <> 0 Then
				Exit While
			End If
		End While
		
		' lfLoading is still True during the initial search from Form_Load, so focus is only moved
		' on later searches.
		If Not lfLoading Then
			LWMatr.SetFocus()
		End If
		Call sSetBotoesEdit(False)
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
' A return of 5 from CR_TrataErros resumes at the statement after the error. Otherwise the cursor
' is restored and the method leaves.
LTrataErro: 
		
		X = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Lista Beneficiários")
		If X = 5 Then
			Resume Next
		End If
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		Resume
		
	End Sub
	
	''' <summary>
	''' "TODAS" maps to branch 0. Any other item uses its ItemData as the branch number.
	''' </summary>
	Private Sub cbFilial_Click() Handles cbFilial.Click
		If cbFilial.Text = "TODAS" Then
			iNroFilial = 0
		Else
			iNroFilial = cbFilial.ItemData(cbFilial.ListIndex)
		End If
		
	End Sub
	
	Private Sub CmdBusca_Click() Handles cmdBusca.Click
		
		Call o_CarregaMatriculas()
		
	End Sub
	
	''' <summary>
	''' Index 0 opens benefit types and index 1 opens cessation reasons. PL1.Indice carries the
	''' index back to PL1_Change so the result reaches the right field.
	''' </summary>
	Private Sub cmdPlst_Click(ByRef Index As Short)
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		PL1.DBClasse = (HSIS.BDClasse)
		PL1.DBConexao = (HSIS.BDConexao)
		PL1.Indice = Index
		
		Select Case Index
			Case 0
				PL1.Tipo = CRPLst80.crEnumTipoPickList.STKWHERE
				PL1.Titulo = "Tipos de Benefícios"
				PL1.Sql = "TPBNPRPP"
			Case 1
				PL1.Tipo = CRPLst80.crEnumTipoPickList.STKWHERE
				PL1.Titulo = "Motivos de Cessação de Benefícios"
				PL1.Sql = "TPCEBNPR"
		End Select
		Call PL1.Ativa()
		
	End Sub
	
	''' <summary>
	''' Checks the update privilege, then runs the validations in order. The first one that fails
	''' shows its message, focuses the field and stops. When all pass, the fields are copied into
	''' the object and saved with the current lfModoEdicao.
	''' </summary>
	Private Sub sSalva()
		Dim CodigoMatricula As Integer
		
		If Not CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.crATUALIZACAO, 0) Then
			Exit Sub
		End If
		
		On Error Resume Next
		
		' 0 means no person was chosen in the selector or the tree.
		If lCodPessoa <= 0 Then
			Call oErr.CR_Msg(289, 16, "Crítica")
			
		ElseIf Trim(txTipoBenef.Text) = "" Then 
			Call oErr.CR_Msg(24, 16, "Crítica")
			cmdPLst.Item(0).SetFocus()

		ElseIf Trim(txNroBenef.Text) = "" Then
			Call oErr.CR_Msg(24, 16, "Crítica")
			txNroBenef.SetFocus()

		ElseIf Not VB6Methods.IsNumeric6(txVlrBenef.Text) Then
			Call oErr.CR_Msg(24, 64, "Crítica")
			txVlrBenef.SetFocus()

		ElseIf Not VB6Methods.IsDate6(txeDataInicio.FormattedText) Then
			Call oErr.CR_Msg(22, 16, "Crítica")
			txeDataInicio.SetFocus()

		Else
			' The CPF is optional but never silently accepted. Invalid check digits or an empty
			' field both ask for confirmation, and only answer 6 (Yes) continues.
			If txeCPF.ClipText <> "" Then
				If Not oLib.CR_fCalcDgCPF(txeCPF.ClipText) Then
					If oErr.CR_Msg(276, 292, "Confirmação de Parâmetros") = 6 Then
					Else
						txeCPF.SetFocus()
						Exit Sub
					End If
				End If
			Else
				If oErr.CR_Msg(276, 292, "Confirmação de Parâmetros") = 6 Then
				Else
					txeCPF.SetFocus()
					Exit Sub
				End If
			End If


			If txeDataAlteracao.ClipText <> "" Then
				If Not VB6Methods.IsDate6(txeDataAlteracao.FormattedText) Then
					Call oErr.CR_Msg(22, 16, "Crítica")
					txeDataAlteracao.SetFocus()
					Exit Sub
				End If
			End If

			If txeDataFim.ClipText <> "" Then
				If Not VB6Methods.IsDate6(txeDataFim.FormattedText) Then
					Call oErr.CR_Msg(22, 16, "Crítica")
					txeDataFim.SetFocus()
					Exit Sub
				End If
			End If

			' End date and end reason must be given together. A reason without a date sends focus
			' to the date field.
			If txeDataFim.ClipText <> "" Then
				If Trim(txMotivoFim.Text) = "" Then
					Call oErr.CR_Msg(24, 16, "Crítica")
					cmdPLst.Item(1).SetFocus()
					Exit Sub
				End If
			Else
				If Trim(txMotivoFim.Text) <> "" Then
					Call oErr.CR_Msg(24, 16, "Crítica")
					txeDataFim.SetFocus()
					Exit Sub
				End If
			End If

			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

			With oCadBnfPrev
				.CodPessoa = lCodPessoa
				.TipoBenef = txTipoBenef.Text
				' The sequence comes from the loaded record, or from ProximoRegistro when a person
				' is chosen during an include.
				.NroSeqlBenef = CShort(txNroSeq.Text)
				.NroBenef = txNroBenef.Text
				.VlrBenef = CDbl(txVlrBenef.Text)
				.DataInicio = txeDataInicio.FormattedText

				.PenMorteCpfInst = txeCPF.ClipText
				.PenMorteIdQuota = txPenMorteIdQuota.Text

				' The optional dates are sent as empty strings unless they hold valid dates.
				.DataAlteracao = If(VB6Methods.IsDate6(txeDataAlteracao.FormattedText), txeDataAlteracao.FormattedText, "")
				.DataFim = If(VB6Methods.IsDate6(txeDataFim.FormattedText), txeDataFim.FormattedText, "")
				.MotivoFim = txMotivoFim.Text

				Call .BuscaChave()
				Call .Salva(lfModoEdicao)

				' A Retorno above 2 is shown to the user as a message code. Only 0 refreshes the
				' form, while 1 and 2 do neither.
				If .Retorno > 2 Then
					Call CR77Lib.oErr.CR_Msg((.Retorno), 16, "Salva")

				ElseIf .Retorno = 0 Then

					CodigoMatricula = CRMATR1.CR_oMatricula
					oAudit.CR_Registra("Convocação/Individual/Inclui/Edita/Matr:" & CodigoMatricula & " Nro.Seql.Benef./TipoBenef.: " & txNroSeq.Text & "/" & txTipoBenef.Text)

					iNroSeql = CShort(txNroSeq.Text)
					' Only an include needs the tree rebuilt to show the new node. An edit just
					' reloads the fields.
					If lfModoEdicao = 1 Then
						Call o_CarregaMatriculas()
					End If
					sMostraTela()
					sSetBotoesEdit(False)
					lfModoEdicao = 0
				End If

				' Runs after every save that got past validation, whatever Retorno was.
				Call oModObj.CR_f77CtrGerEventoAlt("S-2400")
			End With
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		End If
		
	End Sub
	
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		
		Dim wRet As Short = CShort(oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo))
		
	End Sub
	
	
	''' <summary>
	''' Raised by the person selector. During an include, the chosen person's next free benefit
	''' sequence is fetched into txNroSeq.
	''' </summary>
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		
		VB6Methods.DoEvents6()
		
		If Status Then
			lCodPessoa = CRMATR1.CR_oCodPessoa
			
			If lfModoEdicao = 1 Then
				oCadBnfPrev.CodPessoa = lCodPessoa
				txNroSeq.Text = CStr(oCadBnfPrev.ProximoRegistro())
			End If
		Else
			lCodPessoa = 0
		End If
		
	End Sub
	
	''' <summary>
	''' Dispatches on the toolbar button's key.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		Dim CodigoMatricula As Integer
		
		On Error GoTo LTrataErro
		
		Select Case Button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
				
			Case "INCLUI"
				If Not CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.crATUALIZACAO, 0) Then
					Exit Sub
				End If

				' The fields are cleared under lfLoading so they do not set mode 2. The mode then
				' becomes 1 and the person selector is unlocked for choosing.
				lfLoading = True

				frBenef.Enabled = True
				CRMATR1.CR_Reset()
				CRMATR1.CR_iBloqueado = False
				lCodPessoa = 0
				txTipoBenef.Text = ""
				lblNomeBenef.Caption = ""
				txNroSeq.Text = ""
				txNroBenef.Text = ""
				txVlrBenef.Text = ""
				txeCPF.Text = ""
				txPenMorteIdQuota.Text = ""
				txeDataInicio.Text = ""
				txeDataAlteracao.Text = ""
				txeDataFim.Text = ""
				txMotivoFim.Text = ""
				lblMotivoCessacao.Caption = ""

				frBenef.Enabled = True

				lfModoEdicao = 1

				sSetBotoesEdit(True)

				lfLoading = False

			Case "EDITA"
				' EDITA needs only the view privilege because it only reloads the record. Saving
				' checks the update privilege in sSalva.
				If Not CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.crVISUALIZACAO, 0) Then
					Exit Sub
				End If

				sMostraTela()

			Case "SALVA"
				Call sSalva()

			Case "EXCLUI"
				If Not CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.crEXCLUSAO, 0) Then
					Exit Sub
				End If

				' Delete is disabled before the confirmation. If the user declines it stays
				' disabled until the next node click enables it again.
				Call CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crEXCLUI, CRToolBar80.crEnumTBBotaoStatus.crDESABILITADO)

				If oErr.CR_Msg(12, 292, "Confirmação") <> 6 Then
					Exit Sub
				End If

				Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
				With oCadBnfPrev
					.CodPessoa = lCodPessoa
					' Val turns non-numeric text into 0 instead of raising an error.
					.NroSeqlBenef = CShort(Val(txNroSeq.Text))
					.Exclui()
					If .Retorno = 0 Then

						CodigoMatricula = CR77Lib.oModObj.CR_fGetMatrExterna(lCodPessoa)
						oAudit.CR_Registra("CadBenefíciosPrevidenciários/Individual/Exclui/Matr:" & CodigoMatricula & " Nro.Seql.Benef./TipoBenef.: " & txNroSeq.Text & "/" & txTipoBenef.Text)
						Call o_CarregaMatriculas()
						Call sLimpaTela()
					End If

					Call oModObj.CR_f77CtrGerEventoAlt("S-2400")
					Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				End With

			' While editing, Cancel reloads the stored record and discards typed changes. During
			' an include nothing is stored yet, so the form is cleared.
			Case "CANCELA"
				If lfModoEdicao <> 1 Then
					sMostraTela()
				Else
					sLimpaTela()
				End If
				sSetBotoesEdit(False)
				lfModoEdicao = 0

			Case "IMPRIME"
				If Not CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.crIMPRESSAO, 0) Then
					Exit Sub
				End If

				Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
				VB6Methods.DoEvents6()
				Me.Refresh()
				Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

		End Select

LSai:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
LTrataErro: 
		
		' Shows the error, then resumes at LSai so the cursor is restored.
		Dim wRet As Short = CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0))
		Resume LSai
		
	End Sub
	
	''' <summary>
	''' Order matters here: the connection goes onto the object before any query and the CPF mask is
	''' set before the selector starts. The form is shown and searched only if the selector starts.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		
		Me.Icon = CType(CR77LibView.FMDI, VB6Form).Icon
		Me.Top = 45
		Me.Left = 45
		
		Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
		Call CRTBAR1.CR_SetBarra("1222200")
		
		lfLoading = True

		' --------Get a Business Object for access 77 - CADASTRO DE BENEFÍCIOS PREVIDENCIÁRIOS
		With oCadBnfPrev
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With

		lblNomeBenef.Caption = ""
		lblMotivoCessacao.Caption = ""

		Call oModObj.CR_sCarregaFiliais(Me.cbFilial, 3)

		' --------- Obtém máscara de edição do CPF
		If oModObj.CR_fGetMascEdicao(6, "global", CPFMask, CPFFormat) > 0 Then
			Call oErr.CR_Msg(32, 64, "Crítica")
			Exit Sub
		End If
		txeCPF.Mask = CPFMask
		
		With MATRIC
			.Cadastro = CRSelMat80.crEnumTipoCadastro.PESSOAS
			.Pessoa = CRSelMat80.crEnumTipoPessoa.TODOS
			.Situacao = CRSelMat80.crEnumUltimaSituacao.crNENHUMA
			.PermiteSelecao = True
		End With

		If CRLibMatric.CR_fStartMATRIC(CRMATR1) Then
			frBenef.Enabled = False

			' The form is shown before the initial search so it is visible while the tree fills.
			' lfLoading stays True until the search ends.
			Me.Show(0, Nothing)
			VB6Methods.DoEvents6()

			Call CmdBusca_Click()

			lfLoading = False
			VB6Methods.DoEvents6()
		Else
			Me.Close()
		End If
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
		On Error Resume Next
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	''' <summary>
	''' Any click clears the form and resets the mode, dropping unsaved changes. Only benefit nodes,
	''' whose tags start with "%", go on to load a record.
	''' </summary>
	Private Sub LWMatr_NodeClick(ByVal Node As VBLibrary.VB6Node) Handles LWMatr.NodeClick
		On Error Resume Next
		
		sLimpaTela()
		sSetBotoesEdit(False)
		lfModoEdicao = 0
		
		If VB.Left(Node.Tag, 1) <> "%" Then
			Exit Sub
		End If
		
		If VB.Left(Node.Tag, 1) = "%" Then

			Dim I As Short = 1
			' For tag "%2$123", J is 3, so Mid(tag, 2, 1) gives seq 2 and Mid(tag, 4) gives person
			' 123.
			Dim J As Short = CShort(InStr(2, Node.Tag, "$"))
			iNroSeql = CShort(Val(Mid(Node.Tag, I + 1, J - 1 - I)))
			I = J
			lCodPessoa = CInt(Val(Mid(Node.Tag, I + 1)))
			CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crEXCLUI, CRToolBar80.crEnumTBBotaoStatus.crNORMAL)
			CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crEDITA, CRToolBar80.crEnumTBBotaoStatus.crNORMAL)
			' Clicking EDITA through the toolbar routes through CRTBAR1_Clicado, so its privilege
			' check runs before sMostraTela.
			If CRTBAR1.CR_BotaoAtivo(CRToolBar80.crEnumTBBotoes.crEDITA) Then
				Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEDITA)
			End If

		End If
		
	End Sub
	
	''' <summary>
	''' Status False means nothing was picked, and the field belonging to that index is cleared.
	''' Setting the text here fires its change handler and marks the form as edited.
	''' </summary>
	Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

		If Not Status Then
			Select Case Indice
				Case 0
					txTipoBenef.Text = ""
					lblNomeBenef.Caption = ""
				Case 1
					txMotivoFim.Text = ""
					lblMotivoCessacao.Caption = ""
			End Select
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		Select Case Indice
			Case 0
				txTipoBenef.Text = PL1.Retorno1
				lblNomeBenef.Caption = PL1.Retorno2
			Case 1
				txMotivoFim.Text = PL1.Retorno1
				lblMotivoCessacao.Caption = PL1.Retorno2
		End Select

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

	End Sub
	
	Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
		
		Call oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	''' <summary>
	''' Each change handler follows this pattern: it is ignored while lfLoading is set, keeps mode 1
	''' during an include, otherwise sets mode 2, and enables Save and Cancel.
	''' </summary>
	Private Sub txeCPF_Change() Handles txeCPF.Change
		
		If Not lfLoading Then
			If lfModoEdicao <> 1 Then
				lfModoEdicao = 2
			End If
			
			Call sSetBotoesEdit(True)
		End If
		
	End Sub
	
	''' <summary>
	''' Enter (13) checks the CPF's check digits at once instead of waiting for the save.
	''' </summary>
	Private Sub txeCPF_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txeCPF.KeyDown
		
		If KeyCode = 13 Then
			
			If Not oLib.CR_fCalcDgCPF(txeCPF.ClipText) Then
				Call oErr.CR_Msg(275, 64, "Crítica")
				txeCPF.SetFocus()
			End If
			
		End If
		
	End Sub
	
	Private Sub txeDataAlteracao_Change() Handles txeDataAlteracao.Change
		If Not lfLoading Then
			If lfModoEdicao <> 1 Then
				lfModoEdicao = 2
			End If
			
			Call sSetBotoesEdit(True)
		End If
	End Sub
	
	Private Sub txeDataFim_Change() Handles txeDataFim.Change
		
		If Not lfLoading Then
			If lfModoEdicao <> 1 Then
				lfModoEdicao = 2
			End If
			
			Call sSetBotoesEdit(True)
		End If
		
	End Sub
	
	Private Sub txeDataInicio_Change() Handles txeDataInicio.Change
		
		If Not lfLoading Then
			If lfModoEdicao <> 1 Then
				lfModoEdicao = 2
			End If
			
			Call sSetBotoesEdit(True)
		End If
		
	End Sub
	
	Private Sub txMotivoFim_Change() Handles txMotivoFim.Change
		If Not lfLoading Then
			If lfModoEdicao <> 1 Then
				lfModoEdicao = 2
			End If
			
			Call sSetBotoesEdit(True)
		End If
	End Sub
	
	Private Sub txNroBenef_Change() Handles txNroBenef.Change
		If Not lfLoading Then
			If lfModoEdicao <> 1 Then
				lfModoEdicao = 2
			End If
			
			Call sSetBotoesEdit(True)
		End If
	End Sub
	
	''' <summary>
	''' Selects the whole text on focus so typing replaces it.
	''' </summary>
	Private Sub txNroSeq_GotFocus() Handles txNroSeq.GotFocus
		On Error Resume Next
		
		txNroSeq.SelStart = 0
		txNroSeq.SelLength = VB6Methods.Len6(txNroSeq.Text)
	End Sub
	
	Private Sub txNroSeq_KeyPress(ByRef KeyAscii As Short) Handles txNroSeq.KeyPress
		
		' Upper-cases each typed character.
		KeyAscii = Asc(UCase(VB6VariantMethods.Chr6(KeyAscii)))
		
	End Sub
	
	Private Sub txPenMorteIdQuota_Change() Handles txPenMorteIdQuota.Change
		If Not lfLoading Then
			If lfModoEdicao <> 1 Then
				lfModoEdicao = 2
			End If
			
			Call sSetBotoesEdit(True)
		End If
	End Sub
	
	Private Sub txTipoBenef_Change() Handles txTipoBenef.Change
		If Not lfLoading Then
			If lfModoEdicao <> 1 Then
				lfModoEdicao = 2
			End If
			
			Call sSetBotoesEdit(True)
		End If
	End Sub
	
	Private Sub txVlrBenef_Change() Handles txVlrBenef.Change
		If Not lfLoading Then
			If lfModoEdicao <> 1 Then
				lfModoEdicao = 2
			End If
			
			Call sSetBotoesEdit(True)
		End If
	End Sub
	
	Private Sub txVlrBenef_GotFocus() Handles txVlrBenef.GotFocus
		
		txVlrBenef.SelStart = 0
		txVlrBenef.SelLength = VB6Methods.Len6(txVlrBenef.Text)
		
	End Sub
	
	Private Sub txVlrBenef_KeyPress(ByRef KeyAscii As Short) Handles txVlrBenef.KeyPress
		' A typed '.' (46) becomes ',' (44), so the decimal point key enters a comma.
		If KeyAscii = 46 Then
			KeyAscii = 44
		End If
		' Enter reformats a numeric value to two decimals, e.g. 1500 becomes 1,500.00 with the
		' locale's separators.
		If KeyAscii = 13 Then
			If VB6Methods.IsNumeric6(txVlrBenef.Text) Then
				txVlrBenef.Text = VB6Methods.Format6(txVlrBenef.Text, "###,###,###,##0.00", 0, 0)
			End If
		End If
	End Sub
	
	Private Sub txVlrBenef_LostFocus() Handles txVlrBenef.LostFocus
		' Reformats on every focus loss, even when the text has not changed.
		txVlrBenef.Text = VB6Methods.Format6(txVlrBenef.Text, "###,###,###,##0.00", 0, 0)
	End Sub
End Class
