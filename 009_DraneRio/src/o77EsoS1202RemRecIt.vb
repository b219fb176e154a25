' Maps one row of table ESO_S1202_RMRPPS_REC_ITENS onto private fields exposed as properties, and
' reads, inserts, updates and deletes rows by building marker-tagged SQL text.
' CR77Lib.oSQL.CR_Traduz turns that text into CR_SQLGerado, which then runs on the connection
' given through BDConexao. A caller sets BDConexao and BDClasse first. MontaSet opens a cursor and
' loads its first row, and LeProximo walks the rest, both through sMoveDados. Salva needs a prior
' BuscaChave, whose result picks INSERT or UPDATE, while SalvaDireto always inserts and, for bank
' types 1 and 2, only appends to the SqlDr batch until a call with mode 9 sends it. Outcomes come
' back through Retorno (BuscaChave also returns a Boolean), and errors are shown through
' CR77Lib.oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On
Imports VBLibrary
Friend Class o77EsoS1202RemRecIt

	Implements System.IDisposable
	' Propriedades Públicas
	' Propriedades Privadas
	Private mChaveExiste As Boolean = False ' Indica se o elemento já existe no banco
	
	''' <summary>
	''' Set True only when BuscaChave completes its query. Salva refuses to run while it is False,
	''' and nothing else resets it, so one BuscaChave serves every later Salva until the next
	''' BuscaChave. Together with mChaveExiste it decides between INSERT and UPDATE.
	''' </summary>
	Private mBuscaChave As Boolean = False ' Indica se já foi executado o método BuscaChave()
	Private mCnx As ADODB.Connection = Nothing ' Conexão com o banco de dados
	''' <summary>
	''' Replaced by each MontaSet and advanced by LeProximo; sMoveDados copies its current row into
	''' the field list below.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing ' Cursor Selecionado e manipulado pela classe
	''' <summary>
	''' Holds RetFunc.OK, RetFunc.Erro or RetFunc.SemInf, except that SalvaDireto stores the literal
	''' 2 when CR_Traduz rejects its statement.
	''' </summary>
	Private mRetorno As Short ' Valor de retorno dos métodos (MontaSet, BuscaChave, Salva e LeProximo)
	''' <summary>
	''' BDConexao sets this True. Unless TotalSet later writes False, MontaSet therefore returns
	''' every row under the seven-column group key instead of the single row named by the full key.
	''' </summary>
	Private mTotalSet As Boolean ' Indica se o Conjunto mDset contém todas as colunas das tabelas (Set *)
	Private mOrdemSet As Short ' Ordem com que o Set devera ser montado
	''' <summary>
	''' -1 means BDClasse was never called, and MontaSet and BuscaChave stop with error 1020 in that
	''' case. Types 1 and 2 make SalvaDireto batch into SqlDr, and type 1 also wraps the batch in
	''' "Begin " ... "End;".
	''' </summary>
	Private mTipoBanco As Short = -1 ' Tipo do banco de dados que esta conectado
	
	' FieldList Table
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mcpfTrab As String = ""
	Private mideRecPgto As String = ""
	Private mideEstabLotTpInsc As Short
	Private mideEstabLotNrInsc As String = ""
	Private mideChaveLocal As String = ""
	Private mCodPessoa As Integer
	Private mmatricula As String = ""
	Private mcodRubr As String = ""
	Private mideTabRubr As String = ""
	Private mqtdRubr As Double
	Private mfatorRubr As Double
	Private mvrUnit As Double
	Private mvrRubr As Double
	' Fim FieldList
	
	Private Const ctObj As String = "o77EsoS1202RemRecIt"
	
	' MANUTENÇÃO
    ' Versão 00 - 18/04/2012 (svn0000)
    
    ' Declarações para classes _B
    Dim SqlDr As String = "" ' Declaração dos comandos para o Banco Dr
    
	' Propriedade FatorRubr - double  (Read-Write)
	Public Property fatorRubr() As Double
		Get
			fatorRubr = mfatorRubr
		End Get
		Set(ByVal Value As Double)
			mfatorRubr = Value
		End Set
	End Property
	' Propriedade ideEstabLotTpInsc - integer  (Read-Write)
	Public Property ideEstabLotTpInsc() As Short
		Get
			ideEstabLotTpInsc = mideEstabLotTpInsc
		End Get
		Set(ByVal Value As Short)
			mideEstabLotTpInsc = Value
		End Set
	End Property
	' Propriedade DataGeracao - date  (Read-Write)
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	' Propriedade HoraGeracao - string  (Read-Write)
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	' Propriedade CodEmpresa - string  (Read-Write)
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	' Propriedade Competencia - integer  (Read-Write)
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property
	' Propriedade cpfTrab - string  (Read-Write)
	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set
	End Property
	' Propriedade ideRecPgto - string  (Read-Write)
	Public Property ideRecPgto() As String
		Get
			ideRecPgto = mideRecPgto
		End Get
		Set(ByVal Value As String)
			mideRecPgto = Value
		End Set
	End Property
	' Propriedade CodPessoa - integer  (Read-Write)
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property
	' Propriedade matricula - string  (Read-Write)
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property
	' Propriedade codRubr - string  (Read-Write)
	Public Property codRubr() As String
		Get
			codRubr = mcodRubr
		End Get
		Set(ByVal Value As String)
			mcodRubr = Value
		End Set
	End Property
	' Propriedade ideTabRubr - string  (Read-Write)
	Public Property ideTabRubr() As String
		Get
			ideTabRubr = mideTabRubr
		End Get
		Set(ByVal Value As String)
			mideTabRubr = Value
		End Set
	End Property
	' Propriedade qtdRubr - number  (Read-Write)
	Public Property qtdRubr() As Double
		Get
			qtdRubr = mqtdRubr
		End Get
		Set(ByVal Value As Double)
			mqtdRubr = Value
		End Set
	End Property
	' Propriedade vrUnit - number  (Read-Write)
	Public Property vrUnit() As Double
		Get
			vrUnit = mvrUnit
		End Get
		Set(ByVal Value As Double)
			mvrUnit = Value
		End Set
	End Property
	' Propriedade vrRubr - number  (Read-Write)
	Public Property vrRubr() As Double
		Get
			vrRubr = mvrRubr
		End Get
		Set(ByVal Value As Double)
			mvrRubr = Value
		End Set
	End Property
	
	' Propriedade BDconexao - Connection (Read-Write)
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' The freshly created Connection is replaced at once by Value, so the class holds the
			' caller's connection object itself. Dispose later drops only this reference and does
			' not close it.
			mCnx = New ADODB.Connection
			mCnx = Value
			' Assigning a connection also turns on MontaSet's whole-group mode, so TotalSet(False)
			' has to come after BDConexao to fetch one row by its full key.
			mTotalSet = True
		End Set
	End Property
	
	' Propriedade Retorno - integer (Read)
	Public ReadOnly Property Retorno() As Short
		Get
			' Read after every operation except BuscaChave, whose answer is its return value.
			Retorno = mRetorno
		End Get
	End Property
	
	' Propriedade TotalSet - boolean (Write)
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	' Propriedade BDClasse - Short (Write)
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			' Setting 1 seeds the batch with "Begin ", and calling it again with 1 discards any
			' statements already buffered. Setting 2 leaves SqlDr as it is, so a type-2 batch
			' carries no wrapper.
			mTipoBanco = Value
			If mTipoBanco = 1 Then ' Se for banco _B
				SqlDr = "Begin " ' Inicializa a variável do SQL Dr
			End If
		End Set
    End Property
    ' Rotina que faz salvamento direto em SQLGerado e da um Execute1 depois
    Public Sub SalvaDireto(ByVal pModo As Short)
        On Error GoTo Trata_Erro
        Dim intret As Short
        Dim vAffected As Object

        ' Mode 9 is the flush. The buffer is sent only when it holds something beyond the bare
        ' "Begin " seed, so flushing an empty batch still returns RetFunc.OK. Example for type 1:
        ' after two inserts SqlDr is "Begin <sql1>;<sql2>;", and the flush runs "Begin
        ' <sql1>;<sql2>;End;".
        If pModo = 9 Then ' Se for 9 é pq for para validar os dados
            If mTipoBanco = 1 Or mTipoBanco = 2 Then
                If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
                    If mTipoBanco = 1 Then
                        SqlDr &= "End;"
                    End If
                    ' If this Execute raises, the reset below is skipped; Trata_Erro primes the
                    ' buffer again unless the user retries.
                    mCnx.Execute(SqlDr, vAffected, ADODB.CommandTypeEnum.adCmdUnspecified)
                End If
            End If
            mRetorno = RetFunc.OK
            ' After a successful flush the buffer is cleared, and re-seeded for type 1, so the
            ' next statements start a new block. For other bank types SqlDr is never filled and
            ' stays empty.
            SqlDr = ""
            If mTipoBanco = 1 Then ' Se for banco _B
                SqlDr = "Begin " ' Inicializa a variável do SQL Dr
            End If
        Else
            Dim intCtrlaLoop As Short
            Dim sSQL As String
            ' Every mode other than 9 builds an INSERT. There is no BuscaChave check and no UPDATE
            ' path here, so the key is not looked up first.
            intCtrlaLoop = 1
Repete:
            If intCtrlaLoop = 1 Then
            	sSQL = "INSERT INTO ESO_S1202_RMRPPS_REC_ITENS("
				sSQL &= "DataGeracao,"
				sSQL &= "HoraGeracao,"
				sSQL &= "CodEmpresa,"
				sSQL &= "Competencia,"
				sSQL &= "cpfTrab,"
				sSQL &= "ideRecPgto,"
				sSQL &= "ideEstabLotTpInsc,"
				sSQL &= "ideEstabLotNrInsc,"
				sSQL &= "ideChaveLocal,"
				sSQL &= "CodPessoa,"
				sSQL &= "matricula,"
				sSQL &= "codRubr,"
				sSQL &= "ideTabRubr,"
				sSQL &= "qtdRubr,"
				sSQL &= "fatorRubr,"
				sSQL &= "vrUnit,"
				sSQL &= "vrRubr)"
				sSQL &= " VALUES ("
				' A blank date writes NULL. Competencia, ideEstabLotTpInsc and CodPessoa go out
				' behind %, the four Double columns behind #, and the text columns inside $[...],
				' all left for CR_Traduz to resolve into CR_SQLGerado.
				If Trim(CStr(mDataGeracao)) = "" Then
					sSQL &= "NULL,"
				Else
					sSQL &= "@" & mDataGeracao & ","
				End If
				sSQL &= "$[" & mHoraGeracao & "],"
				sSQL &= "$[" & mCodEmpresa & "],"
				sSQL &= "%" & CStr(mCompetencia) & ","
				sSQL &= "$[" & mcpfTrab & "],"
				sSQL &= "$[" & mideRecPgto & "],"
				sSQL &= "%" & CStr(mideEstabLotTpInsc) & ","
				sSQL &= "$[" & mideEstabLotNrInsc & "],"
				sSQL &= "$[" & mideChaveLocal & "],"
				sSQL &= "%" & CStr(mCodPessoa) & ","
				sSQL &= "$[" & mmatricula & "],"
				sSQL &= "$[" & mcodRubr & "],"
				sSQL &= "$[" & mideTabRubr & "],"
				sSQL &= "#" & CStr(mqtdRubr) & ","
				sSQL &= "#" & CStr(mfatorRubr) & ","
				sSQL &= "#" & CStr(mvrUnit) & ","
				sSQL &= "#" & CStr(mvrRubr) & ")"
            End If
            ' Bank types other than 1 and 2 run the translated INSERT at once. Types 1 and 2 only
            ' append it, followed by ";", to SqlDr, so nothing reaches the database until
            ' SalvaDireto(9).
            If mTipoBanco <> 1 And mTipoBanco <> 2 Then ' Se o Banco não for _B ou DR
                With CR77Lib.oSQL
                    If .CR_Traduz(sSQL, False) Then
                        mCnx.Execute(.CR_SQLGerado, vAffected, ADODB.CommandTypeEnum.adCmdUnspecified)
                    Else
                        intret = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, TipoMensagem.Erro, "Método: Salva", TipoMsgOpcao.MsgPadrao)
                        ' Callers see Retorno = 2 on this path, for both branches of the bank
                        ' test.
                        mRetorno = 2
                        Exit Sub
                    End If
                End With
            Else ' Se o Banco for _B ou Dr
                With CR77Lib.oSQL
                    If .CR_Traduz(sSQL, False) Then
                        SqlDr = SqlDr & .CR_SQLGerado & ";"
                    Else
                        ' A failed translation leaves SqlDr untouched, so statements already
                        ' buffered still go out with the next flush.
                        intret = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, TipoMensagem.Erro, "Método: Salva", TipoMsgOpcao.MsgPadrao)
                        mRetorno = 2
                        Exit Sub
                    End If
                End With
            End If
            mRetorno = RetFunc.OK
        End If
Trata_Saida:
	Exit Sub
Trata_Erro:
	' An answer of 4 retries: mode 9 sends the batch again, other modes jump back to Repete.
	' Any other answer ends with RetFunc.Erro.
	intret = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, TipoMensagem.Erro, "Método: Salva", TipoMsgOpcao.MsgPadrao)
	If intret = 4 Then
		If pModo = 9 Then
			Resume
		End If
		Resume Repete
	End If
	' When the retry is declined in mode 9, the whole batch is dropped and re-seeded, so every
	' statement queued since the last flush has to be queued again.
	If pModo = 9 Then
		SqlDr = ""
		If mTipoBanco = 1 Then SqlDr = "Begin "
	End If
	mRetorno = RetFunc.Erro
	Resume Trata_Saida
	Resume
End Sub
	
    ' Propriedade OrdemSet - Short (Write)
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ' Metodo MontaSet
    Public Sub MontaSet()
        On Error GoTo Trata_Erro
        Dim sSQL As String ' Comando SQL
        Dim vAffected As Object
        Dim intret As Short
		
        sSQL = ""
		
		' Erro 1002: Conexão Inválida
        If mCnx Is Nothing Then ' Verifica se foi feita a conexão com o banco
            intret = CR77Lib.oErr.CR_ExibeErros(1002, "", TipoMensagem.Erro, "Método: MontaSet", TipoMsgOpcao.MsgOK)
            mRetorno = RetFunc.Erro
            Exit Sub
        End If
		' Erro 1020: Banco de dados não definido
        If mTipoBanco = -1 Then
            intret = CR77Lib.oErr.CR_ExibeErros(1020, "", TipoMensagem.Erro, "Método: MontaSet", TipoMsgOpcao.MsgOK)
            mRetorno = RetFunc.Erro
            Exit Sub
        End If
		
        ' The previous cursor is handed to FechaRecordset and released before the new query, so
        ' each MontaSet starts from a fresh cursor.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset
		
        ' The seven columns up to CodPessoa form the group key. ideChaveLocal and codRubr complete
        ' the nine-column key used by BuscaChave, Salva's UPDATE and Exclui.
        sSQL = "SELECT * FROM ESO_S1202_RMRPPS_REC_ITENS"
        '* IMPORTANTE!!! Se necessário, inclua o comando where direto
        sSQL &= " WHERE "
        sSQL &= " DataGeracao = @" & mDataGeracao
        sSQL &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL &= " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL &= " AND Competencia = %" & CStr(mCompetencia)
        sSQL &= " AND cpfTrab =$[" & mcpfTrab & "]"
        sSQL &= " AND ideRecPgto = $[" & mideRecPgto & "]"
        sSQL &= " AND CodPessoa = %" & CStr(mCodPessoa)

        ' With mTotalSet False, the two remaining key columns narrow the cursor to the key held in
        ' the fields. With it True, the state after BDConexao, every row of the group comes back
        ' ordered by ideChaveLocal then codRubr, ready for LeProximo.
        If Not mTotalSet Then
            sSQL &= " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            sSQL &= " AND codRubr =$[" & mcodRubr & "]"
        Else
            sSQL &= " Order By ideChaveLocal, codRubr ASC"
        End If
			
        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, vAffected, 0)
            Else
                intret = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, _
                                                     TipoMensagem.Erro, "Método: MontaSet", TipoMsgOpcao.MsgPadrao)
                mRetorno = RetFunc.Erro
                Exit Sub
            End If
        End With
			
        ' An empty result leaves every field as the caller set it and reports RetFunc.SemInf.
        ' Otherwise sMoveDados overwrites all seventeen fields from the first row and sets
        ' Retorno.
        If mDset.EOF Then
            mRetorno = RetFunc.SemInf
        Else
            sMoveDados()
        End If
Trata_Saida: 
        Exit Sub
Trata_Erro:
        ' Errors raised while querying end here with RetFunc.Erro; unlike Salva, no retry is
        ' offered.
        intret = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, TipoMensagem.Erro, "Método: MontaSet", TipoMsgOpcao.MsgPadrao)
        mRetorno = RetFunc.Erro

    End Sub
	
    ' Metodo BuscaChave
    Public Function BuscaChave() As Boolean
        On Error GoTo Trata_Erro
        Dim sSQL As String
        Dim rsChave As ADODB.Recordset
        Dim vAffected As Object
        Dim intret As Short
        ' Both flags start False, so any early exit leaves Salva blocked. That covers a missing
        ' connection, an unset bank type, a failed translation or a raised error.
        mBuscaChave = False
        BuscaChave = False
        sSQL = ""
        If mCnx Is Nothing Then ' Verifica se foi feita a conexão com o banco
            intret = CR77Lib.oErr.CR_ExibeErros(1002, "", TipoMensagem.Erro, "Método: BuscaChave", TipoMsgOpcao.MsgOK)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            intret = CR77Lib.oErr.CR_ExibeErros(1020, "", TipoMensagem.Erro, "Método: BuscaChave", TipoMsgOpcao.MsgOK)
            Exit Function
        End If

        ' The WHERE uses all nine key columns. Only whether a row comes back matters; none of its
        ' values are loaded into the fields.
        sSQL = "SELECT * FROM ESO_S1202_RMRPPS_REC_ITENS"
        sSQL &= " WHERE "
        sSQL &= " DataGeracao = @" & mDataGeracao
        sSQL &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL &= " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL &= " AND Competencia = %" & CStr(mCompetencia)
        sSQL &= " AND cpfTrab =$[" & mcpfTrab & "]"
        sSQL &= " AND ideRecPgto = $[" & mideRecPgto & "]"
        sSQL &= " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        sSQL &= " AND CodPessoa = %" & CStr(mCodPessoa)
        sSQL &= " AND codRubr =$[" & mcodRubr & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                rsChave = mCnx.Execute(.CR_SQLGerado, vAffected, 0)
            Else
                intret = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, _
                                                     TipoMensagem.Erro, "Método: BuscaChave", TipoMsgOpcao.MsgPadrao)
                GoTo Trata_Saida
            End If
        End With
        If rsChave.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' Reached only after the query has run, so Salva's check on this flag guarantees that
        ' mChaveExiste came from a completed lookup.
        mBuscaChave = True
Trata_Saida:
        ' The success path, the translation failure and the error handler all end here, passing
        ' the lookup cursor to FechaRecordset before dropping it.
        FechaRecordset(rsChave)
        rsChave = Nothing
        Exit Function
Trata_Erro:
        intret = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, TipoMensagem.Erro, "Método: BuscaChave", TipoMsgOpcao.MsgPadrao)
        mBuscaChave = False
        BuscaChave = False
        Resume Trata_Saida
    End Function
	
    ' Metodo Salva
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Trata_Erro
        Dim sSQL As String
        Dim vAffected As Object
        Dim intCtrlaLoop As Short
        Dim intret As Short
        sSQL = ""

        ' Error 1024 stops a save when BuscaChave has not completed, because the INSERT/UPDATE
        ' choice below depends on its result.
        If Not mBuscaChave Then
            intret = CR77Lib.oErr.CR_ExibeErros(1024, "", TipoMensagem.Erro, "Método: Salva", TipoMsgOpcao.MsgOK)
            mRetorno = RetFunc.Erro
            Exit Sub
        End If

        ' Key absent with pModo 1 inserts, and key absent with any other mode fails with error 45.
        ' Key present with pModo 1 fails with error 15, and key present with any other mode
        ' updates. For example, after BuscaChave returns True, Salva(1) reports RetFunc.Erro and
        ' Salva(2) runs the UPDATE.
        If Not mChaveExiste Then
            If pModo = 1 Then
                intCtrlaLoop = 1
            Else
                intret = CR77Lib.oErr.CR_ExibeErros(45, "", TipoMensagem.Erro, "Método: Salva", TipoMsgOpcao.MsgPadrao)
                mRetorno = RetFunc.Erro
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                intret = CR77Lib.oErr.CR_ExibeErros(15, "", TipoMensagem.Erro, "Método: Salva", TipoMsgOpcao.MsgPadrao)
                mRetorno = RetFunc.Erro
                Exit Sub
            Else
                intCtrlaLoop = 0
            End If
        End If

Repete:
        ' mChaveExiste is not refreshed after an insert, so a second Salva(1) without a new
        ' BuscaChave builds another INSERT for the same key.
        If intCtrlaLoop = 1 Then ' Erro de ChaveExiste=False, Modo=Incluir
            sSQL = "INSERT INTO ESO_S1202_RMRPPS_REC_ITENS("
            sSQL &= "DataGeracao,"
            sSQL &= "HoraGeracao,"
            sSQL &= "CodEmpresa,"
            sSQL &= "Competencia,"
            sSQL &= "cpfTrab,"
            sSQL &= "ideRecPgto,"
            sSQL &= " ideEstabLotTpInsc,"
            sSQL &= "ideEstabLotNrInsc,"
            sSQL &= "ideChaveLocal,"
            sSQL &= "CodPessoa,"
            sSQL &= "matricula,"
            sSQL &= "codRubr,"
            sSQL &= "ideTabRubr,"
            sSQL &= "qtdRubr,"
            sSQL &= "fatorRubr,"
            sSQL &= "vrUnit,"
            sSQL &= "vrRubr)"
            sSQL &= " VALUES ("
            If Trim(CStr(mDataGeracao)) = "" Then
                    sSQL &= "NULL,"
            Else
                sSQL &= "@" & mDataGeracao & ","
            End If
            sSQL &= "$[" & mHoraGeracao & "],"
            sSQL &= "$[" & mCodEmpresa & "],"
            sSQL &= "%" & CStr(mCompetencia) & ","
            sSQL &= "$[" & mcpfTrab & "],"
            sSQL &= "$[" & mideRecPgto & "],"
            sSQL &= "%" & CStr(mideEstabLotTpInsc) & ","
            sSQL &= "$[" & mideEstabLotNrInsc & "],"
            sSQL &= "$[" & mideChaveLocal & "],"
            sSQL &= "%" & CStr(mCodPessoa) & ","
            sSQL &= "$[" & mmatricula & "],"
            sSQL &= "$[" & mcodRubr & "],"
            sSQL &= "$[" & mideTabRubr & "],"
            sSQL &= "#" & CStr(mqtdRubr) & ","
            sSQL &= "#" & CStr(mfatorRubr) & ","
            sSQL &= "#" & CStr(mvrUnit) & ","
            sSQL &= "#" & CStr(mvrRubr) & ")"
        Else
            ' Only the eight non-key columns are rewritten, and the nine key columns appear only
            ' in the WHERE. If key fields change after BuscaChave, the UPDATE targets the row
            ' matching the new values rather than renaming the old one.
            sSQL = "UPDATE ESO_S1202_RMRPPS_REC_ITENS SET "
            sSQL &= " ideEstabLotTpInsc = %" & CStr(mideEstabLotTpInsc) & ","
            sSQL &= "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            sSQL &= "matricula =$[" & mmatricula & "],"
            sSQL &= "ideTabRubr =$[" & mideTabRubr & "],"
            sSQL &= "qtdRubr = #" & CStr(mqtdRubr) & ","
            sSQL &= "fatorRubr = #" & CStr(mfatorRubr) & ","
            sSQL &= "vrUnit = #" & CStr(mvrUnit) & ","
            sSQL &= "vrRubr = #" & CStr(mvrRubr)
            sSQL &= " WHERE "
            sSQL &= " DataGeracao = @" & mDataGeracao
            sSQL &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL &= " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL &= " AND Competencia = %" & CStr(mCompetencia)
            sSQL &= " AND cpfTrab =$[" & mcpfTrab & "]"
            sSQL &= " AND ideRecPgto = $[" & mideRecPgto & "]"
            sSQL &= " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            sSQL &= " AND CodPessoa = %" & CStr(mCodPessoa)
            sSQL &= " AND codRubr =$[" & mcodRubr & "]"
        End If
        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, vAffected, ADODB.CommandTypeEnum.adCmdUnspecified)
            Else
                intret = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, TipoMensagem.Erro, _
                                                    "Método: Salva", TipoMsgOpcao.MsgPadrao)
                mRetorno = RetFunc.Erro
                Exit Sub
            End If
        End With
        mRetorno = RetFunc.OK
Trata_Saida:
        Exit Sub
Trata_Erro:
        intret = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, TipoMensagem.Erro, "Método: Salva", TipoMsgOpcao.MsgPadrao)
        ' Answer 4 rebuilds the statement from the current fields at Repete and runs it again.
        ' intCtrlaLoop keeps the INSERT/UPDATE choice made before the first attempt.
        If intret = 4 Then
            Resume Repete
        End If
        mRetorno = RetFunc.Erro
        Resume Trata_Saida
    End Sub
	
    ' Metodo sMoveDados
    Private Sub sMoveDados()
        On Error GoTo Trata_Erro
        Dim intret As Short
        If mDset Is Nothing Then
            mRetorno = RetFunc.SemInf
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = RetFunc.SemInf
            Exit Sub
        End If
        ' Each column is copied with NULL mapped to "" for text and the date, or 0 for numbers. A
        ' NULL DataGeracao therefore becomes "", which the insert builders turn back into NULL.
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("DataGeracao").Value) Then
                mDataGeracao = ""
            Else
                mDataGeracao = mDset.Fields.Item("DataGeracao").Value
            End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields.Item("HoraGeracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields.Item("CodEmpresa").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields.Item("Competencia").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields.Item("cpfTrab").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("ideRecPgto").Value) Then
            mideRecPgto = ""
        Else
            mideRecPgto = mDset.Fields.Item("ideRecPgto").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("ideEstabLotTpInsc").Value) Then
            mideEstabLotTpInsc = 0
        Else
            mideEstabLotTpInsc = mDset.Fields.Item("ideEstabLotTpInsc").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("ideEstabLotNrInsc").Value) Then
            mideEstabLotNrInsc = ""
        Else
            mideEstabLotNrInsc = mDset.Fields.Item("ideEstabLotNrInsc").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("ideChaveLocal").Value) Then
            mideChaveLocal = ""
        Else
            mideChaveLocal = mDset.Fields.Item("ideChaveLocal").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields.Item("CodPessoa").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields.Item("matricula").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("codRubr").Value) Then
            mcodRubr = ""
        Else
            mcodRubr = mDset.Fields.Item("codRubr").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("ideTabRubr").Value) Then
            mideTabRubr = ""
        Else
            mideTabRubr = mDset.Fields.Item("ideTabRubr").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("qtdRubr").Value) Then
            mqtdRubr = 0
        Else
            ' The four Double columns are read through CStr and then CR_fFormataValor, so the
            ' value stored is whatever that function makes of the column's text form.
            mqtdRubr = CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields.Item("qtdRubr").Value))
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("fatorRubr").Value) Then
            mfatorRubr = 0
        Else
            mfatorRubr = CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields.Item("fatorRubr").Value))
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("vrUnit").Value) Then
            mvrUnit = 0
        Else
            mvrUnit = CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields.Item("vrUnit").Value))
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields.Item("vrRubr").Value) Then
            mvrRubr = 0
        Else
            mvrRubr = CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields.Item("vrRubr").Value))
        End If
        mRetorno = RetFunc.OK
Trata_Saida:
		Exit Sub
		
Trata_Erro: 
		' A failure part-way through leaves the earlier fields holding the new row and the later
		' ones holding the previous row, with Retorno set to RetFunc.Erro.
		intret = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, TipoMensagem.Erro, "Método: MoveDados", TipoMsgOpcao.MsgPadrao)
		mRetorno = RetFunc.Erro
	End Sub
	
	' Propriedade ideEstabLotNrInsc - string  (Read-Write)
	Public Property ideEstabLotNrInsc() As String
		Get
			ideEstabLotNrInsc = mideEstabLotNrInsc
		End Get
		Set(ByVal Value As String)
			mideEstabLotNrInsc = Value
		End Set
	End Property
	' Propriedade ideChaveLocal - string  (Read-Write)
	Public Property ideChaveLocal() As String
		Get
			ideChaveLocal = mideChaveLocal
		End Get
		Set(ByVal Value As String)
			mideChaveLocal = Value
		End Set
	End Property
	
	' Metodo Exclui
	Public Sub Exclui()
		On Error GoTo Trata_Erro
		Dim sSQL As String
		Dim vAffected As Object
		Dim intret As Short
		
		' Deletes by the same nine-column key as BuscaChave and Salva's UPDATE, needing neither a
		' prior BuscaChave nor a matching row. When Execute raises nothing, Retorno is RetFunc.OK
		' even if no row matched. There is no mCnx or mTipoBanco check here, so a missing
		' connection shows up as an error through Trata_Erro.
		sSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_ITENS"
		sSQL = sSQL & " WHERE "
        sSQL &= " DataGeracao = @" & mDataGeracao
        sSQL &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
		sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		sSQL = sSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
		sSQL = sSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		sSQL = sSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		sSQL = sSQL & " AND codRubr =$[" & mcodRubr & "]"
		
        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, vAffected, ADODB.CommandTypeEnum.adCmdUnspecified)
            Else
                intret = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, TipoMensagem.Erro, "Método: Exclui", TipoMsgOpcao.MsgPadrao)
                mRetorno = RetFunc.Erro
                Exit Sub
            End If
        End With
		mRetorno = RetFunc.OK

Trata_Saida: 
        Exit Sub
			
Trata_Erro: 
        intret = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, TipoMensagem.Erro, "Método: Exclui", TipoMsgOpcao.MsgPadrao)
        mRetorno = RetFunc.Erro
	End Sub
	
	' Metodo LeProximo
	Public Sub LeProximo()
        ' Errors here are passed over rather than shown, so Retorno reflects only the steps that
        ' actually ran.
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = RetFunc.SemInf
            Exit Sub
        End If
		' Typical loop: MontaSet, then, while Retorno is RetFunc.OK, read the properties and call
		' LeProximo. At the end of the cursor Retorno becomes RetFunc.SemInf and the fields keep
		' the last row read.
		mDset.MoveNext()
		
		If mDset.EOF Then
			mRetorno = RetFunc.SemInf
		Else
			sMoveDados()
		End If
	End Sub
	
	Private Sub Class_Initialize_VB6()
    End Sub
	
	Private Sub Class_Terminate_VB6()
        ' Only references are dropped here. The connection is left open for the caller that
        ' supplied it, and the cursor has already been passed to FechaRecordset when Dispose(True)
        ' ran.
        On Error Resume Next
        mDset = Nothing
        mCnx = Nothing
	End Sub
	
    ''' <summary>
    ''' The constructor opens nothing, so BDConexao and BDClasse have to be set before any method
    ''' that touches the database.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' With disposing True, the cursor goes through FechaRecordset before its reference is
		' cleared; with False, only the references are cleared.
		If disposing Then FechaRecordset(mDset)
		Class_Terminate_VB6()
	End Sub
	
End Class
