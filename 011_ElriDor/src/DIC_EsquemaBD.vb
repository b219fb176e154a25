' Generates the physical schema of a target database from a data dictionary held in an Access
' file. For each table picked in the list, it builds CREATE TABLE text with a primary key
' constraint plus separate CREATE INDEX statements, then either writes them to numbered .sql files
' or runs them on the target connection. The steps must run in order: first connect the target
' (cmdConectaBDConv fills CRLibCnx.DEST), then open the dictionary file (cmdBuscaBDEstrutura opens
' CRLibCnx.ORIG and binds the readers oCampo, oIdx and oTab to it), and only then run cmdGera.
' fGeraScriptTab passes its results back partly as its return value and partly through the shared
' fields DropTab and CreateIdx, which cmdGera reads right after each call. Column types, key names
' and tablespace clauses depend on the target's BDTipo code.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VisualBasic6_Support

Friend Class DIC_EsquemaBD
	Inherits VB6Form

	''' <summary>
	''' DROP TABLE statement for the table last passed to fGeraScriptTab, or empty when drop
	''' generation is off. cmdGera writes it ahead of the CREATE text, or runs it through
	''' sDropTable.
	''' </summary>
	Dim DropTab As String = ""
	''' <summary>
	''' CREATE INDEX statements of the last generated table, filled from index 1 upward. Element 0
	''' stays empty, so an upper bound of 0 means the table has no secondary index statements.
	''' </summary>
	Dim CreateIdx() As String
	Dim ContTab As Short
	''' <summary>
	''' BDTipo of the dictionary's own connection HDIC, taken at load time. fGeraScriptTab uses this
	''' value, not the target's type, to decide whether a column with no null rule gets an explicit
	''' NULL.
	''' </summary>
	Dim liTpBanco As Short
	Dim NomeArq As String = ""
	Dim DbPath As String = ""
	''' <summary>
	''' True only for a type 1 target. It adds TABLESPACE clauses to the table, the indexes and the
	''' primary key, and makes cmdGera require both tablespace names.
	''' </summary>
	Dim lfTblSpc As Boolean

    ''' <summary>
    ''' Dictionary readers; they read nothing useful until cmdBuscaBDEstrutura points their BD
    ''' property at the dictionary connection.
    ''' </summary>
    Private oCampo As New oCampos
    Private oIdx As New oIndice
    Private oTab As New oTabelas

    Private objCnx As New ADODB.Connection

    ''' <summary>
    ''' Builds the designer controls, then groups the paired option buttons into the optBDConvCnx
    ''' and optGeracao arrays indexed 0 and 1, which the rest of the form reads by index.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        optBDConvCnx = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {optBDConvCnx_000, optBDConvCnx_001})
        optGeracao = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {optGeracao_000, optGeracao_001})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Returns True only when every one of the seven probe queries fails, which is read as a target
    ''' holding none of the core tables. Each failing query jumps to ERRO_EH, which adds one to
    ''' liCont and resumes at the next statement, so liCont ends as the count of unreadable tables.
    ''' If five of the seven exist, liCont is 2 and the result is False.
    ''' </summary>
    Function fDBBancoVazio() As Boolean
        On Error GoTo ERRO_EH
        Dim liCont As Short
        Dim SQL As String

        'Testa a mais comum:
        'BD vai ser usado em operação ou já possui o Mitadex
        liCont = 0
        SQL = "SELECT * FROM MATRICULA_EXTERNA"
        CRLibCnx.DEST.Cnx.Execute(SQL, , 0)

        SQL = "SELECT * FROM PESSOA_PESS"
        CRLibCnx.DEST.Cnx.Execute(SQL, , 0)

        SQL = "SELECT * FROM PESSOA_FISICA"
        CRLibCnx.DEST.Cnx.Execute(SQL, , 0)

        SQL = "SELECT * FROM PESSOA_FIS_FUNC"
        CRLibCnx.DEST.Cnx.Execute(SQL, , 0)

        SQL = "SELECT * FROM PESSOA_FUNC"
        CRLibCnx.DEST.Cnx.Execute(SQL, , 0)

        SQL = "SELECT * FROM FICHAFINANC_HEADER"
        CRLibCnx.DEST.Cnx.Execute(SQL, , 0)

        SQL = "SELECT * FROM FICHAFINANC_DETALHE"
        CRLibCnx.DEST.Cnx.Execute(SQL, , 0)

        If liCont < 7 Then
            fDBBancoVazio = False
        Else
            fDBBancoVazio = True
        End If
        '--------------
        Exit Function

ERRO_EH:
        liCont = liCont + 1
        Resume Next
    End Function

	''' <summary>
	''' Opens the target's file with DAO, using the path and name split by sConecta. In every table
	''' without the system attribute bits, it lets text and memo fields (DAO types 10 and 12) accept
	''' zero-length strings and marks every field as not required. It returns False with a message
	''' if the file cannot be opened, and False without a message on any later error; both paths
	''' close the database at saida.
	''' </summary>
	Function fSetPermiteStrNula() As Boolean
        On Error Resume Next
        Dim oDB As DAODatabase
		Dim oTabs As DAOTableDefs
		Dim liNTab As Short
		Dim liNFld As Short
		Dim liNTotFld As Short
		Dim pDB As String

        pDB = CRLibCnx.DEST.BDPath & CRLibCnx.DEST.BDNome

        oDB = DBEngine6.OpenDatabase(pDB, Nothing, Nothing, Nothing)
		If Err.Number <> 0 Then
            MsgBox6(CStr(Err.Number) & "-" & Err.Description, MsgBoxStyle.Critical, "Verificação da Tabela")
			fSetPermiteStrNula = False
			GoTo saida
		End If

        ' From here on errors no longer fall through silently; they leave through ERRO_EH, so the
        ' database is still closed.
        On Error GoTo ERRO_EH
        oTabs = oDB.TableDefs
        For liNTab = 0 To oTabs.Count - 1
            'Tabelas de sistema são ignoradas
            If (oTabs(liNTab).Attributes And &H80000002) = 0 Then
                '---> Proteção para gravar pois se não houver atualização do AllowZeroString
                '===> quebra rotinas de atualização
                liNTotFld = oTabs(liNTab).Fields.Count - 1
                For liNFld = 0 To liNTotFld
                    If oTabs(liNTab).Fields(liNFld).Type = 10 Or oTabs(liNTab).Fields(liNFld).Type = 12 Then
                        oTabs(liNTab).Fields(liNFld).AllowZeroLength = True
                    End If
                    oTabs(liNTab).Fields(liNFld).Required = False
                Next 'Campos
                ' Yields to the message loop once per table so the form stays responsive on large
                ' files.
                DoEvents6()
            End If
        Next 'Tabelas
        fSetPermiteStrNula = True
saida:
		oTabs = Nothing
		If Not oDB Is Nothing Then oDB.Close()
		oDB = Nothing
		Exit Function

ERRO_EH:
		fSetPermiteStrNula = False
		Resume saida
	End Function

	''' <summary>
	''' Builds the script for one dictionary table and returns it with a trailing space. It returns
	''' "1" when the table must be skipped (no fields, no type, no key, no index fields, or a
	''' refused name truncation), and "" on an unexpected error, which makes cmdGera stop the whole
	''' run. It also leaves the DROP text in DropTab and the index statements in CreateIdx. With
	''' chkIndAux checked only indexes are built; with chkIndice unchecked no indexes are built.
	''' </summary>
	Private Function fGeraScriptTab(ByVal pCdTab As String) As String
        On Error GoTo ERRO_EH
        Dim liCont As Short
		Dim liTam As Short
		Dim lsScript As String
		Dim lsFld As String
		Dim lsTpDado As String
		Dim lsChavePri As String
		Dim lsNomeCampo As String
		Dim lsFimScript As String
		Dim liCursor As Short
		Dim lsCampoIdx As String
        Dim lsComando As String
		Dim lsTrataNull As String
		Dim lsNotNull As String
        Dim liTotTab As Short

        fGeraScriptTab = ""
		lsScript = ""
		lsFld = ""
		lsTpDado = ""
		lsNomeCampo = ""
		lsFimScript = ""
		lsCampoIdx = ""
		lsComando = ""
		lsTrataNull = ""
		lsNotNull = ""
		liTotTab = 0
		DropTab = ""

		' With chkPV checked each statement ends in a semicolon; fLimpaScript removes it again
		' before direct execution.
		If chkPV.Value = System.Windows.Forms.CheckState.Checked Then
			lsFimScript = ";"
		Else
			lsFimScript = ""
		End If

		'---Se gerar Constraints, precisa gerar tabelas
		If chkIndAux.Value <> System.Windows.Forms.CheckState.Checked Then

            'Toda tabela recém criada no Oracle7 não possui espaço alocado.
            If CRLibCnx.DEST.BDTipo = 4 Then
                'Col. list é opcional
                lsTrataNull = " COLUMN "
            End If

            lsScript = ""
            ' DropTab is cleared again before the table part is generated.
            DropTab = ""
            '================================================================================================
            With oCampo
                .TabNome = pCdTab

                .TotalSet = True
                .MontaSet(False)

                ' A Retorno of 1 right after MontaSet skips the table.
                If .Retorno = 1 Then
                    fGeraScriptTab = CStr(1)
                    Exit Function
                End If

                If chkGeraDrop.Value = System.Windows.Forms.CheckState.Checked Then
                    DropTab = "DROP TABLE " & pCdTab & lsFimScript & Chr(13) & Chr(10)
                End If
                ' The header holds CREATE, the optional type 4 word, TABLE and the name, then the
                ' column list opens on its own line. An empty lsTrataNull just leaves a double
                ' space.
                lsScript = "CREATE " & lsTrataNull & " TABLE " & pCdTab & Chr(13) & Chr(10)
                lsScript = lsScript & "("

                lsComando = ""
                ' One column per pass while the reader reports Retorno 0; LeProximo at the end of
                ' the loop advances it.
                While .Retorno = 0
                    DoEvents6()

                    lsNomeCampo = .Nome
                    'Check de nome do campo > 30 caracteres
                    If Len6(lsNomeCampo) > 30 Then
                        If MsgBox6("Nome de Campo > 30 caracteres: " & lsNomeCampo & "!Trunca?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Geração do Esquema") = MsgBoxResult.Yes Then
                            lsNomeCampo = Strings.Left(lsNomeCampo, 30)
                        Else
                            fGeraScriptTab = CStr(1)
                            Exit Function
                        End If
                    End If
                    ' fTpDado returns an empty string only on error or for an unlisted target
                    ' type. An unknown type code yields the placeholder text instead and passes
                    ' this check.
                    lsTpDado = fTpDado(.Tipo, .Tamanho)
                    If lsTpDado = "" Then
                        MsgBox6("Falta Tipo de Dado!", MsgBoxStyle.Critical, "Geração do Esquema")
                        fGeraScriptTab = CStr(1)
                        Exit Function
                    End If
                    'verifica se vai ter allownull
                    lsNotNull = fSeNotNull(pCdTab, lsNomeCampo)
                    'if db = Oracle e vai ser null, não coloca allownull pois
                    'se não oracle dá erro de comando não completamente terminado no setps faltantes
                    If liTpBanco = 1 And lsNotNull = "" Then
                        'Truque para constar nulo no create table oracle, e não aparecer mensagem do Mitadex
                        'relativa ao permits zero length que no caso é um falso alarme
                        lsNotNull = " NULL"
                    End If

                    ' Names are padded with spaces (character 32) to column 40, measured on the
                    ' generated name; a 12-character name gets 28 spaces. Columns after the first
                    ' get one leading space through lsComando.
                    lsScript = lsScript & lsComando & lsNomeCampo & String6(40 - Len6(lsNomeCampo), 32) & lsTpDado & lsNotNull & "," & Chr(13) & Chr(10)
                    lsComando = " "
                    .LeProximo()
                End While
            End With 'ocampo

            '---> Começa a tratar a chave primária
            lsChavePri = fChavePrimaria(pCdTab)
            ' Every CREATE TABLE needs a primary key. Without one the table is skipped, so the
            ' column list, whose last entry ends in a comma, is always closed by the constraint.
            If lsChavePri = "" Then
                MsgBox6("Falta Chave Primária!", MsgBoxStyle.Critical, "Geração do Esquema")
                fGeraScriptTab = CStr(1)
                Exit Function
            End If
            lsScript = lsScript & lsChavePri

            'Gerando constraints, dá erro se houve o sinal ';''

			If lfTblSpc Then
				'Tablespace de dados
				lsScript = lsScript & ")" & Chr(13) & Chr(10)
                ' With tablespaces, the closing parenthesis and the TABLESPACE clause go on
                ' separate lines and the terminator follows the clause.
                lsScript = lsScript & " TABLESPACE " & txTblSpcData.Text & lsFimScript & Chr(13) & Chr(10)
            Else
                lsScript = lsScript & ")" & lsFimScript & Chr(13) & Chr(10)
            End If

        End If '--Se não só estiver gerando os índices auxiliares

        '-------------------------------------------------------------------------------------------
        ReDim CreateIdx(0)
        ' CreateIdx was reset to a single empty element just above. When indexes are off, cmdGera
        ' sees an upper bound of 0 and writes or runs no index statements.
        If chkIndice.Value = System.Windows.Forms.CheckState.Unchecked Then
            fGeraScriptTab = lsScript
            Exit Function
        End If

        '--- Gerar Criação dos índices
        With oIdx
            .TabNome = pCdTab
            ' A Retorno of 1 here returns the table text with no index statements, while any other
            ' non-zero code skips the table.
            .MontaSet(0)

            If .Retorno = 1 Then
                fGeraScriptTab = lsScript & " "
                Exit Function
            End If

            If .Retorno <> 0 Then
                fGeraScriptTab = CStr(1)
                Exit Function
            End If

            liCont = 0
            While .Retorno = 0
                lsCampoIdx = .Nome
                ' Primary indexes are passed over because fChavePrimaria already put the key into
                ' the CREATE TABLE text. liCont numbers only the other indexes, so the first
                ' secondary index is IX1.
                If .Primario = 0 Then
                    If .Unico Then
                        lsTpDado = "UNIQUE"
                    Else
                        lsTpDado = ""
                    End If
                    lsFld = " "
                    liCont = liCont + 1
                    ReDim Preserve CreateIdx(liCont)

                    'Dando nome ao índice: Oracle, falta
                    If chkChvPrimaria.Value = System.Windows.Forms.CheckState.Checked Then
                        ' Generated names depend on the target: type 2 keeps up to 35 characters
                        ' of the table name, other targets keep 27, taken from the end of names of
                        ' 28 or more characters. A table CLIENTE gives IX1_CLIENTE; a 30-character
                        ' name on type 1 gives IX1_ plus its last 27 characters, 31 in all.
                        lsNomeCampo = "IX" & CStr(liCont) & "_" & Strings.Left(pCdTab, 28) 'oracle
                        If CRLibCnx.DEST.BDTipo = 2 Then
                            'ms_sql7server, chaves podem ser maiores que 30
                            lsNomeCampo = "IX" & CStr(liCont) & "_" & Strings.Left(pCdTab, 35)
                        Else
                            If Len6(pCdTab) < 28 Then
                                lsNomeCampo = "IX" & CStr(liCont) & "_" & Strings.Left(pCdTab, 27)
                            Else
                                lsNomeCampo = "IX" & CStr(liCont) & "_" & Strings.Right(pCdTab, 27)
                            End If
                        End If
                    Else
                        ' Without generated names, the dictionary's own index name is used
                        ' unchanged.
                        lsNomeCampo = lsCampoIdx
                    End If
                    'v1.0.2.0 precisa estar ordenado
                    lsFld = lsFld & "CREATE " & lsTpDado & " INDEX " & lsNomeCampo & " ON " & pCdTab & Chr(13) & Chr(10)
                    lsFld = lsFld & "("
                    ' CixBuscaCampos opens the index's field rows. Their names are joined with
                    ' commas, each separator written before every name after the first.
                    oIdx.CixBuscaCampos(lsCampoIdx)
                    If oIdx.CixRetorno = 1 Then
                        MsgBox6("Falta campos de índice!", MsgBoxStyle.Critical, "Geração dos Índices")
                        fGeraScriptTab = CStr(1)
                        Exit Function
                    End If
                    liTam = 1
                    lsComando = "               "
                    lsChavePri = ""
                    While oIdx.CixRetorno = 0
                        DoEvents6()
                        lsFld = lsFld & lsChavePri
                        lsNomeCampo = oIdx.CixNomeCampo
                        lsFld = lsFld & lsNomeCampo
                        lsChavePri = ","

                        If liCursor = liTam * 5 Then
                            If liCursor + 1 > liTotTab Then
                                lsChavePri = ""
                            End If
                            lsFld = lsFld & lsComando
                            liTam = liTam + 1
                        End If
                        oIdx.LeProxCampoIdx()
                        DoEvents6()
                    End While
                    ' Closes the field rows so the next index can open its own.
                    oIdx.CixFechaSet()
                    If lfTblSpc Then
                        lsFld = lsFld & ")" & Chr(13) & Chr(10)
                        ' With tablespaces this statement ends after the clause with no line
                        ' break; the other form ends in CR LF.
                        lsFld = lsFld & " TABLESPACE " & txTblSpcIdx.Text & lsFimScript
                    Else
                        lsFld = lsFld & ")" & lsFimScript & Chr(13) & Chr(10)
                    End If
                    CreateIdx(liCont) = lsFld

                End If 'PK?
                ' Advances to the next index row whether or not it produced a statement.
                oIdx.LeProximo()
                DoEvents6()
            End While 'Índices
        End With 'oidx

        ' The trailing space keeps a successful result from ever being "" or "1", even when the
        ' table part is empty because only auxiliary indexes were requested.
        fGeraScriptTab = lsScript & " "
        Exit Function

EXIT_HERE:
        Exit Function

' An unexpected error shows its message and returns "", which cmdGera takes as the signal to stop.
ERRO_EH:
        MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Geração do Esquema")
        fGeraScriptTab = ""
        Resume EXIT_HERE
    End Function

	''' <summary>
	''' Turns a generated statement into a single line for direct execution: it drops every CR and
	''' LF, trims trailing spaces and removes one final semicolon. For example, "DROP TABLE X;"
	''' followed by CR LF becomes "DROP TABLE X". Line breaks are removed without inserting a space,
	''' so words stay apart only through the spaces the generators put at line starts.
	''' </summary>
	Private Function fLimpaScript(ByVal pScript As String) As String
        Dim lsChar As String
        On Error Resume Next
        Dim liTam As Short
		Dim liSeq As Short
		Dim lsTxFinal As String

        liTam = Len6(pScript)
        lsTxFinal = ""
		fLimpaScript = pScript
		' Empty input comes back unchanged.
		If liTam = 0 Then Exit Function
		lsTxFinal = ""
		For liSeq = 1 To liTam
            lsChar = Mid(pScript, liSeq, 1)
            If lsChar <> Chr(13) And lsChar <> Chr(10) Then
                lsTxFinal = lsTxFinal & lsChar
            End If
        Next
		lsTxFinal = RTrim(lsTxFinal)
		If Strings.Right(lsTxFinal, 1) = ";" Then lsTxFinal = Strings.Left(lsTxFinal, Len6(lsTxFinal) - 1)
		fLimpaScript = lsTxFinal

	End Function

    ''' <summary>
    ''' Runs the DROP statement left by the last fGeraScriptTab call. Errors are ignored, so a table
    ''' that does not exist yet does not stop the run.
    ''' </summary>
    Private Sub sDropTable()
        On Error Resume Next
        If DropTab <> "" Then
            DropTab = fLimpaScript(DropTab)
            CRLibCnx.DEST.Cnx.Execute(DropTab)
        End If
    End Sub

    ''' <summary>
    ''' Auxiliary-index-only generation needs index generation, so unchecking chkIndice also clears
    ''' and locks chkIndAux.
    ''' </summary>
    Private Sub chkIndice_Click() Handles chkIndice.Click

        If chkIndice.Value = System.Windows.Forms.CheckState.Unchecked Then
            chkIndAux.Value = System.Windows.Forms.CheckState.Unchecked
            chkIndAux.Enabled = False
        Else
            chkIndAux.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick the dictionary file, which must carry the expected initialization file
    ''' name, opens it through the Jet OLE DB provider as CRLibCnx.ORIG, and checks that it holds a
    ''' dictionary. The option controls are then set from the target type captured by the earlier
    ''' connection: type 1 gets a semicolon terminator and default tablespace names, and type 0
    ''' loses script output and generated key names. Finally the three readers are bound to ORIG and
    ''' the table list is loaded.
    ''' </summary>
    Private Sub cmdBuscaBDEstrutura_Click() Handles cmdBuscaBDEstrutura.Click
        On Error GoTo Erro_Conexao

        With CMDialog1
            .CancelError = True
            .DefaultExt = ".mdb"
            .FileName = "HumDBIni77.mdb"
            .DialogTitle = "Abre BD MS Access"
            .Filter = "MS Access (*.mdb)|*.mdb"
            .InitDir = App6.Path
            .ShowOpen()
            txBDEstrutura.Text = .FileName
        End With

        ' The name test is a case-insensitive substring match on the full path.
        If InStr(UCase(txBDEstrutura.Text), "HUMDBINI77.MDB") = 0 Then
            MsgBox6("Banco de inicialização deve ser HumDBIni77.mdb", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        CRLibCnx.ORIG.Cnx = New ADODB.Connection
        With CRLibCnx.ORIG
            .BDTipo = 0
            .BDCnxStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & txBDEstrutura.Text
            .BDModelo = CRLibCnx.I_vBDNome(.BDTipo)
            .Cnx.ConnectionTimeout = 0
            .Cnx.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Cnx.ConnectionString = .BDCnxStr
            .Cnx.Open()
        End With

        If Not fExisteDicionario(CRLibCnx.ORIG.Cnx) Then
            MsgBox6("Dicionário inexistente no BD!", MsgBoxStyle.Critical, "Crítica")
            CRLibCnx.ORIG.Cnx.Close()
            Exit Sub
        End If

        If CRLibCnx.DEST.BDTipo = 1 Then
            chkPV.Value = System.Windows.Forms.CheckState.Checked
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
            chkPV.Value = System.Windows.Forms.CheckState.Unchecked
            chkPV.Enabled = False
            frTabSpc.Enabled = False
            txTblSpcData.Enabled = False
            txTblSpcIdx.Enabled = False
            Label2.Enabled = False
            Label3.Enabled = False
            txTblSpcData.Text = ""
            txTblSpcIdx.Text = ""
            lfTblSpc = False
            If CRLibCnx.DEST.BDTipo = 0 Then
                optGeracao(0).Enabled = False
                chkChvPrimaria.Value = System.Windows.Forms.CheckState.Unchecked
                chkChvPrimaria.Enabled = False
            End If
            'Check se for ms_access, tem que gerar primary key pois fica /
            'desprovido de relacionamento isolando as entidades/tabelas
        End If

        oCampo.BD = CRLibCnx.ORIG.Cnx
        oIdx.BD = CRLibCnx.ORIG.Cnx
        oTab.BD = CRLibCnx.ORIG.Cnx

        sCarregaTabelas()
        frOpcoes.Enabled = True
        cmdBuscaBDEstrutura.Enabled = False
        cmdGera.Enabled = True
        List1.Enabled = True
        frOpcoes.Enabled = True
        Exit Sub

' Errors, including cancelling the file dialog (which raises one because CancelError is set), show
' their number and text and end the handler.
Erro_Conexao:
        MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Conversão")
        Exit Sub
        Resume

    End Sub

    ''' <summary>
    ''' Connects the target: option 0 goes through sConecta, option 1 through the independent
    ''' connection dialog, whose result in ICNX is copied into DEST. Outside connected mode, a
    ''' target that already holds any of the probed tables is refused and the connect button stays
    ''' off. An open connection enables the dictionary-file step, which reads DEST.BDTipo.
    ''' </summary>
    Private Sub cmdConectaBDConv_Click() Handles cmdConectaBDConv.Click

        If optBDConvCnx(0).Value Then
            sConecta()
        Else
            DIC_ConexaoIndep.Show(VBRUN.FormShowConstants.vbModal, Nothing)
            CRLibCnx.DEST = CRLibCnx.ICNX
        End If

        With CRLibCnx.DEST
            If .BDAberto Then

                lblConvStatus.Caption = "Conectado: " & .DSN & " (" & CRLibCnx.I_vBDNome(CRLibCnx.DEST.BDTipo) & ")"

                'Se não estiver no modo conectado
                If Not gfModoConectado Then
                    If Not fDBBancoVazio() Then
                        MsgBox6("O Banco de dados não está vazio! Possui tabelas do Mitadex.", MsgBoxStyle.Critical, "Inicialização")
                        frBDEstrutura.Enabled = False
                        'Desabilita por segurança : depois faz decisão
                        cmdConectaBDConv.Enabled = False
                        Exit Sub
                    End If
                End If

                ' For type 1 targets the tablespace fields open here; cmdBuscaBDEstrutura later
                ' fills in their default names.
                If CRLibCnx.DEST.BDTipo = 1 Then
                    lfTblSpc = True
                    frTabSpc.Enabled = True
                    Label5.Enabled = True
                    txTblSpcData.Enabled = True
                    txTblSpcIdx.Enabled = True
                End If
                frBDEstrutura.Enabled = True
                cmdConectaBDConv.Enabled = False

            End If
        End With
        Exit Sub

    End Sub

    Private Sub cmdDesmarca_Click() Handles cmdDesmarca.Click
        Dim liCont As Short
        If List1.ListCount = 0 Then Exit Sub
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        For liCont = 0 To List1.ListCount - 1
            List1.set_Selected(liCont, False)
        Next
        MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Runs generation over every selected table in list order. In script mode (optGeracao 0) it
    ''' writes each table's DROP text, table text and index statements as one block to a file; in
    ''' direct mode it runs them one statement at a time on the target. Tables for which
    ''' fGeraScriptTab returns "1" are passed over, and an empty result ends the run. The audit
    ''' record, file close and progress reset at Sai follow every end except a cancelled save
    ''' dialog.
    ''' </summary>
    Private Sub cmdGera_Click() Handles cmdGera.Click
        Dim liTotTab As Short
        Dim liTam As Integer
        Dim liTotal As Short
        Dim liCont As Short
        Dim liPerc As Short
        Dim liRet As Short
        Dim arq_id As Short
        Dim lsNomeArq As String
        Dim lsNomeTab As String
        Dim lsArqBase As String
        Dim lsDirArq As String
        Dim lsScriptTab As String
        Dim lsFimLinha As String
        Dim liDone As Double
        Dim liSeq As Long
        Dim isAferrado As Boolean
        On Error GoTo Erro_Conversao

        ' When tablespaces are in use, both tablespace names are required before anything is
        ' opened.
        If lfTblSpc Then
            If Trim(txTblSpcData.Text) = "" Then
                MsgBox6("Falta nome da Tablespace!", MsgBoxStyle.Critical, "Crítica")
                txTblSpcData.SetFocus()
                Exit Sub
            End If

            If Trim(txTblSpcIdx.Text) = "" Then
                MsgBox6("Falta nome da Tablespace!", MsgBoxStyle.Critical, "Crítica")
                txTblSpcIdx.SetFocus()
                Exit Sub
            End If
        End If

        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        arq_id = FreeFile6(0)
        lsNomeArq = CStr(1)
        If optGeracao(0).Value Then
            With CMDialog1
                .CancelError = True
                .DefaultExt = ".sql"
                .DialogTitle = "Cria arquivo Script como"
                .Filter = "Script SQL (*.sql)|*.sql"
                .InitDir = App6.Path
                .ShowSave()
                ' The extension is cut only when the last dot comes after the last backslash, so a
                ' dot in a folder name is kept. Saving as schema.sql gives the base schema, and
                ' the counter formatted with 0# makes the first file schema01.sql.
                If InStrRev(.FileName, ".") > InStrRev(.FileName, "\") Then
                    lsArqBase = Strings.Left(.FileName, InStrRev(.FileName, ".") - 1)
                Else
                    lsArqBase = .FileName
                End If
            End With
            lsDirArq = lsArqBase & Format6(lsNomeArq, "0#", 0, 0) & ".sql"
            FileOpen6(arq_id, lsDirArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        End If

        liTam = 0
        liTotTab = List1.ListCount
        ' An empty list jumps straight to Sai, so only the audit record and cleanup run.
        If liTotTab = 0 Then GoTo Sai
        '---Barra de Progresso CRProgresso
        'Sem escape de tabela processada
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = True
            .CR_iTituloJanela = "Geração de Esquema do BD"
            .CR_iTituloProcesso = "Criando Estruturas..."
        End With 'oProgresso
        ' Each table is worth 100 divided by the count. With 8 tables that is 12.5 per table, and
        ' the table at index 3 reports CShort(37.5) = 38.
        liDone = 100.0# / liTotTab
        ContTab = 1

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' liSeq holds the index of the table in progress. After a recoverable error, isAferrado
        ' makes the restarted loop skip every index up to and including liSeq, so the failed table
        ' is not retried and earlier tables are not repeated.
        liSeq = -1
        isAferrado = False
Reinicia:
        For liCont = 0 To liTotTab - 1
            If isAferrado Then
                If liCont <= liSeq Then GoTo proxtab
                isAferrado = False
            End If
            liSeq = liCont
            DoEvents6()
            ' A set gfCancelado ends the run before the next table is processed.
            If gfCancelado Then GoTo Sai
            If Not List1.get_Selected(liCont) Then GoTo proxtab

            lsNomeTab = List1.get_List(liCont)

            lsScriptTab = fGeraScriptTab(lsNomeTab)
            ' An empty result stops the whole run; "1" skips the table; other results go on to output.
            If lsScriptTab = "" Then GoTo Sai
            If lsScriptTab = "1" Then GoTo proxtab

            'Gera arquivo com limite de tamanho de 64k para
            '* web\project e wizard
            If optGeracao(0).Value Then
                lsFimLinha = ""
                ' Only for type 2 targets: once the current file has taken more than 60000
                ' characters, the next table starts a new file with the counter raised by one, so
                ' schema01.sql is followed by schema02.sql. A table's block is never split across
                ' files.
                If liTam > 60000 And CRLibCnx.DEST.BDTipo = 2 Then
                    FileClose6(arq_id)
                    lsNomeArq = CStr(CDbl(lsNomeArq) + 1)
                    lsDirArq = lsArqBase & Format6(lsNomeArq, "0#", 0, 0) & ".sql"
                    FileOpen6(arq_id, lsDirArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                    liTam = 0
                End If

                'Colocar se gerar Constraints ou não e manter gera índice/chavepri
                'constraint ou não
                If UBound6(CreateIdx, 1) > 0 Then
                    For liTotal = 1 To UBound6(CreateIdx, 1)
                        If liTotal > 1 Then
                            lsFimLinha = lsFimLinha & Chr(13) & Chr(10)
                        End If
                        lsFimLinha = lsFimLinha & CreateIdx(liTotal)
                    Next 'Outros Índices
                End If

                FilePrintLine6(arq_id, DropTab & lsScriptTab & lsFimLinha)
                ' liTam counts characters written, without line terminators, and is the base of
                ' the 60000 test.
                liTam = liTam + Len6(DropTab & lsScriptTab & lsFimLinha)
            Else
                'Gera direto no banco
                'Dropar table
                sDropTable()

                'Lê Dicionário e cria tabela: Checar Relk da tabela
                lsScriptTab = fLimpaScript(lsScriptTab)
                ' After cleaning, a table part that was only the trailing space, as when only
                ' auxiliary indexes are built, is not executed.
                If Trim(lsScriptTab) <> "" Then
                    CRLibCnx.DEST.Cnx.Execute(lsScriptTab)
                End If
                If UBound6(CreateIdx, 1) > 0 Then
                    For liTotal = 1 To UBound6(CreateIdx, 1)
                        If liTotal > 1 Then
                            lsFimLinha = lsFimLinha & Chr(13) & Chr(10)
                        End If
                        ' Each index statement is cleaned and run on its own, after its table has
                        ' been created.
                        CreateIdx(liTotal) = fLimpaScript(CreateIdx(liTotal))
                        CRLibCnx.DEST.Cnx.Execute(CreateIdx(liTotal))
                    Next 'Outros Índices
                End If
            End If

            'v1.0.0.2
            'v1.0.2.2.4 SQls mostra resto errado - trava no resto 83
            liPerc = CShort(liDone * liCont)
            If liPerc > 100 Then
                liPerc = 100
            End If
            'v1.0.1.2
            liRet = oProgresso.CR_SetProgresso("Tabela: " & lsNomeTab, liPerc)

' Skipped tables also land here, so ContTab records the last index reached whether or not that
' table was generated.
proxtab:
            ContTab = liCont
        Next

        'De acordo com a decisão do usuário para zeros
        If CRLibCnx.DEST.BDTipo = 0 And optGeracao(1).Value Then
            MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Por meio de código, ver se a tabela existe
            '--> Cria se não existir
            With oProgresso
                .CR_iTituloProcesso = "Setando AllowZeroString"
                liRet = .CR_SetProgresso("Setando AllowZeroString", 100)
            End With

            liRet = fSetPermiteStrNula()

        End If

Sai:
        'Registra Execução
        oAudit.CR_Registra("Geração do Esquema Físico do Banco de Dados - Execução " & If(optGeracao(0).Value, " (Script)", " ( (Direto no BD)"))

        'Fecha arquivo de SQL gerado
        FileClose6(arq_id)
        sResetProgresso()
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub


' Error 32755 is the common dialog's cancel code, raised because CancelError is set, and it ends
' the handler at once. Other errors ask whether to continue: Yes restarts at Reinicia past the
' failed table, No goes to the cleanup at Sai.
Erro_Conversao:
        If Err.Number = 32755 Then Exit Sub
        If MsgBox6("(" & Err.Number & ")-" & Err.Description & vbCrLf & "Continua?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Tabela:" & lsNomeTab) = MsgBoxResult.Yes Then
            isAferrado = True
            Resume Reinicia
        End If
        Resume Sai
        Resume

    End Sub

    ''' <summary>
    ''' Selects every table and moves the list cursor to the first entry.
    ''' </summary>
    Private Sub cmdMarca_Click() Handles cmdMarca.Click
        Dim liCont As Short
        If List1.ListCount = 0 Then Exit Sub
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        For liCont = 0 To List1.ListCount - 1
            List1.set_Selected(liCont, True)
        Next
        List1.ListIndex = 0

        MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Builds the primary key clause of the CREATE TABLE text with its own index reader on the
    ''' dictionary connection, asking MontaSet(1) for the key index. When Retorno is not 0 the
    ''' result is "", which makes the caller skip the table. The constraint name is the dictionary's
    ''' index name or, with chkChvPrimaria checked, PK_ plus the table name cut as for index names:
    ''' 35 characters for type 2, otherwise 27, taken from the end of names of 28 or more
    ''' characters.
    ''' </summary>
    Private Function fChavePrimaria(ByVal TabN As String) As String
        Dim lsCampo As String
        Dim lsScript As String
        Dim lsTexto As String
        Dim liTamTexto As Short
        Dim liCursor As Short
        Dim lsNomeIndice As String
        Dim lsFim As String
        Dim liTotCampos As Short
        On Error GoTo ERRO_EH

        lsScript = ""
        lsCampo = ""
        lsTexto = ""
        lsNomeIndice = ""
        lsFim = ""
        Dim oT As New oIndice
        oT.BD = CRLibCnx.ORIG.Cnx
        oT.TabNome = TabN
        oT.MontaSet(1)
        If oT.Retorno = 0 Then
            lsNomeIndice = oT.Nome
            If chkChvPrimaria.Value = System.Windows.Forms.CheckState.Unchecked Then
                lsScript = " CONSTRAINT " & lsNomeIndice & Chr(13) & Chr(10)
            Else
                If CRLibCnx.DEST.BDTipo = 2 Then
                    lsScript = " CONSTRAINT PK_" & Strings.Left(TabN, 35) & Chr(13) & Chr(10)
                Else
                    If Len6(TabN) < 28 Then
                        lsScript = " CONSTRAINT PK_" & Strings.Left(TabN, 27) & Chr(13) & Chr(10)
                    Else
                        lsScript = " CONSTRAINT PK_" & Strings.Right(TabN, 27) & Chr(13) & Chr(10)
                    End If
                End If
            End If
            lsScript = lsScript & "  PRIMARY KEY ("
            lsTexto = "               "
            liTamTexto = 1
            lsFim = ""
            oT.CixBuscaCampos(lsNomeIndice)
            ' Key columns are joined with commas in the order the reader returns them, so key
            ' fields A and B give PRIMARY KEY (A,B).
            While oT.CixRetorno = 0
                lsCampo = oT.CixNomeCampo
                lsScript = lsScript & lsFim
                lsScript = lsScript & lsCampo
                lsFim = ","

                If liCursor = liTamTexto * 5 Then
                    If liCursor + 1 > liTotCampos Then
                        lsFim = ""
                    End If
                    lsScript = lsScript & lsTexto
                    liTamTexto = liTamTexto + 1
                End If
                oT.LeProxCampoIdx()

            End While
            oT.CixFechaSet()
            lsScript = lsScript & ")" & Chr(13) & Chr(10)
            ' With tablespaces, the key's index is placed in the index tablespace.
            If lfTblSpc Then
                lsScript = lsScript & "  USING INDEX TABLESPACE " & txTblSpcIdx.Text & Chr(13) & Chr(10)
            End If
        End If
        oT = Nothing
EXIT_HERE:
        fChavePrimaria = lsScript
        Exit Function

ERRO_EH:
        MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Chave Primária")
        lsScript = ""
        Resume EXIT_HERE
    End Function

    ''' <summary>
    ''' Only the SAI button is handled; it unloads the form, which runs Form_Unload.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        Dim liRet As Short
        On Error GoTo Erro_ToolBar

        Select Case Button.Key
            Case "SAI"
                Unload6(Me)
                Exit Sub
        End Select
PROXIMO:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_ToolBar:
        liRet = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume PROXIMO

    End Sub

    ''' <summary>
    ''' Sets the defaults: connection option 0, direct generation, indexes on and semicolons on,
    ''' with the option controls locked by sSetTela(False) until a dictionary file is opened. In
    ''' connected mode the target starts as the dictionary connection HDIC. Otherwise menu option 5
    ''' is disabled while this form is open, and Form_Unload enables it again.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        On Error Resume Next
        Me.Icon = MDIDicionario.Icon
        Me.Top = 45
        Me.Left = 45

        CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
        CRTBAR1.CR_SetBarra("0")
        'Se não estiver no Modo conectado
        If gfModoConectado = False Then
            'Não permite conectar ao Mitadex executando esta opção
            MDIDicionario.mnuArqOpc(5).Enabled = False
        Else
            'Conexão padrão a ser feita será a conexão do Mitadex para
            'a Geração do Esquema Físico
            CRLibCnx.DEST = CRLibCnx.HDIC
        End If

        optBDConvCnx(0).Value = True
        optGeracao(1).Value = True
        chkIndice.Value = System.Windows.Forms.CheckState.Checked
        chkPV.Value = System.Windows.Forms.CheckState.Checked
        sSetTela(False)

        Me.Show(VBRUN.FormShowConstants.vbModeless, Nothing)
        DoEvents6()

        liTpBanco = CRLibCnx.HDIC.BDTipo
        List1.Enabled = False
        ''AMBAS OPÇÕES: MUDA PARA USO OUTRO CONVERSOR
        oAudit.CR_Registra("Geração do Esquema Físico do Banco de Dados")


    End Sub

    ''' <summary>
    ''' Opens the target through the connection manager. When the manager returns a connection
    ''' record, its connection string, type, data source and open connection are copied into
    ''' CRLibCnx.DEST, which is marked open. The database name is then read from the connection
    ''' string and split into name and path, which fSetPermiteStrNula later joins to open the file
    ''' through DAO.
    ''' </summary>
    Private Sub sConecta()
        'seta conexão padrão
        'CRLibCnx.DEST - cnx padrão do mitadex
        'CRLibCnx.ICNX - cnx independente
        'Centraliza seleção de banco de Dados
        'Conecta na frTipoConv
        On Error GoTo Trata_Erro

        Dim gerenciadorConexao As New CRCnxMgr80.CRGerenciadorConexao

        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        DoEvents6()


        'inicializa conexão com o Mitadex
        CRLibCnx.DEST.Cnx = New ADODB.Connection

        With gerenciadorConexao
            .CR_Versao = CRLibCnx.I_sVersao
            .CR_AbreConexao(0, False, Nothing, False)

            'Seta dados da conexão
            Dim regConexao As CRCfgMgr80.CRRegConexao = .CR_BDRegConexao
            If regConexao IsNot Nothing Then
                CRLibCnx.DEST.BDCnxStr = .CR_BDCnxString
                CRLibCnx.DEST.BDTipo = regConexao.TipoBD
                CRLibCnx.DEST.DSN = regConexao.FonteDados
                CRLibCnx.DEST.Cnx = .CR_BDConexao
                CRLibCnx.DEST.BDAberto = True
            End If
        End With

        'Extrai nome e caminho do banco conectado
        With CRLibCnx.DEST
            .BDNome = fGetDBQ(.Cnx.ConnectionString)
            sExtraiPathNome(.BDNome, .BDNome, .BDPath)
        End With

Saida:
        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Abertura Conexão")
        Resume Saida
        Resume

    End Sub

    ''' <summary>
    ''' Enables or disables the option frame and the index checkbox. Disabling also clears the
    ''' tablespace names and lfTblSpc, while enabling leaves the dependent controls to the caller.
    ''' </summary>
    Private Sub sSetTela(ByVal pModo As Boolean)
        frOpcoes.Enabled = pModo
        chkIndice.Enabled = pModo
        If Not pModo Then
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
    ''' Fills List1 with every table name the table reader returns, in reader order. Errors are
    ''' ignored, so a failure just leaves a shorter list.
    ''' </summary>
    Private Sub sCarregaTabelas()
        On Error Resume Next

        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        List1.Clear()
        With oTab
            .TotalSet = True
            '* 1 - Usa ODBC; 0 - Usa conexão interna
            .MontaSet(0, 0)
            While .Retorno = 0
                List1.AddItem(.TabNome, -1)
                .LeProximo()
                DoEvents6()
            End While
        End With
        MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Decides a column's null rule from the dictionary by joining index rows to index-field rows,
    ''' with the table and column passed as parameters. It returns " NOT NULL" if any index
    ''' containing the column is unique or primary, " NULL" if the column is in no index or only in
    ''' plain ones, and "" after an error. For example, a column found only in a non-unique index
    ''' yields " NULL".
    ''' </summary>
    Private Function fSeNotNull(ByVal pTab As String, ByVal pCampo As String) As String

        On Error GoTo Erro_Chk

        Dim SQL As String
        Dim RS As ADODB.Recordset
        Dim Cmd As ADODB.Command
        'Unico, primario
        SQL = "SELECT * FROM DCN_INDICE, DCN_CMPINDICE "
        SQL = SQL & " WHERE idxTabNome=?"
        SQL = SQL & " AND cixNomeCampo = ?"
        SQL = SQL & " AND idxTabNome=cixTabNome"
        SQL = SQL & " AND idxNome=cixIdxNome"
        Cmd = New ADODB.Command
        Cmd.ActiveConnection = CRLibCnx.ORIG.Cnx
        Cmd.CommandText = SQL
        Cmd.Parameters.Append(Cmd.CreateParameter("pTab", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, pTab))
        Cmd.Parameters.Append(Cmd.CreateParameter("pCampo", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, pCampo))
        RS = Cmd.Execute()
        If RS.EOF Then
            fSeNotNull = " NULL"
        End If

        While Not RS.EOF
            fSeNotNull = " NULL"
            ' The first unique or primary match decides the result and ends the scan.
            If RS.Fields("idxUnico").Value <> 0 Or RS.Fields("idxPrimario").Value <> 0 Then
                fSeNotNull = " NOT NULL"
                Exit While
            End If
            RS.MoveNext()
            DoEvents6()
        End While

Saida:
        If Not RS Is Nothing Then
            If RS.State = ADODB.ObjectStateEnum.adStateOpen Then RS.Close()
        End If
        RS = Nothing
        Exit Function

Erro_Chk:
        fSeNotNull = ""
        MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Check de Campo Nulo")
        Resume Saida
        Resume

    End Function

    ''' <summary>
    ''' Maps a dictionary type code and size to a column type for the target's BDTipo, 0 to 4. Only
    ''' code 10 uses the size, so code 10 with size 40 becomes VARCHAR2(40) on type 1 and
    ''' NVARCHAR(40) on type 4. Unlisted codes give the placeholder &lt;&lt;tipo ilegal&gt;&gt;, and
    ''' a target type outside 0 to 4 gives an empty string, which fGeraScriptTab reports as a
    ''' missing type.
    ''' </summary>
    Private Function fTpDado(ByVal pTipo As Short, ByVal pTam As Short) As String
        Dim lsTxTpDado As String
        On Error GoTo ERRO_EH

        lsTxTpDado = ""
        If CRLibCnx.DEST.BDTipo = 0 Then
            'Access
            Select Case pTipo
                Case 3
                    lsTxTpDado = "INTEGER"
                Case 4
                    lsTxTpDado = "LONG"
                Case 6
                    lsTxTpDado = "SINGLE"
                Case 7
                    lsTxTpDado = "DOUBLE"
                Case 8
                    lsTxTpDado = "DATETIME"
                Case 10
                    lsTxTpDado = "TEXT(" & CStr(pTam) & ")"
                Case 11
                    lsTxTpDado = "OLEOBJECT"
                Case 12, 13, 14
                    lsTxTpDado = "MEMO"
                Case Else
                    lsTxTpDado = "<<tipo ilegal>>"
            End Select
        End If
        If CRLibCnx.DEST.BDTipo = 1 Then
            Select Case pTipo
                Case 3
                    lsTxTpDado = "NUMBER(5)"
                Case 4
                    lsTxTpDado = "NUMBER(10)"
                Case 6, 7
                    lsTxTpDado = "NUMERIC(18,6)"
                Case 8
                    lsTxTpDado = "DATE"
                Case 10
                    lsTxTpDado = "VARCHAR2(" & CStr(pTam) & ")"
                Case 11
                    lsTxTpDado = "LONG RAW"
                Case 12
                    lsTxTpDado = "LONG"
                Case 13
                    lsTxTpDado = "VARCHAR(2000)"
                Case 14
                    lsTxTpDado = "VARCHAR(1000)"
                Case Else
                    lsTxTpDado = "<<tipo ilegal>>"
            End Select
        End If
        If CRLibCnx.DEST.BDTipo = 2 Then
            Select Case pTipo
                Case 3
                    lsTxTpDado = "SMALLINT"
                Case 4
                    lsTxTpDado = "INT"
                Case 6, 7
                    lsTxTpDado = "NUMERIC(18,6)"
                Case 8
                    lsTxTpDado = "DATETIME"
                Case 10
                    lsTxTpDado = "VARCHAR(" & CStr(pTam) & ")"
                Case 11
                    lsTxTpDado = "IMAGE"
                Case 12, 13, 14
                    lsTxTpDado = "TEXT"
                Case Else
                    lsTxTpDado = "<<tipo ilegal>>"
            End Select
        End If
        If CRLibCnx.DEST.BDTipo = 3 Then
            Select Case pTipo
                Case 3
                    lsTxTpDado = "SMALLINT"
                Case 4
                    lsTxTpDado = "INTEGER"
                Case 6, 7
                    lsTxTpDado = "NUMERIC(18,6)"
                Case 8
                    lsTxTpDado = "DATE"
                Case 10
                    lsTxTpDado = "VARCHAR(" & CStr(pTam) & ")"
                Case 11
                    lsTxTpDado = "ByteA"
                Case 12, 13, 14
                    lsTxTpDado = "TEXT"
                Case Else
                    lsTxTpDado = "<<tipo ilegal>>"
            End Select

        End If
        If CRLibCnx.DEST.BDTipo = 4 Then
            Select Case pTipo
                Case 3
                    lsTxTpDado = "SMALLINT"
                Case 4
                    lsTxTpDado = "INTEGER"
                Case 6, 7
                    lsTxTpDado = "DECIMAL(18,6)"
                Case 8
                    lsTxTpDado = "DATETIME"
                Case 10
                    lsTxTpDado = "NVARCHAR(" & CStr(pTam) & ")"
                Case 11
                    lsTxTpDado = "BLOB"
                Case 12, 13, 14
                    'SDK não aceita tipo de dado para texto não determinado
                    lsTxTpDado = "NVARCHAR(2000)"
                Case Else
                    lsTxTpDado = "<<tipo ilegal>>"
            End Select

        End If
EXIT_HERE:
        fTpDado = lsTxTpDado
        Exit Function

EXIT_ERRO:
        Exit Function

ERRO_EH:
        ' Error 94 returns an empty type with no message. Other errors show a message and leave
        ' through EXIT_ERRO without setting the result, which stays empty.
        If Err.Number = 94 Then
            fTpDado = ""
            Exit Function
        End If
        MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Tipo de Dado")
        Resume EXIT_ERRO

    End Function


    ''' <summary>
    ''' Outside connected mode both connections belong to this form, so both are closed and released
    ''' and menu option 5 is enabled again. In connected mode only ORIG is closed, and DEST, which
    ''' starts there as the dictionary connection HDIC, is left open.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
        If Not gfModoConectado Then
            MDIDicionario.mnuArqOpc(5).Enabled = True
            CRLibCnx.DEST.Cnx.Close()
            CRLibCnx.ORIG.Cnx.Close()
            CRLibCnx.ORIG.Cnx = Nothing
            CRLibCnx.DEST.Cnx = Nothing
        Else
            If Not IsNothing(CRLibCnx.ORIG.Cnx) Then
                CRLibCnx.ORIG.Cnx.Close()
                CRLibCnx.ORIG.Cnx = Nothing
            End If
        End If
    End Sub
End Class
