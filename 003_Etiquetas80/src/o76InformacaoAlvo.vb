' Reads and writes records made of a header row in GRL_INFOR_ALVO_N, keyed by code and TipoBanco,
' plus named text clauses (FROM, WHERE, ORDER, COMENT, TABELAS) stored as numbered segments in
' GRL_INFALVO_CLAUSULA; it also fills list boxes from DCN_TABELA and DCN_CAMPO. Callers set BD and
' the key properties, then call MontaSet, MontaSetCons or BuscaClausulaCons, which open one shared
' recordset and copy its first row into the fields; the matching LeProximo method walks the rest.
' Salva and SalvaCons insert or update the header from the fields, and Salva also rewrites every
' clause; Exclui and ExcluiClausula delete by the current key. No method returns its status
' directly: each leaves it in Retorno for the caller to read.
Option Strict Off
Option Explicit On
Imports VBLibrary.VB6Methods
Friend Class o76InformacaoAlvo
	Implements IDisposable
	
	''' <summary>
	''' Connection given by the caller through BD; every statement runs on it, and this class never
	''' closes it.
	''' </summary>
	Private mvarCn As ADODB.Connection
	''' <summary>
	''' Cursor shared by MontaSet, MontaSetCons, BuscaClausulaCons and ConsultaProxIncl; each
	''' replaces it, and the LeProximo methods advance whichever was opened last.
	''' </summary>
	Private mvarDset As ADODB.Recordset
	''' <summary>
	''' Status of the last operation: 0 success, 1 no rows or no more rows, 2 failure; Salva and
	''' SalvaCons also set 15 when inserting a code that exists and 45 when updating one that does
	''' not.
	''' </summary>
	Private mvarRetorno As Short
	Private mvarTpBanco As Short
	
	''' <summary>
	''' When 1, MontaSet selects only the row for the current code; any other value, including the
	''' default 0, lists every row of the TipoBanco ordered by code.
	''' </summary>
	Private mvarTpAcesso As Short
	''' <summary>
	''' These fields mirror the columns of the current header row; CodInfAlvo together with
	''' TipoBanco is the key that every statement filters on.
	''' </summary>
	Private mgriCodInfAlvo As String
	Private mgriDenominacao As String
	Private mgriPropSentenca As Short
	Private mgriFROM As String
	Private mgriTipoBanco As Short
	Private mgriWHERE As String
	Private mgriORDER As String
    Private mgriComentario As String
    Private mgriRelTabelas As String

    ''' <summary>
    ''' When 1, the list loaders show descriptions, falling back to names, and tables are sorted by
    ''' description; otherwise names are shown.
    ''' </summary>
    Private mvarOpDenom As Short
    ''' <summary>
    ''' Clause code, segment number and segment text of the current clause row;
    ''' sMoveDadosClausulaCons fills them, and fSalvaClausulaCons uses the first two as the key of
    ''' the segment it replaces.
    ''' </summary>
    Private mgriCodClausula As String
    Private mgriNroSegmento As Short
    Private mgriTextoSegmento As String
	
	
    Public ReadOnly Property TextoSegmento() As String
        Get
            TextoSegmento = mgriTextoSegmento
        End Get
    End Property
	
	
	Public Property CodInfAlvo() As String
		Get
			CodInfAlvo = mgriCodInfAlvo
		End Get
		Set(ByVal Value As String)
			mgriCodInfAlvo = Value
		End Set
	End Property
	
	
	Public Property Denominacao() As String
		Get
			Denominacao = mgriDenominacao
		End Get
		Set(ByVal Value As String)
			mgriDenominacao = Value
		End Set
	End Property

    Public Property CodClausula() As String
        Get
            CodClausula = mgriCodClausula
        End Get
        Set(ByVal Value As String)
            mgriCodClausula = Value
        End Set
    End Property
	
	Public Property PropSentenca() As Short
		Get
			PropSentenca = mgriPropSentenca
		End Get
		Set(ByVal Value As Short)
			mgriPropSentenca = Value
		End Set
	End Property



    Public Property NroSegmento() As Short
        Get
            NroSegmento = mgriNroSegmento
        End Get
        Set(ByVal Value As Short)
            mgriNroSegmento = Value
        End Set
    End Property
	
	''' <summary>
	''' FROM, WHERE, ORDER, Comentario and RelTabelas hold whole clause texts; Salva stores each
	''' under its clause code, and sMoveDados loads them back.
	''' </summary>
	Public Property FROM() As String
		Get
			FROM = mgriFROM
		End Get
		Set(ByVal Value As String)
			mgriFROM = Value
		End Set
	End Property
	
	''' <summary>
	''' Appends to pLstCampos one entry per field of table pTabela, in field-number order, skipping
	''' fields whose cmpTipo is above 10.
	''' </summary>
	Public Sub sCarregaCampos(ByRef pLstCampos As VBLibrary.VB6ListBox, ByVal pTabela As String)
        Dim oRs As ADODB.Recordset = Nothing
		Dim mvarSQL As String
		
		mvarSQL = ""
		
        ' Without a connection the status is 2 and nothing is added; oRs is still Nothing, so the
        ' cleanup at FechaTabelas closes nothing.
        If mvarCn Is Nothing Then
            MsgBox6("oInforAlvo:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: Carga dos Campos")
            mvarRetorno = 2
            GoTo FechaTabelas
        End If

        On Error GoTo trata_erro

        'fecha o recordset se estiver aberto
        If Not oRs Is Nothing Then
            oRs.Close()
        End If

        'Monta a instrução SQL
        mvarSQL = "SELECT * FROM DCN_CAMPO WHERE cmpTabNome = '" & Replace(pTabela, "'", "''") & "'"
		
        mvarSQL = mvarSQL & " ORDER BY cmpNroCampo ASC"
		
        oRs = mvarCn.Execute(mvarSQL, , 0)
		
		While Not oRs.EOF
			
            If (oRs.Fields("cmpTipo").Value <= 10) Then
				
                ' With opDenom 1 the description is shown, but a null or blank description falls
                ' back to cmpNome, so no entry is ever empty.
                If mvarOpDenom = 1 Then
                    If IsDBNull(oRs.Fields("cmpdescricao").Value) Then
                        pLstCampos.AddItem(oRs.Fields("cmpNome").Value, -1)
                    ElseIf Trim(oRs.Fields("cmpdescricao").Value) = "" Then 
                        pLstCampos.AddItem(oRs.Fields("cmpNome").Value, -1)
                    Else
                        pLstCampos.AddItem(oRs.Fields("cmpdescricao").Value, -1)
                    End If
                Else
                    pLstCampos.AddItem(oRs.Fields("cmpNome").Value, -1)
                End If
            End If
			
            oRs.MoveNext()
		End While
		mvarRetorno = 0
		
		
FechaTabelas: 
        If Not oRs Is Nothing Then
            oRs.Close()
        End If

        oRs = Nothing
		Exit Sub
		
trata_erro: 
		' Error 3011 ends with status 1 and is not reported; any other error goes through
		' CR_TrataErros with status 2, and both paths close the recordset at FechaTabelas.
		If Err.Number = 3011 Then
			mvarRetorno = 1
		Else
            oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Carga dos Campos")
            mvarRetorno = 2
		End If
		Resume FechaTabelas
	End Sub
	
    Public Property TipoBanco() As Short
        Get
            TipoBanco = mgriTipoBanco
        End Get
        Set(ByVal Value As Short)
            mgriTipoBanco = Value
        End Set
    End Property
	
	Public Property WHERE() As String
		Get
			WHERE = mgriWHERE
		End Get
		Set(ByVal Value As String)
			mgriWHERE = Value
		End Set
	End Property
	
	Public Property ORDER() As String
		Get
			ORDER = mgriORDER
		End Get
		Set(ByVal Value As String)
			mgriORDER = Value
		End Set
	End Property
	
	Public Property Comentario() As String
		Get
			Comentario = mgriComentario
		End Get
		Set(ByVal Value As String)
			mgriComentario = Value
		End Set
	End Property
	
	Public Property RelTabelas() As String
		Get
			RelTabelas = mgriRelTabelas
		End Get
		Set(ByVal Value As String)
			mgriRelTabelas = Value
		End Set
	End Property
	
	''' <summary>
	''' Must be set before any query; only some methods check for Nothing, and the rest reach their
	''' error handler instead.
	''' </summary>
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			mvarCn = Value
		End Set
	End Property
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	''' <summary>
	''' Writes the same value that TipoBanco reads back, which is the TipoBanco filter in every
	''' statement.
	''' </summary>
	Public WriteOnly Property TpBanco() As Short
		Set(ByVal Value As Short)
			mvarTpBanco = Value
			mgriTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property TpAcesso() As Short
		Set(ByVal Value As Short)
			mvarTpAcesso = Value
		End Set
	End Property
	
	Public WriteOnly Property opDenom() As Short
		Set(ByVal Value As Short)
			mvarOpDenom = Value
		End Set
	End Property
	''' <summary>
	''' Opens the shared cursor on header rows of the current TipoBanco and loads the first row,
	''' clauses included, through sMoveDados; LeProximo reads the following rows.
	''' </summary>
	Public Sub MontaSet()
		Dim mvarSQL As String
		
		mvarSQL = ""
		
        If mvarCn Is Nothing Then
            MsgBox6("oInforAlvo:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If
        On Error GoTo trata_erro

        'fecha o recordset se estiver aberto
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        'Monta a instrução SQL
        mvarSQL = "SELECT * FROM GRL_INFOR_ALVO_N"
		
        mvarSQL = mvarSQL & " WHERE griTipoBanco = " & mgriTipoBanco

        ' With TpAcesso 1 at most the one row for CodInfAlvo is returned; otherwise every code is
        ' listed in code order.
        If mvarTpAcesso = 1 Then
            mvarSQL = mvarSQL & " AND griCodInfAlvo = '" & Replace(mgriCodInfAlvo, "'", "''") & "'"
            mvarSQL = mvarSQL & " AND griTipoBanco = " & mgriTipoBanco
        Else
            mvarSQL = mvarSQL & " ORDER BY griCodInfAlvo"
        End If

        mvarDset = mvarCn.Execute(mvarSQL, , 0)
		
		' An empty result sets status 1 and leaves the fields holding their earlier values.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		'Retorna a primeira ocorrência
        Call sMoveDados()
        Exit Sub

trata_erro:
        ' Any error is reported and sets status 2; the fields may keep whatever was loaded before
        ' the failure.
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")

        mvarRetorno = 2
        Exit Sub
        Resume
	End Sub
	
	''' <summary>
	''' Same selection as MontaSet without the TpAcesso filter and without ORDER BY; rows are read
	''' through sMoveDadosCons, so clause texts are not loaded. Pair with LeProximoCons.
	''' </summary>
	Public Sub MontaSetCons()
		Dim mvarSQL As String
		
		mvarSQL = ""
		
        If mvarCn Is Nothing Then
            MsgBox6("oInforAlvo:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: ConsultaMontaSet")
            mvarRetorno = 2
            Exit Sub
        End If
        On Error GoTo trata_erro

        'fecha o recordset se estiver aberto
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        'Monta a instrução SQL
        mvarSQL = "SELECT * FROM GRL_INFOR_ALVO_N"
		
        mvarSQL = mvarSQL & " WHERE griTipoBanco = " & mgriTipoBanco
		
        mvarDset = mvarCn.Execute(mvarSQL, , 0)
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		'Retorna a primeira ocorrência
        Call sMoveDadosCons()
        Exit Sub
		
trata_erro: 
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSetCons")

        mvarRetorno = 2
		Exit Sub
		Resume
	End Sub
	
	''' <summary>
	''' Lists every table whose tabTipo is not 2 in pLstTabelas and collects their tabNome values in
	''' pTabelasGeral; pTabela plays no part in the query.
	''' </summary>
	Public Sub sCarregaTabelas(ByVal pTabela As String, ByVal pLstTabelas As VBLibrary.VB6ListBox, ByRef pTabelasGeral() As String)
        Dim oRs As ADODB.Recordset = Nothing

        Dim mvarSQL As String
        Dim mvarInd As Short

        mvarSQL = ""
		
        If mvarCn Is Nothing Then
            MsgBox6("oInforAlvo:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: Carga dos Campos")
            mvarRetorno = 2
            GoTo FechaTabelas
        End If

        On Error GoTo trata_erro

        'fecha o recordset se estiver aberto
        If Not oRs Is Nothing Then
            oRs.Close()
        End If

        'Monta a instrução SQL
        mvarSQL = "SELECT * FROM DCN_TABELA WHERE"

        mvarSQL = mvarSQL & " tabTipo <> 2"

        ' The sort column follows the same opDenom choice as the displayed text, so the list looks
        ' sorted by what it shows.
        If mvarOpDenom = 1 Then
            mvarSQL = mvarSQL & " ORDER BY tabDescricao ASC"
        Else
            mvarSQL = mvarSQL & " ORDER BY tabNome ASC"
        End If

        oRs = mvarCn.Execute(mvarSQL, , 0)
        mvarInd = 0
        While Not oRs.EOF

            If mvarOpDenom = 1 Then
                If IsDBNull(oRs.Fields("tabdescricao").Value) Then
                    pLstTabelas.AddItem(oRs.Fields("tabNome").Value, -1)
                ElseIf Trim(oRs.Fields("tabdescricao").Value) = "" Then 
                    pLstTabelas.AddItem(oRs.Fields("tabNome").Value, -1)
                Else
                    pLstTabelas.AddItem(oRs.Fields("tabdescricao").Value, -1)
                End If
            Else
                pLstTabelas.AddItem(oRs.Fields("tabNome").Value, -1)
            End If

            ' The array grows by one per row, starting at index 1, so the n-th entry added to the
            ' list matches pTabelasGeral(n); with three tables, indexes 1 to 3 hold their names,
            ' and index 0 is never written.
            mvarInd = mvarInd + 1
            ReDim Preserve pTabelasGeral(mvarInd)
            pTabelasGeral(mvarInd) = oRs.Fields("tabNome").Value
            oRs.MoveNext()
        End While
        mvarRetorno = 0

FechaTabelas:
        If Not oRs Is Nothing Then
            oRs.Close()
        End If

        oRs = Nothing
        Exit Sub

trata_erro:
        ' As in sCarregaCampos, error 3011 gives status 1 silently; other errors are reported with
        ' status 2.
        If Err.Number = 3011 Then
            mvarRetorno = 1
        Else
            oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Carga dos Campos")
            mvarRetorno = 2
        End If
        Resume FechaTabelas
    End Sub
	
    ''' <summary>
    ''' Replaces all stored segments of one clause of the current record with ptexto; it returns
    ''' False only when a statement raised an error.
    ''' </summary>
    Public Function fSalvaClausula(ByVal pCodClausula As String, ByVal ptexto As String) As Boolean
        Dim mvarSQL As String
        Dim inclusao As Boolean
        Dim mvarTamanho As Short
        Dim mvarnrlinhas As Short
        Dim mvarind As Short

        fSalvaClausula = True
        mvarSQL = ""
        On Error GoTo trata_erro

        '   Limpa todos os registros do item a ser atualizado
        mvarSQL = "DELETE FROM GRL_INFALVO_CLAUSULA "
        mvarSQL = mvarSQL & " WHERE griCodInfAlvo = '" & Replace(mgriCodInfAlvo, "'", "''") & "'"
        mvarSQL = mvarSQL & " AND griTipoBanco=" & mgriTipoBanco
        mvarSQL = mvarSQL & " AND griCodClausula ='" & Replace(pCodClausula, "'", "''") & "'"

        ' All old segments are deleted first, so a shorter text leaves no stale trailing segments
        ' behind.
        mvarCn.Execute(mvarSQL)
        '   Transfere o conteúdo da textbox para a tabela
        mvarTamanho = Len6(ptexto)
        ' Empty text just clears the clause and returns True; text longer than a Short can hold
        ' (32767) fails in the error handler and returns False.
        If mvarTamanho = 0 Then Exit Function
        ' Segment count is the length divided by 255, rounded up: 600 characters give 600 \ 255 =
        ' 2, plus 1 for the 90 left over, so 3 segments.
        mvarnrlinhas = mvarTamanho \ 255
        If mvarTamanho Mod 255 > 0 Then mvarnrlinhas = mvarnrlinhas + 1
        For mvarind = 0 To mvarnrlinhas - 1
            ' Values are given without a column list, in the order code, TipoBanco, clause code,
            ' segment number, text, so they must match the table's column order.
            mvarSQL = "INSERT INTO GRL_INFALVO_CLAUSULA "
            mvarSQL = mvarSQL & " VALUES ("
            mvarSQL = mvarSQL & "'" & Replace(mgriCodInfAlvo, "'", "''") & "',"
            mvarSQL = mvarSQL & mgriTipoBanco & ","
            mvarSQL = mvarSQL & "'" & Replace(pCodClausula, "'", "''") & "',"
            mvarSQL = mvarSQL & mvarind + 1 & ","
            ' Segment n, numbered from 1, holds characters (n-1)*255+1 to n*255; for 600
            ' characters these are 1-255, 256-510 and 511-600.
            mvarSQL = mvarSQL & "'" & oLib.CR_fCheckTexto(Mid(ptexto, mvarind * 255 + 1, 255)) & "')"
            mvarCn.Execute(mvarSQL)
        Next

fim_salva:
        Exit Function

trata_erro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: SalvaClausula: " & pCodClausula)
        fSalvaClausula = False
        Resume fim_salva
    End Function

	''' <summary>
	''' Replaces only the single segment identified by CodClausula and NroSegmento with ptexto,
	''' which is stored whole rather than split; the caller sets those two properties first.
	''' </summary>
	Public Function fSalvaClausulaCons(ByVal ptexto As String) As Boolean
		Dim mvarSQL As String
		Dim inclusao As Boolean
		
		fSalvaClausulaCons = True
		mvarSQL = ""
		On Error GoTo trata_erro
		
		'   Limpa todos os registros do item a ser atualizado
		mvarSQL = "DELETE FROM GRL_INFALVO_CLAUSULA "
		mvarSQL = mvarSQL & " WHERE griCodInfAlvo = '" & Replace(mgriCodInfAlvo, "'", "''") & "'"
		mvarSQL = mvarSQL & " AND griTipoBanco=" & mgriTipoBanco
		mvarSQL = mvarSQL & " AND griCodClausula ='" & Replace(mgriCodClausula, "'", "''") & "'"
		mvarSQL = mvarSQL & " AND griNroSegmento = " & mgriNroSegmento
		
		mvarCn.Execute(mvarSQL)
		'   Transfere o conteudo da textbox para a tabela
		mvarSQL = "INSERT INTO GRL_INFALVO_CLAUSULA "
		mvarSQL = mvarSQL & " VALUES ("
        mvarSQL = mvarSQL & "'" & Replace(mgriCodInfAlvo, "'", "''") & "',"
        mvarSQL = mvarSQL & mgriTipoBanco & ","
        mvarSQL = mvarSQL & "'" & Replace(mgriCodClausula, "'", "''") & "',"
        mvarSQL = mvarSQL & mgriNroSegmento & ","
        mvarSQL = mvarSQL & "'" & oLib.CR_fCheckTexto(ptexto) & "')"

		mvarCn.Execute(mvarSQL)
		
fim_salva:
		Exit Function
trata_erro: 
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: fSalvaClausulaCons: " & mgriCodClausula)
		fSalvaClausulaCons = False
		Resume fim_salva
	End Function
	
	''' <summary>
	''' pModo 1 inserts a new record; any other value updates an existing one. The header row is
	''' written first, then each clause text through fSalvaClausula.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
        Dim mvarSQL As String
        Dim mvarInclui As Short
        Dim mvarDsetAux As ADODB.Recordset
		Dim mvarCont As Integer
		Dim mvarFinaliza As Boolean
verifica_registro:
		
		mvarSQL = ""
		On Error GoTo trata_erro
		
		'Verifica se o registro já existe
		mvarSQL = "SELECT * FROM GRL_INFOR_ALVO_N"
		mvarSQL = mvarSQL & " WHERE "
		mvarSQL = mvarSQL & " griCodInfAlvo ='" & Replace(mgriCodInfAlvo, "'", "''") & "'"
		mvarSQL = mvarSQL & " AND griTipoBanco = " & mgriTipoBanco
		
		mvarDsetAux = mvarCn.Execute(mvarSQL, , 0)
		
		' Existence and mode must agree: a missing record with pModo other than 1 gives 45, and an
		' existing one with pModo 1 gives 15, and in both cases nothing is written.
		If mvarDsetAux.EOF Then
			If pModo = 1 Then
				mvarInclui = 1
			Else
				mvarRetorno = 45
				GoTo fim_salva
			End If
		Else
			If pModo <> 1 Then
				mvarInclui = 0
			Else
				mvarRetorno = 15
				GoTo fim_salva
			End If
		End If
		
grava_registro:
		' Only the denomination and PropSentenca are set on update; the key columns stay
		' unchanged.
		If mvarInclui = 1 Then
            mvarSQL = "INSERT INTO GRL_INFOR_ALVO_N("
			mvarSQL = mvarSQL & " griCodInfAlvo,"
            mvarSQL = mvarSQL & " griTipoBanco,"
			mvarSQL = mvarSQL & " griDenominacao,"
            mvarSQL = mvarSQL & "griPropSentenca)"
            mvarSQL = mvarSQL & " VALUES ("
			mvarSQL = mvarSQL & "'" & Replace(mgriCodInfAlvo, "'", "''") & "',"
            mvarSQL = mvarSQL & mgriTipoBanco & ","
            mvarSQL = mvarSQL & "'" & oLib.CR_fCheckTexto(mgriDenominacao) & "',"
            mvarSQL = mvarSQL & mgriPropSentenca & ")"
		Else
			mvarSQL = "UPDATE GRL_INFOR_ALVO_N SET "
            mvarSQL = mvarSQL & "griDenominacao ='" & oLib.CR_fCheckTexto(mgriDenominacao) & "',"
            mvarSQL = mvarSQL & "griPropSentenca = " & mgriPropSentenca
			mvarSQL = mvarSQL & " WHERE "
			mvarSQL = mvarSQL & " griCodInfAlvo ='" & Replace(mgriCodInfAlvo, "'", "''") & "'"
			mvarSQL = mvarSQL & " AND griTipoBanco = " & mgriTipoBanco
		End If
		
		mvarCn.Execute(mvarSQL)
		
		' Clause codes here must match those read by sMoveDados. The first clause that fails stops
		' the rest with status 2; no transaction wraps these statements here, so the header and
		' the clauses written before the failure stay in the database.
		If Not fSalvaClausula("FROM", mgriFROM) Then GoTo Altera_erro
		If Not fSalvaClausula("WHERE", mgriWHERE) Then GoTo Altera_erro
		If Not fSalvaClausula("ORDER", mgriORDER) Then GoTo Altera_erro
		If Not fSalvaClausula("COMENT", mgriComentario) Then GoTo Altera_erro
		If Not fSalvaClausula("TABELAS", mgriRelTabelas) Then GoTo Altera_erro
		mvarRetorno = 0

fim_salva: 
        ' Reached on every exit path, so the existence-check recordset is closed whether the save
        ' succeeded, was refused or failed.
        If Not mvarDsetAux Is Nothing Then
            mvarDsetAux.Close()
        End If

        mvarDsetAux = Nothing
        Exit Sub
		
trata_erro: 
        ' When the error handler answers 4, the existence check is tried again if it did not
        ' complete, else the insert or update from grava_registro. Any other answer ends with Retorno 2.
        If oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva") = vbRetry Then
            If mvarDsetAux Is Nothing Then Resume verifica_registro
            Resume grava_registro
        End If

        ' Any answer other than retry ends with status 2 through Altera_erro, which then closes
        ' the recordset at fim_salva.
        mvarRetorno = 2
		Resume Altera_erro
		
Altera_erro: 
        mvarRetorno = 2
        GoTo fim_salva
	End Sub
	
	''' <summary>
	''' Same checks, codes and header write as Salva, without touching the clauses.
	''' </summary>
	Public Sub SalvaCons(ByVal pModo As Short)
        Dim mvarSQL As String
        Dim mvarInclui As Short
        Dim mvarDsetAux As ADODB.Recordset
		
		mvarSQL = ""
		On Error GoTo trata_erro
		
		'Verifica se o registro já existe
		mvarSQL = "SELECT * FROM GRL_INFOR_ALVO_N"
		mvarSQL = mvarSQL & " WHERE "
		mvarSQL = mvarSQL & " griCodInfAlvo ='" & Replace(mgriCodInfAlvo, "'", "''") & "'"
		mvarSQL = mvarSQL & " AND griTipoBanco = " & mgriTipoBanco
		
		mvarDsetAux = mvarCn.Execute(mvarSQL, , 0)
		
		If mvarDsetAux.EOF Then
			If pModo = 1 Then
				mvarInclui = 1
			Else
				mvarRetorno = 45
				GoTo fim_salva
			End If
		Else
			If pModo <> 1 Then
				mvarInclui = 0
			Else
				mvarRetorno = 15
				GoTo fim_salva
			End If
		End If
		
grava_registro:
		If mvarInclui = 1 Then
            mvarSQL = "INSERT INTO GRL_INFOR_ALVO_N("
			mvarSQL = mvarSQL & " griCodInfAlvo,"
            mvarSQL = mvarSQL & " griTipoBanco,"
			mvarSQL = mvarSQL & " griDenominacao,"
            mvarSQL = mvarSQL & "griPropSentenca)"
            mvarSQL = mvarSQL & " VALUES ("
            mvarSQL = mvarSQL & "'" & Replace(mgriCodInfAlvo, "'", "''") & "',"
            mvarSQL = mvarSQL & mgriTipoBanco & ","
            mvarSQL = mvarSQL & "'" & oLib.CR_fCheckTexto(mgriDenominacao) & "',"
            mvarSQL = mvarSQL & mgriPropSentenca & ")"
		Else
			mvarSQL = "UPDATE GRL_INFOR_ALVO_N SET "
			mvarSQL = mvarSQL & "griDenominacao ='" & oLib.CR_fCheckTexto(mgriDenominacao) & "',"
            mvarSQL = mvarSQL & "griPropSentenca = " & mgriPropSentenca
			mvarSQL = mvarSQL & " WHERE "
			mvarSQL = mvarSQL & " griCodInfAlvo ='" & Replace(mgriCodInfAlvo, "'", "''") & "'"
			mvarSQL = mvarSQL & " AND griTipoBanco = " & mgriTipoBanco
		End If
		
		mvarCn.Execute(mvarSQL)
		
		mvarRetorno = 0

fim_salva:
        If Not mvarDsetAux Is Nothing Then
            mvarDsetAux.Close()
        End If

        mvarDsetAux = Nothing
        Exit Sub

trata_erro: 
        ' A retry resumes at grava_registro, whichever statement raised the error.
        If oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: ConsultaSalva") = vbRetry Then
            Resume grava_registro
        End If
        mvarRetorno = 2
        Resume Altera_erro
		
Altera_erro: 
        mvarRetorno = 2
        GoTo fim_salva
	End Sub
	''' <summary>
	''' Copies the current row of the shared cursor into the fields, then loads every clause text;
	''' status 1 if there is no cursor or it is at the end, 2 if a clause read fails.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo trata_erro
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		' Null columns become "" or 0, so the properties never hold DBNull; the denomination is
		' also trimmed.
		If IsDBNull(mvarDset.Fields("griCodInfAlvo").Value) Then
			mgriCodInfAlvo = ""
		Else
			mgriCodInfAlvo = mvarDset.Fields("griCodInfAlvo").Value
		End If
		
		If IsDBNull(mvarDset.Fields("griTipoBanco").Value) Then
			mgriTipoBanco = 0
		Else
			mgriTipoBanco = mvarDset.Fields("griTipoBanco").Value
		End If
		
		
		If IsDBNull(mvarDset.Fields("griDenominacao").Value) Then
			mgriDenominacao = ""
		Else
			mgriDenominacao = Trim(mvarDset.Fields("griDenominacao").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("griPropSentenca").Value) Then
			mgriPropSentenca = 0
		Else
			mgriPropSentenca = mvarDset.Fields("griPropSentenca").Value
		End If
		
		' The clauses are fetched by the code and TipoBanco just read from the row, so these reads
		' must come after the key fields above.
		If Not fBuscaClausula("FROM", mgriFROM) Then
			mvarRetorno = 2
			Exit Sub
		End If
		
		If Not fBuscaClausula("WHERE", mgriWHERE) Then
			mvarRetorno = 2
			Exit Sub
		End If
		
		If Not fBuscaClausula("ORDER", mgriORDER) Then
			mvarRetorno = 2
			Exit Sub
		End If
		
		If Not fBuscaClausula("COMENT", mgriComentario) Then
			mvarRetorno = 2
			Exit Sub
		End If
		
		If Not fBuscaClausula("TABELAS", mgriRelTabelas) Then
			mvarRetorno = 2
			Exit Sub
		End If
		mvarRetorno = 0
		
		Exit Sub
		
trata_erro: 
		' When the error handler answers Ignore, execution skips the failing statement; any other
		' answer runs the same statement again.
		If oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados") = vbIgnore Then
			Resume Next
		End If
		
		Resume 
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Header-only variant of sMoveDados: copies the four columns with the same null defaults and
	''' leaves the clause texts as they were.
	''' </summary>
	Private Sub sMoveDadosCons()
		Dim mvarSQL As String
		
		mvarSQL = ""
		On Error GoTo trata_erro
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mvarDset.Fields("griCodInfAlvo").Value) Then
			mgriCodInfAlvo = ""
		Else
			mgriCodInfAlvo = mvarDset.Fields("griCodInfAlvo").Value
		End If
		
		If IsDBNull(mvarDset.Fields("griTipoBanco").Value) Then
			mgriTipoBanco = 0
		Else
			mgriTipoBanco = mvarDset.Fields("griTipoBanco").Value
		End If
		
		
		If IsDBNull(mvarDset.Fields("griDenominacao").Value) Then
			mgriDenominacao = ""
		Else
			mgriDenominacao = Trim(mvarDset.Fields("griDenominacao").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("griPropSentenca").Value) Then
			mgriPropSentenca = 0
		Else
			mgriPropSentenca = mvarDset.Fields("griPropSentenca").Value
		End If
		
		mvarRetorno = 0
		
		Exit Sub
		
trata_erro: 
		If oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: sMoveDadosCons") = vbIgnore Then
			Resume Next
		End If
		
		Resume 
		mvarRetorno = 2
	End Sub
	
    ''' <summary>
    ''' Rebuilds a clause text by joining its segments in segment-number order; with no rows the
    ''' result is "".
    ''' </summary>
    Private Function fBuscaClausula(ByVal pCodClausula As String, ByRef ptexto As String) As Boolean
        Dim mvarSQL As String
        Dim oRs As ADODB.Recordset
        Dim ws As New FixedString(255)

        fBuscaClausula = True
        mvarSQL = ""

        On Error GoTo trata_erro

        mvarSQL = "SELECT * FROM GRL_INFALVO_CLAUSULA"
        mvarSQL = mvarSQL & " WHERE "
        mvarSQL = mvarSQL & " griCodInfalvo ='" & Replace(mgriCodInfAlvo, "'", "''") & "'"
        mvarSQL = mvarSQL & " AND griTipoBanco=" & mgriTipoBanco
        mvarSQL = mvarSQL & " AND griCodClausula ='" & Replace(pCodClausula, "'", "''") & "'"

        mvarSQL = mvarSQL & " ORDER BY griNroSegmento"

        oRs = mvarCn.Execute(mvarSQL, , 0)
        ' ptexto is cleared before the loop, so a failure partway leaves only the segments read so
        ' far.
        ptexto = ""
        While Not oRs.EOF
            ' Prefixing "" turns a null segment into an empty string; each segment passes through
            ' ws, sized 255 like the chunks fSalvaClausula writes.
            ws.Value = "" & oRs.Fields("griTextoSegmento").Value
            ptexto = ptexto & ws.Value
            oRs.MoveNext()
        End While

        ' Only the joined text is trimmed, so spaces at segment boundaries inside it are kept.
        ptexto = Trim(ptexto)
FechaRs:
        If Not oRs Is Nothing Then
            oRs.Close()
        End If

        oRs = Nothing
        Exit Function

trata_erro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: fBuscaClausula: " & pCodClausula)
        fBuscaClausula = False
        Resume FechaRs

    End Function
	' Método que carrega somente as cláusulas no modo de consulta
    Public Sub BuscaClausulaCons(Optional ByVal pOrdem As Short = 0)
        Dim mvarSQL As String

        mvarSQL = ""


        On Error GoTo trata_erro

        mvarSQL = "SELECT * FROM GRL_INFALVO_CLAUSULA"
        mvarSQL = mvarSQL & " WHERE "
        mvarSQL = mvarSQL & " griCodInfalvo ='" & Replace(mgriCodInfAlvo, "'", "''") & "'"
        mvarSQL = mvarSQL & " AND griTipoBanco=" & mgriTipoBanco
        
        ' pOrdem 0 groups segments by clause, and 1 interleaves clauses by segment number; any
        ' other value adds no ORDER BY.
        Select Case pOrdem
            Case 0
                '       Ordenação pelo tipo da Clausula
                mvarSQL = mvarSQL & " ORDER BY griCodClausula, griNroSegmento"
                '       Ordenação pelo número do Segmento
            Case 1
                mvarSQL = mvarSQL & " ORDER BY griNroSegmento, griCodClausula"
        End Select

        'fecha o recordset se estiver aberto
        If Not mvarDset Is Nothing Then
            ' The cursor is closed only if open but is then overwritten, so any MontaSet listing
            ' in progress ends here; LeProximoClausulaCons reads the following rows.
            If mvarDset.State = ADODB.ObjectStateEnum.adStateOpen Then mvarDset.Close()
        End If

        mvarDset = mvarCn.Execute(mvarSQL, , 0)

        ' An empty result sets status 1; otherwise the first clause row fills CodClausula,
        ' NroSegmento and TextoSegmento.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        '   Retorna a primeira ocorrência
        Call sMoveDadosClausulaCons()
fim_busca:
        Exit Sub

trata_erro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaClausulaCons: " & mgriCodInfAlvo)
        mvarRetorno = 2

        Resume fim_busca

    End Sub
	
	''' <summary>
	''' Deletes the current record by key, header first and then all its clauses; status 0 on
	''' success, 2 on any error.
	''' </summary>
	Public Sub Exclui()
        ' Método que exclui o registro corrente
        ' Sempre utilizado pelo microsoft bound control
        Dim mvarSQL As String
        Dim mvarSQL2 As String
        Dim mvarCmd As ADODB.Command
		
		mvarSQL = ""
		On Error GoTo trata_erro
		
		' Apaga os dados na tabela básica
		mvarSQL = "DELETE FROM GRL_INFOR_ALVO_N"
		mvarSQL = mvarSQL & " WHERE griCodInfAlvo = '" & Replace(mgriCodInfAlvo, "'", "''") & "'"
		mvarSQL = mvarSQL & " AND griTipoBanco = " & mgriTipoBanco
		mvarCn.Execute(mvarSQL)
		
		' Apaga todas as cláusulas do informações alvos
		mvarSQL = "DELETE FROM GRL_INFALVO_CLAUSULA "
		mvarSQL = mvarSQL & " WHERE griCodInfAlvo = '" & Replace(mgriCodInfAlvo, "'", "''") & "'"
		mvarSQL = mvarSQL & " AND griTipoBanco=" & mgriTipoBanco
		mvarCn.Execute(mvarSQL)
		
		mvarRetorno = 0
		Exit Sub
		
trata_erro: 

        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")

        mvarRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Advances the cursor opened by MontaSet and reloads the fields, clauses included; status 1 at
	''' the end.
	''' </summary>
	Public Sub LeProximo()
		' Errors are skipped here, so a failing MoveNext does not stop the EOF check that follows.
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		'Move o "current record" pointer para o próximo registro
		' no recordset
		mvarDset.MoveNext()
		
		'Verifica se não é EOF
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
	End Sub
	
	
	''' <summary>
	''' Advances the cursor opened by MontaSetCons and reloads only the header fields.
	''' </summary>
	Public Sub LeProximoCons()
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		'Move o "current record" pointer para o próximo registro
		' no recordset
		mvarDset.MoveNext()
		
		'Verifica se não é EOF
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDadosCons()
	End Sub
	
	''' <summary>
	''' Advances the cursor opened by BuscaClausulaCons and reloads the clause fields.
	''' </summary>
	Public Sub LeProximoClausulaCons()
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		'Move o "current record" pointer para o próximo registro no recordset
		mvarDset.MoveNext()
		
		'Verifica se não é EOF
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDadosClausulaCons()
	End Sub
	
    Private Sub Class_Initialize_VB6()
		
	End Sub
	
    ''' <summary>
    ''' Called from Dispose; errors are ignored so that closing a cursor that is already closed does
    ''' not stop the release.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        If Not mvarDset Is Nothing Then
            mvarDset.Close()
        End If

        mvarDset = Nothing

    End Sub
	
	''' <summary>
	''' Returns the next free code as 8 zero-padded digits: the top code of the TipoBanco plus 1, so
	''' "00000041" gives "00000042".
	''' </summary>
	Public Function ConsultaProxIncl() As String
        Dim mvarSQL As String
		
		mvarSQL = ""
		
        If mvarCn Is Nothing Then
            MsgBox6("oInforAlvo:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: ConsultaProxIncl")
            mvarRetorno = 2
            Exit Function
        End If
        On Error GoTo trata_erro

        'fecha o recordset se estiver aberto
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        'Monta a instrução SQL
        mvarSQL = "SELECT * FROM GRL_INFOR_ALVO_N"
        mvarSQL = mvarSQL & " WHERE griTipoBanco = " & mgriTipoBanco

        ' The descending sort is on text, so the first row holds the numerically highest code only
        ' when every code has the same zero-padded width.
        mvarSQL = mvarSQL & " ORDER BY griCodInfAlvo desc"

        mvarDset = mvarCn.Execute(mvarSQL, , 0)

        ' No rows yields "00000001" with status 1, which here means first code rather than
        ' failure.
        If mvarDset.EOF Then
            ConsultaProxIncl = "00000001"
            mvarRetorno = 1
            Exit Function
        Else
            ' Val of a non-numeric code is 0, which also gives "00000001"; this query also leaves
            ' the shared cursor open on the header rows.
            ConsultaProxIncl = Format6((Val(mvarDset.Fields("griCodInfAlvo").Value) + 1), "00000000", 0, 0)
            mvarRetorno = 0
        End If

        Exit Function

trata_erro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: ConsultaProxIncl")
        mvarRetorno = 2
        Exit Function
        Resume

    End Function
	
	''' <summary>
	''' Copies the current clause row into the clause fields and the key fields; nulls become "" or
	''' 0, and each segment's text is trimmed on its own.
	''' </summary>
	Private Sub sMoveDadosClausulaCons()
		Dim mvarSQL As String
		
		mvarSQL = ""
		On Error GoTo trata_erro
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mvarDset.Fields("griCodInfAlvo").Value) Then
			mgriCodInfAlvo = ""
		Else
			mgriCodInfAlvo = mvarDset.Fields("griCodInfAlvo").Value
		End If
		

		If IsDBNull(mvarDset.Fields("griTipoBanco").Value) Then
			mgriTipoBanco = 0
		Else
			mgriTipoBanco = mvarDset.Fields("griTipoBanco").Value
		End If

		If IsDBNull(mvarDset.Fields("griCodClausula").Value) Then
			mgriCodClausula = ""
		Else
			mgriCodClausula = Trim(mvarDset.Fields("griCodClausula").Value)
		End If

		If IsDBNull(mvarDset.Fields("griNroSegmento").Value) Then
			mgriNroSegmento = 0
		Else
			mgriNroSegmento = mvarDset.Fields("griNroSegmento").Value
		End If


		If IsDBNull(mvarDset.Fields("griTextoSegmento").Value) Then
			mgriTextoSegmento = ""
		Else
			mgriTextoSegmento = Trim(mvarDset.Fields("griTextoSegmento").Value)
		End If

		mvarRetorno = 0
		
		Exit Sub
		
trata_erro: 
		If oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: sMoveDadosClausulaCons") = vbIgnore Then
			Resume Next
		End If
		
		Resume 
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes every clause segment of the current key and keeps the header row; status 0 on
	''' success, 2 on any error.
	''' </summary>
	Public Sub ExcluiClausula()
		Dim mvarSQL As String
		
		mvarSQL = ""
		On Error GoTo trata_erro
		
		
		' Apaga todas as cláusulas do informações alvos
		mvarSQL = "DELETE FROM GRL_INFALVO_CLAUSULA "
		mvarSQL = mvarSQL & " WHERE griCodInfAlvo = '" & Replace(mgriCodInfAlvo, "'", "''") & "'"
		mvarSQL = mvarSQL & " AND griTipoBanco=" & mgriTipoBanco
		mvarCn.Execute(mvarSQL)
		
		mvarRetorno = 0
		Exit Sub
		
trata_erro: 
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: ExcluiClausula")
		mvarRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Starting every string at "" keeps the SQL text and Len6 from receiving Nothing; numeric
	''' settings start at 0, so MontaSet lists all codes and the loaders show names.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mvarCn = Nothing
		mvarDset = Nothing
		mgriCodInfAlvo = ""
		mgriDenominacao = ""
		mgriFROM = ""
		mgriWHERE = ""
		mgriORDER = ""
		mgriComentario = ""
        mgriRelTabelas = ""
        mgriCodClausula = ""
        mgriTextoSegmento = ""
        Class_Initialize_VB6()
	End Sub


    ''' <summary>
    ''' Only the shared cursor is released; the connection set through BD is left open for its
    ''' owner.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not checked; both paths run the same cleanup.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
