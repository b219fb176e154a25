' Maps rows of SAU_LOT_CARGO_RISCO_EQUIP onto properties, and reads, checks, inserts, updates and
' deletes those rows through an ADO connection. Each row links an equipment to a company, branch,
' lotação, cargo, risk group, risk and registration date. The caller assigns the connection
' through BD, sets TipoBanco and the key properties, then calls MontaSet or MontaSetMpEpi to open
' a recordset; sMoveDados copies its first row into the fields, and LeProximo advances and copies
' again. Writing needs BuscaChave first, because Salva picks INSERT or UPDATE from the flags it
' leaves behind. Most operations report through Retorno and the two key lookups through their
' Boolean result, with errors passed to CR_TrataErros instead of raised.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Friend Class oSauMpRsEqp
	Implements IDisposable
	
	'local variable to hold property value(s)
	Private mvarChaveExiste As Boolean
	''' <summary>
	''' Only a BuscaChave that runs without error sets this to True, and Salva refuses to run while
	''' it is False. Salva never resets it, so a later Salva reuses the last lookup's
	''' mvarChaveExiste.
	''' </summary>
	Private mvarBuscaChave As Boolean
	
	''' <summary>
	''' Connection supplied by the caller through BD; the class runs every statement on it but never
	''' closes it.
	''' </summary>
	Private mvarCn As ADODB.Connection
	''' <summary>
	''' Recordset that stays open between MontaSet or MontaSetMpEpi and LeProximo. Its current row
	''' is what sMoveDados copies. It is closed before each new set and on Dispose.
	''' </summary>
	Private mvarDset As ADODB.Recordset
	''' <summary>
	''' Outcome read through Retorno: 0 after a successful load, save or delete; 1 when no row is
	''' available; 2 on a failed precondition or an error; 15 or 45 from the Salva mode checks.
	''' </summary>
	Private mvarRetorno As Short
	''' <summary>
	''' When True, the set queries drop the narrowing filters and add an ORDER BY. Assigning BD
	''' forces it to True, so TotalSet = False must be set after BD, not before.
	''' </summary>
	Private mvarTotalSet As Boolean
	''' <summary>
	''' Chooses the ORDER BY in MontaSetMpEpi: 0 sorts by equipment code, 1 by denominação, and any
	''' other value by equipment type.
	''' </summary>
	Private mvarOrdemSet As Short
	'variavel que guarda o tipo do banco: ACESS / SQLSERVER
	Private mvarTipoBanco As Short
	''' <summary>
	''' Schema prefix used only by BuscaChave, Salva and Exclui. The BDEsquema setter adds a
	''' trailing dot whenever the value is not empty.
	''' </summary>
	Private mvarBDEsquema As String
	Private mvarHablLotSql As Short 'Se for 1, não acrescentar o filtro da lotação, pois esta estará na sentença de definição do set
	
	'dados da tabela sau_lot_cargo_risco_equip
	Private msreCodEmpresa As String
	Private msreNroFilial As Short
	Private msreCodLotacao As String
	Private msreCodCargo As String
	Private msreCodGrupoRisco As Short
	Private msreCodRisco As Short
	''' <summary>
	''' Held as Object so it can take either a database date or the empty string that sMoveDados
	''' stores for NULL; every use converts it with CStr.
	''' </summary>
	Private msreDataRegistro As Object
	Private msreCodEquipamento As String
	Private msreNroCaEpi As String
	
	'dados da tabela equipamento
	Private meqiDenominacao As String
	Private meqiTipoEquipamento As String
	
	Private mvarChavePrincExiste As Boolean
	Private msreESReqEPIMedProtecao As Short
	Private msreESReqEPICodFuncionamento As Short
	Private msreESReqEPIPrazoValidade As Short
	Private msreESReqEPIPeriodoTroca As Short
	Private msreESReqEPIHigienizacao As Short
	Private msreESEficaciaEpiEpc As Short
	''' <summary>
	''' Set by sMoveDados from the numeric value of cadCodRAIS in the joined rows, not from an sre
	''' column.
	''' </summary>
	Private mtpEpiEpc As Short
	
	Private msreESReqEPIManutencao As Short
	Private msreESReqEPIUsoIninterrupto As Short
	'15/09/06
	Private meqiDescrEquipamento1 As String
    Private meqiDescrEquipamento2 As String
    Private meqiDescrEquipamento3 As String
    Private meqiDescrEquipamento4 As String
	''' <summary>
	''' The four description properties are filled by sMoveDados from the joined equipment row;
	''' Salva never writes them, so setting them changes nothing in the database.
	''' </summary>
	Public Property DescrEquipamento1() As String
		Get
			DescrEquipamento1 = meqiDescrEquipamento1
		End Get
		Set(ByVal Value As String)
			meqiDescrEquipamento1 = Value
		End Set
	End Property
	Public Property DescrEquipamento2() As String
		Get
			DescrEquipamento2 = meqiDescrEquipamento2
		End Get
		Set(ByVal Value As String)
			meqiDescrEquipamento2 = Value
		End Set
	End Property
	Public Property DescrEquipamento3() As String
		Get
			DescrEquipamento3 = meqiDescrEquipamento3
		End Get
		Set(ByVal Value As String)
			meqiDescrEquipamento3 = Value
		End Set
	End Property
	Public Property DescrEquipamento4() As String
		Get
			DescrEquipamento4 = meqiDescrEquipamento4
		End Get
		Set(ByVal Value As String)
			meqiDescrEquipamento4 = Value
		End Set
	End Property
	
	'18/10/06
	Public Property ESReqEPIManutencao() As Short
		Get
			ESReqEPIManutencao = msreESReqEPIManutencao
		End Get
		Set(ByVal Value As Short)
			msreESReqEPIManutencao = Value
		End Set
	End Property
	''' <summary>
	''' Like the other ES indicators, this value is read by sMoveDados with NULL turned into 0, and
	''' written by both the INSERT and the UPDATE branch of Salva.
	''' </summary>
	Public Property ESReqEPIUsoIninterrupto() As Short
		Get
			ESReqEPIUsoIninterrupto = msreESReqEPIUsoIninterrupto
		End Get
		Set(ByVal Value As Short)
			msreESReqEPIUsoIninterrupto = Value
		End Set
	End Property
	
	'24/10/06
	Public Property ESReqEPIMedProtecao() As Short
		Get
			ESReqEPIMedProtecao = msreESReqEPIMedProtecao
		End Get
		Set(ByVal Value As Short)
			msreESReqEPIMedProtecao = Value
		End Set
	End Property
	Public Property ESReqEPICodFuncionamento() As Short
		Get
			ESReqEPICodFuncionamento = msreESReqEPICodFuncionamento
		End Get
		Set(ByVal Value As Short)
			msreESReqEPICodFuncionamento = Value
		End Set
	End Property
	Public Property ESReqEPIPrazoValidade() As Short
		Get
			ESReqEPIPrazoValidade = msreESReqEPIPrazoValidade
		End Get
		Set(ByVal Value As Short)
			msreESReqEPIPrazoValidade = Value
		End Set
	End Property
	Public Property ESReqEPIPeriodoTroca() As Short
		Get
			ESReqEPIPeriodoTroca = msreESReqEPIPeriodoTroca
		End Get
		Set(ByVal Value As Short)
			msreESReqEPIPeriodoTroca = Value
		End Set
	End Property
	Public Property ESReqEPIHigienizacao() As Short
		Get
			ESReqEPIHigienizacao = msreESReqEPIHigienizacao
		End Get
		Set(ByVal Value As Short)
			msreESReqEPIHigienizacao = Value
		End Set
	End Property
	Public Property ESEficaciaEpiEpc() As Short
		Get
			ESEficaciaEpiEpc = msreESEficaciaEpiEpc
		End Get
		Set(ByVal Value As Short)
			msreESEficaciaEpiEpc = Value
		End Set
	End Property
	
    ''' <summary>
    ''' Opens the equipment set joined with its parent SAU_LOT_CARGO_RISCO row, the lotação,
    ''' descriptor, equipment and type tables, keeping only rows whose parent has
    ''' slrGerRiscoEliminado = 0, and loads the first row. Unlike MontaSet it never filters by risk
    ''' group, risk or date, so one call returns the equipment of every such risk of a cargo.
    ''' </summary>
    Public Sub MontaSetMpEpi()

        Dim vSql As String = ""

        ' Both preconditions show a message box and set Retorno to 2 before any query runs;
        ' mvarTipoBanco stays -1 until TipoBanco is assigned.
        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oSauMpRsEqp:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            VB6Methods.MsgBox6("oSauMpRsEqp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo TrataErro

        ' Closing the earlier recordset first keeps one open set per instance, so LeProximo always
        ' walks the latest one.
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        vSql = "SELECT * FROM SAU_LOT_CARGO_RISCO_EQUIP,SAU_LOT_CARGO_RISCO, LOTACAO, EMPRESA_DESCRITOR, EQUIPAMENTO, TPEQUIP"

        vSql = vSql & " WHERE "
        ' Each text key is embedded with its single quotes doubled; a code A'B becomes 'A''B'
        ' inside the literal.
        vSql = vSql & " sreCodEmpresa ='" & Replace(msreCodEmpresa, "'", "''") & "'"
        vSql = vSql & " AND sreCodEquipamento =eqiCodEquipamento"
        vSql = vSql & " AND sreCodEmpresa =dcrCodEmpresa"
        ' EMPRESA_DESCRITOR maps the equipment's company through dcrCodEmpEquip and the lotação's
        ' company through dcrCodEmpLotac. Both can differ from sreCodEmpresa.
        vSql = vSql & " AND eqiCodEmpresa =dcrCodEmpEquip"

        vSql = vSql & " AND sreCodLotacao = lotCodLotacao"
        vSql = vSql & " AND lotCodEmpresa = dcrCodEmpLotac"

        ' These seven equalities tie each equipment row to its parent risk row over the whole
        ' shared key.
        vSql = vSql & " AND sreCodEmpresa = slrCodEmpresa"
        vSql = vSql & " AND sreNroFilial = slrNroFilial"
        vSql = vSql & " AND sreCodLotacao = slrCodLotacao"
        vSql = vSql & " AND sreCodCargo = slrCodCargo"
        vSql = vSql & " AND sreCodGrupoRisco = slrCodGrupoRisco"
        vSql = vSql & " AND sreCodRisco = slrCodRisco"
        vSql = vSql & " AND sreDataRegistro = slrDataRegistro"
        vSql = vSql & " AND slrGerRiscoEliminado = 0"

        vSql = vSql & " AND eqiTipoEquipamento = cadCodDetAssunto"

        ' Filtered mode narrows to one branch, lotação and cargo. No ORDER BY is added, so rows
        ' come in whatever order the database returns.
        If Not mvarTotalSet Then
            vSql = vSql & " AND sreNroFilial = " & CStr(msreNroFilial)
            vSql = vSql & " AND sreCodLotacao ='" & Replace(msreCodLotacao, "'", "''") & "'"
            vSql = vSql & " AND sreCodCargo = '" & Replace(msreCodCargo, "'", "''") & "'"
            ' An empty equipment code widens the set to every equipment of the cargo instead of
            ' matching a blank code.
            If msreCodEquipamento <> "" Then
                vSql = vSql & " AND eqiCodEquipamento ='" & Replace(msreCodEquipamento, "'", "''") & "'"
            End If

        Else

            ' Full mode keeps only the company filter and sorts. With OrdemSet = 1, rows of a
            ' branch, lotação and cargo are listed by denominação, with ties broken by equipment
            ' code.
            If mvarOrdemSet = 0 Then
                vSql = vSql & " ORDER BY sreNroFilial, sreCodLotacao, sreCodCargo, sreCodEquipamento ASC"
            ElseIf mvarOrdemSet = 1 Then
                vSql = vSql & " ORDER BY sreNroFilial, sreCodLotacao, sreCodCargo, eqiDenominacao ASC, eqiCodEquipamento ASC"
            Else
                vSql = vSql & " ORDER BY sreNroFilial, sreCodLotacao, sreCodCargo, eqiTipoEquipamento ASC, eqiCodEquipamento ASC"
            End If

        End If

        ' A SQL error jumps to TrataErro while mvarDset is still Nothing, so a following LeProximo
        ' reports 1.
        mvarDset = mvarCn.Execute(vSql, , 0)

        ' An empty result sets Retorno to 1 but keeps the recordset open; otherwise sMoveDados
        ' copies the first row and sets Retorno itself.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            sMoveDados()
            Exit Sub
        End If

TrataErro:

        ' The handler's return value is not used here; after any error Retorno is 2.
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2

    End Sub
	
    ''' <summary>
    ''' Only sMoveDados sets this value, from eqiTipoEquipamento of the joined equipment row.
    ''' </summary>
    Public ReadOnly Property TipoEquipamento() As String
        Get
            TipoEquipamento = meqiTipoEquipamento
        End Get
    End Property

    Public Property Denominacao() As String
        Get
            Denominacao = meqiDenominacao
        End Get
        Set(ByVal Value As String)
            meqiDenominacao = Value
        End Set
    End Property
	

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = msreCodEmpresa
        End Get
        Set(ByVal Value As String)
            msreCodEmpresa = Value
        End Set
    End Property
	

    ''' <summary>
    ''' Declared as String but stored in a Short; under Option Strict Off the text is converted
    ''' implicitly, so it must be numeric text such as "1". Any nonzero value makes MontaSet skip
    ''' its six key filters.
    ''' </summary>
    Public WriteOnly Property HablLotSql() As String
        Set(ByVal Value As String)
            mvarHablLotSql = Value
        End Set
    End Property
	

    Public Property NroFilial() As Short
        Get
            NroFilial = msreNroFilial
        End Get
        Set(ByVal Value As Short)
            msreNroFilial = Value
        End Set
    End Property
	

    Public Property CodLotacao() As String
        Get
            CodLotacao = msreCodLotacao
        End Get
        Set(ByVal Value As String)
            msreCodLotacao = Value
        End Set
    End Property
	

    Public Property CodCargo() As String
        Get
            CodCargo = msreCodCargo
        End Get
        Set(ByVal Value As String)
            msreCodCargo = Value
        End Set
    End Property
	

    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = msreCodGrupoRisco
        End Get
        Set(ByVal Value As Short)
            msreCodGrupoRisco = Value
        End Set
    End Property
	

    Public Property CodRisco() As Short
        Get
            CodRisco = msreCodRisco
        End Get
        Set(ByVal Value As Short)
            msreCodRisco = Value
        End Set
    End Property

    Public ReadOnly Property tpEpiEpc() As Short
        Get
            tpEpiEpc = mtpEpiEpc
        End Get
    End Property

    ''' <summary>
    ''' Object-typed so it can carry either a date or an empty string; Salva treats a value that
    ''' trims to empty as NULL.
    ''' </summary>
    Public Property DataRegistro() As Object
        Get
            DataRegistro = msreDataRegistro
        End Get
        Set(ByVal Value As Object)
            msreDataRegistro = Value
        End Set
    End Property

    Public Property codEquipamento() As String
        Get
            codEquipamento = msreCodEquipamento
        End Get
        Set(ByVal Value As String)
            msreCodEquipamento = Value
        End Set
    End Property

    Public Property NroCaEpi() As String
        Get
            NroCaEpi = msreNroCaEpi
        End Get
        Set(ByVal Value As String)
            msreNroCaEpi = Value
        End Set
    End Property
	

    ''' <summary>
    ''' The setter only stores the connection and switches to full-set mode; MontaSet and
    ''' MontaSetMpEpi check it only for Nothing.
    ''' </summary>
    Public Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            mvarCn = Value
            mvarTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property

    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property
	
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mvarOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Normalises the schema so callers may pass it with or without the dot.
    ''' </summary>
    Public WriteOnly Property BDEsquema() As String
        Set(ByVal Value As String)

            mvarBDEsquema = Value

            ' "dbo" becomes "dbo.", "dbo." stays unchanged, and an empty value stays empty, so
            ' table names remain unqualified.
            If mvarBDEsquema <> "" Then
                If VB.Right(mvarBDEsquema, 1) <> "." Then mvarBDEsquema = mvarBDEsquema & "."
            End If

        End Set
    End Property

    ''' <summary>
    ''' Opens SAU_LOT_CARGO_RISCO_EQUIP joined with the descriptor, equipment and type tables and
    ''' loads the first row. HablLotSql decides whether the key parts filter the set, and TotalSet
    ''' decides between one equipment code and a sorted list.
    ''' </summary>
    Public Sub MontaSet()
		
		Dim vSql As String = ""
		
		If mvarCn Is Nothing Then
			VB6Methods.MsgBox6("oSauMpRsEqp:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		If mvarTipoBanco = - 1 Then
			VB6Methods.MsgBox6("oSauMpRsEqp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		On Error GoTo TrataErro
		
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
		vSql = "SELECT * FROM SAU_LOT_CARGO_RISCO_EQUIP,EMPRESA_DESCRITOR,EQUIPAMENTO, TPEQUIP"
		vSql = vSql & " WHERE "
		vSql = vSql & " sreCodEmpresa ='" & Replace(msreCodEmpresa, "'", "''") & "'"
		vSql = vSql & " AND sreCodEquipamento =eqiCodEquipamento"
		vSql = vSql & " AND sreCodEmpresa =dcrCodEmpresa"
		vSql = vSql & " AND eqiCodEmpresa =dcrCodEmpEquip"
		vSql = vSql & " AND eqiTipoEquipamento = cadCodDetAssunto"
		
		' With HablLotSql 0 the branch, lotação, cargo, risk group, risk and registration date all
		' narrow the set. Any other value leaves only the company filter and the joins.
		If mvarHablLotSql = 0 Then
			vSql = vSql & " AND sreCodLotacao ='" & Replace(msreCodLotacao, "'", "''") & "'"
			vSql = vSql & " AND sreNroFilial = " & CStr(msreNroFilial)
			vSql = vSql & " AND sreCodCargo = '" & Replace(msreCodCargo, "'", "''") & "'"
			vSql = vSql & " AND sreCodGrupoRisco = " & CStr(msreCodGrupoRisco)
			vSql = vSql & " AND sreCodRisco = " & CStr(msreCodRisco)
			' The date is passed through CR_FormatData with the database type, which is why
			' TipoBanco must be set before any set is built.
			vSql = vSql & " AND sreDataRegistro = " & CR77Lib.oLib.CR_FormatData(CStr(msreDataRegistro), mvarTipoBanco)
		End If
		
		' Filtered mode matches one equipment code exactly; an empty code matches only blank
		' codes, unlike in MontaSetMpEpi. Full mode sorts by equipment code.
		If Not mvarTotalSet Then
			vSql = vSql & " AND sreCodEquipamento ='" & Replace(msreCodEquipamento, "'", "''") & "'"
		Else
			vSql = vSql & " ORDER BY sreCodEquipamento"
		End If
		
		mvarDset = mvarCn.Execute(vSql, , 0)
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		Else
			sMoveDados()
			Exit Sub
		End If
		
TrataErro: 
		
		CR77Lib.oErr.CR_TrataErros((Err.Number), (Err.Description), 0, "Método: MontaSet")
		mvarRetorno = 2
		
	End Sub
	
    ''' <summary>
    ''' Checks whether a row exists for the full eight-part key, using the schema prefix, and stores
    ''' the answer in mvarChaveExiste for Salva. The recordset is local and is closed on both paths
    ''' through TrataSaida, so mvarDset and the loaded fields are left untouched.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        Dim vSql As String = ""
        Dim vDset As ADODB.Recordset = Nothing

        ' Returns False without touching either flag, so a Salva that follows still sees the
        ' previous lookup.
        If mvarTipoBanco = -1 Then
            VB6Methods.MsgBox6("oSauMpRsEqp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
            Exit Function
        End If

        On Error GoTo TrataErro

        vSql = "SELECT * FROM " & mvarBDEsquema & "SAU_LOT_CARGO_RISCO_EQUIP"
        vSql = vSql & " WHERE "
        vSql = vSql & " sreCodEmpresa ='" & Replace(msreCodEmpresa, "'", "''") & "'"
        vSql = vSql & " AND sreNroFilial = " & CStr(msreNroFilial)
        vSql = vSql & " AND sreCodLotacao ='" & Replace(msreCodLotacao, "'", "''") & "'"
        vSql = vSql & " AND sreCodCargo = '" & Replace(msreCodCargo, "'", "''") & "'"
        vSql = vSql & " AND sreCodGrupoRisco = " & CStr(msreCodGrupoRisco)
        vSql = vSql & " AND sreCodRisco = " & CStr(msreCodRisco)
        vSql = vSql & " AND sreDataRegistro = " & CR77Lib.oLib.CR_FormatData(CStr(msreDataRegistro), mvarTipoBanco)
        vSql = vSql & " AND sreCodEquipamento ='" & Replace(msreCodEquipamento, "'", "''") & "'"

        ' A Nothing connection raises here and ends in TrataErro, which clears mvarBuscaChave.
        vDset = mvarCn.Execute(vSql, , 0)

        If vDset.EOF Then
            mvarChaveExiste = False
            BuscaChave = False
        Else
            mvarChaveExiste = True
            BuscaChave = True
        End If

        mvarBuscaChave = True

TrataSaida:

        If Not vDset Is Nothing Then vDset.Close()
        vDset = Nothing

        Exit Function

TrataErro:
        CR77Lib.oErr.CR_TrataErros((Err.Number), (Err.Description), 0, "Método: BuscaChave")
        mvarBuscaChave = False
        BuscaChave = False
        Resume TrataSaida

    End Function

    ''' <summary>
    ''' Reports whether the parent SAU_LOT_CARGO_RISCO row exists for the seven shared key parts,
    ''' without the equipment code or the schema prefix. It changes no flag and no Retorno.
    ''' </summary>
    Public Function BuscaChavePrinc() As Boolean

        Dim vSql As String = ""
        Dim vDset As ADODB.Recordset = Nothing

        If mvarTipoBanco = - 1 Then
            VB6Methods.MsgBox6("oSauMpRsEqp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
            Exit Function
        End If
        
        On Error GoTo TrataErro
        
        vSql = "SELECT * FROM SAU_LOT_CARGO_RISCO"
        vSql = vSql & " WHERE "
        vSql = vSql & " slrCodEmpresa ='" & Replace(msreCodEmpresa, "'", "''") & "'"
        vSql = vSql & " AND slrNroFilial = " & CStr(msreNroFilial)
        vSql = vSql & " AND slrCodLotacao ='" & Replace(msreCodLotacao, "'", "''") & "'"
        vSql = vSql & " AND slrCodCargo = '" & Replace(msreCodCargo, "'", "''") & "'"
        vSql = vSql & " AND slrCodGrupoRisco = " & CStr(msreCodGrupoRisco)
        vSql = vSql & " AND slrCodRisco = " & CStr(msreCodRisco)
        vSql = vSql & " AND slrDataRegistro = " & CR77Lib.oLib.CR_FormatData(CStr(msreDataRegistro), mvarTipoBanco)
        
        vDset = mvarCn.Execute(vSql, , 0)
        
        If vDset.EOF Then
            BuscaChavePrinc = False
        Else
            BuscaChavePrinc = True
        End If
        
TrataSaida: 
        
        If Not vDset Is Nothing Then vDset.Close()
        vDset = Nothing        
        
        Exit Function
        
TrataErro: 
        CR77Lib.oErr.CR_TrataErros((Err.Number), (Err.Description), 0, "Método: BuscaChavePrinc")
        BuscaChavePrinc = False
        Resume TrataSaida
        
    End Function
    ''' <summary>
    ''' Writes the current fields as an INSERT or an UPDATE, chosen from pModo and the last
    ''' BuscaChave result. Only pModo = 1 inserts; every other value means update.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim vSql As String = ""
        Dim vExecuta As Short

        If Not mvarBuscaChave Then
            VB6Methods.MsgBox6("oSauMpRsEqp:Método BuscaChave não executado!", MsgBoxStyle.Critical, "Método: Salva")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo TrataErro

        ' Example: with pModo 1 and no row found it inserts; with pModo 1 and a row found it sets
        ' Retorno 15; with pModo 2 and no row it sets Retorno 45; with pModo 2 and a row it
        ' updates.
        If Not mvarChaveExiste Then
            If pModo = 1 Then
                vExecuta = 1
            Else
                mvarRetorno = 45
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                mvarRetorno = 15
                Exit Sub
            Else
                vExecuta = 0
            End If
        End If

' The error handler jumps back here when CR_TrataErros returns 4; vExecuta keeps its value, so the
' same kind of statement is rebuilt and run again.
MontaSql:
        If vExecuta = 1 Then
            vSql = "INSERT INTO " & mvarBDEsquema & "SAU_LOT_CARGO_RISCO_EQUIP("
            vSql = vSql & "sreCodEmpresa,"
            vSql = vSql & "sreNroFilial,"
            vSql = vSql & "sreCodLotacao,"
            vSql = vSql & "sreCodCargo,"
            vSql = vSql & "sreCodGrupoRisco,"
            vSql = vSql & "sreCodRisco,"
            vSql = vSql & "sreDataRegistro,"
            vSql = vSql & "sreCodEquipamento,"
            vSql = vSql & "sreNroCaEpi,"
            vSql = vSql & "sreESReqEPIMedProtecao,"
            vSql = vSql & "sreESReqEPICodFuncionamento,"
            vSql = vSql & "sreESReqEPIPrazoValidade,"
            vSql = vSql & "sreESReqEPIPeriodoTroca,"
            vSql = vSql & "sreESReqEPIHigienizacao, sreESEficaciaEpiEpc, sreESReqEPIManutencao,sreESReqEPIUsoIninterrupto)"

            vSql = vSql & " VALUES ("

            vSql = vSql & "'" & Replace(msreCodEmpresa, "'", "''") & "',"
            vSql = vSql & CStr(msreNroFilial) & ","
            ' Lotação, cargo and the CA number go through CR_fCheckTexto, while company and
            ' equipment codes use Replace, so their quoting comes from different routines.
            vSql = vSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msreCodLotacao) & "',"
            vSql = vSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msreCodCargo) & "',"
            vSql = vSql & CStr(msreCodGrupoRisco) & ","
            vSql = vSql & CStr(msreCodRisco) & ","
            ' A blank date, including one never assigned (CStr of Nothing is empty), is stored as
            ' NULL. Other dates use CR_FormatDataEdit here, while every WHERE clause uses
            ' CR_FormatData.
            If Trim(CStr(msreDataRegistro)) = "" Then
                vSql = vSql & "NULL,"
            Else
                vSql = vSql & CR77Lib.oLib.CR_FormatDataEdit(CStr(msreDataRegistro), mvarTipoBanco, "") & ","
            End If
            vSql = vSql & "'" & Replace(msreCodEquipamento, "'", "''") & "',"
            vSql = vSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msreNroCaEpi) & "',"
            vSql = vSql & CStr(msreESReqEPIMedProtecao) & ","
            vSql = vSql & CStr(msreESReqEPICodFuncionamento) & ","
            vSql = vSql & CStr(msreESReqEPIPrazoValidade) & ","
            vSql = vSql & CStr(msreESReqEPIPeriodoTroca) & ","
            vSql = vSql & CStr(msreESReqEPIHigienizacao) & ","
            vSql = vSql & CStr(msreESEficaciaEpiEpc) & ","
            vSql = vSql & CStr(msreESReqEPIManutencao) & ","

            vSql = vSql & CStr(msreESReqEPIUsoIninterrupto) & ")"

        Else
            ' The UPDATE changes only the CA number and the eight ES indicators. The key
            ' properties select the row, so changing a key before Salva targets the row with the
            ' new key.
            vSql = "UPDATE " & mvarBDEsquema & "SAU_LOT_CARGO_RISCO_EQUIP SET "

            vSql = vSql & "sreNroCaEpi ='" & CR77Lib.oLib.CR_fCheckTexto(msreNroCaEpi) & "',"
            vSql = vSql & "sreESReqEPIMedProtecao = " & CStr(msreESReqEPIMedProtecao) & ","
            vSql = vSql & "sreESReqEPICodFuncionamento = " & CStr(msreESReqEPICodFuncionamento) & ","
            vSql = vSql & "sreESReqEPIPrazoValidade = " & CStr(msreESReqEPIPrazoValidade) & ","
            vSql = vSql & "sreESReqEPIPeriodoTroca = " & CStr(msreESReqEPIPeriodoTroca) & ","
            vSql = vSql & "sreESReqEPIHigienizacao = " & CStr(msreESReqEPIHigienizacao) & ","
            vSql = vSql & "sreESEficaciaEpiEpc = " & CStr(msreESEficaciaEpiEpc) & ","
            vSql = vSql & "sreESReqEPIManutencao = " & CStr(msreESReqEPIManutencao) & ","
            vSql = vSql & "sreESReqEPIUsoIninterrupto = " & CStr(msreESReqEPIUsoIninterrupto)


            vSql = vSql & " WHERE "
            vSql = vSql & " sreCodEmpresa ='" & Replace(msreCodEmpresa, "'", "''") & "'"
            vSql = vSql & " AND sreNroFilial = " & CStr(msreNroFilial)
            vSql = vSql & " AND sreCodLotacao ='" & Replace(msreCodLotacao, "'", "''") & "'"
            vSql = vSql & " AND sreCodCargo = '" & Replace(msreCodCargo, "'", "''") & "'"
            vSql = vSql & " AND sreCodGrupoRisco = " & CStr(msreCodGrupoRisco)
            vSql = vSql & " AND sreCodRisco = " & CStr(msreCodRisco)
            vSql = vSql & " AND sreDataRegistro = " & CR77Lib.oLib.CR_FormatData(CStr(msreDataRegistro), mvarTipoBanco)
            vSql = vSql & " AND sreCodEquipamento ='" & Replace(msreCodEquipamento, "'", "''") & "'"
        End If

        ' Retorno becomes 0 once Execute returns, whether or not the UPDATE matched any row.
        mvarCn.Execute(vSql, , -1)

        mvarRetorno = 0

TrataSaida:
        Exit Sub

TrataErro:
        ' A handler result of 4 retries from MontaSql; any other result sets Retorno to 2.
        If CR77Lib.oErr.CR_TrataErros((Err.Number), (Err.Description), 0, "Método: Salva") = 4 Then
            Resume MontaSql
        End If
        mvarRetorno = 2
        Resume TrataSaida
		
	End Sub

    ''' <summary>
    ''' Copies the current row into the fields, turning NULL into an empty string for text and into
    ''' 0 for numbers. Columns from the equipment and type tables are read by name, so both set
    ''' builders select all columns of the joined tables.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo TrataErro

        ' A missing or exhausted recordset gives Retorno 1 and leaves every field as it was.
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreCodEmpresa").Value) Then
            msreCodEmpresa = ""
        Else
            msreCodEmpresa = mvarDset.Fields("sreCodEmpresa").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreNroFilial").Value) Then
            msreNroFilial = 0
        Else
            msreNroFilial = mvarDset.Fields("sreNroFilial").Value
        End If


        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreCodLotacao").Value) Then
            msreCodLotacao = ""
        Else
            msreCodLotacao = mvarDset.Fields("sreCodLotacao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreCodCargo").Value) Then
            msreCodCargo = ""
        Else
            msreCodCargo = mvarDset.Fields("sreCodCargo").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreCodGrupoRisco").Value) Then
            msreCodGrupoRisco = 0
        Else
            msreCodGrupoRisco = mvarDset.Fields("sreCodGrupoRisco").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreCodRisco").Value) Then
            msreCodRisco = 0
        Else
            msreCodRisco = mvarDset.Fields("sreCodRisco").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreDataRegistro").Value) Then
            ' A NULL date becomes the empty string, which Salva later writes back as NULL.
            msreDataRegistro = ""
        Else
            msreDataRegistro = mvarDset.Fields("sreDataRegistro").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreCodEquipamento").Value) Then
            msreCodEquipamento = ""
        Else
            msreCodEquipamento = mvarDset.Fields("sreCodEquipamento").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreNroCaEpi").Value) Then
            msreNroCaEpi = ""
        Else
            msreNroCaEpi = mvarDset.Fields("sreNroCaEpi").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("eqiDenominacao").Value) Then
            meqiDenominacao = ""
        Else
            meqiDenominacao = mvarDset.Fields("eqiDenominacao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("eqiTipoEquipamento").Value) Then
            meqiTipoEquipamento = ""
        Else
            meqiTipoEquipamento = mvarDset.Fields("eqiTipoEquipamento").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreESReqEPIMedProtecao").Value) Then
            msreESReqEPIMedProtecao = 0
        Else
            msreESReqEPIMedProtecao = mvarDset.Fields("sreESReqEPIMedProtecao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreESReqEPICodFuncionamento").Value) Then
            msreESReqEPICodFuncionamento = 0
        Else
            msreESReqEPICodFuncionamento = mvarDset.Fields("sreESReqEPICodFuncionamento").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreESReqEPIPrazoValidade").Value) Then
            msreESReqEPIPrazoValidade = 0
        Else
            msreESReqEPIPrazoValidade = mvarDset.Fields("sreESReqEPIPrazoValidade").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreESReqEPIPeriodoTroca").Value) Then
            msreESReqEPIPeriodoTroca = 0
        Else
            msreESReqEPIPeriodoTroca = mvarDset.Fields("sreESReqEPIPeriodoTroca").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreESReqEPIHigienizacao").Value) Then
            msreESReqEPIHigienizacao = 0
        Else
            msreESReqEPIHigienizacao = mvarDset.Fields("sreESReqEPIHigienizacao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreESEficaciaEpiEpc").Value) Then
            msreESEficaciaEpiEpc = 0
        Else
            msreESEficaciaEpiEpc = mvarDset.Fields("sreESEficaciaEpiEpc").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("cadCodRAIS").Value) Then
            mtpEpiEpc = 0
        Else
            ' Val reads the leading number of the text, so "2" and "2 X" both give 2 and
            ' non-numeric text gives 0; CShort then narrows the result.
            mtpEpiEpc = CShort(Val(mvarDset.Fields("cadCodRAIS").Value))
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreESReqEPIManutencao").Value) Then
            msreESReqEPIManutencao = 0
        Else
            msreESReqEPIManutencao = mvarDset.Fields("sreESReqEPIManutencao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("sreESReqEPIUsoIninterrupto").Value) Then
            msreESReqEPIUsoIninterrupto = 0
        Else
            msreESReqEPIUsoIninterrupto = mvarDset.Fields("sreESReqEPIUsoIninterrupto").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("eqiDescrEquipamento1").Value) Then
            meqiDescrEquipamento1 = ""
        Else
            meqiDescrEquipamento1 = mvarDset.Fields("eqiDescrEquipamento1").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("eqiDescrEquipamento2").Value) Then
            meqiDescrEquipamento2 = ""
        Else
            meqiDescrEquipamento2 = mvarDset.Fields("eqiDescrEquipamento2").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("eqiDescrEquipamento3").Value) Then
            meqiDescrEquipamento3 = ""
        Else
            meqiDescrEquipamento3 = mvarDset.Fields("eqiDescrEquipamento3").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("eqiDescrEquipamento4").Value) Then
            meqiDescrEquipamento4 = ""
        Else
            meqiDescrEquipamento4 = mvarDset.Fields("eqiDescrEquipamento4").Value
        End If

        mvarRetorno = 0
        Exit Sub

TrataErro:

        Dim vCrErr As Short
        ' When a column is missing or a value does not convert, a handler result of 5 resumes at
        ' the next statement so the remaining fields still load. Any other result stops copying
        ' with Retorno 2 and leaves the later fields holding older values.
        vCrErr = CR77Lib.oErr.CR_TrataErros((Err.Number), (Err.Description), 0, "Método: MoveDados")
        If vCrErr = 5 Then 'Erro tratado e ignorado
            Resume Next
        End If

        mvarRetorno = 2

    End Sub
	
    ''' <summary>
    ''' Deletes the row with the full eight-part key. It needs no BuscaChave and checks neither the
    ''' connection nor the database type. Retorno is 0 whether or not a row matched.
    ''' </summary>
    Public Sub Exclui()
		
		Dim vSql As String = ""
		
		On Error GoTo TrataErro
		
		vSql = "DELETE FROM " & mvarBDEsquema & "SAU_LOT_CARGO_RISCO_EQUIP"
		vSql = vSql & " WHERE "
		vSql = vSql & " sreCodEmpresa ='" & Replace(msreCodEmpresa, "'", "''") & "'"
		vSql = vSql & " AND sreNroFilial = " & CStr(msreNroFilial)
		vSql = vSql & " AND sreCodLotacao ='" & Replace(msreCodLotacao, "'", "''") & "'"
		vSql = vSql & " AND sreCodCargo = '" & Replace(msreCodCargo, "'", "''") & "'"
		vSql = vSql & " AND sreCodGrupoRisco = " & CStr(msreCodGrupoRisco)
		vSql = vSql & " AND sreCodRisco = " & CStr(msreCodRisco)
		vSql = vSql & " AND sreDataRegistro = " & CR77Lib.oLib.CR_FormatData(CStr(msreDataRegistro), mvarTipoBanco)
		vSql = vSql & " AND sreCodEquipamento ='" & Replace(msreCodEquipamento, "'", "''") & "'"
		
		mvarCn.Execute(vSql, , - 1)
		
		mvarRetorno = 0
		Exit Sub
TrataErro: 
		
		CR77Lib.oErr.CR_TrataErros((Err.Number), (Err.Description), 0, "Método: Exclui")
		mvarRetorno = 2
		
	End Sub
    ''' <summary>
    ''' Advances the recordset of the last MontaSet or MontaSetMpEpi and loads the next row; callers
    ''' loop while Retorno is 0. With On Error Resume Next, a failing MoveNext does not raise, and
    ''' the EOF test decides the result.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        mvarDset.MoveNext()

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            sMoveDados()
            Exit Sub
        End If
        

    End Sub

	

	''' <summary>
	''' Left empty; New does all initialisation and calls this last.
	''' </summary>
	Private Sub Class_Initialize_VB6()
		
	End Sub
    ''' <summary>
    ''' Sets the defaults the other methods test: no connection or recordset, database type -1 so
    ''' the builders and lookups refuse to run, an empty schema and empty text keys. Numeric keys,
    ''' TotalSet, OrdemSet and HablLotSql keep their type defaults of 0 or False.
    ''' </summary>
    Public Sub New()
        MyBase.New()
		
		mvarChaveExiste = False
		mvarBuscaChave = False
		
		mvarCn = Nothing
		mvarDset = Nothing
		mvarTipoBanco = - 1
		mvarBDEsquema = ""
		
		msreCodEmpresa = ""
		msreCodLotacao = ""
		msreCodCargo = ""
		msreCodEquipamento = ""
		msreNroCaEpi = ""
		
		meqiDenominacao = ""
		meqiTipoEquipamento = ""
		meqiDescrEquipamento1 = ""
		meqiDescrEquipamento2 = ""
		meqiDescrEquipamento3 = ""
		meqiDescrEquipamento4 = ""
		
        Class_Initialize_VB6()
    End Sub
	

	''' <summary>
	''' Closes only the recordset, never the connection; errors are ignored, so disposing after a
	''' failed query or more than once does not raise.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		
		If Not mvarDset Is Nothing Then mvarDset.Close()
		mvarDset = Nothing
		
	End Sub
	
#Region "IDisposable Support"

    ''' <summary>
    ''' Finalization is suppressed, so the recordset is closed only when Dispose is called
    ''' explicitly.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        'Do not change this code.  Put cleanup code in Dispose(Boolean disposing) below.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted; both paths just close the recordset.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region

End Class
