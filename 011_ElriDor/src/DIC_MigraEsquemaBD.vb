' Generates a destination database schema from a SQL Server source schema, either as a .sql script
' file or by running the statements directly on the destination connection. The user connects the
' destination first, which enables the source frame; connecting the source then reads the catalog
' of the schema typed in txNomeSchemaOrig and fills List1 with its tables. For each selected
' table, fGeraScriptTabMigra reads INFORMATION_SCHEMA.COLUMNS and the catalog query in fGetDataSet
' and translates column types through fGetTpDado and fTpDado. It returns the CREATE TABLE text and
' leaves the matching DROP TABLE and CREATE INDEX texts in the DropTab and CreateIdx fields, which
' cmdGera_Click then writes or executes. The source and destination connections live in
' CRLibCnx.ORIG and CRLibCnx.DEST, shared with other forms, and the destination type code BDTipo
' decides type names, name lengths and tablespace clauses.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class DIC_MigraEsquemaBD
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Filled by fGeraScriptTabMigra only when chkGeraDrop is checked and the table has at least
	''' one column; cmdGera_Click writes it ahead of the CREATE TABLE text, or sDropTable runs it.
	''' </summary>
	Private DropTab As String = "" ' Instrução de DROP TABLE p/ a tabela corrente
	''' <summary>
	''' CREATE INDEX texts for the table last passed to fGeraScriptTabMigra. Slot 0 is left empty
	''' and entries start at 1, so UBound6(CreateIdx, 1) equals the number of index statements and 0
	''' means none.
	''' </summary>
	Private CreateIdx() As String ' Instrução de CREATE INDEX p/ a tabela corrente
	''' <summary>
	''' Set to 1 before the generation loop in cmdGera_Click and then to each list position in turn.
	''' </summary>
	Private ContTab As Short ' Contador de diversificação de nomes de índices
	Private liTpBanco As Short ' Tipo de BD do repositório de Dicinário de Dados
	Private NomeArq As String = "" ' Nome segundo a qual esta opção para ou não foi selecionada
	Private DbPath As String = "" ' Diretório destino por padrão;
	''' <summary>
	''' True when the generated DDL must carry TABLESPACE clauses naming txTblSpcData and
	''' txTblSpcIdx. Set by the connection handlers from the database type and cleared by
	''' sSetTela(False); after the source connects, its value depends on the destination type,
	''' because that handler's destination branch overwrites it.
	''' </summary>
	Private lfTblSpc As Boolean ' Indica se usa Tablespace

	' Objetos USADOS
	Private oCampo As New ElriDor.oCampos
	''' <summary>
	''' The three catalog objects get their BD connection from the source connection in
	''' cmdBuscaBDEstrutura_Click; oIdx is also set to Nothing at the end of each
	''' fChavePrimariaSqlServer call.
	''' </summary>
	Private oIdx As New ElriDor.oIndice
	Private oTab As New ElriDor.oTabelas
	' Variáveis GLOBAIS
	Private objCnx As New ADODB.Connection

	''' <summary>
	''' InitializeComponents groups the option buttons into indexed arrays. In optGeracao, index 0
	''' is the optGeracao_001 button, which cmdGera_Click treats as script-to-file, and index 1 is
	''' optGeracao_000, direct execution.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		Me.optBDConvCnx = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(Me.optBDConvCnx_000, Me.optBDConvCnx_001)
		Me.optBDOrigCnx = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(Me.optBDOrigCnx_000, Me.optBDOrigCnx_001)
		Me.optGeracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(Me.optGeracao_001, Me.optGeracao_000)
		MyBase.ObjectIsInitializing = False
	End Sub

	' --------------------------------------------------------
	' Finalidade: Verifica se as tabelas cruciais estão vazias
	' O conteúdo não é validado;
	' Retorno: Boolean
	' --------------------------------------------------------
	Public Function fDBBancoVazio() As Boolean
		' Reports whether the destination lacks the seven core tables, not whether they hold rows:
		' the SELECTs are run only to see if they fail. Each failing Execute jumps to L0, which
		' counts the failure in ind and resumes at the following statement, so the function
		' returns True only when all seven queries raise errors; a single readable table makes it
		' False.
		On Error GoTo L0
		Dim ind As Short
		Dim lcSQL As String

		ind = 0
		lcSQL = "SELECT * FROM MATRICULA_EXTERNA"
		CRLibCnx.DEST.Cnx.Execute(lcSQL, , 0)
		lcSQL = "SELECT * FROM PESSOA_PESS"
		CRLibCnx.DEST.Cnx.Execute(lcSQL, , 0)
		lcSQL = "SELECT * FROM PESSOA_FISICA"
		CRLibCnx.DEST.Cnx.Execute(lcSQL, , 0)
		lcSQL = "SELECT * FROM PESSOA_FIS_FUNC"
		CRLibCnx.DEST.Cnx.Execute(lcSQL, , 0)
		lcSQL = "SELECT * FROM PESSOA_FUNC"
		CRLibCnx.DEST.Cnx.Execute(lcSQL, , 0)
		lcSQL = "SELECT * FROM FICHAFINANC_HEADER"
		CRLibCnx.DEST.Cnx.Execute(lcSQL, , 0)
		lcSQL = "SELECT * FROM FICHAFINANC_DETALHE"
		CRLibCnx.DEST.Cnx.Execute(lcSQL, , 0)
		If ind < 7 Then
			fDBBancoVazio = False
		Else
			fDBBancoVazio = True
		End If
		Exit Function
L0:
		ind = ind + 1
		Resume Next
	End Function

	''' <summary>
	''' Same error-counting pattern against the source connection with one probe query: returns True
	''' only if that query raises an error, for example when the table does not exist, and False
	''' when it runs, whether or not any row matches.
	''' </summary>
	Public Function fDBBancoOrigemVazio() As Boolean
		On Error GoTo L0
		Dim ind As Short
		Dim lcSQL As String

		ind = 0
		lcSQL = "SELECT * FROM MATRICULA_EXTERNA where mteCodPessoa = 0"
		CRLibCnx.ORIG.Cnx.Execute(lcSQL, , 0)
		If ind < 1 Then
			fDBBancoOrigemVazio = False
		Else
			fDBBancoOrigemVazio = True
		End If
		Exit Function
L0:
		ind = ind + 1
		Resume Next
	End Function

	''' <summary>
	''' Opens the destination file through DAO, using the BDPath and BDNome that sConecta extracted
	''' from the connection string, and relaxes each non-system table: text and memo fields accept
	''' zero-length strings and no field stays required. Returns True when the loop completes and
	''' False when a step inside it fails; if the database cannot be opened, a message is shown and
	''' the result stays at its default False.
	''' </summary>
	Function fSetPermiteStrNula() As Boolean
		On Error Resume Next

		Dim dbBase As VBLibrary.DAODatabase
		Dim rsTab As VBLibrary.DAOTableDefs
		Dim iTab As Short
		Dim iCampo As Short
		Dim CICampos As Short

		dbBase = VBLibrary.VB6Methods.DBEngine6.OpenDatabase(CRLibCnx.DEST.BDPath & CRLibCnx.DEST.BDNome)

		' Open failures are checked by hand because the Resume Next handler is still active; only
		' after a successful open does the handler switch to L1.
		If Err.Number <> 0 Then
			VBLibrary.VB6Methods.MsgBox6(CStr(Err.Number) & "-" & Err.Description, MsgBoxStyle.Critical, "Verificação da Tabela")
		Else
			On Error GoTo L1

			rsTab = dbBase.TableDefs
			For iTab = 0 To CShort(rsTab.Count - 1)
				' Skips system tables, whose attributes carry the dbSystemObject bit.
				If ((rsTab.Item(iTab).Attributes And VBLibrary.DAOTableDefAttributeEnum.dbSystemObject) <> 0) = False Then
					CICampos = CShort(rsTab.Item(iTab).Fields.Count - 1)
					For iCampo = 0 To CICampos
						If rsTab.Item(iTab).Fields.Item(iCampo).Type = VBLibrary.DAODataTypeEnum.dbText Or rsTab.Item(iTab).Fields.Item(iCampo).Type = VBLibrary.DAODataTypeEnum.dbMemo Then
							rsTab.Item(iTab).Fields.Item(iCampo).AllowZeroLength = True
						End If
						' Applied to every field of the table, whatever its type, unlike
						' AllowZeroLength.
						rsTab.Item(iTab).Fields.Item(iCampo).Required = False
					Next

					' Yields to the UI once per table so the form repaints during long runs.
					VBLibrary.VB6Methods.DoEvents6()
				End If
			Next

			fSetPermiteStrNula = True
		End If
' Success and failure both end here; cleanup runs under Resume Next so closing a database that
' never opened does not raise again.
L0:

		On Error Resume Next
		dbBase.Close()
		dbBase = Nothing
		rsTab = Nothing

		Exit Function
' A failure inside the table loop marks the result False and still goes through the cleanup at L0.
L1:
		fSetPermiteStrNula = False
		Resume L0
	End Function

	''' <summary>
	''' Builds the DDL for one source table and returns the CREATE TABLE text; as side outputs it
	''' resets and refills DropTab and CreateIdx, which cmdGera_Click reads right after the call, so
	''' those fields hold this table's statements only until the next call. Columns come from
	''' INFORMATION_SCHEMA.COLUMNS of the schema in txNomeSchemaOrig in ordinal order, each type
	''' mapped to a code by fGetTpDado for the source type and then to a name by fTpDado for the
	''' destination type. The key clause from fChavePrimariaSqlServer closes the column list, and a
	''' table without one is not generated. Every exit passes through L1, which returns lcAux
	''' followed by one space, so an abandoned table yields that single space.
	''' </summary>
	Private Function fGeraScriptTabMigra(ByVal pCdTab As String) As String
		On Error GoTo L2
		Dim lcAux As String
		Dim lcTipoDado As String
		Dim lcNulo As String
		Dim lcSpc As String
		Dim lcColuna As String
		Dim lcLinha As String
		Dim lcPrefixoVirgula As String
		Dim loRs As ADODB.Recordset

		Dim lcColChave As String
		Dim lcConst_Type As String
		Dim lcNomeConst As String
		Dim lcAllowNull As String
		Dim Count As Short
		Dim lcNomeIDX As String
		Dim lcAuxType As String

		Dim lcSQL As String
		Dim lrsRSet1 As ADODB.Recordset
		lcSQL = ""

		lcAux = ""
		DropTab = ""
		ReDim CreateIdx(0)
		' chkPV decides whether each statement ends with a semicolon; fLimpaScript strips one
		' trailing semicolon again before statements are executed directly.
		If chkPV.Value = 1 Then
			lcPrefixoVirgula = ";"
		Else
			lcPrefixoVirgula = ""
		End If

		' With chkIndAux checked the table part is skipped and lcAux stays empty, so only index
		' statements are produced.
		If chkIndAux.Value = 1 Then
		Else
			' =========================== TABELA =======================
			'Se fez drop da tabela, tem de desenhar o DDL
			If CRLibCnx.DEST.BDTipo = 4 Then
				' For destination type 4 the word COLUMN is placed between CREATE and TABLE.
				lcAuxType = " COLUMN "
			End If

			lcAux = ""
			DropTab = ""

			' =========================
			' Carrega a estrutura das tabelas, segundo o SQL Server
			lcSQL = ""
			' Quotes in the schema and table names are doubled so they stay inside the SQL string
			' literals.
			lcSQL = lcSQL & " SELECT TABLE_NAME, COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, "
			lcSQL = lcSQL & " NUMERIC_PRECISION, NUMERIC_SCALE, IS_NULLABLE "
			lcSQL = lcSQL & " FROM INFORMATION_SCHEMA.COLUMNS WHERE table_schema ='" & Replace(Me.txNomeSchemaOrig.Text, "'", "''") & "' "
			lcSQL = lcSQL & " AND TABLE_NAME = '" & Replace(pCdTab, "'", "''") & "'"
			lcSQL = lcSQL & " order by TABLE_NAME asc, ORDINAL_POSITION asc "
			lrsRSet1 = CRLibCnx.ORIG.Cnx.Execute(lcSQL, , 0)

			' A table with no columns in the given schema is abandoned with nothing generated.
			If lrsRSet1.EOF Then
				fGeraScriptTabMigra = CStr(1)
				GoTo L1
			End If
			lcAux = "CREATE " & lcAuxType & " TABLE " & pCdTab & vbCrLf

			lcAux = lcAux & "("
			lcSpc = ""
			Do While lrsRSet1.EOF = False
				' The drop text is rebuilt on every column row, but it depends only on the table
				' name and the semicolon option, so it comes out the same each time.
				If chkGeraDrop.Value = 1 Then
					DropTab = "DROP TABLE " & pCdTab & lcPrefixoVirgula & vbCrLf
				End If
				VBLibrary.VB6Methods.DoEvents6()

				lcColuna = "" & lrsRSet1.Fields("COLUMN_NAME").Value
				' Names longer than 30 characters need the user's consent to be cut to their first
				' 30; refusing abandons the whole table and clears the drop and create texts.
				If VBLibrary.VB6Methods.Len6(lcColuna) > 30 Then
					If VBLibrary.VB6Methods.MsgBox6("Nome de Campo > 30 caracteres: " & lcColuna & "!" & "Trunca?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Geração do Esquema") = MsgBoxResult.Yes Then
						lcColuna = Strings.Left(lcColuna, 30)
					Else
						fGeraScriptTabMigra = CStr(1)
						lcAux = ""
						DropTab = ""
						GoTo L1
					End If
				End If

				Dim iTpDado As Short
				iTpDado = fGetTpDado(lrsRSet1.Fields("DATA_TYPE").Value, CRLibCnx.ORIG.BDTipo)
				' Code 10 with a maximum length of -1 is how INFORMATION_SCHEMA reports a SQL
				' Server varchar(max) column, so it becomes code 12, the long-text type. Example:
				' varchar(max) turns into TEXT for a type 2 destination and VARCHAR(1000) for type
				' 1.
				If iTpDado = 10 And Val("" & lrsRSet1.Fields("CHARACTER_MAXIMUM_LENGTH").Value) = -1 Then iTpDado = 12
				' The length comes from CHARACTER_MAXIMUM_LENGTH and is written into the text only
				' for code 10; a null length becomes 0 through Val.
				lcTipoDado = fTpDado(iTpDado, Val("" & lrsRSet1.Fields("CHARACTER_MAXIMUM_LENGTH").Value))
				' fTpDado returns an empty string when it fails or when the destination type is
				' outside 0 to 4; an unmapped code gives its placeholder text instead.
				If lcTipoDado = "" Then
					VBLibrary.VB6Methods.MsgBox6("Falta Tipo de Dado!", MsgBoxStyle.Critical, "Geração do Esquema")
					fGeraScriptTabMigra = CStr(1)
					lcAux = ""
					DropTab = ""
					GoTo L1
				End If

				' IS_NULLABLE holds YES or NO; anything other than NO produces NULL.
				lcNulo = " NULL"
				If lrsRSet1.Fields("IS_NULLABLE").Value = "NO" Then
					lcNulo = " NOT NULL"
				End If

				' Pads with spaces so the types line up at column 40, counting from the
				' name as written. Example: a 6-character name gets 34 spaces before its
				' type.
				lcAux = lcAux & lcSpc & lcColuna & VBLibrary.VB6Methods.String6(40 - VBLibrary.VB6Methods.Len6(lcColuna), 32) & lcTipoDado & lcNulo & "," & vbCrLf
				' From the second column on, each line starts with one space.
				lcSpc = " "

				lrsRSet1.MoveNext()
			Loop

			' The key clause arrives on a single line because fChavePrimariaSqlServer passes it
			' through fLimpaScript.
			lcColChave = fChavePrimariaSqlServer(pCdTab)
			If lcColChave = "" Then
				VBLibrary.VB6Methods.MsgBox6("Falta Chave Primária! A tabela " & pCdTab & " não será migrada.", MsgBoxStyle.Critical, "Geração do Esquema Migra")
				lcAux = ""
				DropTab = ""
				GoTo L1
			Else
				' Every column line already ends with a comma, so the CONSTRAINT clause is
				' appended without one. Example: "ID INT NOT NULL," followed by " CONSTRAINT PK_T
				' PRIMARY KEY (ID)".
				lcAux = lcAux & lcColChave

				' With tablespaces the closing parenthesis goes on its own line, and the
				' semicolon, if any, follows the TABLESPACE clause instead.
				If lfTblSpc Then
					lcAux = lcAux & ")" & vbCrLf
					lcAux = lcAux & " TABLESPACE " & txTblSpcData.Text & lcPrefixoVirgula & vbCrLf
				Else
					lcAux = lcAux & ")" & lcPrefixoVirgula & vbCrLf
				End If
			End If
		End If

		' =========================== INDICE ==========================
		ReDim CreateIdx(0)
		' Index generation does not depend on chkIndAux: it runs whenever chkIndice is checked,
		' and otherwise CreateIdx keeps only its empty slot 0.
		If chkIndice.Value = 0 Then
			GoTo L1
		Else

			' =========================
			' Carrega os índices da tabela
			loRs = fGetDataSet(pCdTab, False)
			' Count numbers the non-key indexes from 1; it sizes CreateIdx and is part of
			' generated index names.
			Count = 0
			Do While loRs.EOF = False
				lcNomeConst = "" & loRs.Fields("constraint_name").Value
				lcConst_Type = ("" & loRs.Fields("constraint_type").Value).ToString.ToUpper
				' Key rows are already written inside the CREATE TABLE text, so they are not
				' turned into separate index statements.
				If lcConst_Type = "PRIMARY KEY" Then ' Não é para exibir
				Else
					' lcNulo is reused here for the UNIQUE keyword; any constraint type containing
					' UNIQUE qualifies, such as "Unique constraint", "Unique index" and "Unique
					' clustered index".
					If ("" & loRs.Fields("constraint_type").Value).ToString.ToUpper.IndexOf("UNIQUE") > -1 Then
						lcNulo = "UNIQUE"
					Else
						lcNulo = ""
					End If

					lcSpc = " "
					Count = Count + 1
					' Preserve keeps the statements already built; slot 0 stays empty.
					ReDim Preserve CreateIdx(Count)
					If chkChvPrimaria.Value = 1 Then
						' With chkChvPrimaria checked, names are IX, the counter, an underscore
						' and part of the table name: type 2 destinations keep up to 35
						' characters, other types the first 27, or the last 27 when the name has
						' 28 or more. Example: the second index of PESSOA_FIS_FUNC becomes
						' IX2_PESSOA_FIS_FUNC; a 40-character name keeps its last 27 characters,
						' giving 31 characters with a single-digit counter.
						lcNomeIDX = "IX" & CStr(Count) & "_" & Strings.Left(pCdTab, 27)
						If CRLibCnx.DEST.BDTipo = 2 Then
							lcNomeIDX = "IX" & CStr(Count) & "_" & Strings.Left(pCdTab, 35)
						Else
							If VBLibrary.VB6Methods.Len6(pCdTab) < 28 Then
								lcNomeIDX = "IX" & CStr(Count) & "_" & Strings.Left(pCdTab, 27)
							Else
								lcNomeIDX = "IX" & CStr(Count) & "_" & Strings.Right(pCdTab, 27)
							End If
						End If
					Else
						' Otherwise the source index or constraint name is reused as it is.
						lcNomeIDX = lcNomeConst
					End If
					' lcSpc now serves as the index text buffer, starting with one space; with
					' lcNulo empty the text reads "CREATE  INDEX" with two spaces.
					lcSpc = lcSpc & "CREATE " & lcNulo & " INDEX " & lcNomeIDX & " ON " & pCdTab & vbCrLf

					lcSpc = lcSpc & "("
					' colunas is the comma-separated column list built by the catalog query in
					' fGetDataSet. Example: " CREATE UNIQUE INDEX IX1_T ON T" followed by a line
					' "(A, B);".
					lcSpc = lcSpc & "" & loRs.Fields("colunas").Value
					If lfTblSpc Then
						lcSpc = lcSpc & ")" & vbCrLf
						lcSpc = lcSpc & " TABLESPACE " & txTblSpcIdx.Text & lcPrefixoVirgula
					Else
						lcSpc = lcSpc & ")" & lcPrefixoVirgula & vbCrLf
					End If

					CreateIdx(Count) = lcSpc
				End If

				loRs.MoveNext()
			Loop
		End If
L1:
		fGeraScriptTabMigra = lcAux & " "
		Exit Function
' The error is shown, then L1 sets the result from whatever lcAux held at that moment.
L2:
		VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "fGeraScriptTabMigra")
		fGeraScriptTabMigra = ""
		Resume L1
		Resume
	End Function

	''' <summary>
	''' Turns a multi-line statement into one line for ADO execution: each CR and LF is deleted
	''' without substitution, trailing spaces are trimmed and one trailing semicolon is removed.
	''' Example: "DROP TABLE T;" followed by CR LF becomes "DROP TABLE T". Because line breaks
	''' vanish instead of becoming spaces, the generated DDL relies on the leading spaces of its
	''' continuation lines, such as " CONSTRAINT" and "  PRIMARY KEY", to keep words apart. An empty
	''' input is returned unchanged.
	''' </summary>
	Private Function fLimpaScript(ByVal pScript As String) As String
		On Error Resume Next
		Dim lcLetra As String
		Dim liCont As Short
		Dim licTam As Short
		Dim lcRet As String
		lcLetra = ""

		fLimpaScript = pScript

		licTam = VBLibrary.VB6Methods.Len6(pScript)
		If licTam = 0 Then
			Exit Function
		End If
		lcRet = ""

		For liCont = 1 To licTam
			lcLetra = Mid(pScript, liCont, 1)
			If lcLetra <> vbCr And lcLetra <> vbLf Then
				lcRet = lcRet & lcLetra
			End If
		Next

		lcRet = RTrim(lcRet)
		' Only one semicolon is removed; "X;;" keeps the first.
		If Strings.Right(lcRet, 1) = ";" Then lcRet = Strings.Left(lcRet, VBLibrary.VB6Methods.Len6(lcRet) - 1)
		fLimpaScript = lcRet
	End Function

	''' <summary>
	''' Runs the drop text on the destination and ignores any error, for example when the table does
	''' not exist yet.
	''' </summary>
	Private Sub sDropTable()
		On Error Resume Next
		If DropTab <> "" Then
			DropTab = fLimpaScript(DropTab)
			CRLibCnx.DEST.Cnx.Execute(DropTab)
		End If
	End Sub

	''' <summary>
	''' chkIndAux can only be checked while chkIndice is, since index-only mode with indexes off
	''' would generate nothing.
	''' </summary>
	Private Sub chkIndice_Click() Handles chkIndice.Click
		If chkIndice.Value = 0 Then
			chkIndAux.Value = System.Windows.Forms.CheckState.Unchecked
			chkIndAux.Enabled = False
		Else
			chkIndAux.Enabled = True
		End If
	End Sub

	''' <summary>
	''' The source comes either from the connection manager through sConectaOrig or from the modal
	''' DIC_ConexaoIndep form, whose result in CRLibCnx.ICNX is copied into ORIG. The destination
	''' must already be connected, since the option setup below reads CRLibCnx.DEST.BDTipo;
	''' cmdConectaBDConv_Click enables the source frame only after that. On success the catalog
	''' objects receive the source connection, List1 is filled and generation is enabled.
	''' </summary>
	Private Sub cmdBuscaBDEstrutura_Click() Handles cmdConectaBDOrig.Click
		On Error GoTo L0
		Dim liCont As Short

		' Verifica qual conexão a usar, de acordo com a opção selecionada
		If optBDOrigCnx(0).Value = True Then
			sConectaOrig()
		Else
			My.Forms.DIC_ConexaoIndep.Show(1, Nothing)
			CRLibCnx.ORIG = CRLibCnx.ICNX
		End If

		With CRLibCnx.ORIG
			' An unopened connection, for example after a cancelled dialog, leaves the form
			' unchanged.
			If .BDAberto = False Then
				Exit Sub
			End If
			lblBDOrigem.Caption = "Conectado: " & .DSN & " (" & CRLibCnx.I_vBDNome(CRLibCnx.ORIG.BDTipo) & ")"

			' Conferir se o Banco de Dados está ou não preenchido
			If CRLibDicion.gfModoConectado = False Then
				' The emptiness probe runs only outside connected mode.
				If fDBBancoOrigemVazio() <> False Then
					VBLibrary.VB6Methods.MsgBox6("O Banco de dados está vazio! É necessário possuir as tabelas do Mitadex.", MsgBoxStyle.Critical, "Inicialização")
					Exit Sub
				End If
			End If

			' lfTblSpc set here for a type 1 source is overwritten by the destination branch
			' below, so tablespaces end up governed by the destination type.
			If CRLibCnx.ORIG.BDTipo = 1 Then
				lfTblSpc = True
				frTabSpc.Enabled = True
				Label5.Enabled = True
				txTblSpcData.Enabled = True
				txTblSpcIdx.Enabled = True
			End If

			' Testa Dicionário de Dados
			If Not CRLibDicion.fExisteDicionario(CRLibCnx.ORIG.Cnx) Then
				VBLibrary.VB6Methods.MsgBox6("Dicionário inexistente no BD!", MsgBoxStyle.Critical, "Crítica")
				Exit Sub
			End If

			' Configura os botões de Prim_key (só para o STG) e de Tbl_Spc (Oracle)
			If CRLibCnx.DEST.BDTipo = 1 Then
				' Type 1 destinations default to semicolon-terminated statements and prefill
				' editable tablespace names; cmdGera_Click refuses to run if either is blank.
				chkPV.Value = 1
				chkPV.Enabled = True
				frTabSpc.Enabled = True
				txTblSpcData.Enabled = True
				txTblSpcIdx.Enabled = True
				txTblSpcData.Text = "RH_DATA77"
				txTblSpcIdx.Text = "RH_INDEX77"
				Label2.Enabled = True
				Label3.Enabled = True
				lfTblSpc = True
			Else
				chkPV.Value = 0
				chkPV.Enabled = False
				frTabSpc.Enabled = False
				txTblSpcData.Enabled = False
				txTblSpcIdx.Enabled = False
				Label2.Enabled = False
				Label3.Enabled = False
				txTblSpcData.Text = ""
				txTblSpcIdx.Text = ""
				lfTblSpc = False

				' For a type 0 destination the script option optGeracao(0) is disabled, leaving
				' direct execution, and generated key and index names are turned off, so source
				' names are used.
				If CRLibCnx.DEST.BDTipo = 0 Then
					optGeracao(0).Enabled = False
					chkChvPrimaria.Value = 0
					chkChvPrimaria.Enabled = False
				End If
			End If

			' Define Objetos
			oCampo.BD = CRLibCnx.ORIG.Cnx
			oIdx.BD = CRLibCnx.ORIG.Cnx
			oTab.BD = CRLibCnx.ORIG.Cnx

			' Fills List1 from the schema typed in txNomeSchemaOrig, so the schema must be entered
			' before connecting.
			sCarregaTabelasSQLServer()

		End With

		frOpcoes.Enabled = True
		cmdConectaBDOrig.Enabled = False
		cmdGera.Enabled = True
		List1.Enabled = True
		frOpcoes.Enabled = True
		Exit Sub
L0:
		' Any error shows a message and leaves the controls as they were at that point.
		VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Conversão")
		Exit Sub
		Resume
	End Sub

	''' <summary>
	''' Connects the destination, either from the connection manager through sConecta or from
	''' DIC_ConexaoIndep through CRLibCnx.ICNX. Only when it opens is the source frame enabled and
	''' this button disabled, which makes the destination the first connection.
	''' </summary>
	Private Sub cmdConectaBDConv_Click() Handles cmdConectaBDConv.Click

		' Verifica qual conexão a usar, de acordo com a opção selecionada
		If optBDConvCnx(0).Value = True Then
			sConecta()
		Else
			My.Forms.DIC_ConexaoIndep.Show(1, Nothing)
			CRLibCnx.DEST = CRLibCnx.ICNX
		End If

		With CRLibCnx.DEST
			If .BDAberto = True Then
				lblConvStatus.Caption = "Conectado: " & .DSN & " (" & CRLibCnx.I_vBDNome(CRLibCnx.DEST.BDTipo) & ")"

				' Type 1 destinations enable the tablespace controls.
				If CRLibCnx.DEST.BDTipo = 1 Then
					lfTblSpc = True
					frTabSpc.Enabled = True
					Label5.Enabled = True
					txTblSpcData.Enabled = True
					txTblSpcIdx.Enabled = True
				End If

				frBDOrigem.Enabled = True

				cmdConectaBDConv.Enabled = False
			End If
		End With
	End Sub

	''' <summary>
	''' Deselects every entry of List1; cmdMarca_Click is its counterpart.
	''' </summary>
	Private Sub cmdDesmarca_Click() Handles cmdDesmarca.Click
		Dim liCont As Short

		If List1.ListCount = 0 Then
			Exit Sub
		End If

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		For liCont = 0 To List1.ListCount - 1
			List1.Selected(liCont) = False
		Next

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub

	''' <summary>
	''' Generates DDL for each selected table of List1. In script mode (optGeracao(0)) the drop,
	''' create and index texts of each table are printed in that order to numbered .sql files;
	''' otherwise sDropTable runs the drop, and the create and index texts are flattened by
	''' fLimpaScript and executed on the destination one by one. Progress and cancellation go
	''' through CRLibDicion.oProgresso and gfCancelado, and each exit through L3 writes an audit
	''' entry, closes the file handle and resets the progress window.
	''' </summary>
	Private Sub cmdGera_Click() Handles cmdGera.Click
		On Error GoTo L4
		Dim liCont As Integer
		Dim lcNomeTab As String
		Dim lcScript As String
		Dim licHandle As Short
		Dim lcArq As String
		Dim lcNomeParc As String
		Dim lcNomeArq As String
		Dim lcLoteScript As String
		Dim liNumParc As Short
		Dim ix As Short
		Dim liQtdTab As Short
		Dim ldFator As Double

		Dim lcMensagem As String
		lcNomeTab = ""
		lcScript = ""
		lcArq = ""
		lcNomeParc = "" 'String para montagem do nome dos arquivos com as tabelas;
		lcNomeArq = "" 'String para montagem do nome do arquivo;
		lcLoteScript = ""

		' Both tablespace names are required when tablespaces are on; the focus goes to the blank
		' box.
		If lfTblSpc Then
			If Trim(txTblSpcData.Text) = "" Then
				VBLibrary.VB6Methods.MsgBox6("Falta nome da Tablespace!", MsgBoxStyle.Critical, "Crítica")
				txTblSpcData.SetFocus()
				Exit Sub
			End If
			If Trim(txTblSpcIdx.Text) = "" Then
				VBLibrary.VB6Methods.MsgBox6("Falta nome da Tablespace!", MsgBoxStyle.Critical, "Crítica")
				txTblSpcIdx.SetFocus()
				Exit Sub
			End If
		End If

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		' Cria arquivo se necessário
		licHandle = VBLibrary.VB6FileMethods.FreeFile6(0)
		' lcArq holds the part number of the script file, starting at 1.
		lcArq = CStr(1)
		If optGeracao(0).Value = True Then
			With CMDialog1
				.CancelError = True
				.DefaultExt = ".sql"
				.DialogTitle = "Cria arquivo Script como"
				.Filter = "Script SQL (*.sql)|*.sql"
				.InitDir = VisualBasic6_Support.App6.Path
				.ShowSave()
				' The extension is dropped; a dot in a folder name is kept.
				If InStrRev(.FileName, ".") > InStrRev(.FileName, "\") Then
					lcNomeParc = Strings.Left(.FileName, InStrRev(.FileName, ".") - 1)
				Else
					lcNomeParc = .FileName
				End If
			End With

			' File names are the chosen path without extension, the two-digit part number and
			' .sql. Example: choosing C:\out\base.sql writes C:\out\base01.sql, then base02.sql
			' and so on.
			lcNomeArq = lcNomeParc & VBLibrary.VB6Methods.Format6(lcArq, "0#", 0, 0) & ".sql"
			VBLibrary.VB6FileMethods.FileOpen6(licHandle, lcNomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		End If

		' Lista apenas os itens selecionados
		liCont = 0
		liQtdTab = List1.ListCount
		' An empty list skips the loop and goes straight to the cleanup at L3.
		If liQtdTab = 0 Then
			GoTo L3
		End If

		With CRLibDicion.oProgresso
			.CR_iAtivaGlobal = False
			.CR_iPermiteInterromper = True
			.CR_iTituloJanela = "Geração de Esquema do BD"
			.CR_iTituloProcesso = "Criando Estruturas..."
		End With

		' ldFator is the percentage per list entry. Example: 8 entries give 12.5, and the entry at
		' index 3 reports CShort(37.5), which rounds to 38.
		ldFator = 100 / liQtdTab
		ContTab = 1
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

		For ix = 0 To liQtdTab - 1
			VBLibrary.VB6Methods.DoEvents6()
			' Checked before each entry, so a cancel takes effect between tables.
			If CRLibDicion.gfCancelado <> 0 Then
				GoTo L3
			End If

			If List1.Selected(ix) = True Then
				lcNomeTab = List1.List(ix)
				' Also refills DropTab and CreateIdx for this table; they must be used before the
				' next call overwrites them.
				lcScript = fGeraScriptTabMigra(lcNomeTab)

				If lcScript = "" Then
					GoTo L3
				End If

				If optGeracao(0).Value Then
					' lcLoteScript collects this table's index statements, joined by line breaks.
					lcLoteScript = ""
					' Talvez um major query deva ser continuada
					If liCont > 60000 And CRLibCnx.DEST.BDTipo = 2 Then
						' Only type 2 destinations are split: once more than 60000 characters have
						' been written, the current file is closed and the next part opened before
						' this table is written, so one table's statements stay in a single file.
						' Example: after 60500 characters in base01.sql, the next table goes to
						' base02.sql and the count restarts at 0.
						VBLibrary.VB6FileMethods.FileClose6(licHandle)

						lcArq = CStr(CDbl(lcArq) + 1)
						lcNomeArq = lcNomeParc & VBLibrary.VB6Methods.Format6(lcArq, "0#", 0, 0) & ".sql"
						VBLibrary.VB6FileMethods.FileOpen6(licHandle, lcNomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
						liCont = 0
					End If

					' Grava em arquivo
					If VBLibrary.VB6ArrayMethods.UBound6(CreateIdx, 1) > 0 Then
						For ch As Integer = 1 To VBLibrary.VB6ArrayMethods.UBound6(CreateIdx, 1)
							If ch > 1 Then
								lcLoteScript = lcLoteScript & vbCrLf
							End If
							lcLoteScript = lcLoteScript & CreateIdx(ch)
						Next
					End If
					VBLibrary.VB6FileMethods.FilePrintLine6(licHandle, DropTab & lcScript & lcLoteScript)
					' liCont counts the characters of the joined text, without the line break that
					' FilePrintLine6 adds.
					liCont = liCont + VBLibrary.VB6Methods.Len6(DropTab & lcScript & lcLoteScript)
				Else
					' Temos de remover os Drops, antes deles fazerem efeito
					sDropTable()
					' The drop has already run through sDropTable; the create text is flattened to
					' one line and skipped when blank, which is what index-only generation leaves.
					lcScript = fLimpaScript(lcScript)
					If Trim(lcScript) <> "" Then
						CRLibCnx.DEST.Cnx.Execute(lcScript)
					End If

					If VBLibrary.VB6ArrayMethods.UBound6(CreateIdx, 1) > 0 Then
						For ch As Integer = 1 To VBLibrary.VB6ArrayMethods.UBound6(CreateIdx, 1)
							If ch > 1 Then
								lcLoteScript = lcLoteScript & vbCrLf
							End If

							' Each index text is flattened and executed on its own; an execution
							' error goes to L4, where answering Yes resumes after the failing
							' statement.
							CreateIdx(ch) = fLimpaScript(CreateIdx(ch))
							CRLibCnx.DEST.Cnx.Execute(CreateIdx(ch))
						Next
					End If
				End If

				liNumParc = CShort(ldFator * ix) ' Regra de 3
				If liNumParc > 100 Then ' Margem de segurança
					liNumParc = 100
				End If

				CRLibDicion.oProgresso.CR_SetProgresso("Tabela: " & lcNomeTab, liNumParc)
			End If
L1:
			ContTab = ix

		Next ix
		' Only after direct generation into a type 0 destination are the text fields relaxed
		' through fSetPermiteStrNula.
		If CRLibCnx.DEST.BDTipo = 0 And optGeracao(1).Value Then
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			CRLibDicion.oProgresso.CR_iTituloProcesso = "Setando AllowZeroString"
			CRLibDicion.oProgresso.CR_SetProgresso("Setando AllowZeroString", 100)
			fSetPermiteStrNula()
		End If
' Reached on normal completion, cancel, an empty list and an abandoned run; FileClose6 is called
' in both generation modes.
L3:
		CRLibDicion.oAudit.CR_Registra("Geração do Esquema Físico do Banco de Dados - Execução " & If(optGeracao(0).Value, " (Script)", " ( (Direto no BD)"))
		VBLibrary.VB6FileMethods.FileClose6(licHandle)

		CRLibDicion.sResetProgresso()

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L4:
		' With CancelError set, cancelling the save dialog raises error 32755, which leaves at
		' once without generating anything.
		If Err.Number = 32755 Then Exit Sub

		lcMensagem = "(" & Err.Number & ")" & "-" & Err.Description & vbCrLf & "Continua?"
		If VBLibrary.VB6Methods.MsgBox6(lcMensagem, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Tabela:" & lcNomeTab) = MsgBoxResult.Yes Then
			' Yes resumes at the statement after the one that failed and continues the run; No
			' goes to the cleanup at L3.
			Resume Next
		End If
		Resume L3
		Resume
	End Sub

	Private Sub cmdMarca_Click() Handles cmdMarca.Click
		Dim liCont As Short

		If List1.ListCount = 0 Then
			Exit Sub
		End If

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		For liCont = 0 To List1.ListCount - 1
			List1.Selected(liCont) = True
		Next

		List1.ListIndex = 0
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub

	''' <summary>
	''' Returns the constraint and index rows of one table in the source schema, read from the SQL
	''' Server catalog views: the first branch covers primary keys, unique constraints and indexes
	''' with their column lists, and the other branches add foreign keys, check constraints and
	''' default constraints. pPK True keeps only primary key rows and False keeps the rest, ordered
	''' by constraint type and name. On error a message is shown and the function returns Nothing.
	''' </summary>
	Private Function fGetDataSet(ByVal TabN As String, ByVal pPK As Boolean) As ADODB.Recordset
		On Error GoTo L0
		Dim lcSQL As String
		Dim lrs As ADODB.Recordset
		lcSQL = ""

		lcSQL = " select table_view, "
		lcSQL = lcSQL & "     schema_nm,  "
		lcSQL = lcSQL & "     object_type,  "
		lcSQL = lcSQL & "     constraint_type, "
		lcSQL = lcSQL & "     constraint_name, "
		lcSQL = lcSQL & "     CONVERT(varchar(1000), details, 3) as colunas "
		lcSQL = lcSQL & " from ( "
		lcSQL = lcSQL & "     select t.[name] as table_view, "
		lcSQL = lcSQL & "     schema_name(t.[schema_id]) as schema_nm, "
		lcSQL = lcSQL & "         case when t.[type] = 'U' then 'Table' "
		lcSQL = lcSQL & "             when t.[type] = 'V' then 'View' "
		lcSQL = lcSQL & "             end as [object_type], "
		lcSQL = lcSQL & "         case when c.[type] = 'PK' then 'Primary key' "
		lcSQL = lcSQL & "             when c.[type] = 'UQ' then 'Unique constraint' "
		lcSQL = lcSQL & "             when i.[type] = 1 and i.is_unique = 1 then 'Unique clustered index' "
		lcSQL = lcSQL & "             when i.type = 2 and i.is_unique = 1 then 'Unique index' "
		lcSQL = lcSQL & "             when i.[type] = 1 then 'Clustered index' "
		lcSQL = lcSQL & "             when i.type = 2 then 'Index' "
		lcSQL = lcSQL & "             end as constraint_type,  "
		lcSQL = lcSQL & "         isnull(c.[name], i.[name]) as constraint_name, "
		' The XML PATH subquery joins the index columns in column_id order, each followed by a
		' comma and a space; len ignores trailing spaces, so len minus 1 drops the last comma.
		' Example: "A, B, " has len 5, and substring of 4 characters gives "A, B".
		lcSQL = lcSQL & "         substring(column_names, 1, len(column_names)-1) as [details] "
		lcSQL = lcSQL & "     from sys.objects t "
		lcSQL = lcSQL & "         left outer join sys.indexes i "
		lcSQL = lcSQL & "             on t.object_id = i.object_id "
		lcSQL = lcSQL & "         left outer join sys.key_constraints c "
		lcSQL = lcSQL & "             on i.object_id = c.parent_object_id  "
		lcSQL = lcSQL & "             and i.index_id = c.unique_index_id "
		lcSQL = lcSQL & "        cross apply (select col.[name] + ', ' "
		lcSQL = lcSQL & "                         from sys.index_columns ic "
		lcSQL = lcSQL & "                             inner join sys.columns col "
		lcSQL = lcSQL & "                                 on ic.object_id = col.object_id "
		lcSQL = lcSQL & "                                 and ic.column_id = col.column_id "
		lcSQL = lcSQL & "                         where ic.object_id = t.object_id "
		lcSQL = lcSQL & "                             and ic.index_id = i.index_id "
		lcSQL = lcSQL & "                                 order by col.column_id "
		lcSQL = lcSQL & "                                 for xml path ('') ) D (column_names) "
		lcSQL = lcSQL & "     where  t.is_ms_shipped <> 1 "
		lcSQL = lcSQL & "     union all  "
		lcSQL = lcSQL & "     select schema_name(fk_tab.schema_id) + '.' + fk_tab.name as foreign_table, "
		lcSQL = lcSQL & "         schema_name(fk_tab.schema_id), "
		lcSQL = lcSQL & "         'Table', "
		lcSQL = lcSQL & "         'Foreign key', "
		lcSQL = lcSQL & "         fk.name as fk_constraint_name, "
		lcSQL = lcSQL & "         schema_name(pk_tab.schema_id) + '.' + pk_tab.name "
		lcSQL = lcSQL & "     from sys.foreign_keys fk "
		lcSQL = lcSQL & "         inner join sys.tables fk_tab "
		lcSQL = lcSQL & "             on fk_tab.object_id = fk.parent_object_id "
		lcSQL = lcSQL & "         inner join sys.tables pk_tab "
		lcSQL = lcSQL & "             on pk_tab.object_id = fk.referenced_object_id "
		lcSQL = lcSQL & "         inner join sys.foreign_key_columns fk_cols "
		lcSQL = lcSQL & "             on fk_cols.constraint_object_id = fk.object_id "
		lcSQL = lcSQL & "     union all "
		lcSQL = lcSQL & "     select schema_name(t.schema_id) + '.' + t.[name], "
		lcSQL = lcSQL & "         schema_name(t.schema_id), "
		lcSQL = lcSQL & "         'Table', "
		lcSQL = lcSQL & "         'Check constraint', "
		lcSQL = lcSQL & "         con.[name] as constraint_name, "
		lcSQL = lcSQL & "         con.[definition] "
		lcSQL = lcSQL & "     from sys.check_constraints con "
		lcSQL = lcSQL & "         left outer join sys.objects t "
		lcSQL = lcSQL & "             on con.parent_object_id = t.object_id "
		lcSQL = lcSQL & "         left outer join sys.all_columns col "
		lcSQL = lcSQL & "             on con.parent_column_id = col.column_id "
		lcSQL = lcSQL & "             and con.parent_object_id = col.object_id "
		lcSQL = lcSQL & "     union all "
		lcSQL = lcSQL & "     select schema_name(t.schema_id) + '.' + t.[name], "
		lcSQL = lcSQL & "         schema_name(t.schema_id), "
		lcSQL = lcSQL & "         'Table', "
		lcSQL = lcSQL & "         'Default constraint', "
		lcSQL = lcSQL & "         con.[name], "
		lcSQL = lcSQL & "         col.[name] + ' = ' + con.[definition] "
		lcSQL = lcSQL & "     from sys.default_constraints con "
		lcSQL = lcSQL & "         left outer join sys.objects t "
		lcSQL = lcSQL & "             on con.parent_object_id = t.object_id "
		lcSQL = lcSQL & "         left outer join sys.all_columns col "
		lcSQL = lcSQL & "             on con.parent_column_id = col.column_id "
		lcSQL = lcSQL & "             and con.parent_object_id = col.object_id) a "
		' table_view is compared with the bare table name, which only rows of the first branch
		' carry; the other branches prefix the schema. The schema_nm filter keeps
		' same-named tables in other schemas out.
		lcSQL = lcSQL & " where table_view = '" & Replace(TabN, "'", "''") & "'"
		lcSQL = lcSQL & " and schema_nm = '" & Replace(Me.txNomeSchemaOrig.Text, "'", "''") & "'"
		If pPK Then
			lcSQL = lcSQL & " and constraint_type = 'Primary Key'"
		Else
			lcSQL = lcSQL & " and constraint_type <> 'Primary Key'"
		End If

		lcSQL = lcSQL & " order by table_view, constraint_type, constraint_name "

		lrs = CRLibCnx.ORIG.Cnx.Execute(lcSQL, , 0)

		fGetDataSet = lrs

		Exit Function
L0:
		VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "fGetDataSet")
	End Function

	''' <summary>
	''' Returns the PRIMARY KEY clause of a source table flattened to one line, or an empty string
	''' when the table has none or an error occurs; fGeraScriptTabMigra does not generate tables for
	''' which it is empty.
	''' </summary>
	Private Function fChavePrimariaSqlServer(ByVal TabN As String) As String
		On Error GoTo L1
		Dim lcPK As String
		Dim lcLinha As String
		Dim lcConst_Name As String
		Dim lrs As ADODB.Recordset
		Dim lcColumn As String
		lcPK = ""
		lcLinha = ""

		lrs = fGetDataSet(TabN, True)

		Do While lrs.EOF = False

			lcConst_Name = "" & lrs.Fields("constraint_name").Value
			' TabN is overwritten with the table name read from the row, and the generated key
			' name is built from it.
			TabN = "" & lrs.Fields("table_view").Value
			lcColumn = "" & lrs.Fields("colunas").Value
			lcLinha = ("" & lrs.Fields("constraint_type").Value).ToString.ToUpper
			If lcLinha = "PRIMARY KEY" Then
				' With chkChvPrimaria unchecked the source constraint name is kept; otherwise the
				' name is PK_ plus up to 35 characters for type 2, or for other types the whole
				' name when under 28 characters and its last 27 otherwise. Example: a 30-character
				' table name keeps its last 27 characters, so PK_ plus 27 gives a 30-character
				' name.
				If chkChvPrimaria.Value = 0 Then
					lcPK = " CONSTRAINT " & lcConst_Name & vbCrLf
				Else
					If CRLibCnx.DEST.BDTipo = 2 Then
						lcPK = " CONSTRAINT PK_" & Strings.Left(TabN, 35) & vbCrLf
					Else
						If VBLibrary.VB6Methods.Len6(TabN) < 28 Then
							lcPK = " CONSTRAINT PK_" & Strings.Left(TabN, 27) & vbCrLf
						Else
							lcPK = " CONSTRAINT PK_" & Strings.Right(TabN, 27) & vbCrLf
						End If
					End If
				End If
				' A tablespace clause for the key index is added when lfTblSpc is set. Each
				' qualifying row replaces lcPK, so if more than one row comes back the last one
				' wins.
				lcPK = lcPK & "  PRIMARY KEY (" & lcColumn
				lcPK = lcPK & ")" & vbCrLf
				If lfTblSpc Then
					lcPK = lcPK & "  USING INDEX TABLESPACE " & txTblSpcIdx.Text & vbCrLf
				End If
			End If

			lrs.MoveNext()
		Loop

		lcPK = fLimpaScript(lcPK)

L0:

		' Each path through the function releases the form's oIdx field here.
		oIdx = Nothing

		fChavePrimariaSqlServer = lcPK

		Exit Function
L1:
		VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Chave Primária Sql Server")
		lcPK = ""
		Resume L0
	End Function

	''' <summary>
	''' The SAI key unloads the form; other keys only reset the mouse pointer.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo L1
		Select Case Button.Key
			Case "SAI"
				Call VBLibrary.VB6Methods.Unload6(Me)
				Exit Sub
		End Select
L0:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

		Exit Sub
L1:
		CRLibDicion.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)
		Resume L0
	End Sub

	''' <summary>
	''' Outside connected mode, menu entry 5 of MDIDicionario is disabled until Form_Unload
	''' re-enables it; in connected mode the destination is preset to the dictionary connection
	''' CRLibCnx.HDIC. Defaults are the manager connection for the destination, direct execution,
	''' indexes on, semicolons on, and the option frame disabled until a source connects.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		On Error Resume Next

		Me.Icon = My.Forms.MDIDicionario.Icon
		Me.Top = 45
		Me.Left = 45

		CRTBAR1.CR_MostraTitulo(CRLibDicion.gfMostraTitulo)
		CRTBAR1.CR_SetBarra("0")

		If CRLibDicion.gfModoConectado = False Then
			My.Forms.MDIDicionario.mnuArqOpc(5).Enabled = False
		Else
			CRLibCnx.DEST = CRLibCnx.HDIC
		End If

		optBDConvCnx(0).Value = True
		optGeracao(1).Value = True
		chkIndice.Value = 1
		chkPV.Value = 1
		sSetTela(False)

		Me.Show(0, Nothing)
		VBLibrary.VB6Methods.DoEvents6()

		' liTpBanco keeps the dictionary database type.
		liTpBanco = CRLibCnx.HDIC.BDTipo

		List1.Enabled = False

		Call CRLibDicion.oAudit.CR_Registra("Geração do Esquema Físico do Banco de Dados")

	End Sub

	''' <summary>
	''' Opens the destination through the CRCnxMgr80 connection manager dialog. When it returns a
	''' registration, the connection string, database type, data source name and open connection are
	''' copied into CRLibCnx.DEST and it is marked open. BDNome and BDPath are then split out of the
	''' connection string by fGetDBQ and sExtraiPathNome; fSetPermiteStrNula opens that path with
	''' DAO.
	''' </summary>
	Private Sub sConecta()
		On Error GoTo L1

		Dim lConexao As New CRCnxMgr80.CRGerenciadorConexao
		Dim rc As CRCfgMgr80.CRRegConexao

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		VBLibrary.VB6Methods.DoEvents6()
		' A fresh connection object is placed first, so the name extraction below has a connection
		' to read even when the dialog returns no registration.
		CRLibCnx.DEST.Cnx = New ADODB.Connection

		With lConexao
			.CR_Versao = CRLibCnx.I_sVersao
			.CR_AbreConexao(0, False, Nothing, False)
			rc = .CR_BDRegConexao
			If Not rc Is Nothing Then
				CRLibCnx.DEST.BDCnxStr = .CR_BDCnxString
				CRLibCnx.DEST.BDTipo = rc.TipoBD
				CRLibCnx.DEST.DSN = rc.FonteDados
				CRLibCnx.DEST.Cnx = .CR_BDConexao
				CRLibCnx.DEST.BDAberto = True
			End If
		End With

		With CRLibCnx.DEST
			.BDNome = CRLibDicion.fGetDBQ(.Cnx.ConnectionString)
			CRLibDicion.sExtraiPathNome(.BDNome, .BDNome, .BDPath)
		End With

L0:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

		Exit Sub
L1:
		VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Abertura Conexão")
		Resume L0
		Resume
	End Sub

	''' <summary>
	''' Same steps as sConecta, filling CRLibCnx.ORIG, which supplies the catalog queries.
	''' </summary>
	Private Sub sConectaOrig()
		On Error GoTo L1

		Dim lConexao As New CRCnxMgr80.CRGerenciadorConexao
		Dim rc As CRCfgMgr80.CRRegConexao

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		VBLibrary.VB6Methods.DoEvents6()
		CRLibCnx.ORIG.Cnx = New ADODB.Connection

		With lConexao
			.CR_Versao = CRLibCnx.I_sVersao
			.CR_AbreConexao(0, False, Nothing, False)
			rc = .CR_BDRegConexao
			If Not rc Is Nothing Then
				CRLibCnx.ORIG.BDCnxStr = .CR_BDCnxString
				CRLibCnx.ORIG.BDTipo = rc.TipoBD
				CRLibCnx.ORIG.DSN = rc.FonteDados
				CRLibCnx.ORIG.Cnx = .CR_BDConexao
				CRLibCnx.ORIG.BDAberto = True
			End If
		End With

		With CRLibCnx.ORIG
			.BDNome = CRLibDicion.fGetDBQ(.Cnx.ConnectionString)
			CRLibDicion.sExtraiPathNome(.BDNome, .BDNome, .BDPath)
		End With

L0:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

		Exit Sub
L1:
		VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Abertura Conexão Origem")
		Resume L0
		Resume
	End Sub

	''' <summary>
	''' pModo False disables the option and tablespace controls and clears the tablespace names and
	''' lfTblSpc; True only enables the option frame and the index check box, leaving the rest to
	''' the connection handlers.
	''' </summary>
	Private Sub sSetTela(ByVal pModo As Boolean)
		frOpcoes.Enabled = pModo
		chkIndice.Enabled = pModo

		If pModo = False Then
			chkPV.Enabled = False
			chkIndAux.Enabled = False
			frTabSpc.Enabled = False
			txTblSpcData.Enabled = False
			txTblSpcIdx.Enabled = False
			Label2.Enabled = False
			Label3.Enabled = False
			txTblSpcData.Text = ""
			txTblSpcIdx.Text = ""
			lfTblSpc = False
		End If
	End Sub

	''' <summary>
	''' Fills List1 with the distinct table names of the schema typed in txNomeSchemaOrig, using the
	''' same catalog union as fGetDataSet filtered to tables and to non-default constraints. A blank
	''' schema stops with a warning and leaves the list empty.
	''' </summary>
	Private Sub sCarregaTabelasSQLServer()
		On Error Resume Next
		Dim lcSQL As String
		Dim lcNomeTab As String
		Dim lrsRSet1 As ADODB.Recordset

		lcSQL = ""

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		List1.Clear()
		If txNomeSchemaOrig.Text.Trim = "" Then
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Windows.Forms.MessageBox.Show("Um nome de schema deve ser informado!", "Aviso", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Stop)
			Exit Sub
		End If

		lcSQL = " select distinct(table_view) "
		lcSQL = lcSQL & " from ( "
		lcSQL = lcSQL & "     select t.[name] as table_view, "
		lcSQL = lcSQL & "     schema_name(t.[schema_id]) as schema_nm, "
		lcSQL = lcSQL & "         case when t.[type] = 'U' then 'Table' "
		lcSQL = lcSQL & "             when t.[type] = 'V' then 'View' "
		lcSQL = lcSQL & "             end as [object_type], "
		lcSQL = lcSQL & "         case when c.[type] = 'PK' then 'Primary key' "
		lcSQL = lcSQL & "             when c.[type] = 'UQ' then 'Unique constraint' "
		lcSQL = lcSQL & "             when i.[type] = 1 then 'Unique clustered index' "
		lcSQL = lcSQL & "             when i.type = 2 then 'Unique index' "
		lcSQL = lcSQL & "             end as constraint_type,  "
		lcSQL = lcSQL & "         isnull(c.[name], i.[name]) as constraint_name, "
		lcSQL = lcSQL & "         substring(column_names, 1, len(column_names)-1) as [details] "
		lcSQL = lcSQL & "     from sys.objects t "
		lcSQL = lcSQL & "         left outer join sys.indexes i "
		lcSQL = lcSQL & "             on t.object_id = i.object_id "
		lcSQL = lcSQL & "         left outer join sys.key_constraints c "
		lcSQL = lcSQL & "             on i.object_id = c.parent_object_id  "
		lcSQL = lcSQL & "             and i.index_id = c.unique_index_id "
		lcSQL = lcSQL & "        cross apply (select col.[name] + ', ' "
		lcSQL = lcSQL & "                         from sys.index_columns ic "
		lcSQL = lcSQL & "                             inner join sys.columns col "
		lcSQL = lcSQL & "                                 on ic.object_id = col.object_id "
		lcSQL = lcSQL & "                                 and ic.column_id = col.column_id "
		lcSQL = lcSQL & "                         where ic.object_id = t.object_id "
		lcSQL = lcSQL & "                             and ic.index_id = i.index_id "
		lcSQL = lcSQL & "                                 order by col.column_id "
		lcSQL = lcSQL & "                                 for xml path ('') ) D (column_names) "
		lcSQL = lcSQL & "     where  t.is_ms_shipped <> 1 "
		lcSQL = lcSQL & "     union all  "
		lcSQL = lcSQL & "     select schema_name(fk_tab.schema_id) + '.' + fk_tab.name as foreign_table, "
		lcSQL = lcSQL & "         schema_name(fk_tab.schema_id), "
		lcSQL = lcSQL & "         'Table', "
		lcSQL = lcSQL & "         'Foreign key', "
		lcSQL = lcSQL & "         fk.name as fk_constraint_name, "
		lcSQL = lcSQL & "         schema_name(pk_tab.schema_id) + '.' + pk_tab.name "
		lcSQL = lcSQL & "     from sys.foreign_keys fk "
		lcSQL = lcSQL & "         inner join sys.tables fk_tab "
		lcSQL = lcSQL & "             on fk_tab.object_id = fk.parent_object_id "
		lcSQL = lcSQL & "         inner join sys.tables pk_tab "
		lcSQL = lcSQL & "             on pk_tab.object_id = fk.referenced_object_id "
		lcSQL = lcSQL & "         inner join sys.foreign_key_columns fk_cols "
		lcSQL = lcSQL & "             on fk_cols.constraint_object_id = fk.object_id "
		lcSQL = lcSQL & "     union all "
		lcSQL = lcSQL & "     select schema_name(t.schema_id) + '.' + t.[name], "
		lcSQL = lcSQL & "         schema_name(t.schema_id), "
		lcSQL = lcSQL & "         'Table', "
		lcSQL = lcSQL & "         'Check constraint', "
		lcSQL = lcSQL & "         con.[name] as constraint_name, "
		lcSQL = lcSQL & "         con.[definition] "
		lcSQL = lcSQL & "     from sys.check_constraints con "
		lcSQL = lcSQL & "         left outer join sys.objects t "
		lcSQL = lcSQL & "             on con.parent_object_id = t.object_id "
		lcSQL = lcSQL & "         left outer join sys.all_columns col "
		lcSQL = lcSQL & "             on con.parent_column_id = col.column_id "
		lcSQL = lcSQL & "             and con.parent_object_id = col.object_id "
		lcSQL = lcSQL & "     union all "
		lcSQL = lcSQL & "     select schema_name(t.schema_id) + '.' + t.[name], "
		lcSQL = lcSQL & "         schema_name(t.schema_id), "
		lcSQL = lcSQL & "         'Table', "
		lcSQL = lcSQL & "         'Default constraint', "
		lcSQL = lcSQL & "         con.[name], "
		lcSQL = lcSQL & "         col.[name] + ' = ' + con.[definition] "
		lcSQL = lcSQL & "     from sys.default_constraints con "
		lcSQL = lcSQL & "         left outer join sys.objects t "
		lcSQL = lcSQL & "             on con.parent_object_id = t.object_id "
		lcSQL = lcSQL & "         left outer join sys.all_columns col "
		lcSQL = lcSQL & "             on con.parent_column_id = col.column_id "
		lcSQL = lcSQL & "             and con.parent_object_id = col.object_id) a "
		lcSQL = lcSQL & " where object_type = 'Table'"
		lcSQL = lcSQL & " and schema_nm = '" & Replace(txNomeSchemaOrig.Text, "'", "''") & "'"
		' Rows whose constraint_type is NULL, such as the index row of a heap, fail the <> test,
		' so they do not add their table.
		lcSQL = lcSQL & " and constraint_type <> 'Default constraint' "
		lcSQL = lcSQL & " order by table_view asc"

		' Errors are checked by hand because Resume Next is in effect.
		Err.Clear()
		lrsRSet1 = CRLibCnx.ORIG.Cnx.Execute(lcSQL, , 0)
		If Err.Number <> 0 Then
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Tabelas Origem")
			Exit Sub
		End If

		' The list keeps the query's ascending order.
		Do While lrsRSet1.EOF = False
			lcNomeTab = "" & lrsRSet1.Fields("table_view").Value
			List1.AddItem(lcNomeTab, -1)
			lrsRSet1.MoveNext()
			VBLibrary.VB6Methods.DoEvents6()
		Loop

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

	End Sub

	''' <summary>
	''' Maps a source data type name to the internal code used by fTpDado, choosing the mapping by
	''' pBDClasse from 0 to 4; names are compared upper-cased and unknown names give 0. Example: for
	''' a type 2 source, NVARCHAR gives 10 and BIGINT gives 7.
	''' </summary>
	Private Function fGetTpDado(ByVal pTipoNoBD As String, ByVal pBDClasse As Short) As Short
		On Error GoTo L86
		Dim lcAux2 As String
		Dim licAux As Short
		licAux = 0

		If pBDClasse = 0 Then
			Select Case pTipoNoBD.ToUpper
				Case "INTEGER"
					licAux = 3
				Case "LONG"
					licAux = 4
				Case "SINGLE"
					licAux = 6
				Case "DOUBLE"
					licAux = 7
				Case "DATETIME", "DATE"
					licAux = 8
				Case "TEXT"
					licAux = 10
				Case "OLEOBJECT"
					licAux = 11
				Case "MEMO"
					licAux = 12
				Case Else
					licAux = 0
			End Select
		ElseIf pBDClasse = 1 Then
			Select Case pTipoNoBD.ToUpper
				Case "NUMBER(5)"
					licAux = 3
				Case "NUMBER(10)"
					licAux = 4
				Case "NUMERIC(18,6)"
					licAux = 6
				Case "DATETIME", "DATE"
					licAux = 8
				Case "VARCHAR2"
					licAux = 10
				Case "LONG RAW"
					licAux = 11
				Case "VARCHAR(2000)"
					licAux = 13
				Case "VARCHAR(1000)"
					licAux = 12
				Case Else
					licAux = 0
			End Select
		ElseIf pBDClasse = 2 Then 'SQL Server
			Select Case pTipoNoBD.ToUpper
				Case "SMALLINT", "BIT"
					licAux = 3
				Case "INT"
					licAux = 4
				Case "NUMERIC", "DECIMAL"
					licAux = 6
				Case "BIGINT", "FLOAT"
					licAux = 7
				Case "DATETIME", "DATE"
					licAux = 8
				Case "VARCHAR", "NVARCHAR", "CHAR", "NCHAR"
					licAux = 10
				Case "IMAGE"
					licAux = 11
				Case "TEXT"
					licAux = 12
				Case Else
					licAux = 0
			End Select
		ElseIf pBDClasse = 3 Then 'POSTGRE
			Select Case pTipoNoBD.ToUpper
				Case "SMALLINT"
					licAux = 3
				Case "INTEGER"
					licAux = 4
				Case "NUMERIC(18,6)"
					licAux = 6
				Case "DATE"
					licAux = 8
				Case "VARCHAR"
					licAux = 10
				Case "ByteA"
					licAux = 11
				Case "TEXT"
					licAux = 12
				Case Else
					licAux = 0
			End Select
		ElseIf pBDClasse = 4 Then 'GUPTA
			Select Case pTipoNoBD.ToUpper
				Case "SMALLINT"
					licAux = 3
				Case "INTEGER"
					licAux = 4
				Case "DECIMAL(18,6)"
					licAux = 6
				Case "DATETIME", "DATE"
					licAux = 8
				Case "NVARCHAR"
					licAux = 10
				Case "BLOB"
					licAux = 11
				Case "NVARCHAR(2000)"
					licAux = 12
				Case Else
					licAux = 0
			End Select

		End If
		fGetTpDado = licAux

		Exit Function
L85:
		Exit Function
L86:
		If Err.Number = 94 Then
			fGetTpDado = CShort("")
		Else
			VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Tipo de Dado BD")
		End If
		Resume L85
	End Function

	''' <summary>
	''' Turns an internal code into a column type for the destination type in CRLibCnx.DEST.BDTipo;
	''' code 10 embeds pTam as the length. Example: code 10 with length 60 gives VARCHAR(60) for
	''' type 2 and VARCHAR2(60) for type 1. Unknown codes give the placeholder &lt;&lt;tipo
	''' ilegal&gt;&gt;, and a destination type outside 0 to 4 gives an empty string, which
	''' fGeraScriptTabMigra treats as a missing type.
	''' </summary>
	Private Function fTpDado(ByVal pTipo As Short, ByVal pTam As Object) As String
		On Error GoTo L2
		Dim lcTipo As String
		lcTipo = ""

		If CRLibCnx.DEST.BDTipo = 0 Then
			Select Case pTipo
				Case 3
					lcTipo = "INTEGER"
				Case 4
					lcTipo = "LONG"
				Case 6
					lcTipo = "SINGLE"
				Case 7
					lcTipo = "DOUBLE"
				Case 8
					lcTipo = "DATETIME"
				Case 10
					lcTipo = "TEXT(" & pTam & ")"
				Case 11
					lcTipo = "OLEOBJECT"
				Case 12, 13, 14
					lcTipo = "MEMO"
				Case Else
					lcTipo = "<<tipo ilegal>>"
			End Select
		ElseIf CRLibCnx.DEST.BDTipo = 1 Then
			Select Case pTipo
				Case 3
					lcTipo = "NUMBER(5)"
				Case 4
					lcTipo = "NUMBER(10)"
				Case 6, 7
					lcTipo = "NUMERIC(18,6)"
				Case 8
					lcTipo = "DATE"
				Case 10
					lcTipo = "VARCHAR2(" & pTam & ")"
				Case 11
					lcTipo = "LONG RAW"
				Case 13
					lcTipo = "VARCHAR(2000)"
				Case 12, 14
					lcTipo = "VARCHAR(1000)"
				Case Else
					lcTipo = "<<tipo ilegal>>"
			End Select
		ElseIf CRLibCnx.DEST.BDTipo = 2 Then 'SQL Server
			Select Case pTipo
				Case 3
					lcTipo = "SMALLINT"
				Case 4
					lcTipo = "INT"
				Case 6, 7
					lcTipo = "NUMERIC(18,6)"
				Case 8
					lcTipo = "DATETIME"
				Case 10
					lcTipo = "VARCHAR(" & pTam & ")"
				Case 11
					lcTipo = "IMAGE"
				Case 12, 13, 14
					lcTipo = "TEXT"
				Case Else
					lcTipo = "<<tipo ilegal>>"
			End Select
		ElseIf CRLibCnx.DEST.BDTipo = 3 Then 'Postgre
			Select Case pTipo
				Case 3
					lcTipo = "SMALLINT"
				Case 4
					lcTipo = "INTEGER"
				Case 6, 7
					lcTipo = "NUMERIC(18,6)"
				Case 8
					lcTipo = "DATE"
				Case 10
					lcTipo = "VARCHAR(" & pTam & ")"
				Case 11
					lcTipo = "ByteA"
				Case 12, 13, 14
					lcTipo = "TEXT"
				Case Else
					lcTipo = "<<tipo ilegal>>"
			End Select
		ElseIf CRLibCnx.DEST.BDTipo = 4 Then 'GUPTA
			Select Case pTipo
				Case 3
					lcTipo = "SMALLINT"
				Case 4
					lcTipo = "INTEGER"
				Case 6
					lcTipo = "DECIMAL(18,6)"
				Case 7
					lcTipo = "DECIMAL(18,6)"
				Case 8
					lcTipo = "DATETIME"
				Case 10
					lcTipo = "NVARCHAR(" & pTam & ")"
				Case 11
					lcTipo = "BLOB"
				Case 12, 13, 14
					lcTipo = "NVARCHAR(2000)"
				Case Else
					lcTipo = "<<tipo ilegal>>"
			End Select
		End If
		fTpDado = lcTipo
		Exit Function
L1:
		Exit Function
L2:
		If Err.Number = 94 Then
			fTpDado = ""
		Else
			VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Tipo de Dado")
		End If
		Resume L1
	End Function

	''' <summary>
	''' In non-connected mode both connections are closed and released and menu entry 5 is
	''' re-enabled; in connected mode only the source is closed, leaving open the destination that
	''' Form_Load took from CRLibCnx.HDIC. Errors are ignored, so a connection that never opened
	''' does not block unloading.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		On Error Resume Next
		If CRLibDicion.gfModoConectado = False Then
			My.Forms.MDIDicionario.mnuArqOpc(5).Enabled = True

			' Fechar a conexão origem
			CRLibCnx.DEST.Cnx.Close()
			CRLibCnx.ORIG.Cnx.Close()
			CRLibCnx.ORIG.Cnx = Nothing
			CRLibCnx.DEST.Cnx = Nothing
		Else
			CRLibCnx.ORIG.Cnx.Close()
			CRLibCnx.ORIG.Cnx = Nothing
		End If
	End Sub

End Class
