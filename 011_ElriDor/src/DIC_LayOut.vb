Imports VBLibrary

Imports VBLibrary.MSFlexGridLib
''' <summary>
''' MDI child that lists the selected table's fields as a fixed-width text layout. Each field has an
''' inclusive start and end position, and the five key columns come first when the table has a
''' generated key.
''' </summary>
Friend Class DIC_LayOut
	Inherits VBLibrary.VB6Form
	
	'=========================================================
	'Declara variaveis                                       *
	'=========================================================
	Private oCampo As New oCampos
	
    Private oTabelas As New oTabelas
	
	'=========================================================
	'Evento executado na troca de botoes de operacao da mesma* 
	'tela(retirar)
	'=========================================================
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		' Any error is shown as an "Operação" message, and the handler always resumes at DeuErro
		' to restore the mouse pointer.
		On Error GoTo TrataErro
		
		Select Case Button.Key
			
			'** Sai da tela
			Case "SAI"
				VB6Methods.Unload6(Me)
				' Return right after unloading so nothing else runs on the closed form.
				Exit Sub
				
				'** Executa a impressao da Tabela
			Case "IMPRIME" 
				' Printing needs read privilege on Tabelas; without it the click stops here.
				If Not CR_f76ChecaUsrPriv(P_Priv.Tabelas, CRSegMgr80.crEnumPrivilegios.crPrvLeitura, 0) Then
					Exit Sub
				End If
				sImprime()
			
		End Select  

DeuErro: 
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
TrataErro: 
		Dim I_Msg As Short
        I_Msg = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        ' EXIBE A MENSAGEM DE ERRO
        Resume DeuErro
		
	End Sub
	
	'=========================================================
	'executado na carga do formulario                        *
	'=========================================================
    Private Sub Form_Load() Handles MyBase.Load

        ' Fixed position for the MDI child; StartPosition is Manual, so this value holds.
        Me.Top = 45
        Me.Left = 45

        '** Esconde o subtitulo
        CRTBAR1.CR_MostraTitulo(gfMostraTitulo)

        '** Mostra os botoes da barra de ferramentas obrigatorios
        'dessa tela.
        CRTBAR1.CR_SetBarra("0000001")

        '** Mostra o nome da tabela no titulo
        lblTitulo.Caption = "Layout da Tabela [" & gvNomeTabela & "]"

        '** Informa a conexao com o banco para as classes.
        oCampo.BD = HDIC.Cnx
        ' Both classes query through the same connection, which must be set before sMostraTela
        ' runs.
        oTabelas.BD = HDIC.Cnx

        With grLOut

            '** Informa para o grid todas as informacoes da grid 
            'do dicionario.
            .Cols = 6

            '** Define a qtd de linhas
            .Rows = Me.grLOut.Height / 230

            '** define a altura e a largura padrao da 
            'primeira coluna
            .ColWidth(0) = 3500
            .ColWidth(1) = 950
            .ColWidth(2) = 650
            .ColWidth(3) = 650
            .ColWidth(4) = 650
            .ColWidth(5) = 4500
            .FixedRows = 1
            .FixedCols = 0
            ' The grid writes Text and CellAlignment to the current Row/Col cell, so those must be
            ' set first each time.
            .Col = 0
            .Row = 0
            .Text = "Descr. do Campo"
            .CellAlignment = AlignmentSettings.flexAlignCenterCenter
            .Col = 1
            .Text = "Tipo"
            .CellAlignment = AlignmentSettings.flexAlignCenterCenter
            .Col = 2
            .Text = "Inicio"
            .CellAlignment = AlignmentSettings.flexAlignCenterCenter
            .Col = 3
            .Text = "Fim"
            .CellAlignment = AlignmentSettings.flexAlignCenterCenter
            .Col = 4
            .Text = "Tam"
            .CellAlignment = AlignmentSettings.flexAlignCenterCenter
            .Col = 5
            .Text = "Comentários"
            .CellAlignment = AlignmentSettings.flexAlignCenterCenter

        End With

        '** Executa a consulta
        sMostraTela()

        '** Grava o LOG do evento de listagem os campos.
        oAudit.CR_Registra("Layout da Tabela: " & gvNomeTabela)

End Sub
	
	'=========================================================
	'Manda para a impressora o layout da tabela selecionada  *
	'=========================================================
	Private Sub sImprime()
		
		On Error GoTo DeuErroInesperado
		
		Dim rptImprime As New CRRelMgr80.CRGerenciadorRelatorios
		Dim sFormula As String
		Dim I_Msg As Short
		
		'** Monta a formula para a tabela selecionada.
		sFormula = "{DCN_TABELA.tabNome} = '" & Replace(gvNomeTabela, "'", "''") & "'"
		
		'** Chama o gerenciador de relatorios
		rptImprime.SubreportToChange = ""
		' Log on before setting the report file and running it.
		rptImprime.LogOnServer(HDIC.DSN, HDIC.UsrBD, HDIC.UsrPWD)
		
		'** Passa a formula para o relatorio imprimir so um cliente
		rptImprime.SelectionFormula = sFormula
		
		'** Passa os parametros para o relatorio
		rptImprime.SetFormula("NomEmpr= 'Dicionário de Dados'", 0)
		rptImprime.SetFormula("TabOrdem= 0", 1)
		
		'** Informa qual eh o relatorio
		rptImprime.ReportFileName = I_sSisPath & "RELATS\" & "rdlayt_o.rpt"
		
		'** Imprime o relatorio para:
		'** pra tela ==> destino := 0
		'** pra impressora ==> destino := 1
		If Not rptImprime.Action(1) Then
			' A False result is reported with the report manager's own code and message; raised
			' errors go to DeuErroInesperado instead.
			I_Msg = oErr.CR_ExibeErros(rptImprime.CodErro, rptImprime.MsgErro, vbCritical, "Impressão", 0)
		End If
		
FimImprime: 
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
		'** Achou erro na impressao ?
DeuErroInesperado: 
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Impressão")
		Resume FimImprime
		
	End Sub
	
	'=========================================================
	'Mostra o layout(colunas) da tabela selecionada          *
	'=========================================================
	Private Sub sMostraTela()
		
        ' Errors are reported and stop the listing; the mouse pointer is restored.
        On Error GoTo TrataErro

        Dim lRegistros As Short
        Dim sTipo As String
        Dim iTamanho As Short
        Dim iInicio As Short
        Dim iFim As Short

        Dim sObservacao As String
        Dim sTitulo As String


        Dim iChave As Short
        Dim iTmp As Short
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
		With grLOut
			'** Zera o grid
			.Rows = 1
			' Rows = 1 drops every data row and its text, then the grid is refilled with empty
			' rows enough to cover its height at 230 per row.
			.Rows = Me.grLOut.Height / 230
		End With
		
		'** Monta o SET
		With oCampo
			.TabNome = gvNomeTabela
			.TotalSet = True
			.MontaSet(True)
			
			'** Faz o looping da tabela.
			lRegistros = 1
			
			iInicio = 1
			
			'** Pega a chave primaria da tabela.
			With Me.oTabelas
				.TabNome = gvNomeTabela
				.TotalSet = False
				.MontaSet(0, 1)
				' Five key fields fill positions 1 to 20 (3+4+10+2+1), so the table's first field
				' starts at 21.
				If .GeraChave() = 1 Then
					'** Monta as colunas defaults da tabela
					'    Codemp          varchar as Text(3),
					'    numfil          numeric(4, 0) as Long  not null,
					'    numcad          numeric(10, 0) as Long not null,
					'    tipcol          char(1) as Text(2)  not null,
					'    numemp          numeric(10, 0) as Long  not null,
					For lRegistros = 1 To 5
						Select Case lRegistros
							Case 1
								sTipo = "Texto"
								iTamanho = 3
								sTitulo = "Codigo da Empresa"
							Case 2
								sTipo = "Numérico"
								iTamanho = 4
								sTitulo = "Numero da Filial"
							Case 3
								sTipo = "Numérico"
								iTamanho = 10
								sTitulo = "Numero da Matricula"
							Case 4
								sTipo = "Texto"
								iTamanho = 2
								sTitulo = "Tipo de Pessoa"
							Case 5
								sTipo = "Texto"
								iTamanho = 1
								sTitulo = "Funcionario/Candidato"
						End Select
						
						' End is inclusive: start 1, size 3 gives end 3, and the next field starts
						' at 4.
						iFim = iInicio + iTamanho - 1
						
						grLOut.Row = lRegistros
						grLOut.Col = 0
						grLOut.Text = sTitulo
						grLOut.Col = 1
						grLOut.Text = sTipo
						grLOut.Col = 2
						grLOut.CellAlignment = AlignmentSettings.flexAlignRightCenter
						grLOut.Text = iInicio
						grLOut.Col = 3
						grLOut.CellAlignment = AlignmentSettings.flexAlignRightCenter
						grLOut.Text = iFim
						grLOut.Col = 4
						grLOut.Text = iTamanho
						grLOut.CellAlignment = AlignmentSettings.flexAlignRightCenter
						grLOut.Col = 5
						grLOut.Text = sObservacao
						grLOut.CellAlignment = AlignmentSettings.flexAlignLeftCenter
						
						iInicio = iInicio + iTamanho
						
						' Rows counts the header row too, so add a row once the index reaches the
						' last one.
						If lRegistros > grLOut.Rows - 1 Then
							
							grLOut.Rows = lRegistros + 1
							
						End If
						
					Next lRegistros
				End If
			End With
						
			' After the For loop lRegistros is 6, so table fields follow the five key rows; with
			' no key they start at row 1.
			Do While .Retorno = False
				
				grLOut.Row = lRegistros
				
				grLOut.Col = 0
				If .Descricao = "" Then
					' With no description, the name is shown without its first three characters.
					grLOut.Text = Mid(.Nome, 4)
				Else
					grLOut.Text = .Descricao
				End If
				sObservacao = .Observ
				
				' Only the type text and the <ilegal> remark last from here. The size is replaced
				' from TamLayOut below.
				Select Case .Tipo
					Case 3
						sTipo = "Numérico"
						iTamanho = 5
					Case 4
						sTipo = "Numérico"
						iTamanho = 10
					Case 6, 7
						sTipo = "Numérico"
						iTamanho = 18
					Case 8
						sTipo = "Data"
						iTamanho = 10
					Case 10
						sTipo = "Texto"
						iTamanho = .Tamanho
					Case Else
						sTipo = "<ilegal>"
						iTamanho = 1
						sObservacao = "Assume Texto(1).Não pode ser importado"
				End Select
				
				'' VERIFICA SE O CAMPO EH NUMERICO COM CASA DECIMAR
				'' TIPO 7
				iTmp = InStr(.TamLayOut, ",")
				If iTmp > 0 Then
					iChave = Val(Mid(.TamLayOut, iTmp + 1))
				End If
				
				'TRATAMENTO PARA O TAMANHO DO CAMPO
				'' QUANDO O LAYOUT masdicion PARA A TABELA VIER NA FORMA
				'' I,F PODEMOS TER CASOS EM QUE HAVERÁ CAMPO NUMERICOS
				'' CASAS DECIMAIS, PORTANTO, SERÁ NECESSÁRIO DEFINIR O TAMANHO
				'' CONTANDETAMANHO DA CASAS INTEIRAS + DECIMAIS.
				If iTmp = 0 Then
					iTamanho = CShort(.TamLayOut)
				Else
					' For the "I,F" form the size is integer digits plus decimals, e.g. "15,2"
					' gives 17.
					iTamanho = Val(Strings.Left(.TamLayOut, iTmp - 1)) + Val(Mid(.TamLayOut, iTmp + 1))
				End If
				
				iFim = iInicio + iTamanho - 1
				
				grLOut.Col = 1
				grLOut.Text = sTipo
				grLOut.Col = 2
				grLOut.CellAlignment = AlignmentSettings.flexAlignRightCenter
				grLOut.Text = iInicio
				grLOut.Col = 3
				grLOut.CellAlignment = AlignmentSettings.flexAlignRightCenter
				grLOut.Text = iFim
				grLOut.Col = 4
				grLOut.Text = iTamanho
				grLOut.CellAlignment = AlignmentSettings.flexAlignRightCenter
				grLOut.Col = 5
				grLOut.Text = sObservacao
				grLOut.CellAlignment = AlignmentSettings.flexAlignLeftCenter
				
				iInicio = iInicio + iTamanho
				lRegistros = lRegistros + 1
				
				If lRegistros > grLOut.Rows - 1 Then
					
					grLOut.Rows = lRegistros + 1
					
				End If
				
				' Moving to the next record is what eventually sets Retorno to True and ends the
				' loop.
				.LeProximo()
				
			Loop 
		End With
		
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

TrataErro:
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Layout da Tabela")
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

	End Sub
End Class
