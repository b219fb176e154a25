' Holds the state of a rubric record and writes changes straight to the database through mvarCn,
' using SQL text built by string concatenation. sMoveDadosRegra copies the current row of mvarDset
' into the rubric and rule fields. LimpaTfr and SalvaVincFolha delete and insert TIPOFOLHA_RUBRICA
' rows keyed by company and rubric code, and AlteraPrioridade updates the priority column of
' RUBRICA. The subs report their outcome through mvarRetorno (0 on success, nonzero on failure),
' while AlteraPrioridade returns a Boolean. Disposing the object closes mvarDset.
Imports CR77Lib

Partial Friend Class o76Rubricas
	Implements IDisposable

	Private mvarTipoBanco               As Short = -1                       'Tipo do banco da conexao
	Private mrubCodEmpresa              As String = ""
	Private mrubDenominacao             As String = ""
	Private mrubNomeReduzido            As String = ""
	Private mrubTipo                    As String = ""
	Private mrubComposicao              As String = ""
	Private mrubTipoReferencia          As String = ""
	Private mrubVinculacao              As String = ""
	Private mrubCodigoRegra             As String = ""
	Private mtfrCodFolha                As String = ""
	Private mtfrDenomRotina             As String = ""
	Private mvarNomeRegra               As String = ""
	Private mrubCodEmpLocal             As String = ""

    ''' <summary>
    ''' Process-number slots per tax base: a base field plus numbered copies 1 to 9 for INSS, IRRF,
    ''' FGTS, SIND and RPPS, with INSS alone continuing up to 15.
    ''' </summary>
    Private mrubESNroProcessoINSS As String = ""
    Private mrubESNroProcessoIRRF As String = ""
    Private mrubESNroProcessoFGTS As String = ""
    Private mrubESNroProcessoSIND As String = ""
    Private mrubESObservacao As String = ""
    Private mrubESNroProcesso1INSS As String = ""
    Private mrubESNroProcesso1IRRF As String = ""
    Private mrubESNroProcesso1FGTS As String = ""
    Private mrubESNroProcesso1SIND As String = ""
    Private mrubESNroProcesso2INSS As String = ""
    Private mrubESNroProcesso2IRRF As String = ""
    Private mrubESNroProcesso2FGTS As String = ""
    Private mrubESNroProcesso2SIND As String = ""
    Private mrubESNroProcesso3INSS As String = ""
    Private mrubESNroProcesso3IRRF As String = ""
    Private mrubESNroProcesso3FGTS As String = ""
    Private mrubESNroProcesso3SIND As String = ""
    Private mrubESNroProcesso4INSS As String = ""
    Private mrubESNroProcesso4IRRF As String = ""
    Private mrubESNroProcesso4FGTS As String = ""
    Private mrubESNroProcesso4SIND As String = ""
    Private mrubESNroProcesso5INSS As String = ""
    Private mrubESNroProcesso5IRRF As String = ""
    Private mrubESNroProcesso5FGTS As String = ""
    Private mrubESNroProcesso5SIND As String = ""
    Private mrubESNroProcesso6INSS As String = ""
    Private mrubESNroProcesso6IRRF As String = ""
    Private mrubESNroProcesso6FGTS As String = ""
    Private mrubESNroProcesso6SIND As String = ""
    Private mrubESNroProcesso7INSS As String = ""
    Private mrubESNroProcesso7IRRF As String = ""
    Private mrubESNroProcesso7FGTS As String = ""
    Private mrubESNroProcesso7SIND As String = ""
    Private mrubESNroProcesso8INSS As String = ""
    Private mrubESNroProcesso8IRRF As String = ""
    Private mrubESNroProcesso8FGTS As String = ""
    Private mrubESNroProcesso8SIND As String = ""
    Private mrubESNroProcesso9INSS As String = ""
    Private mrubESNroProcesso9IRRF As String = ""
    Private mrubESNroProcesso9FGTS As String = ""
    Private mrubESNroProcesso9SIND As String = ""
    Private mrubESNroProcesso10INSS As String = ""
    Private mrubESNroProcesso11INSS As String = ""
    Private mrubESNroProcesso12INSS As String = ""
    Private mrubESNroProcesso13INSS As String = ""
    Private mrubESNroProcesso14INSS As String = ""
    Private mrubESNroProcesso15INSS As String = ""
    Private mrubESNroProcessoRPPS As String = ""
    Private mrubESNroProcesso1RPPS As String = ""
    Private mrubESNroProcesso2RPPS As String = ""
    Private mrubESNroProcesso3RPPS As String = ""
    Private mrubESNroProcesso4RPPS As String = ""
    Private mrubESNroProcesso5RPPS As String = ""
    Private mrubESNroProcesso6RPPS As String = ""
    Private mrubESNroProcesso7RPPS As String = ""
    Private mrubESNroProcesso8RPPS As String = ""
    Private mrubESNroProcesso9RPPS As String = ""

    ''' <summary>
    ''' Each column named here must exist in the current row of mvarDset. Any failed read jumps to
    ''' Trata_Erro and sets mvarRetorno to 1. On success mvarRetorno is not assigned, so it keeps
    ''' whatever value it had before.
    ''' </summary>
    Private Sub sMoveDadosRegra()
		On Error GoTo Trata_Erro
		mrubCodigoRubrica = mvarDset("RubCodigoRubrica").Value
		mrubDenominacao = mvarDset("rubDenominacao").Value
		' Concatenating with "" turns a DBNull rule code into an empty string. The other
		' assignments have no such conversion, so a null there raises an error and goes to
		' Trata_Erro.
		mrubCodigoRegra = "" & mvarDset("rubCodigoRegra").Value
		mvarNomeRegra = mvarDset("regDenominacao").Value
		Exit Sub
Trata_Erro: 
		CR_TrataErros(Err.Number, Err.Description, 0, "Busca Dados")
		mvarRetorno = 1
	End Sub

	Public Sub LimpaTfr()
		Dim SQL As String = ""
		On Error GoTo Trata_Erro
		' Removes every folha-type link of this rubric for the company. Quotes in the company code
		' are doubled so the literal stays closed, while the rubric code goes in unquoted as a
		' number.
		SQL = "DELETE FROM TIPOFOLHA_RUBRICA WHERE"
		SQL = SQL & " ttrCodEmpresa='" & Replace(mrubCodEmpresa, "'", "''") & "'"
		SQL = SQL & " AND ttrCodigoRubrica=" & CStr(mrubCodigoRubrica)
		mvarCn.Execute(SQL)
		mvarRetorno = 0
		Exit Sub
Trata_Erro: 
		CR_TrataErros(Err.Number, Err.Description, 0, "Método: LimpaTfr")
		' Failure sets mvarRetorno to 2, unlike the 1 used by sMoveDadosRegra.
		mvarRetorno = 2
	End Sub

	Public Sub SalvaVincFolha()

		Dim SQL As String
		On Error GoTo Trata_Erro

		' Inserts one link made of the company, the folha type in mtfrCodFolha and the rubric
		' code. Calling it once per folha type after LimpaTfr keeps old links from remaining
		' alongside the new ones.
		SQL = "INSERT INTO TIPOFOLHA_RUBRICA"
		SQL = SQL & "(ttrCodEmpresa,ttrTipoFolha,ttrCodigoRubrica)"
		SQL = SQL & " VALUES ("
		SQL = SQL & "'" & Replace(mrubCodEmpresa, "'", "''") & "',"
		SQL = SQL & "'" & Replace(mtfrCodFolha, "'", "''") & "',"
		SQL = SQL & CStr(mrubCodigoRubrica) & ")"
		mvarCn.Execute(SQL)
		mvarRetorno = 0
		Exit Sub

Trata_Erro: 
		' Unlike LimpaTfr, errors here are shown with CR_ExibeErros at critical level instead of
		' being passed to CR_TrataErros.
		CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: SalvaVincFolha", 0)
		mvarRetorno = 2

	End Sub

	Public Function AlteraPrioridade() As Boolean
		Dim SQL As String = ""
		On Error GoTo Trata_Erro
' Retry target: the SQL string is rebuilt from the current field values on every pass.
Trata_Erro_Retry: 
		SQL = "UPDATE RUBRICA"
		SQL = SQL & " SET rubPrioridade=" & CStr(mrubPrioridade)
		SQL = SQL & " WHERE rubCodEmpresa='" & Replace(mrubCodEmpresa, "'", "''") & "'"
		SQL = SQL & " AND rubCodigoRubrica=" & CStr(mrubCodigoRubrica)
		mvarCn.Execute(SQL)
		AlteraPrioridade = True
		Exit Function
Trata_Erro: 
		' When CR_TrataErros returns 4, Resume jumps back to Trata_Erro_Retry and runs the UPDATE
		' again. Any other result falls through, and the function returns False. Repeated results
		' of 4 keep retrying with no limit.
		Select Case CR_TrataErros(Err.Number, ErrorToString(), 0, "Altera Prioridade")
			Case 4
				Resume Trata_Erro_Retry
			Case Else
		End Select
		AlteraPrioridade = False
	End Function

	Private Sub Class_Initialize_VB6()
	End Sub

	Private Sub Class_Terminate_VB6()
		'Fecha os recordset do objeto
		On Error Resume Next
		' On Error Resume Next lets cleanup go on even if Close fails. Setting mvarDset to Nothing
		' makes a second Dispose skip Close.
		If Not mvarDset Is Nothing Then mvarDset.Close()
		mvarDset = Nothing
	End Sub

	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub

	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Me.Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' The disposing flag is ignored, so both paths run the same cleanup.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub

End Class
