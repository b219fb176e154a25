Option Strict Off
Option Explicit On

Imports System.Reflection
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

''' <summary>
''' The SEFIP generation of both SEFIP screens (f77Gfip8 and f77Gfip8Rateio), run by their
''' cmdGeraSefip. Phase 1 puts the chosen employees (branches, lotações and employees marked on the
''' tabs; none marked means all) in the screen's work table, through the screen's own Fase1 for
''' each employee of the company. Phase 2 reads that table (Tabela) back per branch and tomador and
''' drives the builders: 10/12 per branch, 20/21 per tomador, 13/14/30/32 per employee, between the
''' header (00) and the trailer (90), all saved in SEFIP. The file (SEFIP.RE) is then written from
''' SEFIP in the layout order, 360 columns a line.
''' Both screens hold the same builders (fGeraReg00…90, fPesqFil, fPesqPrRmgFil, fGetVlrGfipFicha,
''' ...) and the state they read (dsetrmo, dsetpff, dsetrml, CategTrab, the totals, ...) under the
''' same names, each as private members of its own; they are reached here by those names.
''' </summary>
Friend Class SefipGeracao

	Private Const ctMembro As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

	Private ReadOnly mTela As Object
	Private ReadOnly mTabela As String
	Private ReadOnly mTitulo As String
	Private ReadOnly mCaixa As String

	''' <summary>The screen's own check after the collection code; False stops the generation.</summary>
	Public Confere As Func(Of Boolean)
	''' <summary>The screen's own selection, besides branches, lotações and employees.</summary>
	Public Seleciona As Action
	''' <summary>Empties the screen's work table (and what else it needs) before phase 1; -1 stops.</summary>
	Public Prepara As Func(Of Short)
	''' <summary>Phase 1 for the employee on the current row; -1 stops.</summary>
	Public Fase1 As Func(Of Recordset, Short)

	''' <param name="pTabela">Work table read in phase 2 (REMAG_TRAB or REMAG_TRAB_RATEIO).</param>
	''' <param name="pTitulo">What the audit and the error messages call it ("Geração Sefip").</param>
	''' <param name="pCaixa">Title of the screen's message boxes ("SEFIP").</param>
	Public Sub New(ByVal pTela As Object, ByVal pTabela As String, ByVal pTitulo As String, ByVal pCaixa As String)
		mTela = pTela
		mTabela = pTabela
		mTitulo = pTitulo
		mCaixa = pCaixa
	End Sub

	Public Sub sGera()
		Dim iRet As Short
		Dim i As Short
		Dim sNomeArq As String = ""
		Dim iArqAberto As Short
		Dim iArq As Short
		Dim iFilAnt As Short
		Dim sTomAnt As String = ""
		Dim sTom As String
		Dim iAno As Integer
		Dim iMes As Integer
		Dim sCodEmp As String
		Dim llCompetencia As Integer
		Dim vtColab() As Integer
		Dim sSql As String = ""
		Dim rsTrab As Recordset
		Dim rsRml As Recordset

		On Error GoTo TrataErro

		'Conferência da competência e do código de recolhimento
		If Trim(mTela.txeCompet.ClipText) = "" Then
			iRet = CR77Lib.oErr.CR_Msg(130, 16, "Crítica")
			mTela.SSTab1.Tab = 0
			mTela.txeCompet.SetFocus()
			Exit Sub
		End If
		llCompetencia = CInt(mTela.txeCompet.ClipText)
		Estado("llCompetencia") = llCompetencia
		If CR77Lib.oLib.CR_fValidaCompetencia(mTela.txeCompet.ClipText) <> CRLib80.crEnumValCompetencia.crValCompOK Then
			iRet = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
			mTela.SSTab1.Tab = 0
			mTela.txeCompet.SetFocus()
			Exit Sub
		End If
		If Trim(mTela.txCodRec.Text) = "" Then
			iRet = CR77Lib.oErr.CR_Msg(24, 16, "Crítica")
			mTela.SSTab1.Tab = 1
			Exit Sub
		End If
		If Confere IsNot Nothing AndAlso Not Confere() Then Exit Sub

		'Folhas da competência marcadas na lista (coluna 2; 3 e 4 para o 13º salário)
		If Not Estado("fFolhasCarregadas") Then fReg("sBuscaFolhas")
		sSelFolhas()
		If VB6ArrayMethods.UBound6(Estado("vtCodFolha"), 1) < 1 Then
			iRet = CR77Lib.oErr.CR_Msg(267, 16, "Crítica")
			mTela.SSTab1.Tab = 2
			Exit Sub
		End If

		'Seleção: filiais, lotações (e o que a tela selecionar) e colaboradores
		fReg("fSelFilial")
		fReg("fSelLotacao")
		If Seleciona IsNot Nothing Then Seleciona()
		ReDim vtColab(0)
		For i = 0 To mTela.lstColab.ListCount - 1
			If mTela.lstColab.Selected(i) Then
				ReDim Preserve vtColab(VB6ArrayMethods.UBound6(vtColab, 1) + 1)
				vtColab(VB6ArrayMethods.UBound6(vtColab, 1)) = CInt(Val(VB.Right(mTela.lstColab.List(i), 10)))
			End If
		Next i
		Estado("vtColab") = vtColab
		If VB6ArrayMethods.UBound6(Estado("vFilial"), 1) < 1 Then
			iRet = CR77Lib.oErr.CR_Msg(267, 16, "Crítica")
			mTela.SSTab1.Tab = 6
			Exit Sub
		End If

LoopdlgFile:
		iArqAberto = 0
		With mTela.CMDialog1
			.DialogTitle = "Salva arquivo SEFIP como"
			.Filter = "SEFIP.RE"
			.FileName = "SEFIP.RE"
			.InitDir = ""
			.CancelError = True
			.Action = 2
		End With
		VB6Methods.DoEvents6()
		mTela.Refresh()
		sNomeArq = mTela.CMDialog1.FileName
		If sNomeArq = "" Then Exit Sub

		mTela.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		Estado("lgOcorr") = 0
		Estado("contSens") = 0
		sCodEmp = CR77LibLogin.HSIS.CodEmpresa
		Estado("sCodEmp") = sCodEmp
		iAno = CInt(VB.Left(mTela.txeCompet.ClipText, 4))
		iMes = CInt(VB.Right(mTela.txeCompet.ClipText, 2)) - 1
		If iMes < 1 Then
			iMes = 12
			iAno = iAno - 1
		End If
		Estado("compet_ant") = iAno * 100 + iMes

		'Tabelas de trabalho da empresa
		If Prepara() = -1 Then GoTo Saida
		With Estado("oSefip")
			.CodEmpresa = sCodEmp
			.Exclui(0)
		End With
		With Estado("oRmgOcor")
			.CodEmpresa = sCodEmp
			.Exclui(0)
		End With

		'Parâmetros da empresa, filial responsável e registro 00
		If fReg("fPesqPrRmgEmp") = -1 Then GoTo Saida
		If fReg("fPesqFil", CShort(1), CShort(Val(Estado("filial_resp")))) = -1 Then GoTo Saida
		If fReg("fGeraReg00") = -1 Then GoTo Saida

		'Fase 1: os trabalhadores da seleção
		Estado("vrFaseProc") = 1
		sSql = "SELECT mteCodPessoa, mteNroFilial, pesCodPessoa, pesTipoPessoa, pesMatrExterna, pesNroFilial,"
		sSql = sSql & " pfuDtInicioContrato, pfiPISNumeroDigito, pffDtRescisao"
		sSql = sSql & " FROM MATRICULA_EXTERNA, TIPO_PESSOA, PESSOA_PESS, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_FISICA"
		sSql = sSql & " WHERE mteCodEmpresa = ? AND mteCandidato = 0"
		sSql = sSql & " AND pesCodPessoa = mteCodPessoa AND pfuCodPessoa = mteCodPessoa"
		sSql = sSql & " AND pffCodPessoa = mteCodPessoa AND pfiCodPessoa = mteCodPessoa"
		sSql = sSql & " AND tppCodTipoPessoa = pesTipoPessoa AND tppTipoFisJur = 1"
		sSql = sSql & " ORDER BY mteNroFilial, mteNroMatrExterno"
		rsTrab = fAbreSql(sSql, sCodEmp)
		Do While Not rsTrab.EOF
			If fNaSelecao(rsTrab, vtColab, llCompetencia) Then
				If Fase1(rsTrab) = -1 Then GoTo Saida
			End If
			rsTrab.MoveNext()
			VB6Methods.DoEvents6()
		Loop

		'Fase 2: registros por empresa (10/12), tomador (20/21) e trabalhador (13/14/30/32)
		Estado("vrFaseProc") = 2
		sSql = "SELECT * FROM " & mTabela & ", GPRS, PESSOA_PESS, PESSOA_FUNC, PESSOA_FISICA"
		sSql = sSql & " WHERE rmtCodEmpresa = ?"
		sSql = sSql & " AND grpCodEmpresa = rmtCodEmpresa AND grpCodGRPS = rmtCodGrps"
		sSql = sSql & " AND pesCodPessoa = rmtCodPessoa AND pfuCodPessoa = rmtCodPessoa AND pfiCodPessoa = rmtCodPessoa"
		sSql = sSql & " ORDER BY rmtNroFilial, rmtTpInscrTom, rmtInscrTom, pfiPISNumeroDigito"
		rsTrab = fAbreSql(sSql, sCodEmp)
		Estado("dsetrmo") = rsTrab

		iFilAnt = -1
		sZeraTotais()
		Do While Not rsTrab.EOF
			sTom = rsTrab.Fields("rmtTpInscrTom").Value & "-" & rsTrab.Fields("rmtInscrTom").Value
			If rsTrab.Fields("rmtNroFilial").Value <> iFilAnt Then
				If iFilAnt <> -1 Then
					If fFechaTomador() = -1 Then GoTo Saida
					If fReg("fGeraReg10T") = -1 Then GoTo Saida
					If fReg("fGeraReg12T") = -1 Then GoTo Saida
				End If
				iFilAnt = rsTrab.Fields("rmtNroFilial").Value
				sTomAnt = ""
				If fReg("fPesqFil", CShort(2), iFilAnt) = -1 Then GoTo Saida
				If fReg("fPesqPrRmgFil", iFilAnt) = -1 Then GoTo Saida
				If fReg("fGeraReg10I") = -1 Then GoTo Saida
				If fReg("fGeraReg12I") = -1 Then GoTo Saida
				Estado("GrTp1012") = False
				sZeraTotais()
			End If
			If sTom <> sTomAnt Then
				If sTomAnt <> "" Then
					If fFechaTomador() = -1 Then GoTo Saida
				End If
				sTomAnt = sTom
				' Collections for a tomador (types 2 and 3) get their own 20/21 records.
				Estado("RecTomador") = (rsTrab.Fields("grpTipoRecolhimento").Value = 2 Or rsTrab.Fields("grpTipoRecolhimento").Value = 3)
				If Estado("RecTomador") Then
					If fReg("fGeraReg20I") = -1 Then GoTo Saida
					If fReg("fGeraReg21I") = -1 Then GoTo Saida
				End If
				Estado("GrTp2021") = False
			End If

			'Dados do trabalhador: contrato, e o último retrato gravado (REMAG_LOG)
			Estado("dsetpff") = fAbreSql("SELECT * FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = ?", rsTrab.Fields("rmtCodPessoa").Value)
			sSql = "SELECT * FROM REMAG_LOG WHERE rmlCodPessoa = ? AND rmlDataCompet < ?"
			sSql = sSql & " ORDER BY rmlDataCompet DESC"
			rsRml = fAbreSql(sSql, rsTrab.Fields("rmtCodPessoa").Value, llCompetencia)
			Estado("dsetrml") = rsRml

			Estado("CategTrab") = VB.Right("00" & Trim("" & rsTrab.Fields("pfuCategTrab").Value), 2)
			If Estado("CategTrab") = "00" Then Estado("CategTrab") = "01"
			Estado("IdMovDef") = False

			If fReg("fGetVlrGfipFicha") = -1 Then GoTo Saida
			' Without a snapshot the history is set aside (vrDespr_hre 1): the builders take the
			' current data, no change (13) is compared and the snapshot is taken.
			If rsRml.EOF Then Estado("vrDespr_hre") = 1 Else Estado("vrDespr_hre") = 0

			If fReg("fGeraReg13I") = -1 Then GoTo Saida
			If fReg("fGeraReg14") = -1 Then GoTo Saida
			If fReg("fGeraReg30") = -1 Then GoTo Saida
			If fReg("fGeraReg32I") = -1 Then GoTo Saida

			rsTrab.MoveNext()
			VB6Methods.DoEvents6()
		Loop
		If iFilAnt <> -1 Then
			If fFechaTomador() = -1 Then GoTo Saida
			If fReg("fGeraReg10T") = -1 Then GoTo Saida
			If fReg("fGeraReg12T") = -1 Then GoTo Saida
		End If

		If fReg("fGeraReg90") = -1 Then GoTo Saida

		'Grava o arquivo na ordem dos registros do leiaute
		iArq = VB6FileMethods.FreeFile6(0)
		Estado("ArqSefip") = iArq
		VB6FileMethods.FileOpen6(iArq, sNomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, 360)
		iArqAberto = -1
		With Estado("oSefip")
			.CodEmpresa = sCodEmp
			.MontaSet(0)
			Do While .Retorno = 0
				VB6FileMethods.FilePrintLine6(iArq, VB.Left(.Parte1 & Space(250), 250) & VB.Left(.Parte2 & Space(110), 110))
				.LeProximo()
			Loop
		End With

Saida:
		If iArqAberto = -1 Then
			VB6FileMethods.FileClose6(iArq)
		End If
		mTela.MousePointer = VBRUN.MousePointerConstants.vbDefault
		CR77Lib.oAudit.CR_Registra(mTitulo)
		Exit Sub

TrataErro:
		' 32755 is the cancel of the save dialog: nothing was generated.
		If Err.Number = 32755 Then
			mTela.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		If Err.Number = 76 Then
			VB6Methods.MsgBox6("Caminho inexistente!", MsgBoxStyle.Critical, mCaixa)
			Resume LoopdlgFile
		End If
		iRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, mTitulo, 0)
		Select Case iRet
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		Resume Saida
	End Sub

	''' <summary>
	''' Reads the payrolls marked on the Folhas tab (grCot: code "01.01", marks in columns 2, 3 and 4,
	''' validity in 5 and 6, characteristic in 7) into the arrays the builders filter by: column 2
	''' gives the competence's payrolls (vtCodFolha...), 3 the 13th salary (vtCodFolha13...) and 4 the
	''' complementary 13th (vtCodFolhaCp13...). Each set starts at index 1; index 0 stays empty.
	''' </summary>
	Private Sub sSelFolhas()
		Dim iLin As Short
		Dim iMarca As Short
		Dim sCodFolha As String
		Dim sIni As String
		Dim sFim As String
		Dim iTpFol As Short
		Dim vtNomes() As String = {"vtCodFolha", "vtCompetFolha", "vtDtInicVigencia", "vtDtFimVigencia", "vtTpFol", "vtCaracFolha"}
		Dim vtSufixos() As String = {"", "13", "Cp13"}
		Dim vtLidas As List(Of Object())

		With mTela.grCot
			For iMarca = 2 To 4
				vtLidas = New List(Of Object())
				For iLin = 1 To .Rows - 1
					.Row = iLin
					.Col = iMarca
					If Trim(.Text) = "X" Then
						.Col = 0
						sCodFolha = VB.Left(.Text, InStr(.Text, ".") - 1) & VB.Right(.Text, 2)
						.Col = 5
						sIni = .Text
						.Col = 6
						sFim = .Text
						.Col = 7
						iTpFol = CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, sCodFolha)
						vtLidas.Add(New Object() {sCodFolha, Year(CDate(sIni)) * 100 + Month(CDate(sIni)), sIni, sFim, iTpFol, CR77Lib.CR_fCaracFolhaNum(.Text, iTpFol)})
					End If
				Next iLin
				For i As Integer = 0 To 5
					Dim c As FieldInfo = fCampo(vtNomes(i) & vtSufixos(iMarca - 2))
					Dim vt As Array = Array.CreateInstance(c.FieldType.GetElementType(), vtLidas.Count + 1)
					For j As Integer = 0 To vtLidas.Count - 1
						vt.SetValue(CTypeDynamic(vtLidas(j)(i), c.FieldType.GetElementType()), j + 1)
					Next j
					c.SetValue(mTela, vt)
				Next i
			Next iMarca
		End With
	End Sub

	''' <summary>
	''' Whether the employee on the current row of pTrab is in the selection of pColab (from index 1;
	''' none means all) and was not dismissed before the competence pCompet.
	''' </summary>
	Private Shared Function fNaSelecao(ByVal pTrab As Recordset, ByVal pColab() As Integer, ByVal pCompet As Integer) As Boolean
		Dim i As Short
		Dim bAchou As Boolean
		If VB6ArrayMethods.UBound6(pColab, 1) > 0 Then
			bAchou = False
			For i = 1 To VB6ArrayMethods.UBound6(pColab, 1)
				If pColab(i) = pTrab.Fields("mteCodPessoa").Value Then bAchou = True
			Next i
			If Not bAchou Then Return False
		End If
		If Not VB6VariantMethods.IsNull6(pTrab.Fields("pffDtRescisao").Value) Then
			If Year(pTrab.Fields("pffDtRescisao").Value) * 100 + Month(pTrab.Fields("pffDtRescisao").Value) < pCompet Then Return False
		End If
		Return True
	End Function

	''' <summary>Saves the 20/21 records of the tomador just finished (only when it is one).</summary>
	Private Function fFechaTomador() As Short
		fFechaTomador = 0
		If Estado("RecTomador") Then
			If fReg("fGeraReg20T") = -1 Then Return -1
			If fReg("fGeraReg21T") = -1 Then Return -1
		End If
	End Function

	' A branch's totals start from zero.
	Private Sub sZeraTotais()
		Estado("TtSalFam") = 0
		Estado("TtSalMat") = 0
		Estado("TtSalMat13") = 0
		Estado("VlrCompensado") = 0
	End Sub

	''' <summary>Runs a query whose "?" markers take pValores in order.</summary>
	Friend Shared Function fAbreSql(ByVal pSql As String, ByVal ParamArray pValores() As Object) As Recordset
		Dim oCmd As New ADODB.Command
		oCmd.ActiveConnection = CR77LibLogin.HSIS.BDConexao
		oCmd.CommandText = pSql
		Return oCmd.Execute(, pValores)
	End Function

	' State field pNome of the screen.
	Private Function fCampo(ByVal pNome As String) As FieldInfo
		Return mTela.GetType().GetField(pNome, ctMembro)
	End Function

	' The screen's builder (or routine) pNome: its result, 0 or -1 on failure.
	Private Function fReg(ByVal pNome As String, ByVal ParamArray pArgs() As Object) As Short
		Try
			Return CShort(mTela.GetType().GetMethod(pNome, ctMembro).Invoke(mTela, pArgs))
		Catch ex As TargetInvocationException
			Throw ex.InnerException
		End Try
	End Function

	' State field pNome of the screen, which its builders read.
	Private Property Estado(ByVal pNome As String) As Object
		Get
			Return fCampo(pNome).GetValue(mTela)
		End Get
		Set(ByVal value As Object)
			Dim c As FieldInfo = fCampo(pNome)
			c.SetValue(mTela, If(value Is Nothing, Nothing, CTypeDynamic(value, c.FieldType)))
		End Set
	End Property

End Class
