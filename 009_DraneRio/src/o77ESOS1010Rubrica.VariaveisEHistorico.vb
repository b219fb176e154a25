' Looks up the eSocial S1010 rubric history and holds the field state that the class loads from
' it. BuscaChaveHistorico runs first: it finds the newest exported insert row for the current
' company, branch and rubric in the current environment, and it stores that row's key in the Hm
' fields. BuscaRegHistorico then reads those Hm keys, reloads the full row joined with RUBRICA,
' and passes it to sMoveDados. Both lookups need mCnx and mTipoBanco set beforehand. Construction
' and Dispose go through Class_Initialize_VB6 and Class_Terminate_VB6.
Option Strict Off
Option Explicit On

Imports ADODB
Imports CR77Hash
Imports CR77Util
Imports CR77TAFXML


Partial Friend Class o77ESOS1010Rubrica
	Implements System.IDisposable
	'module level variables files 01 Recset 02 Connection
	Private SqlDr As String = ""

	''' <summary>
	''' Key of the history row found by BuscaChaveHistorico, kept together with HmDataGeracao,
	''' HmNroFilial and HmCodRubrica. BuscaRegHistorico builds its WHERE clause only from these.
	''' </summary>
	Private HmHoraGeracao As String = ""
	Private HmCodEmpresa As String = ""
	Private HmOperacao As String = ""

	Private mChaveExiste As Boolean = False
	Private mBuscaChave As Boolean = False
	''' <summary>
	''' A value of -1 means the database type was never set, and both lookups then report a fatal
	''' error and stop. Any other value is compared with eORACLE to shape the SQL.
	''' </summary>
	Private mTipoBanco As Short = -1

	'Dimensionamento dos campos
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mOperacao As String = ""
	Private mIndExportacao As String = ""
	Private mExportado As String = ""
	Private mEvento As String = ""
	Private mversao As String = ""
	Private midEvento As String = ""
	Private mverProc As String = ""
	Private mnrInscricao As String = ""
	Private mdtIniValidade As String = ""
	Private mdtFimValidade As String = ""
	Private mideTabRubr As String = ""
	Private mdescRubrica As String = ""
	Private mindProvDesc As String = ""
	Private mrepDSR As String = ""
	Private mrepDecTerceiro As String = ""
	Private mrepFerias As String = ""
	Private mrepRescisao As String = ""
	Private mobservacao As String = ""
	''' <summary>
	''' The numbered groups give sixteen CP process slots (0 to 15) and ten slots each for IRRF,
	''' FGTS and SIND.
	''' </summary>
	Private mtpProcessoCP0 As String = ""
	Private mnrProcessoCP0 As String = ""
	Private mcodSuspCP0 As String = ""
	Private mtpProcessoCP1 As String = ""
	Private mnrProcessoCP1 As String = ""
	Private mcodSuspCP1 As String = ""
	Private mtpProcessoCP2 As String = ""
	Private mnrProcessoCP2 As String = ""
	Private mcodSuspCP2 As String = ""
	Private mtpProcessoCP3 As String = ""
	Private mnrProcessoCP3 As String = ""
	Private mcodSuspCP3 As String = ""
	Private mtpProcessoCP4 As String = ""
	Private mnrProcessoCP4 As String = ""
	Private mcodSuspCP4 As String = ""
	Private mtpProcessoCP5 As String = ""
	Private mnrProcessoCP5 As String = ""
	Private mcodSuspCP5 As String = ""
	Private mtpProcessoCP6 As String = ""
	Private mnrProcessoCP6 As String = ""
	Private mcodSuspCP6 As String = ""
	Private mtpProcessoCP7 As String = ""
	Private mnrProcessoCP7 As String = ""
	Private mcodSuspCP7 As String = ""
	Private mtpProcessoCP8 As String = ""
	Private mnrProcessoCP8 As String = ""
	Private mcodSuspCP8 As String = ""
	Private mtpProcessoCP9 As String = ""
	Private mnrProcessoCP9 As String = ""
	Private mcodSuspCP9 As String = ""
	Private mtpProcessoCP10 As String = ""
	Private mnrProcessoCP10 As String = ""
	Private mcodSuspCP10 As String = ""
	Private mtpProcessoCP11 As String = ""
	Private mnrProcessoCP11 As String = ""
	Private mcodSuspCP11 As String = ""
	Private mtpProcessoCP12 As String = ""
	Private mnrProcessoCP12 As String = ""
	Private mcodSuspCP12 As String = ""
	Private mtpProcessoCP13 As String = ""
	Private mnrProcessoCP13 As String = ""
	Private mcodSuspCP13 As String = ""
	Private mtpProcessoCP14 As String = ""
	Private mnrProcessoCP14 As String = ""
	Private mcodSuspCP14 As String = ""
	Private mtpProcessoCP15 As String = ""
	Private mnrProcessoCP15 As String = ""
	Private mcodSuspCP15 As String = ""
	Private mnrProcessoIRRF0 As String = ""
	Private mcodSuspIRRF0 As String = ""
	Private mnrProcessoIRRF1 As String = ""
	Private mcodSuspIRRF1 As String = ""
	Private mnrProcessoIRRF2 As String = ""
	Private mcodSuspIRRF2 As String = ""
	Private mnrProcessoIRRF3 As String = ""
	Private mcodSuspIRRF3 As String = ""
	Private mnrProcessoIRRF4 As String = ""
	Private mcodSuspIRRF4 As String = ""
	Private mnrProcessoIRRF5 As String = ""
	Private mcodSuspIRRF5 As String = ""
	Private mnrProcessoIRRF6 As String = ""
	Private mcodSuspIRRF6 As String = ""
	Private mnrProcessoIRRF7 As String = ""
	Private mcodSuspIRRF7 As String = ""
	Private mnrProcessoIRRF8 As String = ""
	Private mcodSuspIRRF8 As String = ""
	Private mnrProcessoIRRF9 As String = ""
	Private mcodSuspIRRF9 As String = ""
	Private mnrProcessoFGTS0 As String = ""
	Private mcodSuspFGTS0 As String = ""
	Private mnrProcessoFGTS1 As String = ""
	Private mcodSuspFGTS1 As String = ""
	Private mnrProcessoFGTS2 As String = ""
	Private mcodSuspFGTS2 As String = ""
	Private mnrProcessoFGTS3 As String = ""
	Private mcodSuspFGTS3 As String = ""
	Private mnrProcessoFGTS4 As String = ""
	Private mcodSuspFGTS4 As String = ""
	Private mnrProcessoFGTS5 As String = ""
	Private mcodSuspFGTS5 As String = ""
	Private mnrProcessoFGTS6 As String = ""
	Private mcodSuspFGTS6 As String = ""
	Private mnrProcessoFGTS7 As String = ""
	Private mcodSuspFGTS7 As String = ""
	Private mnrProcessoFGTS8 As String = ""
	Private mcodSuspFGTS8 As String = ""
	Private mnrProcessoFGTS9 As String = ""
	Private mcodSuspFGTS9 As String = ""
	Private mnrProcessoSIND0 As String = ""
	Private mcodSuspSIND0 As String = ""
	Private mnrProcessoSIND1 As String = ""
	Private mcodSuspSIND1 As String = ""
	Private mnrProcessoSIND2 As String = ""
	Private mcodSuspSIND2 As String = ""
	Private mnrProcessoSIND3 As String = ""
	Private mcodSuspSIND3 As String = ""
	Private mnrProcessoSIND4 As String = ""
	Private mcodSuspSIND4 As String = ""
	Private mnrProcessoSIND5 As String = ""
	Private mcodSuspSIND5 As String = ""
	Private mnrProcessoSIND6 As String = ""
	Private mcodSuspSIND6 As String = ""
	Private mnrProcessoSIND7 As String = ""
	Private mcodSuspSIND7 As String = ""
	Private mnrProcessoSIND8 As String = ""
	Private mcodSuspSIND8 As String = ""
	Private mnrProcessoSIND9 As String = ""
	Private mcodSuspSIND9 As String = ""
	Private mnroRecibo As String = ""
	Private mdtIniNovaValidadeAlt As String = ""
	Private mdtFimNovaValidadeAlt As String = ""
	Private mChaveAlteracao As String = ""

	''' <summary>
	''' Returns True only when a matching row was found and every key column was read. A missing
	''' connection, an unset database type, a failed SQL translation, a runtime error or an empty
	''' result all leave it False.
	''' </summary>
	Public Function BuscaChaveHistorico() As Boolean
		Dim xSQL As String
		On Error GoTo BuscachaveTrata
		xSQL = ""
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(eGERAIS__Conexao_nao_foi_definida, "", eERR__ERRO_FATAL, "Método: BuscaChaveHistorico", eMODO__Erro)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(eCONEXAO__Nao_foi_definida_o_tipo_de_Banco__SQLServer__Oracle___, "", eERR__ERRO_FATAL, "Método: BuscaChaveHistorico", eMODO__Erro)
			Exit Function
		End If
		' Values use the placeholder prefixes that CR_Traduz rewrites, such as $[...] for text and
		' % for numbers. The text in CR_SQLGerado is what actually runs.
		xSQL = "SELECT * FROM ESO_S1010_TAB_RUBRICA"
		xSQL = xSQL & " WHERE "
		xSQL = xSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		xSQL = xSQL & " AND NroFilial = %" & CStr(mNroFilial)
		xSQL = xSQL & " AND CodRubrica = %" & CStr(mCodRubrica)
		' Only inserts that were exported and that carry a receipt number count as history.
		xSQL = xSQL & " AND Operacao = $[I]"
		xSQL = xSQL & " AND Exportado = $[S]"
		xSQL = xSQL & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
		xSQL = xSQL & " AND nroRecibo Is not Null"
		' The extra nroRecibo comparison is added only when the database is not Oracle.
		If mTipoBanco <> eORACLE Then
			xSQL = xSQL & " AND nroRecibo <> $[@@] "
		End If
		' Newest first, because only the first row of the result is read.
		xSQL = xSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
		Dim xDset As ADODB.Recordset
		With oSQL
			If .CR_Traduz(xSQL, False) Then
				xDset = mCnx.Execute(.CR_SQLGerado)
			Else
				Call oErr.CR_ExibeErros(eCONEXAO__Erro_de_Transacao_em_Banco_de_Dados, .CR_MsgErro & vbNewLine & .CR_SQLGerado, eERR__ERRO_FATAL, "Método: BuscaChaveHistorico", eMODO__Rotina)
				GoTo BuscachaveSai
			End If
		End With
		'zerando variaveis de alteração
		HmDataGeracao = ""
		HmHoraGeracao = ""
		HmCodEmpresa = ""
		HmNroFilial = 0
		HmCodRubrica = 0
		HmOperacao = ""


		' A NULL column becomes "" for text keys or 0 for numeric keys, so the Hm fields never
		' hold NULL.
		If Not xDset.EOF Then
			If VBLibrary.VB6VariantMethods.IsNull6(xDset.Fields("DataGeracao").Value) Then
				HmDataGeracao = ""
			Else
				HmDataGeracao = xDset.Fields("DataGeracao").Value
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(xDset.Fields("HoraGeracao").Value) Then
				HmHoraGeracao = ""
			Else
				HmHoraGeracao = CStr(xDset.Fields("HoraGeracao").Value)
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(xDset.Fields("CodEmpresa").Value) Then
				HmCodEmpresa = ""
			Else
				HmCodEmpresa = CStr(xDset.Fields("CodEmpresa").Value)
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(xDset.Fields("NroFilial").Value) Then
				HmNroFilial = 0
			Else
				' CShort raises an overflow for values outside the Short range. That error goes to
				' BuscachaveTrata, gets reported, and leaves the result False.
				HmNroFilial = CShort(xDset.Fields("NroFilial").Value)
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(xDset.Fields("CodRubrica").Value) Then
				HmCodRubrica = 0
			Else
				HmCodRubrica = CShort(xDset.Fields("CodRubrica").Value)
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(xDset.Fields("Operacao").Value) Then
				HmOperacao = ""
			Else
				HmOperacao = CStr(xDset.Fields("Operacao").Value)
			End If
			' Set last, so an error in any conversion above prevents a True result.
			BuscaChaveHistorico = True


		End If
' Every exit after the query, including the error path, releases the local recordset here.
BuscachaveSai:
		xDset = Nothing
		Exit Function
BuscachaveTrata:
		' The error is reported as fatal, but the function still returns normally through
		' BuscachaveSai with the result False.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, eERR__ERRO_FATAL, "Método: BuscaChaveHistorico", eMODO__Rotina)
		Resume BuscachaveSai
		Resume
	End Function

	''' <summary>
	''' Reloads the full history row identified by the Hm keys, so BuscaChaveHistorico should have
	''' returned True first. Returns True only when a row came back and sMoveDados ran.
	''' </summary>
	Public Function BuscaRegHistorico() As Boolean
		Dim xSQL As String
		On Error GoTo BuscaRegTrata
		xSQL = ""
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(eGERAIS__Conexao_nao_foi_definida, "", eERR__ERRO_FATAL, "Método: BuscaRegHistorico", eMODO__Erro)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(eCONEXAO__Nao_foi_definida_o_tipo_de_Banco__SQLServer__Oracle___, "", eERR__ERRO_FATAL, "Método: BuscaRegHistorico", eMODO__Erro)
			Exit Function
		End If
		' The RUBRICA join is tied to the history row by CodRubrica = rubCodigoRubrica. Every key
		' comes from the Hm fields rather than the current m fields.
		xSQL = "SELECT * FROM ESO_S1010_TAB_RUBRICA, RUBRICA"
		xSQL = xSQL & " WHERE "
		' Each Hm value carries the placeholder prefix for its type before CR_Traduz rewrites the
		' statement.
		xSQL = xSQL & " DataGeracao = @" & HmDataGeracao
		xSQL = xSQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
		xSQL = xSQL & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
		xSQL = xSQL & " AND NroFilial = %" & CStr(HmNroFilial)
		xSQL = xSQL & " AND CodRubrica =%" & CStr(HmCodRubrica)
		xSQL = xSQL & " AND CodRubrica = rubCodigoRubrica"
		xSQL = xSQL & " AND Operacao =$[" & HmOperacao & "]"


		With oSQL
			If .CR_Traduz(xSQL, False) Then
				' The result goes into the class-level mDset rather than a local, so sMoveDados
				' can read it.
				mDset = mCnx.Execute(.CR_SQLGerado)
			Else
				Call oErr.CR_ExibeErros(eCONEXAO__Erro_de_Transacao_em_Banco_de_Dados, .CR_MsgErro & vbNewLine & .CR_SQLGerado, eERR__ERRO_FATAL, "Método: BuscaRegHistorico", eMODO__Rotina)
				GoTo BuscaRegSai
			End If
		End With

		' sMoveDados runs only when a row exists, while mDset still holds the result. The result
		' is dropped right after, at BuscaRegSai.
		If Not mDset.EOF Then
			Call sMoveDados()
			BuscaRegHistorico = True
		End If
BuscaRegSai:
		' mDset is released on every exit path, including after errors, so it never keeps this
		' result once the function returns.
		mDset = Nothing
		Exit Function
BuscaRegTrata:
		' As in BuscaChaveHistorico, the error is shown as fatal and the function returns False.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, eERR__ERRO_FATAL, "Método: BuscaRegHistorico", eMODO__Rotina)
		Resume BuscaRegSai
	End Function

	''' <summary>
	''' Runs the class's termination routine and skips finalization, so Class_Terminate_VB6 is not
	''' run a second time by the finalizer.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The disposing flag is ignored, and Class_Terminate_VB6 runs whichever way this is called.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Call Class_Terminate_VB6()
	End Sub
	''' <summary>
	''' Class_Initialize_VB6 runs on every construction, before any lookup can be called.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Call Class_Initialize_VB6()
	End Sub
End Class
