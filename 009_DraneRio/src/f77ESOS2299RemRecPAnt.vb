' Lists in a grid the payment receipts for earlier periods tied to one worker's record, and lets
' the user open the remuneration items of a chosen receipt. The caller sets the CR_ write-only
' properties before showing the form, because Form_Load reads them for the status bar and
' sMostraGrid copies them into the query object. Form_Load connects that object to the session
' database, builds the grid layout and calls sMostraGrid, which reads records with MontaSet and
' LeProximo until Retorno is nonzero. Clicking a filled row selects the whole row and enables
' cmdItensRemun, which passes that row's columns 0, 1, 2 and 8, plus the context values, to
' f77ESOS2299RemRecItensPAnt shown modally.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class f77ESOS2299RemRecPAnt
	Inherits VBLibrary.VB6Form
	' ---------------------------------------------------------------------------------------
	' Formulário      : f77ESOS2299RemRecPAnt
	'
	' Função          : 'Form para exibição dos recibos de pagamento referentes a períodos anteriores
	'                   (evento 2299/S-2398)
	'
	'Dt.Criação      : 11/09/2018
	'                  S-1.2 - Leiautes das Tabelas
	' Chamada: 1. TSMenu/Prolabore/Pagamento/VerificaPagto/
	'          2. GeraRelAudXML / Produção / Período Apuração / Pagamento s/ Vínculo /
	' ---------------------------------------------------------------------------------------
	
	' ---------------------------- Declarações de Variáveis Locais dest Instância do Objeto: --------------------------
	
	Dim oEsoS2299RemRecPAnt As New o77EsoS2299RemRecPAnt
	Dim lsUsrPrivInd As String = ""
    Dim mCodEmpresa As String = ""
    Dim mCompetencia As Integer
    Dim mNroFilial As Short
    ''' <summary>
    ''' Kept as Object and passed on unchanged to the query object and to the items form, so
    ''' whatever type the caller sets reaches both.
    ''' </summary>
    Private mDataGeracao As Object
	Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As String = ""
	Dim mchvIdentificacao As String = ""
	
	' === Variaveis para Guardar Dados das Tabelas DMS - TSEsoc ===============
    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    ' mantido para podermos usar o mesmo oEsoRelLog sem precisar criar outro
    ' objeto para poder fazer o select buscando o indicador de simples do ano 2018
    Dim vtESTipoVinculo() As TD_ESTipoVinculo
	
	''' <summary>
	''' Each CR_ setter only stores its value and nothing is queried until Form_Load, so all of them
	''' must be set before the form is shown.
	''' </summary>
	Public WriteOnly Property CR_DataGeracao() As Object
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	
	Public WriteOnly Property CR_HoraGeracao() As String
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	
	Public WriteOnly Property CR_CodEmpresa() As String
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	Public WriteOnly Property CR_NomeTrabalhador() As String
		Set(ByVal Value As String)
			mNomeTrabalhador = Value
		End Set
	End Property
	
	Public WriteOnly Property CR_ChvIdentificacao() As String
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property
	
	Public WriteOnly Property CR_NroFilial() As Short
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	
	Public WriteOnly Property CR_Competencia() As Integer
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property
	
	Public WriteOnly Property CR_NroMatricula() As String
		Set(ByVal Value As String)
			mNroMatricula = Value
		End Set
	End Property
	
	Private Sub cmdItensRemun_Click() Handles cmdItensRemun.Click
		' Any failure while passing parameters is skipped, so the items form still opens, possibly
		' with some values not set.
		On Error Resume Next
		
		' Passa os parametros da Rotina:
		f77ESOS2299RemRecItensPAnt.CR_DataGeracao = mDataGeracao
		f77ESOS2299RemRecItensPAnt.CR_HoraGeracao = mHoraGeracao
        f77ESOS2299RemRecItensPAnt.CR_CodEmpresa = mCodEmpresa
        f77ESOS2299RemRecItensPAnt.CR_Competencia = mCompetencia
		f77ESOS2299RemRecItensPAnt.CR_NroMatricula = mNroMatricula
		f77ESOS2299RemRecItensPAnt.CR_ChvIdentificacao = mchvIdentificacao
		' RowSel is the row that grCot_Click selected; column 2 holds the receipt id written from
		' ideRecPgto.
		f77ESOS2299RemRecItensPAnt.CR_NroRecibo = grCot.get_TextMatrix(grCot.RowSel, 2)
		' Column 1 holds the display text built in sMostraGrid, such as "A-Acordo Coletivo", not
		' the one-letter tpAcConv code.
		f77ESOS2299RemRecItensPAnt.CR_TipoAcordo = grCot.get_TextMatrix(grCot.RowSel, 1)
		f77ESOS2299RemRecItensPAnt.CR_DataAcordo = grCot.get_TextMatrix(grCot.RowSel, 0)
		' Column 8 has zero width, so this key travels with the row without being shown.
		f77ESOS2299RemRecItensPAnt.CR_ChavePeriodo = grCot.get_TextMatrix(grCot.RowSel, 8)
		
		' Shown modally, so this handler resumes only after the items form closes.
		f77ESOS2299RemRecItensPAnt.Show(1, Nothing)
		
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo L1
		
		' Only the exit key is handled; any other button falls through to L0, which only restores
		' the cursor.
		Select Case Button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
		End Select
		
L0: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
L1: 
		' The error is shown to the user, then execution resumes at L0 to reset the cursor and
		' leave.
		Dim xerr As Short = CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Operação", 0)
		Resume L0
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		' Altera o Icone do Form para o Default da Aplicação
		Me.Icon = CR77LibView.FMDI.Icon
		
		' Mosta Titulo da Toolbar
		CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
		
		
		' Mosta Somente o Botao sair
		CRTBAR1.CR_SetBarra("0000000")
		
		'
		oEsoS2299RemRecPAnt.BDConexao = CR77LibLogin.HSIS.BDConexao
		' The query object uses the session's connection and class, so these must be set before
		' sMostraGrid runs at the end of this handler.
		oEsoS2299RemRecPAnt.BDClasse = CR77LibLogin.HSIS.BDClasse
		
		'
		lsUsrPrivInd = ""
		
		' Coloca Form no centro da Tela
		CR77LibView.CR_s76CenterForm(Me)
		
		' Reads values stored by the CR_ properties, so they appear only if they were set before
		' the form loads.
		stBar_Panel1.Text = "Matrícula: " & mNroMatricula
		stBar_Panel2.Text = mNomeTrabalhador
		
		
		' === Inicializa Variaveis da Base =======================================
		
		ReDim vtESTipoCategoria(11)
		
		' Entries start at index 1, and index 0 of the array keeps its default values.
		vtESTipoCategoria(1).CodTipo = 0 ' OK
		vtESTipoCategoria(1).DenTipo = ""
		
		vtESTipoCategoria(2).CodTipo = 1 ' OK
		vtESTipoCategoria(2).DenTipo = "1-Empregado"
		
		vtESTipoCategoria(3).CodTipo = 2 ' OK
		vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
		
		vtESTipoCategoria(4).CodTipo = 3 ' OK
		vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
		
		vtESTipoCategoria(5).CodTipo = 4 ' OK
		vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
		
		vtESTipoCategoria(6).CodTipo = 5 ' OK
		vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
		
		vtESTipoCategoria(7).CodTipo = 6 ' OK
		vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
		
		vtESTipoCategoria(8).CodTipo = 7 ' OK
		vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
		
		vtESTipoCategoria(9).CodTipo = 8 ' OK
		vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
		
		vtESTipoCategoria(10).CodTipo = 9 ' OK
		vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
		
		vtESTipoCategoria(11).CodTipo = 10 ' OK
		vtESTipoCategoria(11).DenTipo = "10-Outros"
		
		
		' Inicializa Vetor de Tipos de Vinculo
		ReDim vtESTipoVinculo(10)
		
		vtESTipoVinculo(1).CodTipo = 0
		vtESTipoVinculo(1).DenTipo = ""
		
		vtESTipoVinculo(2).CodTipo = 1
		vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
		
		vtESTipoVinculo(3).CodTipo = 2
		vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
		
		vtESTipoVinculo(4).CodTipo = 3
		vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
		
		vtESTipoVinculo(5).CodTipo = 9
		vtESTipoVinculo(5).DenTipo = "9-Outros"
		
		
		grCot.Cols = 9
		' Sizes the row count to the grid's height; for example, a height of 4600 gives 20 rows,
		' header included.
		grCot.Rows = CInt(grCot.Height / 230)
		grCot.set_FixedAlignment(0, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
		grCot.set_FixedAlignment(1, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
		grCot.set_FixedAlignment(2, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
		grCot.set_FixedAlignment(3, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
		grCot.set_FixedAlignment(4, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
		grCot.set_FixedAlignment(5, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
		grCot.set_FixedAlignment(6, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
		grCot.set_FixedAlignment(7, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
		grCot.set_ColWidth(0, 1200)
		grCot.set_ColWidth(1, 2500)
		grCot.set_ColWidth(2, 3000)
		' Column 3 receives the formatted vrRec amount but has zero width, so it stays hidden, as
		' does column 8.
		grCot.set_ColWidth(3, 0)
		grCot.set_ColWidth(4, 1000)
		grCot.set_ColWidth(5, 1000)
		grCot.set_ColWidth(6, 1300)
		grCot.set_ColWidth(7, 2500)
		grCot.set_ColWidth(8, 0)
		
		grCot.Row = 0
		grCot.Col = 0
		' Row 0 is the header row, and sMostraGrid starts writing data at row 1.
		grCot.Text = "Dt.Acordo"
		grCot.Col = 1
		grCot.Text = "Tp.Ac./Conv."
		grCot.Col = 2
		grCot.Text = "Nro.Recibo"
		grCot.Col = 3
		grCot.Text = ""
		grCot.Col = 4
		grCot.Text = "Ind.Simples"
		grCot.Col = 5
		grCot.Text = "Grau Exp."
		grCot.Col = 6
		grCot.Text = "Dt.Efetividade"
		grCot.Col = 7
		grCot.Text = "Descrição"
		
		sMostraGrid()
	End Sub
	
	Private Sub sMostraGrid()
		On Error GoTo L1
		
		Dim liRetorno As Short
		Dim iNroSeq As Short
		Dim iNroSeqTotal As Short
		
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		' Limpa Grid
		grCot.Rows = 1
		grCot.Rows = CInt(grCot.Height / 235)
		
		With oEsoS2299RemRecPAnt
			.DataGeracao = mDataGeracao
			.HoraGeracao = mHoraGeracao
			.CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
			
			.chvIdentificacao = mchvIdentificacao
			
			' The loop below runs while Retorno is 0, each pass writing the current record's
			' fields and ending with LeProximo.
			.TotalSet = True
			.MontaSet()
			
			iNroSeq = 1
			' Index of the last existing data row; the grid grows past it only when there are more
			' records than blank rows.
			iNroSeqTotal = grCot.Rows - 1
			
			Do While .Retorno = 0
				
				grCot.Row = iNroSeq
				grCot.Col = 0
				grCot.set_ColAlignment(0, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
				grCot.Text = VBLibrary.VB6Methods.Format6(.dtAcConv, "dd/mm/yyyy", 0, 0)
				
				grCot.Col = 1
				grCot.set_ColAlignment(1, CType(2, VBLibrary.MSFlexGridLib.AlignmentSettings))
				
				' Maps the one-letter agreement type to a label; any other code leaves the cell
				' empty, which grCot_Click treats like a blank row.
				Select Case .tpAcConv
					Case "A"
						grCot.Text = "A-Acordo Coletivo"
					Case "B"
						grCot.Text = "B-Legislação fed./est./munic./distr."
					Case "C"
						grCot.Text = "C-Conv.Coletiva Trab."
					Case "D"
						grCot.Text = "D-Sentença Norm.Dissídio"
					Case "E"
						grCot.Text = "E-Conversão Lic.Sau/Ac.Trab."
					Case "F"
						grCot.Text = "F - Verbas devidas após deslig."
					Case Else
						grCot.Text = ""
				End Select
				
				grCot.Col = 2
				grCot.set_ColAlignment(2, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
				grCot.Text = .ideRecPgto
				
				grCot.Col = 3
				grCot.set_ColAlignment(3, CType(7, VBLibrary.MSFlexGridLib.AlignmentSettings))
				grCot.Text = VBLibrary.VB6Methods.Format6(.vrRec, "#,##0.00", 0, 0)
				
				grCot.Col = 4
				grCot.set_ColAlignment(4, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
				grCot.Text = CStr(.indSimples)

                grCot.Col = 5
                grCot.set_ColAlignment(5, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
                grCot.Text = CStr(.grauExp)
				
				grCot.Col = 6
				grCot.set_ColAlignment(6, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
				grCot.Text = VBLibrary.VB6Methods.Format6(.DtEfAcConv, "dd/mm/yyyy", 0, 0)
				
				grCot.Col = 7
				grCot.set_ColAlignment(7, CType(5, VBLibrary.MSFlexGridLib.AlignmentSettings))
				grCot.Text = .dsc
				grCot.Col = 8
				grCot.Text = .ideChavePeriodo
				
				iNroSeq = iNroSeq + 1
				' Adds one row when the next index passes the last row; with 20 rows the last
				' index is 19, so after filling row 19 the index becomes 20 and Rows grows to 21.
				If iNroSeq > iNroSeqTotal Then
					iNroSeqTotal = iNroSeq
					grCot.Rows = iNroSeqTotal + 1
				End If
				
				.LeProximo()
			Loop 
		End With
		
L99: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L1: 
        ' A return of 5 resumes at the statement after the one that failed, so loading continues;
        ' any other value jumps to L99, which restores the cursor and exits.
        liRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaDemonstrativos")
		If liRetorno = 5 Then
			Resume Next
		End If
		
		Resume L99
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
	End Sub
	
	Private Sub grCot_Click() Handles grCot.Click
		
		On Error Resume Next
		
		With grCot
			.Col = 1
			' Column 1 is empty on filler rows and on records with an unknown type code, so the
			' items button stays disabled for them.
			If Trim(.Text) = "" Then
				cmdItensRemun.Enabled = False
			Else
				cmdItensRemun.Enabled = True
				grCot.Col = 0
				' Extends the selection from column 0 to the last column so the whole row is
				' highlighted; cmdItensRemun then reads this row through RowSel.
				grCot.ColSel = grCot.Cols - 1
			End If
		End With 'grCot
	End Sub
End Class
