' Maps rows of table ESO_S1020_TAB_LOTACAO onto one object. The m* fields mirror the columns of
' the current row, and the public properties expose them. A caller first hands over an ADODB
' connection through BDConexao and a database kind through BDClasse, because every query method
' stops with an error while either is missing. Reads go through MontaSet, MontaSetID or
' BuscaRegHistorico, which keep the result in mDset and copy the current row into the fields
' through sMoveDados; LeProximo then walks the remaining rows. Writes need BuscaChave, or a hit in
' MontaSetID, to run first, because Salva picks INSERT or UPDATE from the flags those calls leave
' behind. Each SQL text is written with $[..], @ and % markup and handed to oSQL.CR_Traduz, and
' only the text it returns in CR_SQLGerado is executed.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6VariantMethods

''' <summary>
''' The methods that return nothing report through mRetorno, read back with Retorno. The value is 0
''' when a row was loaded or a command ran, 1 when a query or cursor had no more rows, and 2 when a
''' check, the SQL translation or the database call failed. After each failure the error is first
''' shown through oErr.CR_ExibeErros.
''' </summary>
Friend Class o77ESOS1020Lotacao
	Implements System.IDisposable

	'Constantes
    Private Const ctObj As String = "o77ESOS1020Lotacao"

	'Estado
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' mBuscaChave and mChaveExiste form the contract between the lookups and Salva. mBuscaChave
	''' becomes True only after BuscaChave has run its query, or after MontaSetID has found a row.
	''' mChaveExiste then tells Salva whether the key is already stored. Salva refuses to run while
	''' mBuscaChave is False.
	''' </summary>
	Private mBuscaChave As Boolean = False

	'Controle de objeto
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' This is the cursor shared by MontaSet, MontaSetID and BuscaRegHistorico, which fill it.
	''' LeProximo advances it and sMoveDados reads its current row. It is replaced on each new
	''' query, and it is released by BuscaRegHistorico and by Class_Terminate_VB6.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' This holds the status code described on the class and exposed by Retorno. sMoveDados
	''' overwrites it with 0 or 2, so after MontaSet it reflects the row copy rather than the query.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' This chooses the shape of the MontaSet query: False filters down to one lotação key, True
	''' lists every row of the generation. Setting BDConexao turns it to True as well, so
	''' TotalSet(False) only has effect when it is set after the connection.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means BDClasse has not been set yet, and every query method rejects that value.
	''' BuscaChaveHistorico also compares it with 1 to decide whether to add the nroRecibo &lt;&gt;
	''' $[@@] filter.
	''' </summary>
	Private mTipoBanco As Short = -1

	'Propriedades
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mNroFilial As Short
	Private mcodLotacao As String = ""
	Private midChvLotacao As String = ""
	Private mOperacao As String = ""
	Private mIndExportacao As String = ""
	Private mExportado As String = ""
	Private mEvento As String = ""
	Private mversao As String = ""
	Private midEvento As String = ""
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String = ""
	Private mtpInscricao As Short
	Private mnrInscricao As String = ""
	Private mdtIniValidade As String = ""
	Private mdtFimValidade As String = ""
	Private mtpLotacao As Short
	Private mtpInscEstab As String = ""
	Private mnrInscEstab As String = ""
	Private mfpas As String = ""
	Private mcodTerceiros As String = ""
	Private mcodTercsSusp As String = ""
	Private mcodProcJudTerc0 As String = ""
	Private mnrProcJud0 As String = ""
	Private mcodSusp0 As String = ""
	Private mcodProcJudTerc1 As String = ""
	Private mnrProcJud1 As String = ""
	Private mcodSusp1 As String = ""
	Private mcodProcJudTerc2 As String = ""
	Private mnrProcJud2 As String = ""
	Private mcodSusp2 As String = ""
	Private mcodProcJudTerc3 As String = ""
	Private mnrProcJud3 As String = ""
	Private mcodSusp3 As String = ""
	Private mcodProcJudTerc4 As String = ""
	Private mnrProcJud4 As String = ""
	Private mcodSusp4 As String = ""
	Private mcodProcJudTerc5 As String = ""
	Private mnrProcJud5 As String = ""
	Private mcodSusp5 As String = ""
	Private mcodProcJudTerc6 As String = ""
	Private mnrProcJud6 As String = ""
	Private mcodSusp6 As String = ""
	Private mcodProcJudTerc7 As String = ""
	Private mnrProcJud7 As String = ""
	Private mcodSusp7 As String = ""
	Private mcodProcJudTerc8 As String = ""
	Private mnrProcJud8 As String = ""
	Private mcodSusp8 As String = ""
	Private mcodProcJudTerc9 As String = ""
	Private mnrProcJud9 As String = ""
	Private mcodSusp9 As String = ""
	Private mtpInscContratante As String = ""
	Private mnrInscContratante As String = ""
	Private mtpInscProprietario As String = ""
	Private mnrInscProprietario As String = ""
	Private mnroRecibo As String = ""
	Private mdtIniNovaValidadeAlt As String = ""
	Private mdtFimNovaValidadeAlt As String = ""
	Private mChaveAlteracao As String = ""

	'Histórico
	Private HmDataGeracao As Object
	''' <summary>
	''' These H-prefixed fields hold the row found by BuscaChaveHistorico, kept apart from the
	''' current m* fields. BuscaRegHistorico reads back only the key part: date, hour, company,
	''' lotação, idChvLotacao and operation. The remaining fields are filled here but are not read
	''' anywhere else in this class.
	''' </summary>
	Private HmHoraGeracao As String = ""
	Private HmCodEmpresa As String = ""
	Private HmNroFilial As Short
	Private HmcodLotacao As String = ""
	Private HmidChvLotacao As String = ""
	Private HmOperacao As String = ""
	Private HmIndExportacao As String = ""
	Private HmExportado As String = ""
	Private HmEvento As String = ""
	Private Hmversao As String = ""
	Private HmidEvento As String = ""
	Private HmtpAmb As Short
	Private HmprocEmi As Short
	Private HmverProc As String = ""
	Private HmtpInscricao As Short
	Private HmnrInscricao As String = ""
	''' <summary>
	''' Unlike dtIniValidade, this is an Object, so it keeps whatever type the recordset returns, or
	''' "" when the column is null.
	''' </summary>
	Private HmdtIniValidade As Object
	Private HmdtFimValidade As Object
	Private HmtpLotacao As Short
	Private HmtpInscEstab As String = ""
	Private HmnrInscEstab As String = ""
	Private Hmfpas As String = ""
	Private HmcodTerceiros As String = ""
	Private HmcodTercSusp As String = ""
	Private HmcodProcJudTerc0 As String = ""
	Private HmnrProcJud0 As String = ""
	Private HmcodSusp0 As String = ""
	Private HmcodProcJudTerc1 As String = ""
	Private HmnrProcJud1 As String = ""
	Private HmcodSusp1 As String = ""
	Private HmcodProcJudTerc2 As String = ""
	Private HmnrProcJud2 As String = ""
	Private HmcodSusp2 As String = ""
	Private HmcodProcJudTerc3 As String = ""
	Private HmnrProcJud3 As String = ""
	Private HmcodSusp3 As String = ""
	Private HmcodProcJudTerc4 As String = ""
	Private HmnrProcJud4 As String = ""
	Private HmcodSusp4 As String = ""
	Private HmcodProcJudTerc5 As String = ""
	Private HmnrProcJud5 As String = ""
	Private HmcodSusp5 As String = ""
	Private HmcodProcJudTerc6 As String = ""
	Private HmnrProcJud6 As String = ""
	Private HmcodSusp6 As String = ""
	Private HmcodProcJudTerc7 As String = ""
	Private HmnrProcJud7 As String = ""
	Private HmcodSusp7 As String = ""
	Private HmcodProcJudTerc8 As String = ""
	Private HmnrProcJud8 As String = ""
	Private HmcodSusp8 As String = ""
	Private HmcodProcJudTerc9 As String = ""
	Private HmnrProcJud9 As String = ""
	Private HmcodSusp9 As String = ""
	Private HmtpInscContratante As String = ""
	Private HmnrInscContratante As String = ""
	Private HmtpInscProprietario As String = ""
	Private HmnrInscProprietario As String = ""
	Private HmnroRecibo As String = ""
	Private HmdtIniNovaValidadeAlt As Object
	Private HmdtFimNovaValidadeAlt As Object
	Private HmChaveAlteracao As String = ""

	''' <summary>
	''' This is an Object, not a String. Every query concatenates it right after the @ marker, and
	''' Salva tests it with Trim to decide between NULL and a value. When sMoveDados finds a null
	''' DataGeracao it stores "" here, and that "" later turns into NULL on insert.
	''' </summary>
	Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
	End Property

	''' <summary>
	''' This loads the row whose key was captured by BuscaChaveHistorico, so that method must run
	''' first. Its Hm* key fields become the WHERE clause and the matching row is copied into the m*
	''' fields. It returns True when a row was found and copied; it returns False on a missing
	''' connection or database kind, on a translation error, on no match, or after a runtime error.
	''' mRetorno is left to sMoveDados.
	''' </summary>
	Public Function BuscaRegHistorico() As Boolean

		On Error GoTo RefazSet

		Dim sSQL As String

        sSQL = ""

		' Without a connection or a database kind, the method reports the error and leaves with
		' False before any SQL is built.
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002,  , vbCritical, "Método: BuscaRegHistorico", 1)
			Exit Function
		End If

		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020,  , vbCritical, "Método: BuscaRegHistorico", 1)
			Exit Function
		End If

		' The key has no NroFilial. A row with the same date, hour, company, lotação, idChvLotacao
		' and operation on another branch would also match, and only the first such row is copied.
		sSQL = "SELECT * FROM " & "ESO_S1020_TAB_LOTACAO"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & HmDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
		sSQL = sSQL & " AND codLotacao =$[" & HmcodLotacao & "]"
		sSQL = sSQL & " AND idChvLotacao =$[" & HmidChvLotacao & "]"
		sSQL = sSQL & " AND Operacao =$[" & HmOperacao & "]"

		'Constroi o SELECT básico conforme parametros oriundos
		'da aplicação
		With oSQL
			' When CR_Traduz rejects the text, the message includes both its error and the text it
			' produced. The method then jumps to Sai, so mDset is still released and the result
			' stays False.
			If Not .CR_Traduz(sSQL, False) Then
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: BuscaRegHistorico")
				GoTo Sai
			End If

			'Executa comando SELECT preparado e concluido (criterios WHERE) e atribui a mDset
			Me.mDset = mCnx.Execute(.CR_SQLGerado)
		End With

		' An empty result leaves the function False and does not touch the m* fields, so the
		' previous values stay in place.
		If mDset.EOF Then
		Else
			Call sMoveDados()
			BuscaRegHistorico = True
		End If
Sai: 

        ' The cursor is dropped right after the single row is copied. A LeProximo call after this
        ' method therefore finds no cursor and sets Retorno to 1.
        mDset = Nothing

		Exit Function

' Any runtime error in the query is shown and then resumes at Sai. The cursor is cleaned up there,
' and the function returns False unless True had already been set.
RefazSet: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaRegHistorico")
		Resume Sai

	End Function

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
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

    Public Property CodLotacao() As String
        Get
            CodLotacao = mcodLotacao
        End Get
        Set(ByVal Value As String)
            mcodLotacao = Value
        End Set
    End Property

    Public Property idChvLotacao() As String
        Get
            idChvLotacao = midChvLotacao
        End Get
        Set(ByVal Value As String)
            midChvLotacao = Value
        End Set
    End Property

    Public Property Operacao() As String
        Get
            Operacao = mOperacao
        End Get
        Set(ByVal Value As String)
            mOperacao = Value
        End Set
    End Property

	''' <summary>
	''' This finds the most recent exported insertion of the current lotação and copies it into the
	''' Hm* fields. The match uses CodEmpresa, codLotacao and idChvLotacao from the m* fields,
	''' Operacao I, Exportado S, the global tpAmb environment and a non-null receipt. It returns
	''' True when such a row exists. BuscaRegHistorico uses the captured key afterwards.
	''' </summary>
	Public Function BuscaChaveHistorico() As Boolean

		On Error GoTo RefazSet

		Dim sSQL As String
        Dim rNew As ADODB.Recordset
		sSQL = ""

		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002,  , vbCritical, "Método: BuscaChaveHistorico", 1)
			Exit Function
		End If

		' The same guards as the other queries apply: no connection or an unset database kind ends
		' the call with False and no query.
		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020,  , vbCritical, "Método: BuscaChaveHistorico", 1)
			Exit Function
		End If

		sSQL = "SELECT * FROM " & "ESO_S1020_TAB_LOTACAO"
		sSQL = sSQL & " WHERE "

		sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND codLotacao =$[" & mcodLotacao & "]"
		sSQL = sSQL & " AND idChvLotacao =$[" & midChvLotacao & "]"
		sSQL = sSQL & " AND Operacao = $[I]"
		sSQL = sSQL & " AND Exportado = $[S]"'Não seja reprocessador
		' The environment filter comes from the global gTipoAmbAtualeSocial, not from this
		' object's mtpAmb. Rows recorded for the other environment are therefore skipped even when
		' the other key fields match.
		sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        sSQL = sSQL & " AND nroRecibo Is not Null"

		' With database kind 1 the extra receipt filter is not added, so on that kind only the Is
		' not Null test applies to nroRecibo.
		If mTipoBanco <> 1 Then
			sSQL = sSQL & " AND nroRecibo <> $[@@] "
		End If

		' Sorting by DataGeracao and then HoraGeracao, both descending, puts the newest generation
		' first. Only that first row is read below. For example, rows from a morning and an
		' afternoon generation of the same day yield the afternoon one.
		sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

		'Constroi o SELECT básico conforme parametros oriundos
		'da aplicação
		With oSQL
			If Not .CR_Traduz(sSQL, False) Then
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: BuscaChaveHistorico")
				GoTo Sai
			End If

			'Executa comando SELECT preparado e concluido (criterios WHERE) e atribui a rNew
			rNew = mCnx.Execute(.CR_SQLGerado)
		End With

		' The key part of the history is blanked before the result is checked. A search with no
		' match therefore leaves an empty key, rather than one from an earlier call, for
		' BuscaRegHistorico to use.
		HmDataGeracao = ""
		HmHoraGeracao = ""
		HmCodEmpresa = ""
		HmNroFilial = 0
		HmcodLotacao = ""
		HmidChvLotacao = ""
		HmOperacao = ""

		' When no row matches, the function returns False with the key fields blank. The non-key
		' Hm* fields keep whatever an earlier call left in them.
		If rNew.EOF Then
		Else

			' Each column goes through IsNull6. When it returns True, the field gets "" (or 0 for
			' the Short fields) instead of the column value, so a null never reaches a String or
			' Short field.
			If IsNull6(rNew.Fields("DataGeracao").Value) Then
				HmDataGeracao = ""
			Else
				HmDataGeracao = rNew.Fields("DataGeracao").Value
			End If
			If IsNull6(rNew.Fields("HoraGeracao").Value) Then
				HmHoraGeracao = ""
			Else
				HmHoraGeracao = rNew.Fields("HoraGeracao").Value
			End If
			If IsNull6(rNew.Fields("CodEmpresa").Value) Then
				HmCodEmpresa = ""
			Else
				HmCodEmpresa = rNew.Fields("CodEmpresa").Value
			End If
			If IsNull6(rNew.Fields("NroFilial").Value) Then
				HmNroFilial = 0
			Else
				' The column value is converted implicitly to Short, which Option Strict Off
				' allows. A value outside the Short range would raise an error, and the handler
				' reports it.
				HmNroFilial = rNew.Fields("NroFilial").Value
			End If
			If IsNull6(rNew.Fields("codLotacao").Value) Then
				HmcodLotacao = ""
			Else
				HmcodLotacao = rNew.Fields("codLotacao").Value
			End If
			If IsNull6(rNew.Fields("idChvLotacao").Value) Then
				HmidChvLotacao = ""
			Else
				HmidChvLotacao = rNew.Fields("idChvLotacao").Value
			End If
			If IsNull6(rNew.Fields("Operacao").Value) Then
				HmOperacao = ""
			Else
				HmOperacao = rNew.Fields("Operacao").Value
			End If
			If IsNull6(rNew.Fields("IndExportacao").Value) Then
				HmIndExportacao = ""
			Else
				HmIndExportacao = rNew.Fields("IndExportacao").Value
			End If
			If IsNull6(rNew.Fields("Exportado").Value) Then
				HmExportado = ""
			Else
				HmExportado = rNew.Fields("Exportado").Value
			End If
			If IsNull6(rNew.Fields("Evento").Value) Then
				HmEvento = ""
			Else
				HmEvento = rNew.Fields("Evento").Value
			End If
			If IsNull6(rNew.Fields("versao").Value) Then
				Hmversao = ""
			Else
				Hmversao = rNew.Fields("versao").Value
			End If
			If IsNull6(rNew.Fields("idEvento").Value) Then
				HmidEvento = ""
			Else
				HmidEvento = rNew.Fields("idEvento").Value
			End If
			If IsNull6(rNew.Fields("tpAmb").Value) Then
				HmtpAmb = 0
			Else
				HmtpAmb = rNew.Fields("tpAmb").Value
			End If
			If IsNull6(rNew.Fields("procEmi").Value) Then
				HmprocEmi = 0
			Else
				HmprocEmi = rNew.Fields("procEmi").Value
			End If
			If IsNull6(rNew.Fields("verProc").Value) Then
				HmverProc = ""
			Else
				HmverProc = rNew.Fields("verProc").Value
			End If
			If IsNull6(rNew.Fields("tpInscricao").Value) Then
				HmtpInscricao = 0
			Else
				HmtpInscricao = rNew.Fields("tpInscricao").Value
			End If
			If IsNull6(rNew.Fields("nrInscricao").Value) Then
				HmnrInscricao = ""
			Else
				HmnrInscricao = rNew.Fields("nrInscricao").Value
			End If
			If IsNull6(rNew.Fields("dtIniValidade").Value) Then
				HmdtIniValidade = ""
			Else
				HmdtIniValidade = rNew.Fields("dtIniValidade").Value
			End If
			If IsNull6(rNew.Fields("dtFimValidade").Value) Then
				HmdtFimValidade = ""
			Else
				HmdtFimValidade = rNew.Fields("dtFimValidade").Value
			End If
			If IsNull6(rNew.Fields("tpLotacao").Value) Then
				HmtpLotacao = 0
			Else
				HmtpLotacao = rNew.Fields("tpLotacao").Value
			End If
			If IsNull6(rNew.Fields("tpInscEstab").Value) Then
				HmtpInscEstab = ""
			Else
				HmtpInscEstab = rNew.Fields("tpInscEstab").Value
			End If
			If IsNull6(rNew.Fields("nrInscEstab").Value) Then
				HmnrInscEstab = ""
			Else
				HmnrInscEstab = rNew.Fields("nrInscEstab").Value
			End If
			If IsNull6(rNew.Fields("fpas").Value) Then
				Hmfpas = ""
			Else
				Hmfpas = rNew.Fields("fpas").Value
			End If
			If IsNull6(rNew.Fields("codTerceiros").Value) Then
				HmcodTerceiros = ""
			Else
				HmcodTerceiros = rNew.Fields("codTerceiros").Value
			End If
			If IsNull6(rNew.Fields("codTercsSusp").Value) Then
				HmcodTercSusp = ""
			Else
				HmcodTercSusp = rNew.Fields("codTercsSusp").Value
			End If
			If IsNull6(rNew.Fields("tpInscContratante").Value) Then
				HmtpInscContratante = ""
			Else
				HmtpInscContratante = rNew.Fields("tpInscContratante").Value
			End If
			If IsNull6(rNew.Fields("nrInscContratante").Value) Then
				HmnrInscContratante = ""
			Else
				HmnrInscContratante = rNew.Fields("nrInscContratante").Value
			End If
			If IsNull6(rNew.Fields("tpInscProprietario").Value) Then
				HmtpInscProprietario = ""
			Else
				HmtpInscProprietario = rNew.Fields("tpInscProprietario").Value
			End If
			If IsNull6(rNew.Fields("nrInscProprietario").Value) Then
				HmnrInscProprietario = ""
			Else
				HmnrInscProprietario = rNew.Fields("nrInscProprietario").Value
			End If
			If IsNull6(rNew.Fields("codProcJudTerc0").Value) Then
				HmcodProcJudTerc0 = ""
			Else
				HmcodProcJudTerc0 = rNew.Fields("codProcJudTerc0").Value
			End If
			If IsNull6(rNew.Fields("nrProcJud0").Value) Then
				HmnrProcJud0 = ""
			Else
				HmnrProcJud0 = rNew.Fields("nrProcJud0").Value
			End If
			If IsNull6(rNew.Fields("codSusp0").Value) Then
				HmcodSusp0 = ""
			Else
				HmcodSusp0 = rNew.Fields("codSusp0").Value
			End If
			If IsNull6(rNew.Fields("codProcJudTerc1").Value) Then
				HmcodProcJudTerc1 = ""
			Else
				HmcodProcJudTerc1 = rNew.Fields("codProcJudTerc1").Value
			End If
			If IsNull6(rNew.Fields("nrProcJud1").Value) Then
				HmnrProcJud1 = ""
			Else
				HmnrProcJud1 = rNew.Fields("nrProcJud1").Value
			End If
			If IsNull6(rNew.Fields("codSusp1").Value) Then
				HmcodSusp1 = ""
			Else
				HmcodSusp1 = rNew.Fields("codSusp1").Value
			End If
			If IsNull6(rNew.Fields("codProcJudTerc2").Value) Then
				HmcodProcJudTerc2 = ""
			Else
				HmcodProcJudTerc2 = rNew.Fields("codProcJudTerc2").Value
			End If
			If IsNull6(rNew.Fields("nrProcJud2").Value) Then
				HmnrProcJud2 = ""
			Else
				HmnrProcJud2 = rNew.Fields("nrProcJud2").Value
			End If
			If IsNull6(rNew.Fields("codSusp2").Value) Then
				HmcodSusp2 = ""
			Else
				HmcodSusp2 = rNew.Fields("codSusp2").Value
			End If
			If IsNull6(rNew.Fields("codProcJudTerc3").Value) Then
				HmcodProcJudTerc3 = ""
			Else
				HmcodProcJudTerc3 = rNew.Fields("codProcJudTerc3").Value
			End If
			If IsNull6(rNew.Fields("nrProcJud3").Value) Then
				HmnrProcJud3 = ""
			Else
				HmnrProcJud3 = rNew.Fields("nrProcJud3").Value
			End If
			If IsNull6(rNew.Fields("codSusp3").Value) Then
				HmcodSusp3 = ""
			Else
				HmcodSusp3 = rNew.Fields("codSusp3").Value
			End If
			If IsNull6(rNew.Fields("codProcJudTerc4").Value) Then
				HmcodProcJudTerc4 = ""
			Else
				HmcodProcJudTerc4 = rNew.Fields("codProcJudTerc4").Value
			End If
			If IsNull6(rNew.Fields("nrProcJud4").Value) Then
				HmnrProcJud4 = ""
			Else
				HmnrProcJud4 = rNew.Fields("nrProcJud4").Value
			End If
			If IsNull6(rNew.Fields("codSusp4").Value) Then
				HmcodSusp4 = ""
			Else
				HmcodSusp4 = rNew.Fields("codSusp4").Value
			End If
			If IsNull6(rNew.Fields("codProcJudTerc5").Value) Then
				HmcodProcJudTerc5 = ""
			Else
				HmcodProcJudTerc5 = rNew.Fields("codProcJudTerc5").Value
			End If
			If IsNull6(rNew.Fields("nrProcJud5").Value) Then
				HmnrProcJud5 = ""
			Else
				HmnrProcJud5 = rNew.Fields("nrProcJud5").Value
			End If
			If IsNull6(rNew.Fields("codSusp5").Value) Then
				HmcodSusp5 = ""
			Else
				HmcodSusp5 = rNew.Fields("codSusp5").Value
			End If
			If IsNull6(rNew.Fields("codProcJudTerc6").Value) Then
				HmcodProcJudTerc6 = ""
			Else
				HmcodProcJudTerc6 = rNew.Fields("codProcJudTerc6").Value
			End If
			If IsNull6(rNew.Fields("nrProcJud6").Value) Then
				HmnrProcJud6 = ""
			Else
				HmnrProcJud6 = rNew.Fields("nrProcJud6").Value
			End If
			If IsNull6(rNew.Fields("codSusp6").Value) Then
				HmcodSusp6 = ""
			Else
				HmcodSusp6 = rNew.Fields("codSusp6").Value
			End If
			If IsNull6(rNew.Fields("codProcJudTerc7").Value) Then
				HmcodProcJudTerc7 = ""
			Else
				HmcodProcJudTerc7 = rNew.Fields("codProcJudTerc7").Value
			End If
			If IsNull6(rNew.Fields("nrProcJud7").Value) Then
				HmnrProcJud7 = ""
			Else
				HmnrProcJud7 = rNew.Fields("nrProcJud7").Value
			End If
			If IsNull6(rNew.Fields("codSusp7").Value) Then
				HmcodSusp7 = ""
			Else
				HmcodSusp7 = rNew.Fields("codSusp7").Value
			End If
			If IsNull6(rNew.Fields("codProcJudTerc8").Value) Then
				HmcodProcJudTerc8 = ""
			Else
				HmcodProcJudTerc8 = rNew.Fields("codProcJudTerc8").Value
			End If
			If IsNull6(rNew.Fields("nrProcJud8").Value) Then
				HmnrProcJud8 = ""
			Else
				HmnrProcJud8 = rNew.Fields("nrProcJud8").Value
			End If
			If IsNull6(rNew.Fields("codSusp8").Value) Then
				HmcodSusp8 = ""
			Else
				HmcodSusp8 = rNew.Fields("codSusp8").Value
			End If
			If IsNull6(rNew.Fields("codProcJudTerc9").Value) Then
				HmcodProcJudTerc9 = ""
			Else
				HmcodProcJudTerc9 = rNew.Fields("codProcJudTerc9").Value
			End If
			If IsNull6(rNew.Fields("nrProcJud9").Value) Then
				HmnrProcJud9 = ""
			Else
				HmnrProcJud9 = rNew.Fields("nrProcJud9").Value
			End If
			If IsNull6(rNew.Fields("codSusp9").Value) Then
				HmcodSusp9 = ""
			Else
				HmcodSusp9 = rNew.Fields("codSusp9").Value
			End If
			If IsNull6(rNew.Fields("nroRecibo").Value) Then
				HmnroRecibo = ""
			Else
				HmnroRecibo = rNew.Fields("nroRecibo").Value
			End If
			If IsNull6(rNew.Fields("dtIniNovaValidadeAlt").Value) Then
				HmdtIniNovaValidadeAlt = ""
			Else
				HmdtIniNovaValidadeAlt = rNew.Fields("dtIniNovaValidadeAlt").Value
			End If
			If IsNull6(rNew.Fields("dtFimNovaValidadeAlt").Value) Then
				HmdtFimNovaValidadeAlt = ""
			Else
				HmdtFimNovaValidadeAlt = rNew.Fields("dtFimNovaValidadeAlt").Value
			End If
			If IsNull6(rNew.Fields("ChaveAlteracao").Value) Then
				HmChaveAlteracao = ""
			Else
				HmChaveAlteracao = rNew.Fields("ChaveAlteracao").Value
			End If
			' True is set only after every column has been copied, so an error partway through the
			' copy leaves the result False.
			BuscaChaveHistorico = True
		End If
Sai: 

		' The Sai block runs on every path after the query, including after errors, so the local
		' recordset is closed and released each time.
		FechaRecordset(rNew)
        rNew = Nothing

		Exit Function

' An error is shown and then resumes at Sai, so the function returns False unless it had already
' reached True.
RefazSet: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChaveHistorico")
		Resume Sai
		Resume 

	End Function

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

    Public Property dtIniValidade() As String
        Get
            dtIniValidade = mdtIniValidade
        End Get
        Set(ByVal Value As String)
            mdtIniValidade = Value
        End Set
    End Property

    Public Property dtFimValidade() As String
        Get
            dtFimValidade = mdtFimValidade
        End Get
        Set(ByVal Value As String)
            mdtFimValidade = Value
        End Set
    End Property

    Public Property tpLotacao() As Short
        Get
            tpLotacao = mtpLotacao
        End Get
        Set(ByVal Value As Short)
            mtpLotacao = Value
        End Set
    End Property

    Public Property tpInscEstab() As String
        Get
            tpInscEstab = mtpInscEstab
        End Get
        Set(ByVal Value As String)
            mtpInscEstab = Value
        End Set
    End Property

    Public Property nrInscEstab() As String
        Get
            nrInscEstab = mnrInscEstab
        End Get
        Set(ByVal Value As String)
            mnrInscEstab = Value
        End Set
    End Property

    Public Property fpas() As String
        Get
            fpas = mfpas
        End Get
        Set(ByVal Value As String)
            mfpas = Value
        End Set
    End Property

    Public Property codTerceiros() As String
        Get
            codTerceiros = mcodTerceiros
        End Get
        Set(ByVal Value As String)
            mcodTerceiros = Value
        End Set
    End Property

    Public Property codTercsSusp() As String
        Get
            codTercsSusp = mcodTercsSusp
        End Get
        Set(ByVal Value As String)
            mcodTercsSusp = Value
        End Set
    End Property

    Public Property codProcJudTerc0() As String
        Get
            codProcJudTerc0 = mcodProcJudTerc0
        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc0 = Value
        End Set
    End Property

    Public Property nrProcJud0() As String
        Get
            nrProcJud0 = mnrProcJud0
        End Get
        Set(ByVal Value As String)
            mnrProcJud0 = Value
        End Set
    End Property

    Public Property codSusp0() As String
        Get
            codSusp0 = mcodSusp0
        End Get
        Set(ByVal Value As String)
            mcodSusp0 = Value
        End Set
    End Property

    Public Property codProcJudTerc1() As String
        Get
            codProcJudTerc1 = mcodProcJudTerc1
        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc1 = Value
        End Set
    End Property

    Public Property nrProcJud1() As String
        Get
            nrProcJud1 = mnrProcJud1
        End Get
        Set(ByVal Value As String)
            mnrProcJud1 = Value
        End Set
    End Property

    Public Property codSusp1() As String
        Get
            codSusp1 = mcodSusp1
        End Get
        Set(ByVal Value As String)
            mcodSusp1 = Value
        End Set
    End Property

    Public Property codProcJudTerc2() As String
        Get
            codProcJudTerc2 = mcodProcJudTerc2
        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc2 = Value
        End Set
    End Property

    Public Property nrProcJud2() As String
        Get
            nrProcJud2 = mnrProcJud2
        End Get
        Set(ByVal Value As String)
            mnrProcJud2 = Value
        End Set
    End Property

    Public Property codSusp2() As String
        Get
            codSusp2 = mcodSusp2
        End Get
        Set(ByVal Value As String)
            mcodSusp2 = Value
        End Set
    End Property

    Public Property codProcJudTerc3() As String
        Get
            codProcJudTerc3 = mcodProcJudTerc3
        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc3 = Value
        End Set
    End Property

    Public Property nrProcJud3() As String
        Get
            nrProcJud3 = mnrProcJud3
        End Get
        Set(ByVal Value As String)
            mnrProcJud3 = Value
        End Set
    End Property

    Public Property codSusp3() As String
        Get
            codSusp3 = mcodSusp3
        End Get
        Set(ByVal Value As String)
            mcodSusp3 = Value
        End Set
    End Property

    Public Property codProcJudTerc4() As String
        Get
            codProcJudTerc4 = mcodProcJudTerc4
        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc4 = Value
        End Set
    End Property

    Public Property nrProcJud4() As String
        Get
            nrProcJud4 = mnrProcJud4
        End Get
        Set(ByVal Value As String)
            mnrProcJud4 = Value
        End Set
    End Property

    Public Property codSusp4() As String
        Get
            codSusp4 = mcodSusp4
        End Get
        Set(ByVal Value As String)
            mcodSusp4 = Value
        End Set
    End Property

    Public Property codProcJudTerc5() As String
        Get
            codProcJudTerc5 = mcodProcJudTerc5
        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc5 = Value
        End Set
    End Property

    Public Property nrProcJud5() As String
        Get
            nrProcJud5 = mnrProcJud5
        End Get
        Set(ByVal Value As String)
            mnrProcJud5 = Value
        End Set
    End Property

    Public Property codSusp5() As String
        Get
            codSusp5 = mcodSusp5
        End Get
        Set(ByVal Value As String)
            mcodSusp5 = Value
        End Set
    End Property

    Public Property codProcJudTerc6() As String
        Get
            codProcJudTerc6 = mcodProcJudTerc6
        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc6 = Value
        End Set
    End Property

    Public Property nrProcJud6() As String
        Get
            nrProcJud6 = mnrProcJud6
        End Get
        Set(ByVal Value As String)
            mnrProcJud6 = Value
        End Set
    End Property

    Public Property codSusp6() As String
        Get
            codSusp6 = mcodSusp6
        End Get
        Set(ByVal Value As String)
            mcodSusp6 = Value
        End Set
    End Property

    Public Property codProcJudTerc7() As String
        Get
            codProcJudTerc7 = mcodProcJudTerc7
        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc7 = Value
        End Set
    End Property

    Public Property nrProcJud7() As String
        Get
            nrProcJud7 = mnrProcJud7
        End Get
        Set(ByVal Value As String)
            mnrProcJud7 = Value
        End Set
    End Property

    Public Property codSusp7() As String
        Get
            codSusp7 = mcodSusp7
        End Get
        Set(ByVal Value As String)
            mcodSusp7 = Value
        End Set
    End Property

    Public Property codProcJudTerc8() As String
        Get
            codProcJudTerc8 = mcodProcJudTerc8
        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc8 = Value
        End Set
    End Property

    Public Property nrProcJud8() As String
        Get
            nrProcJud8 = mnrProcJud8
        End Get
        Set(ByVal Value As String)
            mnrProcJud8 = Value
        End Set
    End Property

    Public Property codSusp8() As String
        Get
            codSusp8 = mcodSusp8
        End Get
        Set(ByVal Value As String)
            mcodSusp8 = Value
        End Set
    End Property

    Public Property codProcJudTerc9() As String
        Get
            codProcJudTerc9 = mcodProcJudTerc9
        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc9 = Value
        End Set
    End Property

    Public Property nrProcJud9() As String
        Get
            nrProcJud9 = mnrProcJud9
        End Get
        Set(ByVal Value As String)
            mnrProcJud9 = Value
        End Set
    End Property

    Public Property codSusp9() As String
        Get
            codSusp9 = mcodSusp9
        End Get
        Set(ByVal Value As String)
            mcodSusp9 = Value
        End Set
    End Property

    Public Property tpInscContratante() As String
        Get
            tpInscContratante = mtpInscContratante
        End Get
        Set(ByVal Value As String)
            mtpInscContratante = Value
        End Set
    End Property

    Public Property nrInscContratante() As String
        Get
            nrInscContratante = mnrInscContratante
        End Get
        Set(ByVal Value As String)
            mnrInscContratante = Value
        End Set
    End Property

    Public Property tpInscProprietario() As String
        Get
            tpInscProprietario = mtpInscProprietario
        End Get
        Set(ByVal Value As String)
            mtpInscProprietario = Value
        End Set
    End Property

    Public Property nrInscProprietario() As String
        Get
            nrInscProprietario = mnrInscProprietario
        End Get
        Set(ByVal Value As String)
            mnrInscProprietario = Value
        End Set
    End Property

    Public Property nroRecibo() As String
        Get
            nroRecibo = mnroRecibo
        End Get
        Set(ByVal Value As String)
            mnroRecibo = Value
        End Set
    End Property

    Public Property dtIniNovaValidadeAlt() As String
        Get
            dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
        End Get
        Set(ByVal Value As String)
            mdtIniNovaValidadeAlt = Value
        End Set
    End Property

    Public Property dtFimNovaValidadeAlt() As String
        Get
            dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
        End Get
        Set(ByVal Value As String)
            mdtFimNovaValidadeAlt = Value
        End Set
    End Property

    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property

	''' <summary>
	''' The getter returns the stored reference. Besides storing the connection, the setter also
	''' switches mTotalSet to True.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Because of this line, setting BDConexao after TotalSet(False) silently switches
			' MontaSet back to returning all rows of the generation.
			mTotalSet = True
		End Set
	End Property

	'Retorno do metodo
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	'Propriedades de WO
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property

	''' <summary>
	''' This stores the database kind used by the guards in every query method and by the receipt
	''' filter in BuscaChaveHistorico. Until it is set, mTipoBanco stays at -1 and every query is
	''' refused.
	''' </summary>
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
	''' This opens the cursor for a generation, identified by DataGeracao, HoraGeracao, CodEmpresa
	''' and NroFilial, and copies its first row into the fields. mTotalSet selects either the single
	''' row of the current lotação key or all rows. On success Retorno is 0 and LeProximo can walk
	''' the remaining rows; an empty result gives Retorno 1, and a failure gives 2.
	''' </summary>
	Public Sub MontaSet()

		On Error GoTo RefazSet

		Dim sSQL As String

        sSQL = ""

		' These guards set Retorno to 2 besides showing the error, since this method has no return
		' value.
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002,  , vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020,  , vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		'Registra controle para o RDS não se afogar
		mDset = Nothing
		' The old cursor reference is cleared before the new query. The object created here is
		' replaced a few lines below by the recordset that Execute returns.
		mDset = New ADODB.Recordset

		sSQL = "SELECT * FROM " & "ESO_S1020_TAB_LOTACAO"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' NroFilial is part of the filter in both modes, so one call never crosses branches.
		sSQL = sSQL & " AND NroFilial = %" & mNroFilial

		' With mTotalSet False the query also matches codLotacao, idChvLotacao and Operacao and so
		' yields at most the rows of one key. With mTotalSet True the three columns are dropped
		' and used as sort order instead. For example, a generation with lotações A and B on
		' branch 1 returns both rows, A first, when mTotalSet is True.
		If Not mTotalSet Then
			sSQL = sSQL & " AND codLotacao =$[" & mcodLotacao & "]"
			sSQL = sSQL & " AND idChvLotacao =$[" & midChvLotacao & "]"
			sSQL = sSQL & " AND Operacao =$[" & mOperacao & "]"
		Else
			sSQL = sSQL & " Order By codLotacao, idChvLotacao ASC, Operacao ASC"
		End If

		'Constroi o SELECT básico conforme parametros oriundos
		'da aplicação
		With oSQL
			If Not .CR_Traduz(sSQL, False) Then
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet")
				mRetorno = 2
				Exit Sub
			End If

			'Executa comando SELECT preparado e concluido (criterios WHERE) e atribui a mDset
			Me.mDset = mCnx.Execute(.CR_SQLGerado)
		End With

		' Retorno becomes 1 when nothing matches. Otherwise sMoveDados copies the first row and
		' sets Retorno to 0, or to 2 if a column read fails.
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If

		Exit Sub

' A runtime error shows the message, sets Retorno to 2 and ends the routine, which leaves mDset in
' whatever state it reached.
RefazSet: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet")
		mRetorno = 2

	End Sub

	''' <summary>
	''' This checks whether a row already exists for the full key of the current fields: date, hour,
	''' company, lotação, idChvLotacao and operation. It records the answer in mChaveExiste and
	''' marks the check as done in mBuscaChave. It must run before Salva. It returns True only when
	''' the row exists and the query succeeded.
	''' </summary>
	Public Function BuscaChave() As Boolean

		On Error GoTo RefazSet

		Dim sSQL As String
		Dim rNew As ADODB.Recordset
		sSQL = ""

		'Inicialização de propriedades
		mBuscaChave = False
		' The flag is cleared before any check, so an early exit leaves Salva blocked until a
		' later lookup succeeds.
		BuscaChave = mBuscaChave

		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002,  , vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If

		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020,  , vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If

		sSQL = "SELECT * FROM " & "ESO_S1020_TAB_LOTACAO"
		sSQL = sSQL & " WHERE "

		' NroFilial is not in this key, while the UPDATE in Salva adds it to its WHERE. A row on
		' another branch with the same other key values therefore counts as existing here.
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND codLotacao =$[" & mcodLotacao & "]"
		sSQL = sSQL & " AND idChvLotacao =$[" & midChvLotacao & "]"
		sSQL = sSQL & " AND Operacao =$[" & mOperacao & "]"

		'Constroi o SELECT básico conforme parametros oriundos
		'da aplicação
		With oSQL
			If Not .CR_Traduz(sSQL, False) Then
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: BuscaChave")
				GoTo Sai
			End If

			'Executa comando SELECT preparado e concluido (criterios WHERE) e atribui a rNew
			rNew = mCnx.Execute(.CR_SQLGerado)
		End With

		' Only the presence of a row matters. Nothing is copied, so the current fields remain the
		' values the caller set.
		If rNew.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If

		' This is reached only after the query ran, whether it found a row or not, so Salva can
		' trust mChaveExiste from here on.
		mBuscaChave = True

Sai: 

		' The Sai block is shared by the success path, the translation failure and the error
		' handler, so the recordset is closed on each of them.
		FechaRecordset(rNew)
		rNew = Nothing

		Exit Function

RefazSet: 
		' After an error, both the flag and the result are forced back to False, so Salva will
		' refuse to run until the lookup is repeated.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave")
		mBuscaChave = False
		BuscaChave = False
		Resume Sai

	End Function


	''' <summary>
	''' This writes the current fields to the table. pModo 1 asks for an INSERT, and any other value
	''' asks for an UPDATE of the row with the same key. The request must agree with what the last
	''' BuscaChave or MontaSetID found. Retorno is 0 after the command ran and 2 on any refusal or
	''' failure.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)

		On Error GoTo RefazGrv

		Dim sSQL As String
        sSQL = ""

		' Without a completed lookup, Salva refuses to write and sets Retorno to 2.
		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(1024,  , vbCritical, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		Dim iModo As Short
		' The mode is checked against the lookup result. Key missing with pModo 1 gives INSERT.
		' Key present with pModo 0 or 2 gives UPDATE. Key present with pModo 1 is refused with
		' error 15, and key missing with pModo 0 is refused with error 45. In both refused cases
		' nothing is executed and Retorno is 2.
		If Not mChaveExiste Then
			If pModo = 1 Then
				iModo = 1
			Else
				Call oErr.CR_ExibeErros(45,  , vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo <> 1 Then
				iModo = 0
			Else
				Call oErr.CR_ExibeErros(15,  , vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End If

' This is the restart point for the retry offered by the error handler, so the SQL is rebuilt from
' the current fields each time.
Grava: 
		If iModo = 1 Then

			' The column list and the VALUES list below must stay in the same order and have the
			' same count, since values are matched to columns only by position.
			sSQL = "INSERT INTO " & "ESO_S1020_TAB_LOTACAO("

			sSQL = sSQL & "DataGeracao,"
			sSQL = sSQL & "HoraGeracao,"
			sSQL = sSQL & "CodEmpresa,"
			sSQL = sSQL & "NroFilial,"
			sSQL = sSQL & "codLotacao,"
			sSQL = sSQL & "idChvLotacao,"
			sSQL = sSQL & "Operacao,"
			sSQL = sSQL & "IndExportacao,"
			sSQL = sSQL & "Exportado,"
			sSQL = sSQL & "Evento,"
			sSQL = sSQL & "versao,"
			sSQL = sSQL & "idEvento,"
			sSQL = sSQL & "tpAmb,"
			sSQL = sSQL & "procEmi,"
			sSQL = sSQL & "verProc,"
			sSQL = sSQL & "tpInscricao,"
			sSQL = sSQL & "nrInscricao,"
			sSQL = sSQL & "dtIniValidade,"
			sSQL = sSQL & "dtFimValidade,"
			sSQL = sSQL & "tpLotacao,"
			sSQL = sSQL & "tpInscEstab,"
			sSQL = sSQL & "nrInscEstab,"
			sSQL = sSQL & "fpas,"
			sSQL = sSQL & "codTerceiros,"
			sSQL = sSQL & "codTercsSusp,"
			sSQL = sSQL & "codProcJudTerc0,"
			sSQL = sSQL & "nrProcJud0,"
			sSQL = sSQL & "codSusp0,"
			sSQL = sSQL & "codProcJudTerc1,"
			sSQL = sSQL & "nrProcJud1,"
			sSQL = sSQL & "codSusp1,"
			sSQL = sSQL & "codProcJudTerc2,"
			sSQL = sSQL & "nrProcJud2,"
			sSQL = sSQL & "codSusp2,"
			sSQL = sSQL & "codProcJudTerc3,"
			sSQL = sSQL & "nrProcJud3,"
			sSQL = sSQL & "codSusp3,"
			sSQL = sSQL & "codProcJudTerc4,"
			sSQL = sSQL & "nrProcJud4,"
			sSQL = sSQL & "codSusp4,"
			sSQL = sSQL & "codProcJudTerc5,"
			sSQL = sSQL & "nrProcJud5,"
			sSQL = sSQL & "codSusp5,"
			sSQL = sSQL & "codProcJudTerc6,"
			sSQL = sSQL & "nrProcJud6,"
			sSQL = sSQL & "codSusp6,"
			sSQL = sSQL & "codProcJudTerc7,"
			sSQL = sSQL & "nrProcJud7,"
			sSQL = sSQL & "codSusp7,"
			sSQL = sSQL & "codProcJudTerc8,"
			sSQL = sSQL & "nrProcJud8,"
			sSQL = sSQL & "codSusp8,"
			sSQL = sSQL & "codProcJudTerc9,"
			sSQL = sSQL & "nrProcJud9,"
			sSQL = sSQL & "codSusp9,"
			sSQL = sSQL & "tpInscContratante,"
			sSQL = sSQL & "nrInscContratante,"
			sSQL = sSQL & "tpInscProprietario,"
			sSQL = sSQL & "nrInscProprietario,"
			sSQL = sSQL & "nroRecibo,"
			sSQL = sSQL & "dtIniNovaValidadeAlt,"
			sSQL = sSQL & "dtFimNovaValidadeAlt,"
			sSQL = sSQL & "ChaveAlteracao)"
			sSQL = sSQL & " VALUES ("
			' A blank DataGeracao is written as NULL. Every other text column is always sent as a
			' $[..] literal, so an empty field is stored as the translated form of an empty string
			' rather than as NULL. The Short fields are sent with the % marker.
			If Trim(Me.mDataGeracao) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mDataGeracao & ","
			End If
			sSQL = sSQL & "$[" & mHoraGeracao & "],"
			sSQL = sSQL & "$[" & mCodEmpresa & "],"
			sSQL = sSQL & "%" & mNroFilial & ","
			sSQL = sSQL & "$[" & mcodLotacao & "],"
			sSQL = sSQL & "$[" & midChvLotacao & "],"
			sSQL = sSQL & "$[" & mOperacao & "],"
			sSQL = sSQL & "$[" & mIndExportacao & "],"
			sSQL = sSQL & "$[" & mExportado & "],"
			sSQL = sSQL & "$[" & mEvento & "],"
			sSQL = sSQL & "$[" & mversao & "],"
			sSQL = sSQL & "$[" & midEvento & "],"
			sSQL = sSQL & "%" & mtpAmb & ","
			sSQL = sSQL & "%" & mprocEmi & ","
			sSQL = sSQL & "$[" & mverProc & "],"
			sSQL = sSQL & "%" & mtpInscricao & ","
			sSQL = sSQL & "$[" & mnrInscricao & "],"
			sSQL = sSQL & "$[" & mdtIniValidade & "],"
			sSQL = sSQL & "$[" & mdtFimValidade & "],"
			sSQL = sSQL & "%" & mtpLotacao & ","
			sSQL = sSQL & "$[" & mtpInscEstab & "],"
			sSQL = sSQL & "$[" & mnrInscEstab & "],"
			sSQL = sSQL & "$[" & mfpas & "],"
			sSQL = sSQL & "$[" & mcodTerceiros & "],"
			sSQL = sSQL & "$[" & mcodTercsSusp & "],"
			sSQL = sSQL & "$[" & mcodProcJudTerc0 & "],"
			sSQL = sSQL & "$[" & mnrProcJud0 & "],"
			sSQL = sSQL & "$[" & mcodSusp0 & "],"
			sSQL = sSQL & "$[" & mcodProcJudTerc1 & "],"
			sSQL = sSQL & "$[" & mnrProcJud1 & "],"
			sSQL = sSQL & "$[" & mcodSusp1 & "],"
			sSQL = sSQL & "$[" & mcodProcJudTerc2 & "],"
			sSQL = sSQL & "$[" & mnrProcJud2 & "],"
			sSQL = sSQL & "$[" & mcodSusp2 & "],"
			sSQL = sSQL & "$[" & mcodProcJudTerc3 & "],"
			sSQL = sSQL & "$[" & mnrProcJud3 & "],"
			sSQL = sSQL & "$[" & mcodSusp3 & "],"
			sSQL = sSQL & "$[" & mcodProcJudTerc4 & "],"
			sSQL = sSQL & "$[" & mnrProcJud4 & "],"
			sSQL = sSQL & "$[" & mcodSusp4 & "],"
			sSQL = sSQL & "$[" & mcodProcJudTerc5 & "],"
			sSQL = sSQL & "$[" & mnrProcJud5 & "],"
			sSQL = sSQL & "$[" & mcodSusp5 & "],"
			sSQL = sSQL & "$[" & mcodProcJudTerc6 & "],"
			sSQL = sSQL & "$[" & mnrProcJud6 & "],"
			sSQL = sSQL & "$[" & mcodSusp6 & "],"
			sSQL = sSQL & "$[" & mcodProcJudTerc7 & "],"
			sSQL = sSQL & "$[" & mnrProcJud7 & "],"
			sSQL = sSQL & "$[" & mcodSusp7 & "],"
			sSQL = sSQL & "$[" & mcodProcJudTerc8 & "],"
			sSQL = sSQL & "$[" & mnrProcJud8 & "],"
			sSQL = sSQL & "$[" & mcodSusp8 & "],"
			sSQL = sSQL & "$[" & mcodProcJudTerc9 & "],"
			sSQL = sSQL & "$[" & mnrProcJud9 & "],"
			sSQL = sSQL & "$[" & mcodSusp9 & "],"
			sSQL = sSQL & "$[" & mtpInscContratante & "],"
			sSQL = sSQL & "$[" & mnrInscContratante & "],"
			sSQL = sSQL & "$[" & mtpInscProprietario & "],"
			sSQL = sSQL & "$[" & mnrInscProprietario & "],"
			sSQL = sSQL & "$[" & mnroRecibo & "],"
			sSQL = sSQL & "$[" & mdtIniNovaValidadeAlt & "],"
			sSQL = sSQL & "$[" & mdtFimNovaValidadeAlt & "],"
			sSQL = sSQL & "$[" & mChaveAlteracao & "])"

		Else

			' The UPDATE rewrites every non-key column from the current fields. The key columns
			' appear only in the WHERE, and there NroFilial is included, so the change is limited
			' to the current row of one branch.
			sSQL = "UPDATE " & "ESO_S1020_TAB_LOTACAO" & " SET "
			sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
			sSQL = sSQL & "Exportado =$[" & mExportado & "],"
			sSQL = sSQL & "Evento =$[" & mEvento & "],"
			sSQL = sSQL & "versao =$[" & mversao & "],"
			sSQL = sSQL & "idEvento =$[" & midEvento & "],"
			sSQL = sSQL & "tpAmb = %" & mtpAmb & ","
			sSQL = sSQL & "procEmi = %" & mprocEmi & ","
			sSQL = sSQL & "verProc =$[" & mverProc & "],"
			sSQL = sSQL & "tpInscricao = %" & mtpInscricao & ","
			sSQL = sSQL & "nrInscricao =$[" & mnrInscricao & "],"
			sSQL = sSQL & "dtIniValidade =$[" & mdtIniValidade & "],"
			sSQL = sSQL & "dtFimValidade =$[" & mdtFimValidade & "],"
			sSQL = sSQL & "tpLotacao = %" & mtpLotacao & ","
			sSQL = sSQL & "tpInscEstab =$[" & mtpInscEstab & "],"
			sSQL = sSQL & "nrInscEstab =$[" & mnrInscEstab & "],"
			sSQL = sSQL & "fpas =$[" & mfpas & "],"
			sSQL = sSQL & "codTerceiros =$[" & mcodTerceiros & "],"
			sSQL = sSQL & "codTercsSusp =$[" & mcodTercsSusp & "],"
			sSQL = sSQL & "codProcJudTerc0 =$[" & mcodProcJudTerc0 & "],"
			sSQL = sSQL & "nrProcJud0 =$[" & mnrProcJud0 & "],"
			sSQL = sSQL & "codSusp0 =$[" & mcodSusp0 & "],"
			sSQL = sSQL & "codProcJudTerc1 =$[" & mcodProcJudTerc1 & "],"
			sSQL = sSQL & "nrProcJud1 =$[" & mnrProcJud1 & "],"
			sSQL = sSQL & "codSusp1 =$[" & mcodSusp1 & "],"
			sSQL = sSQL & "codProcJudTerc2 =$[" & mcodProcJudTerc2 & "],"
			sSQL = sSQL & "nrProcJud2 =$[" & mnrProcJud2 & "],"
			sSQL = sSQL & "codSusp2 =$[" & mcodSusp2 & "],"
			sSQL = sSQL & "codProcJudTerc3 =$[" & mcodProcJudTerc3 & "],"
			sSQL = sSQL & "nrProcJud3 =$[" & mnrProcJud3 & "],"
			sSQL = sSQL & "codSusp3 =$[" & mcodSusp3 & "],"
			sSQL = sSQL & "codProcJudTerc4 =$[" & mcodProcJudTerc4 & "],"
			sSQL = sSQL & "nrProcJud4 =$[" & mnrProcJud4 & "],"
			sSQL = sSQL & "codSusp4 =$[" & mcodSusp4 & "],"
			sSQL = sSQL & "codProcJudTerc5 =$[" & mcodProcJudTerc5 & "],"
			sSQL = sSQL & "nrProcJud5 =$[" & mnrProcJud5 & "],"
			sSQL = sSQL & "codSusp5 =$[" & mcodSusp5 & "],"
			sSQL = sSQL & "codProcJudTerc6 =$[" & mcodProcJudTerc6 & "],"
			sSQL = sSQL & "nrProcJud6 =$[" & mnrProcJud6 & "],"
			sSQL = sSQL & "codSusp6 =$[" & mcodSusp6 & "],"
			sSQL = sSQL & "codProcJudTerc7 =$[" & mcodProcJudTerc7 & "],"
			sSQL = sSQL & "nrProcJud7 =$[" & mnrProcJud7 & "],"
			sSQL = sSQL & "codSusp7 =$[" & mcodSusp7 & "],"
			sSQL = sSQL & "codProcJudTerc8 =$[" & mcodProcJudTerc8 & "],"
			sSQL = sSQL & "nrProcJud8 =$[" & mnrProcJud8 & "],"
			sSQL = sSQL & "codSusp8 =$[" & mcodSusp8 & "],"
			sSQL = sSQL & "codProcJudTerc9 =$[" & mcodProcJudTerc9 & "],"
			sSQL = sSQL & "nrProcJud9 =$[" & mnrProcJud9 & "],"
			sSQL = sSQL & "codSusp9 =$[" & mcodSusp9 & "],"
			sSQL = sSQL & "tpInscContratante =$[" & mtpInscContratante & "],"
			sSQL = sSQL & "nrInscContratante =$[" & mnrInscContratante & "],"
			sSQL = sSQL & "tpInscProprietario =$[" & mtpInscProprietario & "],"
			sSQL = sSQL & "nrInscProprietario =$[" & mnrInscProprietario & "],"
			sSQL = sSQL & "nroRecibo =$[" & mnroRecibo & "],"
			sSQL = sSQL & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
			sSQL = sSQL & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
			sSQL = sSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & mDataGeracao
			sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sSQL = sSQL & " AND NroFilial = %" & mNroFilial
			sSQL = sSQL & " AND codLotacao =$[" & mcodLotacao & "]"
			sSQL = sSQL & " AND idChvLotacao =$[" & midChvLotacao & "]"
			sSQL = sSQL & " AND Operacao =$[" & mOperacao & "]"

		End If

		'Aplica nome fisico do banco e usuário conforme
		'compatibilidade
		With oSQL
			If Not .CR_Traduz(sSQL, False) Then
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Salva")
				mRetorno = 2
				Exit Sub
			End If

			' Option 129 is adCmdText plus adExecuteNoRecords. The text is run as a command, and
			' no recordset is built for the INSERT or UPDATE.
			mCnx.Execute(.CR_SQLGerado,  , 129)
		End With

		' 0 means only that the command ran without raising an error. An UPDATE whose WHERE
		' matched no row still ends here with 0.
		mRetorno = 0

Sai: 

		Exit Sub

RefazGrv: 

		' When the user chooses Retry in the error dialog, execution jumps back to Grava and both
		' builds and executes the statement again. Any other answer leaves Retorno at 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva") = vbRetry Then
			Resume Grava
		End If
		mRetorno = 2
		Resume Sai
	End Sub


	''' <summary>
	''' This copies the current row of mDset into every m* field. MontaSet, MontaSetID,
	''' BuscaRegHistorico and LeProximo call it after positioning the cursor. It sets Retorno to 1
	''' when there is no cursor or no current row, to 0 after a full copy, and to 2 when a column
	''' read or conversion fails. In that last case the fields copied before the error keep their
	''' new values.
	''' </summary>
	Private Sub sMoveDados()

		On Error GoTo RefazMove

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		' Each column follows the same pattern: when IsNull6 returns True the field gets "" (or 0
		' for the Short fields). The column names must exist in the result, since every query here
		' uses SELECT *.
		If IsNull6(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		If IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		If IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		If IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			' The implicit conversion to Short raises an error, and therefore Retorno 2, when the
			' stored value does not fit in a Short.
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		If IsNull6(mDset.Fields("codLotacao").Value) Then
			mcodLotacao = ""
		Else
			mcodLotacao = mDset.Fields("codLotacao").Value
		End If
		If IsNull6(mDset.Fields("idChvLotacao").Value) Then
			midChvLotacao = ""
		Else
			midChvLotacao = mDset.Fields("idChvLotacao").Value
		End If
		If IsNull6(mDset.Fields("Operacao").Value) Then
			mOperacao = ""
		Else
			mOperacao = mDset.Fields("Operacao").Value
		End If
		If IsNull6(mDset.Fields("IndExportacao").Value) Then
			mIndExportacao = ""
		Else
			mIndExportacao = mDset.Fields("IndExportacao").Value
		End If
		If IsNull6(mDset.Fields("Exportado").Value) Then
			mExportado = ""
		Else
			mExportado = mDset.Fields("Exportado").Value
		End If
		If IsNull6(mDset.Fields("Evento").Value) Then
			mEvento = ""
		Else
			mEvento = mDset.Fields("Evento").Value
		End If
		If IsNull6(mDset.Fields("versao").Value) Then
			mversao = ""
		Else
			mversao = mDset.Fields("versao").Value
		End If
		If IsNull6(mDset.Fields("idEvento").Value) Then
			midEvento = ""
		Else
			midEvento = mDset.Fields("idEvento").Value
		End If
		If IsNull6(mDset.Fields("tpAmb").Value) Then
			mtpAmb = 0
		Else
			mtpAmb = mDset.Fields("tpAmb").Value
		End If
		If IsNull6(mDset.Fields("procEmi").Value) Then
			mprocEmi = 0
		Else
			mprocEmi = mDset.Fields("procEmi").Value
		End If
		If IsNull6(mDset.Fields("verProc").Value) Then
			mverProc = ""
		Else
			mverProc = mDset.Fields("verProc").Value
		End If
		If IsNull6(mDset.Fields("tpInscricao").Value) Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If
		If IsNull6(mDset.Fields("nrInscricao").Value) Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If
		If IsNull6(mDset.Fields("dtIniValidade").Value) Then
			mdtIniValidade = ""
		Else
			' The validity dates go into String fields, so whatever the column type, the value is
			' converted to text here. Salva later writes it back as a $[..] literal.
			mdtIniValidade = mDset.Fields("dtIniValidade").Value
		End If
		If IsNull6(mDset.Fields("dtFimValidade").Value) Then
			mdtFimValidade = ""
		Else
			mdtFimValidade = mDset.Fields("dtFimValidade").Value
		End If
		If IsNull6(mDset.Fields("tpLotacao").Value) Then
			mtpLotacao = 0
		Else
			mtpLotacao = mDset.Fields("tpLotacao").Value
		End If
		If IsNull6(mDset.Fields("tpInscEstab").Value) Then
			mtpInscEstab = ""
		Else
			mtpInscEstab = mDset.Fields("tpInscEstab").Value
		End If
		If IsNull6(mDset.Fields("nrInscEstab").Value) Then
			mnrInscEstab = ""
		Else
			mnrInscEstab = mDset.Fields("nrInscEstab").Value
		End If
		If IsNull6(mDset.Fields("fpas").Value) Then
			mfpas = ""
		Else
			mfpas = mDset.Fields("fpas").Value
		End If
		If IsNull6(mDset.Fields("codTerceiros").Value) Then
			mcodTerceiros = ""
		Else
			mcodTerceiros = mDset.Fields("codTerceiros").Value
		End If
		If IsNull6(mDset.Fields("codTercsSusp").Value) Then
			mcodTercsSusp = ""
		Else
			mcodTercsSusp = mDset.Fields("codTercsSusp").Value
		End If
		If IsNull6(mDset.Fields("codProcJudTerc0").Value) Then
			mcodProcJudTerc0 = ""
		Else
			mcodProcJudTerc0 = mDset.Fields("codProcJudTerc0").Value
		End If
		If IsNull6(mDset.Fields("nrProcJud0").Value) Then
			mnrProcJud0 = ""
		Else
			mnrProcJud0 = mDset.Fields("nrProcJud0").Value
		End If
		If IsNull6(mDset.Fields("codSusp0").Value) Then
			mcodSusp0 = ""
		Else
			mcodSusp0 = mDset.Fields("codSusp0").Value
		End If
		If IsNull6(mDset.Fields("codProcJudTerc1").Value) Then
			mcodProcJudTerc1 = ""
		Else
			mcodProcJudTerc1 = mDset.Fields("codProcJudTerc1").Value
		End If
		If IsNull6(mDset.Fields("nrProcJud1").Value) Then
			mnrProcJud1 = ""
		Else
			mnrProcJud1 = mDset.Fields("nrProcJud1").Value
		End If
		If IsNull6(mDset.Fields("codSusp1").Value) Then
			mcodSusp1 = ""
		Else
			mcodSusp1 = mDset.Fields("codSusp1").Value
		End If
		If IsNull6(mDset.Fields("codProcJudTerc2").Value) Then
			mcodProcJudTerc2 = ""
		Else
			mcodProcJudTerc2 = mDset.Fields("codProcJudTerc2").Value
		End If
		If IsNull6(mDset.Fields("nrProcJud2").Value) Then
			mnrProcJud2 = ""
		Else
			mnrProcJud2 = mDset.Fields("nrProcJud2").Value
		End If
		If IsNull6(mDset.Fields("codSusp2").Value) Then
			mcodSusp2 = ""
		Else
			mcodSusp2 = mDset.Fields("codSusp2").Value
		End If
		If IsNull6(mDset.Fields("codProcJudTerc3").Value) Then
			mcodProcJudTerc3 = ""
		Else
			mcodProcJudTerc3 = mDset.Fields("codProcJudTerc3").Value
		End If
		If IsNull6(mDset.Fields("nrProcJud3").Value) Then
			mnrProcJud3 = ""
		Else
			mnrProcJud3 = mDset.Fields("nrProcJud3").Value
		End If
		If IsNull6(mDset.Fields("codSusp3").Value) Then
			mcodSusp3 = ""
		Else
			mcodSusp3 = mDset.Fields("codSusp3").Value
		End If
		If IsNull6(mDset.Fields("codProcJudTerc4").Value) Then
			mcodProcJudTerc4 = ""
		Else
			mcodProcJudTerc4 = mDset.Fields("codProcJudTerc4").Value
		End If
		If IsNull6(mDset.Fields("nrProcJud4").Value) Then
			mnrProcJud4 = ""
		Else
			mnrProcJud4 = mDset.Fields("nrProcJud4").Value
		End If
		If IsNull6(mDset.Fields("codSusp4").Value) Then
			mcodSusp4 = ""
		Else
			mcodSusp4 = mDset.Fields("codSusp4").Value
		End If
		If IsNull6(mDset.Fields("codProcJudTerc5").Value) Then
			mcodProcJudTerc5 = ""
		Else
			mcodProcJudTerc5 = mDset.Fields("codProcJudTerc5").Value
		End If
		If IsNull6(mDset.Fields("nrProcJud5").Value) Then
			mnrProcJud5 = ""
		Else
			mnrProcJud5 = mDset.Fields("nrProcJud5").Value
		End If
		If IsNull6(mDset.Fields("codSusp5").Value) Then
			mcodSusp5 = ""
		Else
			mcodSusp5 = mDset.Fields("codSusp5").Value
		End If
		If IsNull6(mDset.Fields("codProcJudTerc6").Value) Then
			mcodProcJudTerc6 = ""
		Else
			mcodProcJudTerc6 = mDset.Fields("codProcJudTerc6").Value
		End If
		If IsNull6(mDset.Fields("nrProcJud6").Value) Then
			mnrProcJud6 = ""
		Else
			mnrProcJud6 = mDset.Fields("nrProcJud6").Value
		End If
		If IsNull6(mDset.Fields("codSusp6").Value) Then
			mcodSusp6 = ""
		Else
			mcodSusp6 = mDset.Fields("codSusp6").Value
		End If
		If IsNull6(mDset.Fields("codProcJudTerc7").Value) Then
			mcodProcJudTerc7 = ""
		Else
			mcodProcJudTerc7 = mDset.Fields("codProcJudTerc7").Value
		End If
		If IsNull6(mDset.Fields("nrProcJud7").Value) Then
			mnrProcJud7 = ""
		Else
			mnrProcJud7 = mDset.Fields("nrProcJud7").Value
		End If
		If IsNull6(mDset.Fields("codSusp7").Value) Then
			mcodSusp7 = ""
		Else
			mcodSusp7 = mDset.Fields("codSusp7").Value
		End If
		If IsNull6(mDset.Fields("codProcJudTerc8").Value) Then
			mcodProcJudTerc8 = ""
		Else
			mcodProcJudTerc8 = mDset.Fields("codProcJudTerc8").Value
		End If
		If IsNull6(mDset.Fields("nrProcJud8").Value) Then
			mnrProcJud8 = ""
		Else
			mnrProcJud8 = mDset.Fields("nrProcJud8").Value
		End If
		If IsNull6(mDset.Fields("codSusp8").Value) Then
			mcodSusp8 = ""
		Else
			mcodSusp8 = mDset.Fields("codSusp8").Value
		End If
		If IsNull6(mDset.Fields("codProcJudTerc9").Value) Then
			mcodProcJudTerc9 = ""
		Else
			mcodProcJudTerc9 = mDset.Fields("codProcJudTerc9").Value
		End If
		If IsNull6(mDset.Fields("nrProcJud9").Value) Then
			mnrProcJud9 = ""
		Else
			mnrProcJud9 = mDset.Fields("nrProcJud9").Value
		End If
		If IsNull6(mDset.Fields("codSusp9").Value) Then
			mcodSusp9 = ""
		Else
			mcodSusp9 = mDset.Fields("codSusp9").Value
		End If
		If IsNull6(mDset.Fields("tpInscContratante").Value) Then
			mtpInscContratante = ""
		Else
			mtpInscContratante = mDset.Fields("tpInscContratante").Value
		End If
		If IsNull6(mDset.Fields("nrInscContratante").Value) Then
			mnrInscContratante = ""
		Else
			mnrInscContratante = mDset.Fields("nrInscContratante").Value
		End If
		If IsNull6(mDset.Fields("tpInscProprietario").Value) Then
			mtpInscProprietario = ""
		Else
			mtpInscProprietario = mDset.Fields("tpInscProprietario").Value
		End If
		If IsNull6(mDset.Fields("nrInscProprietario").Value) Then
			mnrInscProprietario = ""
		Else
			mnrInscProprietario = mDset.Fields("nrInscProprietario").Value
		End If
		If IsNull6(mDset.Fields("nroRecibo").Value) Then
			mnroRecibo = ""
		Else
			mnroRecibo = mDset.Fields("nroRecibo").Value
		End If
		If IsNull6(mDset.Fields("dtIniNovaValidadeAlt").Value) Then
			mdtIniNovaValidadeAlt = ""
		Else
			mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
		End If
		If IsNull6(mDset.Fields("dtFimNovaValidadeAlt").Value) Then
			mdtFimNovaValidadeAlt = ""
		Else
			mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
		End If
		If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If

		' Retorno becomes 0 only after the last column, ChaveAlteracao, has been copied.
		mRetorno = 0

		Exit Sub

RefazMove: 

		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados")
		mRetorno = 2

	End Sub
	''' <summary>
	''' This deletes rows of the generation given by DataGeracao, HoraGeracao and CodEmpresa. Rows
	''' marked Exportado S or E are never deleted. A NroFilial of 0 widens the delete to every
	''' branch and lotação of that generation, while any other value narrows it to one lotação key.
	''' Retorno is 0 once the command ran and 2 on failure.
	''' </summary>
	Public Sub Exclui()

		On Error GoTo RefazExclui

		Dim sSQL As String

        sSQL = "DELETE FROM " & "ESO_S1020_TAB_LOTACAO"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		' The delete is limited to rows where Exportado is null or is neither S nor E, so rows
		' already in those states survive any call.
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		'Esta condição serve para que o usuário não possa refazer
		sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' For example, with NroFilial 0 every deletable row of the generation goes, whatever its
		' lotação. With NroFilial 3 only the row of branch 3 with the current codLotacao and
		' idChvLotacao is deleted, across all its operations, since Operacao is not in the filter.
		If mNroFilial <> 0 Then
			sSQL = sSQL & " AND NroFilial = %" & mNroFilial
			sSQL = sSQL & " AND codLotacao =$[" & mcodLotacao & "]"
			sSQL = sSQL & " AND idChvLotacao =$[" & midChvLotacao & "]"
		End If

		'Aplica nome fisico do banco e usuário conforme
		'compatibilidade
		With oSQL
			If Not .CR_Traduz(sSQL, False) Then
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Exclui")
				mRetorno = 2
				Exit Sub
			End If

			' Option 129 is adCmdText plus adExecuteNoRecords. No recordset is returned, and no
			' count of deleted rows is kept either.
			mCnx.Execute(.CR_SQLGerado,  , 129)
		End With

		mRetorno = 0

		Exit Sub

RefazExclui: 

		' Any runtime error is shown and then sets Retorno to 2; nothing is retried.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui")
		mRetorno = 2

	End Sub

	''' <summary>
	''' This advances the cursor opened by MontaSet, MontaSetID or BuscaRegHistorico and copies the
	''' next row into the fields. A caller loops on it until Retorno is 1. For example, a generation
	''' with three rows yields Retorno 0 from MontaSet, 0 and 0 from the next two calls, and then 1.
	''' </summary>
	Public Sub LeProximo()
		' Errors do not stop this routine. A failed MoveNext falls through to the EOF test, so
		' Retorno may keep its earlier value.
		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		'retorna erro 3021 caso o EOF
		' esteja setado
		mDset.MoveNext()

		' Once the cursor is past the last row, Retorno becomes 1 and the fields keep the last
		' row's values.
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
	End Sub

	Private Sub Class_Initialize_VB6()

	End Sub

	''' <summary>
	''' This runs from Dispose. It closes and releases the cursor and drops the connection
	''' reference, and On Error Resume Next keeps any failure during this cleanup silent.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next

		FechaRecordset(mDset)
		mDset = Nothing

        mCnx = Nothing

	End Sub


	''' <summary>
	''' This loads the rows sharing the current idEvento. On a hit it copies the first row and marks
	''' the lookup done, so Salva can run right away. On a miss it sets mChaveExiste to True and
	''' Retorno to 1, and it leaves mBuscaChave unchanged.
	''' </summary>
	Public Sub MontaSetID()

		On Error GoTo RefazSet

		Dim sSQL As String
		sSQL = ""

		' The guards and messages match MontaSet's, including the method name shown in the error
		' text.
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002,  , vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020,  , vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If


		'Registra controle para o RDS não se afogar
		mDset = Nothing
		mDset = New ADODB.Recordset

        sSQL = "SELECT * FROM " & "ESO_S1020_TAB_LOTACAO"

		' Only idEvento filters the rows, so a hit may belong to any generation, company or
		' branch.
		sSQL = sSQL & " WHERE Idevento =$[" & midEvento & "]"
		sSQL = sSQL & " Order By Idevento ASC"

		With oSQL
			If Not .CR_Traduz(sSQL, False) Then
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet")
				mRetorno = 2
				Exit Sub
			End If

			'Executa comando SELECT preparado e concluido (criterios WHERE) e atribui a mDset
			Me.mDset = mCnx.Execute(.CR_SQLGerado)
		End With

		' On a miss mChaveExiste becomes True. If an earlier lookup left mBuscaChave set, a
		' following Salva(1) is then refused with error 15 instead of inserting.
		If mDset.EOF Then
			mChaveExiste = True
			mRetorno = 1
		Else
			' False on purpose: the screens' collective save copies the found row as a new event with Salva(1).
			mChaveExiste = False
			' Marking the lookup as done here lets Salva run without a separate BuscaChave call,
			' after the row has been copied into the fields.
			mBuscaChave = True
			Call sMoveDados()
		End If

		Exit Sub

RefazSet: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet")
		mRetorno = 2
	End Sub


#Region "Construtor e Destrutor da classe"
	''' <summary>
	''' The constructor only chains to Class_Initialize_VB6, whose body is empty, so every field
	''' starts at its declared default; mTipoBanco, for instance, starts at -1.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()

	End Sub

	''' <summary>
	''' The disposing flag is not checked, so any call of this overload runs the cleanup, which
	''' closes the cursor and drops the connection.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub

	''' <summary>
	''' This runs the cleanup through Dispose(True) and then removes the object from finalization.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
	  Dispose(True)
	  GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class
