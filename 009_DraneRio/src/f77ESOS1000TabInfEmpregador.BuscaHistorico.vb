' Handles the employer-table history on this form: it loads one stored event by id into the list,
' maps numbered branch parameters into the form's fields and reads the newest exported, receipted
' record for a company and branch into H-prefixed fields. CR_IdEvento stores the id that
' Form_Activate checks and passes to sCarregaTelaId, which then runs CmdBusca_Click.
' sBuscaHistorico clears every H field before querying, so callers see blanks or zeros whenever no
' usable history exists. It also sets bHistAnterior to say whether that history was found.
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS1000TabInfEmpregador
	Inherits VBLibrary.VB6Form
	
	
	''' <summary>
	''' The id must be set before the form activates, because Form_Activate is the only reader of
	''' midEvento here.
	''' </summary>
	WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	
	''' <summary>
	''' Activate fires each time the form regains focus, so the list is rebuilt and the search rerun
	''' on every activation while midEvento is non-empty.
	''' </summary>
	Private Sub Form_Activate() Handles Me.Activate
		
		If midEvento = "" Then Return
		sCarregaTelaId()
		
	End Sub
	
	''' <summary>
	''' Looks up the single event row by IdEvento, shows it as one list entry, selects it and
	''' triggers the search; when no row matches, the list and selection stay as they were.
	''' </summary>
	Private Sub sCarregaTelaId()
		
		Dim sSql As String
		Dim rsLinha As ADODB.Recordset
		
		With Me
			
			sSql = ""
			sSql = sSql & " SELECT *"
			sSql = sSql & " FROM ESO_S1000_TAB_EMPREGADOR"
			' Single quotes in the id are doubled so the value stays inside the SQL string
			' literal.
			sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
			
			rsLinha = HSIS.BDConexao.Execute(sSql)
			If rsLinha.EOF Then
			Else
				
				.lstLista.Clear()
				
				With oEsoS1000
					
					lstLista.AddItem(rsLinha.Fields("DataGeracao").Value & " - " & rsLinha.Fields("HoraGeracao").Value & " - (" & rsLinha.Fields("Operacao").Value & ")", -1)
					
				End With
				
				' Selecting index 0 is safe here only because an item was just added, and
				' CmdBusca_Click then works with that selection.
				.lstLista.Selected(0) = True
				
				CmdBusca_Click()
				
			End If
			
		End With
		
		' Runs on both branches, so the recordset is released even when no row matched.
		rsLinha.Close()
		rsLinha = Nothing
		
	End Sub
	
	''' <summary>
	''' Assigns one branch parameter value to the matching form field, chosen by its sequence
	''' number; any number not listed is ignored.
	''' </summary>
	Private Sub sBuscaParFilial(ByVal pFilNroSequencial As Short, ByVal pFilConteudoParam As String)
		
		Select Case pFilNroSequencial
			
			Case 1 ' DtIniValidade
				dtIniValidade = pFilConteudoParam
				
			Case 10
				' Numeric fields go through Val, which reads only the leading number, so "2" gives
				' 2, "2 x" gives 2 and text with no leading digits gives 0.
				classTrib = Val(pFilConteudoParam)
				
			Case 20
				natJuridica = Val(pFilConteudoParam)
				
			Case 40
				indCooperativa = Val(pFilConteudoParam)
				
			Case 50
				indConstrutora = Val(pFilConteudoParam)
				
			Case 140
				nrCertificado = pFilConteudoParam
				
			Case 150
				dtEmissaoCertificado = pFilConteudoParam
				
			Case 160
				dtVenctoCertificado = pFilConteudoParam
				
			Case 170
				nrProtRenovacao = pFilConteudoParam
				
			Case 180
				dtProtRenovacao = pFilConteudoParam
				
			Case 190
				dtDou = pFilConteudoParam
				
			Case 200
				pagDou = Val(pFilConteudoParam)
				
			Case 210
				nomeContato = pFilConteudoParam
				
			Case 220
				cpfContato = pFilConteudoParam
				
			Case 230
				foneFixoContato = pFilConteudoParam
				
			Case 240
				foneCelularContato = pFilConteudoParam
				
			Case 260
				emailContato = pFilConteudoParam
				
			Case 490
				indAcordoIsencaoMulta = pFilConteudoParam
				
			Case 500
				indSocioOstensivo = pFilConteudoParam
				
			Case 540
				indDesFolha = pFilConteudoParam
				
			Case 550
				indOptRegEletron = pFilConteudoParam
				
			Case 570
				' Sequence numbers 570 and 720 both set nrSiafi, so if both are passed, the later
				' call wins.
				nrSiafi = pFilConteudoParam
				
			Case 580
				indSitPF = pFilConteudoParam
				
			Case 620
				indSituacaoEspecial = pFilConteudoParam
				
			Case 630
				tpAmb = pFilConteudoParam
				
			Case 680
				indEntEd = pFilConteudoParam
				
			Case 690
				indEtt = pFilConteudoParam
				
			Case 700
				nrRegEtt = pFilConteudoParam
				
			Case 710
				ideMinLei = pFilConteudoParam
				
			Case 720
				nrSiafi = pFilConteudoParam
				
			Case 730
				ideEFR = pFilConteudoParam
				
			Case 740
				cnpjEFR = pFilConteudoParam
				
			Case 750
				nmEnte = pFilConteudoParam
				
			Case 760
				ufEnteFed = pFilConteudoParam
				
			Case 770
				codMunic = pFilConteudoParam
				
			Case 780
				indRPPS = pFilConteudoParam
				
			Case 790
				subteto = pFilConteudoParam
				
			Case 800
				vlrSubteto = pFilConteudoParam
				
		End Select
		
	End Sub
	
	''' <summary>
	''' Reads the most recent exported, receipted S-1000 row for the company and branch in the
	''' current eSocial environment into the H fields and sets bHistAnterior.
	''' </summary>
	Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short)
		
		On Error GoTo Err_Renamed
		
		Dim vSql As String
		Dim rsLinha As ADODB.Recordset
		Dim vErrRetorno As Short
		
		' Every H field is reset first, so an early exit (no row, or a newest row of operation E
		' or A) leaves blanks and zeros instead of values from an earlier company or branch.
		HnomeRazao = ""
		HdtIniValidade = ""
		HdtFimValidade = ""
		HclassTrib = 0
		HnatJuridica = 0
		HindCooperativa = 0
		HindConstrutora = 0
		Hfap = 0
		HtpProcessoFap = ""
		HnrProcessoFap = ""
		HsiglaMin = ""
		HnrCertificado = ""
		HdtEmissaoCertificado = ""
		HdtVenctoCertificado = ""
		HnrProtRenovacao = ""
		HdtProtRenovacao = ""
		HdtDou = ""
		HpagDou = 0
		HnomeContato = ""
		HcpfContato = ""
		HfoneFixoContato = ""
		HfoneCelularContato = ""
		HemailContato = ""
		HindAcordoIsencaoMulta = 0
		HindSocioOstensivo = ""
		HindSituacaoEspecial = 0
		HindDesFolha = 0
		HindOptRegEletron = 0
		HnrSiafi = ""
		HindSitPF = 0
		HindRPPS = ""
		HufEnteFed = ""
		HcodMunic = ""
		HtpAmb = 0
		HvlrSubteto = 0
		Hsubteto = 0
		HnmEnte = ""
		HcnpjEFR = ""
		HideEFR = ""
		HideMinLei = ""
		HnrRegEtt = ""
		HindEtt = ""
		HindEntEd = ""
		
		vSql = "SELECT * FROM ESO_S1000_TAB_EMPREGADOR"
		' The company code has its quotes doubled; the branch number is numeric and is
		' concatenated directly.
		vSql = vSql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
		vSql = vSql & " AND NroFilial = " & pNroFilial
		vSql = vSql & " AND Exportado = 'S' "
		vSql = vSql & " AND nroRecibo Is not Null"
		vSql = vSql & " AND tpAmb = " & gTipoAmbAtualeSocial
		' The empty-receipt filter is added only when BDClasse is not 1; in that case rows whose
		' nroRecibo is an empty string are excluded as well as nulls.
		If HSIS.BDClasse <> 1 Then
			vSql = vSql & " AND nroRecibo <> '' "
		End If
		' Descending date then time puts the newest record first, and only that first row is
		' examined below.
		vSql = vSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
		rsLinha = HSIS.BDConexao.Execute(vSql)
		
		If rsLinha.EOF = True Then
			bHistAnterior = False
			GoTo Ender
		End If
		
		' Only the newest row decides: if it is E or A, no history is taken, even when older rows
		' exist.
		If rsLinha.Fields("Operacao").Value = "E" Or rsLinha.Fields("Operacao").Value = "A" Then
			bHistAnterior = False
			GoTo Ender
		End If
		
		bHistAnterior = True
		
		' Each column maps null to "" for text fields or 0 for numeric ones; any other value is
		' assigned as read.
		If IsNull6(rsLinha.Fields("dtIniValidade").Value) Then
			HdtIniValidade = ""
		Else
			HdtIniValidade = rsLinha.Fields("dtIniValidade").Value
		End If
		
		If IsNull6(rsLinha.Fields("dtFimValidade").Value) Then
			HdtFimValidade = ""
		Else
			HdtFimValidade = rsLinha.Fields("dtFimValidade").Value
		End If
		
		If IsNull6(rsLinha.Fields("nomeRazao").Value) Then
			HnomeRazao = ""
		Else
			HnomeRazao = rsLinha.Fields("nomeRazao").Value
		End If
		
		If IsNull6(rsLinha.Fields("classTrib").Value) Then
			HclassTrib = 0
		Else
			HclassTrib = rsLinha.Fields("classTrib").Value
		End If
		
		If IsNull6(rsLinha.Fields("natJuridica").Value) Then
			HnatJuridica = 0
		Else
			HnatJuridica = rsLinha.Fields("natJuridica").Value
		End If
		
		If IsNull6(rsLinha.Fields("indCooperativa").Value) Then
			HindCooperativa = 0
		Else
			HindCooperativa = rsLinha.Fields("indCooperativa").Value
		End If
		
		If IsNull6(rsLinha.Fields("indConstrutora").Value) Then
			HindConstrutora = 0
		Else
			HindConstrutora = rsLinha.Fields("indConstrutora").Value
		End If
		
		If IsNull6(rsLinha.Fields("nrCertificado").Value) Then
			HnrCertificado = ""
		Else
			HnrCertificado = rsLinha.Fields("nrCertificado").Value
		End If
		
		If IsNull6(rsLinha.Fields("dtEmissaoCertificado").Value) Then
			HdtEmissaoCertificado = ""
		Else
			HdtEmissaoCertificado = rsLinha.Fields("dtEmissaoCertificado").Value
		End If
		
		If IsNull6(rsLinha.Fields("dtVenctoCertificado").Value) Then
			HdtVenctoCertificado = ""
		Else
			HdtVenctoCertificado = rsLinha.Fields("dtVenctoCertificado").Value
		End If
		
		If IsNull6(rsLinha.Fields("nrProtRenovacao").Value) Then
			HnrProtRenovacao = ""
		Else
			HnrProtRenovacao = rsLinha.Fields("nrProtRenovacao").Value
		End If
		
		If IsNull6(rsLinha.Fields("dtProtRenovacao").Value) Then
			HdtProtRenovacao = ""
		Else
			HdtProtRenovacao = rsLinha.Fields("dtProtRenovacao").Value
		End If
		
		If IsNull6(rsLinha.Fields("dtDou").Value) Then
			HdtDou = ""
		Else
			HdtDou = rsLinha.Fields("dtDou").Value
		End If
		
		If IsNull6(rsLinha.Fields("pagDou").Value) Then
			HpagDou = 0
		Else
			HpagDou = rsLinha.Fields("pagDou").Value
		End If
		
		If IsNull6(rsLinha.Fields("nomeContato").Value) Then
			HnomeContato = ""
		Else
			HnomeContato = rsLinha.Fields("nomeContato").Value
		End If
		
		If IsNull6(rsLinha.Fields("cpfContato").Value) Then
			HcpfContato = ""
		Else
			HcpfContato = rsLinha.Fields("cpfContato").Value
		End If
		
		If IsNull6(rsLinha.Fields("foneFixoContato").Value) Then
			HfoneFixoContato = ""
		Else
			HfoneFixoContato = rsLinha.Fields("foneFixoContato").Value
		End If
		
		If IsNull6(rsLinha.Fields("foneCelularContato").Value) Then
			HfoneCelularContato = ""
		Else
			HfoneCelularContato = rsLinha.Fields("foneCelularContato").Value
		End If
		
		If IsNull6(rsLinha.Fields("emailContato").Value) Then
			HemailContato = ""
		Else
			HemailContato = rsLinha.Fields("emailContato").Value
		End If
		
		If IsNull6(rsLinha.Fields("indAcordoIsencaoMulta").Value) Then
			HindAcordoIsencaoMulta = 0
		Else
			HindAcordoIsencaoMulta = rsLinha.Fields("indAcordoIsencaoMulta").Value
		End If
		
		If IsNull6(rsLinha.Fields("indSituacaoEspecial").Value) Then
			HindSituacaoEspecial = 0
		Else
			HindSituacaoEspecial = rsLinha.Fields("indSituacaoEspecial").Value
		End If
		
		If IsNull6(rsLinha.Fields("indDesFolha").Value) Then
			HindDesFolha = 0
		Else
			HindDesFolha = rsLinha.Fields("indDesFolha").Value
		End If
		
		If IsNull6(rsLinha.Fields("indOptRegEletron").Value) Then
			HindOptRegEletron = 0
		Else
			HindOptRegEletron = rsLinha.Fields("indOptRegEletron").Value
		End If
		
		If IsNull6(rsLinha.Fields("nrSiafi").Value) Then
			HnrSiafi = ""
		Else
			HnrSiafi = rsLinha.Fields("nrSiafi").Value
		End If
		
		If IsNull6(rsLinha.Fields("indSitPF").Value) Then
			HindSitPF = 0
		Else
			HindSitPF = rsLinha.Fields("indSitPF").Value
		End If
		
		If IsNull6(rsLinha.Fields("indRPPS").Value) Then
			HindRPPS = ""
		Else
			HindRPPS = rsLinha.Fields("indRPPS").Value
		End If
		
		If IsNull6(rsLinha.Fields("ufEnteFed").Value) Then
			HufEnteFed = ""
		Else
			HufEnteFed = rsLinha.Fields("ufEnteFed").Value
		End If
		
		If IsNull6(rsLinha.Fields("codMunic").Value) Then
			HcodMunic = ""
		Else
			HcodMunic = rsLinha.Fields("codMunic").Value
		End If
		
		
		If IsNull6(rsLinha.Fields("tpAmb").Value) Then
			HtpAmb = 0
		Else
			HtpAmb = rsLinha.Fields("tpAmb").Value
		End If
		
		If IsNull6(rsLinha.Fields("indEntEd").Value) Then
			HindEntEd = ""
		Else
			HindEntEd = rsLinha.Fields("indEntEd").Value
		End If
		
		If IsNull6(rsLinha.Fields("indEtt").Value) Then
			HindEtt = ""
		Else
			HindEtt = rsLinha.Fields("indEtt").Value
		End If
		
		If IsNull6(rsLinha.Fields("nrRegEtt").Value) Then
			HnrRegEtt = ""
		Else
			HnrRegEtt = rsLinha.Fields("nrRegEtt").Value
		End If
		
		If IsNull6(rsLinha.Fields("ideMinLei").Value) Then
			HideMinLei = ""
		Else
			HideMinLei = rsLinha.Fields("ideMinLei").Value
		End If
		
		If IsNull6(rsLinha.Fields("ideEFR").Value) Then
			HideEFR = ""
		Else
			HideEFR = rsLinha.Fields("ideEFR").Value
		End If
		
		If IsNull6(rsLinha.Fields("cnpjEFR").Value) Then
			HcnpjEFR = ""
		Else
			HcnpjEFR = rsLinha.Fields("cnpjEFR").Value
		End If
		
		If IsNull6(rsLinha.Fields("nmEnte").Value) Then
			HnmEnte = ""
		Else
			HnmEnte = rsLinha.Fields("nmEnte").Value
		End If

		If IsNull6(rsLinha.Fields("subteto").Value) Then
			Hsubteto = 0
		Else
			Hsubteto = rsLinha.Fields("subteto").Value
		End If

		' The column is named vrSubteto, while the field is HvlrSubteto.
		If IsNull6(rsLinha.Fields("vrSubteto").Value) Then
			HvlrSubteto = 0
		Else
			HvlrSubteto = rsLinha.Fields("vrSubteto").Value
		End If
		
		
' HsiglaMin, Hfap, HtpProcessoFap, HnrProcessoFap and HindSocioOstensivo are never loaded from the
' row, so they keep their reset values.
Ender: 
		' The Nothing check covers an error that occurs before the query assigns rsLinha.
		If Not rsLinha Is Nothing Then rsLinha.Close()
		rsLinha = Nothing
		Exit Sub
		
Err_Renamed: 
		
		' CR_TrataErros receives the error number and text; a return of 4 retries the failing
		' statement, 5 continues after it, and any other value leaves through Ender so the
		' recordset is still closed.
		vErrRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaHistorico")
		Select Case vErrRetorno
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		
		Resume Ender
		
	End Sub
	
End Class
