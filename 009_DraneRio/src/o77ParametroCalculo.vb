' Loads rows of the PARAMCALC table into private fields that callers read back through the
' properties. A caller sets the connection through BD and the filter values through the setters,
' then calls MontaSet or MontaSetS2299. Either one runs a SELECT into the shared recordset and
' copies the first row through sMoveDados. LeProximo then steps that recordset forward one row per
' call. Retorno reports the outcome of those three calls: 0 when a row was loaded, 1 when there is
' no row or the rows have run out, and 2 when the connection is missing or an error occurs.
' BuscaFolha is separate: it fills three date fields from its own query and does not touch
' Retorno.
Option Strict Off
Option Explicit On
Imports VBLibrary.VB6Methods
Friend Class o77ParametroCalculo
	Implements IDisposable

	'----------------------
	'Cria Objeto para o Banco
	Dim mvarCn As ADODB.Connection
	''' <summary>
	''' Shared by the query methods, which replace it, and LeProximo, which advances it; it is
	''' closed before every new query and on Dispose.
	''' </summary>
	Dim mvarDset As ADODB.Recordset
	''' <summary>
	''' Status code read through Retorno: 0 means a row was loaded, 1 means no row or past the end,
	''' and 2 means an error or a missing connection.
	''' </summary>
	Dim mvarRetorno As Short
	Dim mvarTipoBanco As Short
	
	Dim mpclCodEmpresa As String
	Dim mpclCodFolha As String
	Dim mpclDataCompetencia As Integer
	Dim mpclDtInicVigencia As String
	Dim mpclDtFimVigencia As String
	Dim mpclCaracFolha As Short
	Dim mpclValidFolha As Short
	Dim mpclDataPagto As String
	Dim mpclDataCompetComplem As String
	Dim mpclReserva As String
	''' <summary>
	''' When 1, MontaSet also filters on CodFolha and CaracFolha; any other value leaves both out of
	''' the query.
	''' </summary>
	Dim mpclIdEspecif As Short
	''' <summary>
	''' When 1, MontaSet matches the range CompetInicial to CompetFinal; any other value, including
	''' the default 0, matches DataCompetencia exactly.
	''' </summary>
	Dim mpclIntervCompet As Short
	Dim mpclCompetInicial As Integer
	Dim mpclCompetFinal As Integer
    Dim mpclESCodFolhaCons As String

    ''' <summary>
    ''' Held as Object and passed to oLib.CR_FormatData, together with HSIS.BDClasse, to build the
    ''' date bounds used by MontaSetS2299.
    ''' </summary>
    Dim mpclDtRefIni As Object
    Dim mpclDtRefFim As Object

    Public Property CodEmpresa() As String
        '--------------------
        Get
            CodEmpresa = mpclCodEmpresa
        End Get
        Set(ByVal Value As String)
            mpclCodEmpresa = Value
        End Set
    End Property

    Public Property ESCodFolhaCons() As String
        '---------------------------
        Get
            ESCodFolhaCons = mpclESCodFolhaCons
        End Get
        Set(ByVal Value As String)
            mpclESCodFolhaCons = Value
        End Set
    End Property
	
	Public Property CodFolha() As String
		'--------------------
		Get
			CodFolha = mpclCodFolha
		End Get
		Set(ByVal Value As String)
			mpclCodFolha = Value
		End Set
	End Property
	
	Public WriteOnly Property CompetFinal() As Integer
		'-----------------------------
		Set(ByVal Value As Integer)
			mpclCompetFinal = Value
		End Set
	End Property

    Public WriteOnly Property CompetInicial() As Integer
        '-----------------------------
        Set(ByVal Value As Integer)
            mpclCompetInicial = Value
        End Set
    End Property

	
	Public Property DataCompetencia() As Integer
		'-----------------------------
		Get
			DataCompetencia = mpclDataCompetencia
		End Get
		Set(ByVal Value As Integer)
			mpclDataCompetencia = Value
		End Set
	End Property
	
	Public Property DtInicVigencia() As String
		'----------------------------
		Get
			DtInicVigencia = mpclDtInicVigencia
		End Get
		Set(ByVal Value As String)
			mpclDtInicVigencia = Value
		End Set
	End Property

    Public Property DtRefIni() As Object
        Get
            DtRefIni = mpclDtRefIni
        End Get
        Set(ByVal Value As Object)
            mpclDtRefIni = Value
        End Set
    End Property

    Public Property DtRefFim() As Object
        Get
            DtRefFim = mpclDtRefFim
        End Get
        Set(ByVal Value As Object)
            mpclDtRefFim = Value
        End Set
    End Property

    Public Property DtFimVigencia() As String
        '----------------------------
        Get
            DtFimVigencia = mpclDtFimVigencia
        End Get
        Set(ByVal Value As String)
            mpclDtFimVigencia = Value
        End Set
    End Property
	
	Public WriteOnly Property IdEspecif() As Short
		'--------------------------
		Set(ByVal Value As Short)
			mpclIdEspecif = Value
		End Set
	End Property
	
	Public Property CaracFolha() As Short
		'------------------------
		Get
			CaracFolha = mpclCaracFolha
		End Get
		Set(ByVal Value As Short)
			mpclCaracFolha = Value
		End Set
	End Property
	
	Public WriteOnly Property IntervCompet() As Short
		'--------------------------
		Set(ByVal Value As Short)
			mpclIntervCompet = Value
		End Set
	End Property
	
	Public Property ValidFolha() As Short
		'--------------------------
		Get
			ValidFolha = mpclValidFolha
		End Get
		Set(ByVal Value As Short)
			mpclValidFolha = Value
		End Set
	End Property
	
	Public Property DataPagto() As String
		'---------------------
		Get
			DataPagto = mpclDataPagto
		End Get
		Set(ByVal Value As String)
			mpclDataPagto = Value
		End Set
	End Property
	
	Public Property DataCompetComplem() As String
		'------------------------------
		Get
			DataCompetComplem = mpclDataCompetComplem
		End Get
		Set(ByVal Value As String)
			mpclDataCompetComplem = Value
		End Set
	End Property
	
	Public Property Reserva() As String
		'---------------------
		Get
			Reserva = mpclReserva
		End Get
		Set(ByVal Value As String)
			mpclReserva = Value
		End Set
	End Property
	
	Public Property BD() As ADODB.Connection
		'----------------------
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			mvarCn = Value
		End Set
	End Property
	
	Public ReadOnly Property Retorno() As Short
		'----------------------------
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	Public WriteOnly Property TipoBanco() As Short
		'----------------------------
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property

    ''' <summary>
    ''' Builds the query from the current field values. sMoveDados then overwrites CodEmpresa,
    ''' CodFolha, DataCompetencia, CaracFolha and ValidFolha with row data, so a second call without
    ''' resetting them filters on the last row read.
    ''' </summary>
    Public Sub MontaSet()
        '-------------------------
        Dim lSQL As String

        On Error GoTo Erro_MontaSet

        lSQL = ""

        ' Nothing is queried without a connection; the caller sees Retorno 2.
        If mvarCn Is Nothing Then
            MsgBox6("o77ParametroCalculo:Banco de Dados não informado!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        ' The previous result is closed before it is replaced, so an earlier query's recordset is
        ' not left open.
        If Not (mvarDset Is Nothing) Then
            mvarDset.Close()
        End If
        mvarDset = Nothing

        lSQL = "SELECT * "

        lSQL = lSQL & " FROM PARAMCALC WHERE "
        ' Doubling single quotes keeps a code such as A'B inside the literal, giving 'A''B'.
        lSQL = lSQL & " pclCodEmpresa ='" & Replace(mpclCodEmpresa, "'", "''") & "'"

        If mpclIntervCompet = 1 Then
            ' Example: CompetInicial 202301 and CompetFinal 202312 give "pclDataCompetencia
            ' BETWEEN 202301 AND 202312", and BETWEEN includes both ends.
            lSQL = lSQL & " AND " & "pclDataCompetencia BETWEEN " & mpclCompetInicial & " AND " & mpclCompetFinal
        Else
            lSQL = lSQL & " AND " & "pclDataCompetencia = " & CStr(mpclDataCompetencia)
        End If

        ' ValidFolha is always applied, so its default of 0 matches only rows whose pclValidFolha
        ' is 0.
        lSQL = lSQL & " AND pclValidFolha =" & mpclValidFolha

        If mpclIdEspecif = 1 Then
            lSQL = lSQL & " AND pclCodFolha ='" & Replace(mpclCodFolha, "'", "''") & "'"
            lSQL = lSQL & " AND pclCaracFolha =" & mpclCaracFolha
        End If

        ' For module 20 with that custom ID, the result is narrowed to folha codes 0130 and 0131,
        ' on top of the filters above.
        If HSIS.NroModulo = 20 And HSIS.CustomID = "CST0080" Then
            lSQL = lSQL & " AND (pclCodFolha ='0130' or pclCodFolha ='0131')"
        End If

        ' This ordering makes LeProximo visit rows grouped by folha code, with the earliest start
        ' of validity first.
        lSQL = lSQL & " ORDER BY pclCodFolha ASC, pclDtInicVigencia ASC"

        mvarDset = mvarCn.Execute(lSQL)

        ' On an empty result, the fields keep whatever values they held before.
        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            Call sMoveDados()
        End If
        Exit Sub
' Any failure lands here; the recordset may be left Nothing, so a later LeProximo returns 1.
Erro_MontaSet:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
	End Sub

    ''' <summary>
    ''' Same flow and status codes as MontaSet, but it selects rows whose start of validity falls
    ''' between DtRefIni and DtRefFim, both ends included. IntervCompet, IdEspecif and the module
    ''' filter are ignored here.
    ''' </summary>
    Public Sub MontaSetS2299()
        '-------------------------
        Dim lSQL As String

        On Error GoTo Erro_MontaSetS2299

        lSQL = ""

        If mvarCn Is Nothing Then
            MsgBox6("o77ParametroCalculo:Banco de Dados não informado!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If Not (mvarDset Is Nothing) Then
            mvarDset.Close()
        End If
        mvarDset = Nothing

        lSQL = "SELECT * "

        lSQL = lSQL & " FROM PARAMCALC WHERE "
        lSQL = lSQL & " pclCodEmpresa ='" & Replace(mpclCodEmpresa, "'", "''") & "'"
        lSQL = lSQL & " AND pclDtInicVigencia BETWEEN  " & oLib.CR_FormatData(mpclDtRefIni, HSIS.BDClasse)
        lSQL = lSQL & " AND " & oLib.CR_FormatData(mpclDtRefFim, HSIS.BDClasse)

        lSQL = lSQL & " AND pclValidFolha =" & mpclValidFolha


        lSQL = lSQL & " ORDER BY pclCodFolha ASC, pclDtInicVigencia ASC"

        mvarDset = mvarCn.Execute(lSQL)

        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            Call sMoveDados()
        End If
        Exit Sub
Erro_MontaSetS2299:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub
	
	''' <summary>
	''' Looks up the exact key in a local recordset and fills only DtFimVigencia, DataPagto and
	''' DataCompetComplem. It returns True whether or not a row matched; False comes only from a
	''' missing connection or an error.
	''' </summary>
	Public Function BuscaFolha() As Boolean
		'--------------------
		Dim lSQL As String
		Dim Dset As ADODB.Recordset
		
		On Error GoTo Erro_BuscaFolha
		
		lSQL = ""
		BuscaFolha = False
		
		If mvarCn Is Nothing Then
			MsgBox6("o77ParametroCalculo:Banco de Dados não informado!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Método: BuscaFolha")
			Exit Function
		End If
		
		lSQL = "SELECT * "
		
		lSQL = lSQL & " FROM PARAMCALC  "
		lSQL = lSQL & " WHERE pclCodEmpresa ='" & Replace(mpclCodEmpresa, "'", "''") & "'"
        lSQL = lSQL & " AND pclCodFolha ='" & Replace(mpclCodFolha, "'", "''") & "'"
        lSQL = lSQL & " AND pclDataCompetencia = " & CStr(mpclDataCompetencia)
        lSQL = lSQL & " AND pclDtInicVigencia=" & oLib.CR_FormatData(mpclDtInicVigencia, HSIS.BDClasse)

        lSQL = lSQL & " AND pclCaracFolha =" & mpclCaracFolha
        ' pclValidFolha is fixed at 0 here, whatever the ValidFolha property holds.
        lSQL = lSQL & " AND pclValidFolha =0"
		
		Dset = mvarCn.Execute(lSQL)
		
		' When nothing matches, the three fields keep their earlier values.
		If (Not Dset.EOF) Then
			' The leading "" & turns a null field into an empty string.
			mpclDtFimVigencia = "" & Dset.Fields("pclDtFimVigencia").Value
			mpclDataPagto = "" & Dset.Fields("pclDataPagto").Value
			mpclDataCompetComplem = "" & Dset.Fields("pclDataCompetComplem").Value
		End If
		
		BuscaFolha = True
' Reached on success and, through Resume, after an error, so the local recordset is always
' released.
Final: 
		FechaRecordset(Dset)
		Dset = Nothing
		Exit Function
Erro_BuscaFolha: 
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaFolha")
		Resume Final
	End Function
	
	''' <summary>
	''' Copies the current row into the fields, mapping a null to "" or 0, and sets Retorno to 0 on
	''' success. It is called only while the recordset is positioned on a row.
	''' </summary>
	Private Sub sMoveDados()
		'------------------------
		Dim lVlDefault As Short
		
		On Error GoTo Erro_MoveDados
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mvarDset.Fields("pclCodEmpresa").Value) Then
			mpclCodEmpresa = ""
		Else 
			mpclCodEmpresa = CStr(mvarDset.Fields("pclCodEmpresa").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("pclCodFolha").Value) Then
			mpclCodFolha = ""
		Else 
			mpclCodFolha = CStr(mvarDset.Fields("pclCodFolha").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("pclDataCompetencia").Value) Then
			mpclDataCompetencia = 0
		Else 
			mpclDataCompetencia = CInt(mvarDset.Fields("pclDataCompetencia").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("pclDtInicVigencia").Value) Then
			mpclDtInicVigencia = ""
		Else 
			mpclDtInicVigencia = mvarDset.Fields("pclDtInicVigencia").Value
		End If
		
		If IsDBNull(mvarDset.Fields("pclDtFimVigencia").Value) Then
			mpclDtFimVigencia = ""
		Else 
			mpclDtFimVigencia = mvarDset.Fields("pclDtFimVigencia").Value
		End If
		
		If IsDBNull(mvarDset.Fields("pclCaracFolha").Value) Then
			mpclCaracFolha = 0
		Else 
			mpclCaracFolha = CShort(mvarDset.Fields("pclCaracFolha").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("pclValidFolha").Value) Then
			mpclValidFolha = 0
		Else 
			mpclValidFolha = CShort(mvarDset.Fields("pclValidFolha").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("pclDataPagto").Value) Then
			mpclDataPagto = ""
		Else 
			mpclDataPagto = "" & mvarDset.Fields("pclDataPagto").Value
		End If
		
		If IsDBNull(mvarDset.Fields("pclDataCompetComplem").Value) Then
			mpclDataCompetComplem = ""
		Else 
			mpclDataCompetComplem = mvarDset.Fields("pclDataCompetComplem").Value
		End If
		
		If IsDBNull(mvarDset.Fields("pclReserva").Value) Then
			mpclReserva = ""
		Else 
			mpclReserva = mvarDset.Fields("pclReserva").Value
		End If
		
        ' The flag marks the pclESCodFolhaCons read: if only that read fails, the handler still
        ' reports 0, and the fields copied above stand.
        lVlDefault = 1
        If IsDBNull(mvarDset.Fields("pclESCodFolhaCons").Value) Then
            mpclESCodFolhaCons = ""
        Else
            mpclESCodFolhaCons = mvarDset.Fields("pclESCodFolhaCons").Value
        End If
        lVlDefault = 0

		mvarRetorno = 0
		Exit Sub
Erro_MoveDados: 
		' Any other failure is reported, and Retorno becomes 2.
		If lVlDefault = 1 Then
			mvarRetorno = 0
		Else 
			Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
			mvarRetorno = 2
		End If
	End Sub
	
	''' <summary>
	''' Advances the recordset left by MontaSet or MontaSetS2299. A failed MoveNext gives 2 and the
	''' end of the data gives 1; otherwise sMoveDados sets the result. With no recordset, it returns
	''' 1.
	''' </summary>
	Public Sub LeProximo()
		'---------------------------
		
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		mvarDset.MoveNext()
		If Err().Number <> 0 Then mvarRetorno = 2 : Exit Sub
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		Exit Sub
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
		'--------------------------------
	End Sub
	
    ''' <summary>
    ''' Closes only the recordset, ignoring errors; the connection given through BD is left open.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        '-------------------------------
        On Error Resume Next

        If Not (mvarDset Is Nothing) Then
            mvarDset.Close()
        End If
        mvarDset = Nothing

    End Sub

    ''' <summary>
    ''' Numeric fields start at 0, so until the setters are used MontaSet matches a single
    ''' competência and applies no folha filter.
    ''' </summary>
    Public Sub New()
        mvarCn = Nothing
        mvarDset = Nothing
        mpclCodEmpresa = ""
        mpclCodFolha = ""
        mpclReserva = ""
        mpclESCodFolhaCons = ""
        Class_Initialize_VB6()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not read. Repeated calls do no harm, because the recordset is checked
    ''' for Nothing first.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
