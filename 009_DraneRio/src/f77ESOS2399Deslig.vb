' Fills the grCot grid with the folhas found for the competence typed in txeCompetFiltro. When an
' event id has been set through CR_IdEvento, each activation also looks up that id in
' ESO_S2399_REMUN, puts a single entry in lstLista and runs the search through CmdBusca_Click.
' fBuscaVlrSubGrupo sums finValorMonetario for one person, competence, group and subgroup, limited
' to the folhas held in the parallel vt* arrays, so those arrays must be filled before it is
' called. fBuscaInfDepMV reads fihESIndMV from a consolidating folha header. Queries run on
' HSIS.BDConexao, and the routines with error handlers pass failures to oErr.CR_TrataErros and
' then release their recordset.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS2399Deslig
	Inherits VBLibrary.VB6Form

	Dim oResumo As CRResMgr80.CRGerenciadorResumos
	
	''' <summary>
	''' Parallel arrays read from index 1 up to UBound6(vtCodFolha, 1), where one index describes
	''' one folha: its code, start and end of validity, type and characteristic. Index 0 is never
	''' read by fBuscaVlrSubGrupo.
	''' </summary>
	Dim vtCodFolha() As String
	Dim vtCompetFolha() As Integer
	Dim vtDtInicVigencia() As Object
	Dim vtDtFimVigencia() As Object
	Dim vtTpFol() As Short
    Dim vtCaracFolha() As Short
	Dim iGrpRubMVinc As Short
	Dim iCmpUsrMVinc As Short

	Dim iMetodoRateio As Short
	Dim FolhaAberta As Boolean
    Dim idUtlFichaRateio As Short

	Dim X As Short

    Private iExclGeracao As Boolean
	Dim idMltVinc As Short

    Private vtESTipoCategoria() As TD_ESTipoCategoria
    Private vtESTipoVinculo() As TD_ESTipoVinculo
    Dim iFilialResp As Short
	Dim idEvExcl As Boolean
    Dim dtIniValidade As Object
    Dim iTipoMatricula As Short
	
	Dim idRubDiasTrabCI As Short

    Dim iOrigLotacTrib As Short

	Private components As System.ComponentModel.IContainer

    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
	Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)

    ''' <summary>
    ''' Stores the id that Form_Activate and sCarregaTelaId read. An empty string turns off the
    ''' automatic load.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every activation and not just the first, so returning to the form while an id is set
    ''' reloads the list and repeats the search.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub

    Private Sub sCarregaTelaId()

        Dim lsSQL As String
        Dim lrRs As Recordset

        lsSQL = ""
        lsSQL = lsSQL & " SELECT *"
        lsSQL = lsSQL & " FROM ESO_S2399_REMUN"
        ' Single quotes in the id are doubled so that the value stays inside the SQL string
        ' literal.
        lsSQL = lsSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
        lrRs = HSIS.BDConexao.Execute(lsSQL)
        ' When no row matches, lstLista keeps its current items and no search is run.
        If lrRs.EOF = False Then
            lstLista.Clear()
            ' The entry is the date, time and branch number joined by " - ". The branch is padded
            ' by "000#", so branch 7 is shown as 0007.
            lstLista.AddItem(lrRs.Fields("DataGeracao").Value & " - " & lrRs.Fields("HoraGeracao").Value & " - " & Format6(lrRs.Fields("NroFilial").Value, "000#"))
            ' The single entry is selected before the search is triggered, so CmdBusca_Click finds
            ' a selection.
            lstLista.Selected(0) = True
            CmdBusca_Click()
        End If
        lrRs.Close()
        lrRs = Nothing
    End Sub

    ''' <summary>
    ''' Returns True on success and False after an error. pVlrSG is reset to 0 at the start, so it
    ''' reads 0 when nothing matches or when the query fails.
    ''' </summary>
    Private Function fBuscaVlrSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
        On Error GoTo L1

		Dim RecBusca As ADODB.Recordset
		Dim SQL As String
		Dim i As Short
		Dim dValor As Double
		
		' ------------------------------------------------
		' Copiada de fBuscaValorSubGrupo e somente
		' alterados as variáveis e o tamanho de finValorMonetario
		'

		pVlrSG = 0
		SQL = "SELECT  sum(finValorMonetario)  AS VLR"
		SQL = SQL & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
		SQL = SQL & " WHERE finCodPessoa=" & pCodPessoa
		SQL = SQL & " AND finDataCompet =" & pCompet
		SQL = SQL & " AND grrCodGrupo = " & pGrupo
		SQL = SQL & " AND grrCodigoRubrica = finCodigoRubrica"
		SQL = SQL & " AND grrCodSubGrupo = " & pSubGrupo
		
        ' Builds one bracketed condition per folha and joins them with OR. Folhas whose vtTpFol is
        ' not 2 must also match both validity dates. For two folhas the text becomes " AND ((A) OR
        ' (B)) ", where the extra opening bracket is closed by the line after the loop.
        For i = 1 To UBound6(vtCodFolha, 1)
            If i = 1 Then
                If vtTpFol(i) <> 2 Then
                    SQL = SQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND finDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(i), HSIS.BDClasse) & " AND finDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(i), HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    SQL = SQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND finCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            Else
                If vtTpFol(i) <> 2 Then
                    SQL = SQL & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND finDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(i), HSIS.BDClasse) & " AND finDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(i), HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    SQL = SQL & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND finCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            End If
        Next
        ' With no folhas in the arrays, the loop adds nothing and no bracket is closed, so the sum
        ' covers every folha of the competence.
        If UBound6(vtCodFolha, 1) > 0 Then
            SQL = SQL & ") "
        End If
		RecBusca = HSIS.BDConexao.Execute(SQL)
		If RecBusca.EOF = False Then
			dValor = 0
            ' SUM returns a row holding NULL when no detail lines match, and dValor then stays 0.
            If IsNull6(RecBusca.Fields("Vlr").Value) = False Then
                dValor = oLib.CR_fFormataValor(RecBusca.Fields("Vlr").Value)
            End If
			pVlrSG = dValor
		End If
		fBuscaVlrSubGrupo = True
L0: 
		If RecBusca Is Nothing = False Then
			RecBusca.Close()
		End If
		RecBusca = Nothing
		Exit Function
L1: 
        ' Execution resumes at L0, so the recordset is still closed after an error.
        oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "BuscaValorSubGrupo")
		fBuscaVlrSubGrupo = False
		Resume L0
	End Function
	
	''' <summary>
	''' Only headers whose folha has tflFolhaConsolidadora = 1 count. When several match, the one
	''' with the earliest start of validity wins, and among those the one with the latest payment
	''' date. Returns False with pIdMV = 0 when none is found.
	''' </summary>
	Function fBuscaInfDepMV(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByRef pIdMV As Short) As Boolean
		' BUSCA OPÇÃO DA FICHA FINANCEIRA DO MULTIPLO VINCULO PARA REGISTRAR DEPENDENTES CESSIONÁRIOS
		' Evento consolidador do multiplo vinculo(flag nova) e folha consolidadora = 1
		On Error GoTo L1
		Dim reBusca As Recordset
		Dim SQL As String
		
        fBuscaInfDepMV = False
        pIdMV = 0

        SQL = "SELECT  fihESIndMV"
		SQL = SQL & " FROM FICHAFINANC_HEADER, TIPOFOLHA WHERE "
		SQL = SQL & " fihCodPessoa=" & pCodPess
		SQL = SQL & " AND fihDataCompet = " & pCompet
        SQL = SQL & " AND fihTipoFolhaSecund = tflCodFolha"
        SQL = SQL & " AND tflFolhaConsolidadora = 1"
        SQL = SQL & " ORDER BY fihDtInicVigencia ASC, fihDataPagto DESC"
		
		reBusca = HSIS.BDConexao.Execute(SQL)
        If reBusca.EOF = False Then
            pIdMV = reBusca.Fields("fihESIndMV").Value
            fBuscaInfDepMV = True
        End If

L0: 
		If Not reBusca Is Nothing Then
			reBusca.Close()
		End If
		reBusca = Nothing
		Exit Function
L1: 
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Inf. Multiplos Vinculos")
        fBuscaInfDepMV = False
        Resume L0
    End Function

	Private Sub sBuscaFolhas()
		On Error GoTo L1
		
		Dim i As Short
		Dim iTpFol As Short
		Dim iTpRgPrev As Short
		Dim sTpFolhaESocial As String
		Dim o77ParCalc As o77ParametroCalculo
		
		o77ParCalc = New o77ParametroCalculo
		o77ParCalc.BD = HSIS.BDConexao
		o77ParCalc.TipoBanco = HSIS.BDClasse
		' An invalid competence stops the routine before the mouse pointer changes, so nothing
		' needs to be restored on this path.
		If oLib.CR_fValidaCompetencia(txeCompetFiltro.FormattedText) = CRLib80.crEnumValCompetencia.crValCompetenciaErro Then
			oErr.CR_Msg(535, 16, "Crítica")
			txeCompetFiltro.SetFocus()
			Exit Sub
		End If
		' Pinta o Mouse
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		With grCot
			' Dropping to one row clears the previous results but keeps the header row. The grid
			' is then given as many blank rows as fit its height at 235 per row.
			.Rows = 1
			.Rows = Me.grCot.Height / 235
		End With
		
		i = 1
		With o77ParCalc
			.CodEmpresa = HSIS.CodEmpresa
			.DataCompetencia = txeCompetFiltro.ClipText
			.ValidFolha = 0
			.MontaSet()
		End With
		' o77ParCalc acts as a cursor: MontaSet opens it for the company and competence, Retorno
		' stays 0 while a current folha exists, and LeProximo moves to the next one.
		Do While o77ParCalc.Retorno = 0
			iTpFol = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, o77ParCalc.CodFolha)
			iTpRgPrev = oModObj.CR_f77GetTipoRegPrevFolha(P_EmpTpFolha, o77ParCalc.CodFolha)
			sTpFolhaESocial = oModObj.CR_f77GetTipoFolhaESocial(P_EmpTpFolha, o77ParCalc.CodFolha)
			
			' A folha is listed only if its type is TrcCompl or its regime is Normal or Especial,
			' and any other folha is skipped.
			If iTpFol = EnumTpFol.TrcCompl Or iTpRgPrev = EnumRegPrevFolha.Normal Or iTpRgPrev = EnumRegPrevFolha.Especial Then
				With Me.grCot
					
					'Mudanca para possibilitar codigo de folha com ponto, exemplo 01.5
					.Row = i
					
					' Codigo da Folha
					.Col = 0
                    .ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    .Text = Format6(o77ParCalc.CodFolha, "0#\.0#")
					
					' Nome da Folha
					.Col = 1
					.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, o77ParCalc.CodFolha)
					
					.Col = 2
                    .ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    .Text = ""
					
                    ' Inicio Vig
                    .Col = 3
                    .ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    .Text = Format6(o77ParCalc.DtInicVigencia, "dd/mm/yyyy")
					
                    ' Fim Vig
                    .Col = 4
                    .ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    .Text = Format6(o77ParCalc.DtFimVigencia, "dd/mm/yyyy")
					
                    ' Efet
                    .Col = 5
                    .ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    .Text = CR_fCaracFolhaLit(o77ParCalc.CaracFolha, iTpFol)

                    ' Reserva
                    .Col = 6
                    .Text = o77ParCalc.Reserva

					' i is the next free row. For example, with Rows = 10, writing row 9 makes i
					' 10, which is greater than 9, so Rows becomes 11 and one blank row always
					' stays below the data.
					i = i + 1
					If i > .Rows - 1 Then
						.Rows = i + 1
					End If
				End With
			End If
			o77ParCalc.LeProximo()
		Loop 
		o77ParCalc = Nothing
		' If i is still 1, no folha was listed, and a placeholder text is put in row 1.
		If i = 1 Then
			
			With grCot
				.Row = 1
				.Col = 1
				.Text = "<tabela vazia>"
			End With
		End If
		grCot.Enabled = True
' Reached on success and after an error. It puts the grid cursor back on the first data cell and
' restores the default pointer. Only the success path re-enables grCot.
L0: 
		With Me.grCot
			.Row = 1
			.Col = 0
		End With
		
		o77ParCalc = Nothing
		
		' retorna ao Normal
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
L1: 
        oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Busca Folhas")
		Resume L0
	End Sub
	
End Class
