' Maps rows of the ESO_S1380_MENSAL_INF_DESON table to private fields exposed as properties, and
' reads, inserts, updates and deletes those rows through an ADODB connection the caller supplies.
' Every statement is built as text with markers around values and passed to
' CR77Lib.oSQL.CR_Traduz, and its CR_SQLGerado output is what gets executed. Callers set BDConexao
' and BDClasse first. MontaSet then loads the first matching row and LeProximo walks the rest.
' BuscaChave must come before Salva because it decides between insert and update. Outcomes are
' reported through Retorno, the BuscaChave return value and CR_ExibeErros rather than exceptions.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6VariantMethods

Friend Class o77ESOS1380InfDesoneracao
	Implements System.IDisposable
    '=========================================================================================
    'RESPONSAVEL POR AUTOMATIZAR O DADOS ESO_S1380_MENSAL_INF_DESON
    '=========================================================================================
    ' MANTER O NOME DO MÓDULO/CLASSE SEMPRE NA VARIÁVEL ABAIXO: [ctObj]
	'=========================================================================================
	Private Const ctObj As String = "o77ESOS1380InfDesoneracao"
	
	
	''' <summary>
	''' Set by BuscaChave to record whether a row with the six current key values exists. Salva
	''' reads it to pick INSERT or UPDATE and nothing else changes it, so it reflects only the last
	''' lookup.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' True only after BuscaChave finished its query without an error, whether or not a row was
	''' found. Salva refuses to run while it is False, which enforces the BuscaChave-then-Salva
	''' order.
	''' </summary>
	Private mBuscaChave As Boolean = False
	
	
	''' <summary>
	''' Connection supplied by the caller; Class_Terminate_VB6 only drops this reference and does
	''' not close the connection.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet and advanced by LeProximo; it holds the cursor position between
	''' those calls.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Result code read through Retorno: 0 for success, 1 when there is no row (empty result or end
	''' of the recordset), 2 for an error already shown through CR_ExibeErros.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet filters only by CodEmpresa and Competencia and sorts the rows; when
	''' False it matches the full six-value key.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means not set; MontaSet and BuscaChave stop with error 1020 until BDClasse assigns
	''' another value. In the code shown it is only compared against -1.
	''' </summary>
	Private mTipoBanco As Short = -1
    
	'Campos tabela ESO_S1380_MENSAL_INF_DESON
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	''' <summary>
	''' Together with CodEmpresa, Competencia, IdentAbertura, indApuracao and perApuracao, this
	''' forms the six-value key in the WHERE clause of BuscaChave, Exclui, the UPDATE in Salva and
	''' the filtered MontaSet. ExcluiGeral leaves out this field and IdentAbertura.
	''' </summary>
	Private mNroFilial As Short
	Private mIdentAbertura As String = ""
	Private mIndExportacao As String = ""
	Private mExportado As String = ""
	Private mEvento As String = ""
	Private mversao As String = ""
	Private midEvento As String = ""
	Private mindRetificacao As Short
	Private mnrRecibo As String = ""
	Private mindApuracao As Short
	Private mperApuracao As String = ""
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mindSegmento As Short
	Private mverProc As String = ""
	Private mtpInscricao As Short
	Private mnrInscricao As String = ""
    ''' <summary>
    ''' Double fields are read back through CR77Lib.oLib.CR_fFormataValor and written with a "#"
    ''' marker. Short and Integer fields are written with "%" and strings inside "$[...]".
    ''' </summary>
    Private mrecBrutaExp12m As Double
    Private mrecBrutaTot12m As Double
    Private mvlrTribRecBruta As Double
    Private mqtdMesesAtiv As Short
    Private mpercReducaoLei11774 As Double
    Private mindSubstPatronal As Short
    Private mpercAliqPatronal As Double
	
	'Propriedades tabela ESO_S1380_MENSAL_INF_DESON
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
            mCodEmpresa = Value
		End Set
	End Property
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
            mCompetencia = Value
		End Set
	End Property
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
            mNroFilial = Value
		End Set
	End Property
	Public Property IdentAbertura() As String
		Get
			IdentAbertura = mIdentAbertura
		End Get
		Set(ByVal Value As String)
            mIdentAbertura = Value
		End Set
	End Property
	Public Property IndExportacao() As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(ByVal Value As String)
            mIndExportacao = Value
		End Set
	End Property
	Public Property Exportado() As String
		Get
			Exportado = mExportado
		End Get
		Set(ByVal Value As String)
            mExportado = Value
		End Set
	End Property
	Public Property Evento() As String
		Get
			Evento = mEvento
		End Get
		Set(ByVal Value As String)
            mEvento = Value
		End Set
	End Property
    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
        End Set
    End Property
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property
    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property
    Public Property indApuracao() As Short
        Get
            indApuracao = mindApuracao
        End Get
        Set(ByVal Value As Short)
            mindApuracao = Value
        End Set
    End Property
    Public Property perApuracao() As String
        Get
            perApuracao = mperApuracao
        End Get
        Set(ByVal Value As String)
            mperApuracao = Value
        End Set
    End Property
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property
    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property
    Public Property indSegmento() As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(ByVal Value As Short)
            mindSegmento = Value
        End Set
    End Property
    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property
    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property
    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property
    Public Property indSubstPatronal() As Short
        Get
            indSubstPatronal = mindSubstPatronal
        End Get
        Set(ByVal Value As Short)
            mindSubstPatronal = Value
        End Set
    End Property
    Public Property percAliqPatronal() As Double
        Get
            percAliqPatronal = mpercAliqPatronal
        End Get
        Set(ByVal Value As Double)
            mpercAliqPatronal = Value
        End Set
    End Property

    Public Property recBrutaExp12m() As Double
        Get
            recBrutaExp12m = mrecBrutaExp12m
        End Get
        Set(ByVal Value As Double)
            mrecBrutaExp12m = Value
        End Set
    End Property

    Public Property recBrutaTot12m() As Double
        Get
            recBrutaTot12m = mrecBrutaTot12m
        End Get
        Set(ByVal Value As Double)
            mrecBrutaTot12m = Value
        End Set
    End Property

    Public Property vlrTribRecBruta() As Double
        Get
            vlrTribRecBruta = mvlrTribRecBruta
        End Get
        Set(ByVal Value As Double)
            mvlrTribRecBruta = Value
        End Set
    End Property

    Public Property qtdMesesAtiv() As Short
        Get
            qtdMesesAtiv = mqtdMesesAtiv
        End Get
        Set(ByVal Value As Short)
            mqtdMesesAtiv = Value
        End Set
    End Property

    Public Property percReducaoLei11774() As Double
        Get
            percReducaoLei11774 = mpercReducaoLei11774
        End Get
        Set(ByVal Value As Double)
            mpercReducaoLei11774 = Value
        End Set
    End Property


    'Propriedades usadas no processamento da Classe
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
            ' Assigning a connection also sets mTotalSet to True. A caller who wants the
            ' single-key MontaSet must therefore set TotalSet = False after BDConexao, not before.
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
		End Set
	End Property
	''' <summary>
	''' Set by MontaSet, LeProximo, Salva, Exclui and ExcluiGeral. BuscaChave leaves it unchanged,
	''' so a value read right after BuscaChave comes from an earlier call.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
            Retorno = mRetorno
		End Get
	End Property
	''' <summary>
	''' Must be written after BDConexao, because that setter overwrites it with True.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
            mTotalSet = Value
		End Set
	End Property
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
            mTipoBanco = Value
		End Set
	End Property
	
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs a SELECT on the current key fields, or on company and Competencia alone when mTotalSet
    ''' is True. It keeps the result open in mDset and copies the first row into the fields through
    ''' sMoveDados, which sets Retorno to 0; LeProximo then moves through the remaining rows.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo RotErro

        Dim sSQL As String = ""

        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2 : Exit Sub
        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2 : Exit Sub
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset

        sSQL = "SELECT * FROM ESO_S1380_MENSAL_INF_DESON"

        sSQL = sSQL & " WHERE "

        'Monta a cláusula WHERE da instrução SQL ..........................................................................
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"

        ' Example: with CodEmpresa "01", Competencia 5 and mTotalSet True, the text sent to
        ' translation is "SELECT * FROM ESO_S1380_MENSAL_INF_DESON WHERE  CodEmpresa =$[01] AND
        ' Competencia = %5 Order By NroFilial, indApuracao ASC".
        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
        ' In this branch there is no ORDER BY, and NroFilial, IdentAbertura, indApuracao and
        ' perApuracao must already hold the wanted values.
        If Not mTotalSet Then 'Traz apenas o que coincidir com as variáveis

            sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)

            sSQL = sSQL & " AND IdentAbertura =$[" & mIdentAbertura & "]"

            sSQL = sSQL & " AND indApuracao = %" & CStr(mindApuracao)

            sSQL = sSQL & " AND perApuracao =$[" & mperApuracao & "]"

        Else 'Traz tudo
            sSQL = sSQL & " Order By NroFilial, indApuracao ASC"
        End If
        ' ..........................................................................................................................


        With CR77Lib.oSQL
            ' CR_Traduz turns the marked-up text into CR_SQLGerado. On failure, the error dialog
            ' shows both its message and the generated text.
            If Not .CR_Traduz(sSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                mRetorno = 2 : Exit Sub
            Else
                ' Execute returns the recordset that becomes mDset, and it stays referenced so
                ' LeProximo can continue from this position.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            End If
        End With

        ' On an empty result Retorno becomes 1, and the fields keep whatever the caller set,
        ' including the key values.
        If mDset.EOF Then
            mRetorno = 1 : Exit Sub
        End If

        ' Move dados para as propriedades ................................................................
        Call sMoveDados()
        '................................................................................................

        Exit Sub
RotErro:
        ' Runtime errors from building or executing the query land here with Retorno 2. sMoveDados
        ' has its own handler, so errors while copying fields do not reach this one.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2 : Exit Sub

    End Sub

    ''' <summary>
    ''' Looks up the row matching all six current key values and returns True when one exists. The
    ''' outcome is also stored in mChaveExiste and mBuscaChave for Salva.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo RotErro

        Dim sSQL As String = ""
        Dim rBC As ADODB.Recordset

        ' Both flags start False, so any early exit leaves Salva blocked: no connection, no
        ' BDClasse, a translation failure or a runtime error.
        mBuscaChave = False : BuscaChave = False


        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        sSQL = "SELECT * FROM ESO_S1380_MENSAL_INF_DESON"

        sSQL = sSQL & " WHERE "

        'Monta a cláusula WHERE da instrução SQL ..........................................................................
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"

        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)

        sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)

        sSQL = sSQL & " AND IdentAbertura =$[" & mIdentAbertura & "]"

        sSQL = sSQL & " AND indApuracao = %" & CStr(mindApuracao)

        sSQL = sSQL & " AND perApuracao =$[" & mperApuracao & "]"

        ' ..........................................................................................................................

        With CR77Lib.oSQL
            If Not .CR_Traduz(sSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                GoTo RotEnd
            Else
                ' The lookup uses its own local recordset, so mDset and any MontaSet/LeProximo
                ' walk in progress are unaffected.
                rBC = mCnx.Execute(.CR_SQLGerado, , 0)
            End If
        End With

        If rBC.EOF Then
            mChaveExiste = False : BuscaChave = False
        Else
            mChaveExiste = True : BuscaChave = True

            ' Loads the first matching row's revenue figures into the fields, replacing whatever
            ' they already hold. Only the first row of rBC is read.
            mrecBrutaExp12m = CR77Lib.oLib.CR_fFormataValor(rBC.Fields("recBrutaExp12m").Value)
            mrecBrutaTot12m = CR77Lib.oLib.CR_fFormataValor(rBC.Fields("recBrutaTot12m").Value)
            mvlrTribRecBruta = CR77Lib.oLib.CR_fFormataValor(rBC.Fields("vlrTribRecBruta").Value)
            mqtdMesesAtiv = rBC.Fields("qtdMesesAtiv").Value
            mpercReducaoLei11774 = CR77Lib.oLib.CR_fFormataValor(rBC.Fields("percReducaoLei11774").Value)
        End If

        ' Reached whether the row was found or not; only this line unblocks Salva.
        mBuscaChave = True

RotEnd:
        ' Every exit after the checks above passes here and closes rBC. This includes the
        ' translation failure and the error path through Resume RotEnd.
        FechaRecordset(rBC)
        rBC = Nothing

        Exit Function
RotErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
        mBuscaChave = False : BuscaChave = False
        ' Resume RotEnd clears the error state and still runs the recordset cleanup.
        Resume RotEnd

    End Function

    ''' <summary>
    ''' Writes the current field values: pModo 1 inserts and any other value updates, and the choice
    ''' must agree with the last BuscaChave. Example: key not found and pModo 1 gives iModo 1
    ''' (INSERT); key found and pModo 2 gives iModo 0 (UPDATE). Key not found with pModo 2 fails
    ''' with error 45, and key found with pModo 1 fails with error 15, both leaving Retorno 2.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo RotErro

        Dim iModo As Short
        Dim sSQL As String = ""

        ' In this single-line If, all three statements after Then run only when BuscaChave has not
        ' completed. The method then stops with error 1024 and Retorno 2.
        If Not mBuscaChave Then Call CR77Lib.oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1) : mRetorno = 2 : Exit Sub

        ' Define o modo de operação: Inserção/Atualização
        ' ..................................................................................................
        If Not mChaveExiste Then
            If pModo = 1 Then : iModo = 1
            Else
                CR77Lib.oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0) : mRetorno = 2 : Exit Sub
            End If
        Else
            If pModo = 1 Then : CR77Lib.oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0) : mRetorno = 2 : Exit Sub
            Else : iModo = 0
            End If
        End If
        ' ..................................................................................................

RotSQL:
        'Inclusão de registro
        If iModo = 1 Then
            ' The column list and the VALUES list below must stay in the same order, 26 entries
            ' each. A new column has to be added to both lists, to the UPDATE and to sMoveDados.
            sSQL = "INSERT INTO ESO_S1380_MENSAL_INF_DESON("
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "Competencia,"
            sSQL = sSQL & "NroFilial,"
            sSQL = sSQL & "IdentAbertura,"
            sSQL = sSQL & "IndExportacao,"
            sSQL = sSQL & "Exportado,"
            sSQL = sSQL & "Evento,"
            sSQL = sSQL & "versao,"
            sSQL = sSQL & "idEvento,"
            sSQL = sSQL & "indRetificacao,"
            sSQL = sSQL & "nrRecibo,"
            sSQL = sSQL & "indApuracao,"
            sSQL = sSQL & "perApuracao,"
            sSQL = sSQL & "tpAmb,"
            sSQL = sSQL & "procEmi,"
            sSQL = sSQL & "indSegmento,"
            sSQL = sSQL & "verProc,"
            sSQL = sSQL & "tpInscricao,"
            sSQL = sSQL & "nrInscricao,"
            sSQL = sSQL & "recBrutaExp12m,"
            sSQL = sSQL & "recBrutaTot12m,"
            sSQL = sSQL & "vlrTribRecBruta,"
            sSQL = sSQL & "qtdMesesAtiv,"
            sSQL = sSQL & "percReducaoLei11774,"
            sSQL = sSQL & "indSubstPatronal,"
            ' The closing parenthesis belongs to the last column entry, so a column added after
            ' this one has to take it over.
            sSQL = sSQL & "percAliqPatronal)"

            sSQL = sSQL & " VALUES ("

            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "%" & CStr(mCompetencia) & ","
            sSQL = sSQL & "%" & CStr(mNroFilial) & ","
            sSQL = sSQL & "$[" & mIdentAbertura & "],"
            sSQL = sSQL & "$[" & mIndExportacao & "],"
            sSQL = sSQL & "$[" & mExportado & "],"
            sSQL = sSQL & "$[" & mEvento & "],"
            sSQL = sSQL & "$[" & mversao & "],"
            sSQL = sSQL & "$[" & midEvento & "],"
            sSQL = sSQL & "%" & CStr(mindRetificacao) & ","
            sSQL = sSQL & "$[" & mnrRecibo & "],"
            sSQL = sSQL & "%" & CStr(mindApuracao) & ","
            sSQL = sSQL & "$[" & mperApuracao & "],"
            sSQL = sSQL & "%" & CStr(mtpAmb) & ","
            sSQL = sSQL & "%" & CStr(mprocEmi) & ","
            sSQL = sSQL & "%" & CStr(mindSegmento) & ","
            sSQL = sSQL & "$[" & mverProc & "],"
            sSQL = sSQL & "%" & CStr(mtpInscricao) & ","
            sSQL = sSQL & "$[" & mnrInscricao & "],"
            sSQL = sSQL & "#" & CStr(mrecBrutaExp12m) & ","
            sSQL = sSQL & "#" & CStr(mrecBrutaTot12m) & ","
            sSQL = sSQL & "#" & CStr(mvlrTribRecBruta) & ","
            sSQL = sSQL & "%" & CStr(mqtdMesesAtiv) & ","
            sSQL = sSQL & "#" & CStr(mpercReducaoLei11774) & ","
            sSQL = sSQL & "%" & CStr(mindSubstPatronal) & ","
            sSQL = sSQL & "#" & CStr(mpercAliqPatronal) & ")"


            'Alteração de registro
        Else
            ' The UPDATE sets every non-key column, and the six key columns appear only in the
            ' WHERE clause, so Salva cannot change a row's key.
            sSQL = "UPDATE ESO_S1380_MENSAL_INF_DESON SET "
            sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
            sSQL = sSQL & "Exportado =$[" & mExportado & "],"
            sSQL = sSQL & "Evento =$[" & mEvento & "],"
            sSQL = sSQL & "versao =$[" & mversao & "],"
            sSQL = sSQL & "idEvento =$[" & midEvento & "],"
            sSQL = sSQL & "indRetificacao = %" & CStr(mindRetificacao) & ","
            sSQL = sSQL & "nrRecibo =$[" & mnrRecibo & "],"
            sSQL = sSQL & "tpAmb = %" & CStr(mtpAmb) & ","
            sSQL = sSQL & "procEmi = %" & CStr(mprocEmi) & ","
            sSQL = sSQL & "indSegmento = %" & CStr(mindSegmento) & ","
            sSQL = sSQL & "verProc =$[" & mverProc & "],"
            sSQL = sSQL & "tpInscricao = %" & CStr(mtpInscricao) & ","
            sSQL = sSQL & "nrInscricao =$[" & mnrInscricao & "],"
            sSQL = sSQL & "recBrutaExp12m = #" & CStr(mrecBrutaExp12m) & ","
            sSQL = sSQL & "recBrutaTot12m = #" & CStr(mrecBrutaTot12m) & ","
            sSQL = sSQL & "vlrTribRecBruta = #" & CStr(mvlrTribRecBruta) & ","
            sSQL = sSQL & "qtdMesesAtiv = %" & CStr(mqtdMesesAtiv) & ","
            sSQL = sSQL & "percReducaoLei11774 = #" & CStr(mpercReducaoLei11774) & ","
            sSQL = sSQL & "indSubstPatronal = %" & CStr(mindSubstPatronal) & ","
            ' No trailing comma here, because the WHERE clause follows directly.
            sSQL = sSQL & "percAliqPatronal = #" & CStr(mpercAliqPatronal)


            sSQL = sSQL & " WHERE "

            'Monta a cláusula WHERE da instrução SQL ..................................................
            sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"

            sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)

            sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)

            sSQL = sSQL & " AND IdentAbertura =$[" & mIdentAbertura & "]"

            sSQL = sSQL & " AND indApuracao = %" & CStr(mindApuracao)

            sSQL = sSQL & " AND perApuracao =$[" & mperApuracao & "]"
            '.............................................................................................
        End If


        With CR77Lib.oSQL
            If Not .CR_Traduz(sSQL, False) Then
                ' A translation failure leaves the method with Retorno = 2.
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                mRetorno = 2 : Exit Sub
            Else
                ' The affected-row count is not read. Retorno 0 therefore means the statement ran,
                ' not that a row changed.
                mCnx.Execute(.CR_SQLGerado)
            End If
        End With

        ' Se tudo ocorreu bem, retorna '0'
        mRetorno = 0

RotEnd:

        Exit Sub
RotErro:
        ' If the user picks Retry in the error dialog, control returns to RotSQL and the statement
        ' is rebuilt from the fields as they are now, then run again. Any other answer ends with
        ' Retorno 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then
            Resume RotSQL
        End If
        mRetorno = 2
        Resume RotEnd

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into every field, turning NULL into "" for strings and 0 for
    ''' numbers. MontaSet and LeProximo use it. It sets Retorno to 0 on success, or 1 when there is
    ''' no recordset or it is at the end.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo RotErro

        If mDset Is Nothing Then
            mRetorno = 1 : Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1 : Exit Sub
        End If

        ' Unlike BuscaChave, this also overwrites the key fields. After MontaSet or LeProximo the
        ' key therefore names the row just read, and later BuscaChave, Salva or Exclui calls
        ' target that row.
        If IsNull6(mDset.Fields("CodEmpresa").Value) Then mCodEmpresa = "" Else mCodEmpresa = mDset.Fields("CodEmpresa").Value
        If IsNull6(mDset.Fields("Competencia").Value) Then mCompetencia = 0 Else mCompetencia = mDset.Fields("Competencia").Value
        If IsNull6(mDset.Fields("NroFilial").Value) Then mNroFilial = 0 Else mNroFilial = mDset.Fields("NroFilial").Value
        If IsNull6(mDset.Fields("IdentAbertura").Value) Then mIdentAbertura = "" Else mIdentAbertura = mDset.Fields("IdentAbertura").Value
        If IsNull6(mDset.Fields("IndExportacao").Value) Then mIndExportacao = "" Else mIndExportacao = mDset.Fields("IndExportacao").Value
        If IsNull6(mDset.Fields("Exportado").Value) Then mExportado = "" Else mExportado = mDset.Fields("Exportado").Value
        If IsNull6(mDset.Fields("Evento").Value) Then mEvento = "" Else mEvento = mDset.Fields("Evento").Value
        If IsNull6(mDset.Fields("versao").Value) Then mversao = "" Else mversao = mDset.Fields("versao").Value
        If IsNull6(mDset.Fields("idEvento").Value) Then midEvento = "" Else midEvento = mDset.Fields("idEvento").Value
        If IsNull6(mDset.Fields("indRetificacao").Value) Then mindRetificacao = 0 Else mindRetificacao = mDset.Fields("indRetificacao").Value
        If IsNull6(mDset.Fields("nrRecibo").Value) Then mnrRecibo = "" Else mnrRecibo = mDset.Fields("nrRecibo").Value
        If IsNull6(mDset.Fields("indApuracao").Value) Then mindApuracao = 0 Else mindApuracao = mDset.Fields("indApuracao").Value
        If IsNull6(mDset.Fields("perApuracao").Value) Then mperApuracao = "" Else mperApuracao = mDset.Fields("perApuracao").Value
        If IsNull6(mDset.Fields("tpAmb").Value) Then mtpAmb = 0 Else mtpAmb = mDset.Fields("tpAmb").Value
        If IsNull6(mDset.Fields("procEmi").Value) Then mprocEmi = 0 Else mprocEmi = mDset.Fields("procEmi").Value
        If IsNull6(mDset.Fields("indSegmento").Value) Then mindSegmento = 0 Else mindSegmento = mDset.Fields("indSegmento").Value
        If IsNull6(mDset.Fields("verProc").Value) Then mverProc = "" Else mverProc = mDset.Fields("verProc").Value
        If IsNull6(mDset.Fields("tpInscricao").Value) Then mtpInscricao = 0 Else mtpInscricao = mDset.Fields("tpInscricao").Value
        If IsNull6(mDset.Fields("nrInscricao").Value) Then mnrInscricao = "" Else mnrInscricao = mDset.Fields("nrInscricao").Value
        ' Double columns go through CR77Lib.oLib.CR_fFormataValor only when not NULL. The other
        ' numeric columns are assigned directly, relying on the implicit conversion allowed by
        ' Option Strict Off.
        If IsNull6(mDset.Fields("recBrutaExp12m").Value) Then mrecBrutaExp12m = 0 Else mrecBrutaExp12m = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("recBrutaExp12m").Value)
        If IsNull6(mDset.Fields("recBrutaTot12m").Value) Then mrecBrutaTot12m = 0 Else mrecBrutaTot12m = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("recBrutaTot12m").Value)
        If IsNull6(mDset.Fields("vlrTribRecBruta").Value) Then mvlrTribRecBruta = 0 Else mvlrTribRecBruta = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrTribRecBruta").Value)
        If IsNull6(mDset.Fields("qtdMesesAtiv").Value) Then mqtdMesesAtiv = 0 Else mqtdMesesAtiv = mDset.Fields("qtdMesesAtiv").Value
        If IsNull6(mDset.Fields("percReducaoLei11774").Value) Then mpercReducaoLei11774 = 0 Else mpercReducaoLei11774 = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("percReducaoLei11774").Value)
        If IsNull6(mDset.Fields("indSubstPatronal").Value) Then mindSubstPatronal = 0 Else mindSubstPatronal = mDset.Fields("indSubstPatronal").Value
        If IsNull6(mDset.Fields("percAliqPatronal").Value) Then mpercAliqPatronal = 0 Else mpercAliqPatronal = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("percAliqPatronal").Value)

        mRetorno = 0

        Exit Sub
RotErro:
        ' A missing column or failed conversion stops the copy partway: fields before the failing
        ' one already hold the new row's values and later ones keep their old values. Retorno
        ' becomes 2.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        mRetorno = 2 : Exit Sub

    End Sub
    ''' <summary>
    ''' Deletes the row matching all six key fields, with no BuscaChave or BDClasse requirement.
    ''' Without a connection, the Execute raises and RotErro sets Retorno 2. Deleting a row that
    ''' does not exist still gives Retorno 0.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo RotErro

        Dim sSQL As String


        sSQL = "DELETE FROM ESO_S1380_MENSAL_INF_DESON"

        sSQL = sSQL & " WHERE "

        'Monta a cláusula WHERE da instrução SQL ..........................................................................
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"

        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)

        sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)

        sSQL = sSQL & " AND IdentAbertura =$[" & mIdentAbertura & "]"

        sSQL = sSQL & " AND indApuracao = %" & CStr(mindApuracao)

        sSQL = sSQL & " AND perApuracao =$[" & mperApuracao & "]"
        '. .........................................................................................................................

        With CR77Lib.oSQL
            If Not .CR_Traduz(sSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                mRetorno = 2 : Exit Sub
            Else
                mCnx.Execute(.CR_SQLGerado)
            End If
        End With

        mRetorno = 0

        Exit Sub
RotErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2 : Exit Sub

    End Sub
	
    ''' <summary>
    ''' Deletes every row for the current CodEmpresa, Competencia, indApuracao and perApuracao,
    ''' across all NroFilial and IdentAbertura values, so a single call can remove many rows.
    ''' Retorno follows the same codes as Exclui.
    ''' </summary>
    Public Sub ExcluiGeral()
        On Error GoTo RotErro

        Dim sSQL As String


        sSQL = "DELETE FROM ESO_S1380_MENSAL_INF_DESON"

        sSQL = sSQL & " WHERE "

        'Monta a cláusula WHERE da instrução SQL ..........................................................................
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"

        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)

        sSQL = sSQL & " AND indApuracao = %" & CStr(mindApuracao)

        sSQL = sSQL & " AND perApuracao =$[" & mperApuracao & "]"
        '. .........................................................................................................................

        With CR77Lib.oSQL
            If Not .CR_Traduz(sSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                mRetorno = 2 : Exit Sub
            Else
                mCnx.Execute(.CR_SQLGerado)
            End If
        End With

        mRetorno = 0

        Exit Sub
RotErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2 : Exit Sub

    End Sub

    ''' <summary>
    ''' Advances the recordset left open by MontaSet and loads the next row. At the end, or if
    ''' MontaSet never ran, Retorno is 1 and the fields keep the last row read. The usual loop is
    ''' MontaSet once, then LeProximo until Retorno is not 0.
    ''' </summary>
    Public Sub LeProximo()
        ' With Resume Next, an error from MoveNext is skipped and the EOF test below decides the
        ' result.
        On Error Resume Next
        '---------------------------------------------------------------------------------
        'Faz leitura de mais de um registro
        '---------------------------------------------------------------------------------

        If mDset Is Nothing Then
            mRetorno = 1 : Exit Sub
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1 : Exit Sub
            Else
                ' Move dados para as propriedades 
                Call sMoveDados()
            End If
        End If
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Class_Initialize_VB6 is empty, so a new object starts with the field defaults declared
    ''' above, including mTipoBanco = -1.
    ''' </summary>
    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes the recordset through FechaRecordset and clears both references. The connection
    ''' object itself is left as it is for its owner.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted, so both paths run the same Class_Terminate_VB6 cleanup.
    ''' Its Resume Next keeps a repeated call from raising out of it.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Me.Class_Terminate_VB6()
    End Sub


End Class
