' Salva writes the rubric held in the class members to two tables, first RUBRICA and then
' RUBRICA_ESOCIAL_PROCESSOS, and reports the outcome in mvarRetorno. For RUBRICA it looks the row
' up by company and rubric code and lets pModo choose between INSERT and UPDATE, stopping when the
' row's presence does not fit the mode. For the process table it inserts or updates by presence
' alone. Each statement gets a fresh ADODB.Command: fParam appends a text parameter and returns a
' "?" marker, and fExecuta runs the text on mvarCn, so markers bind in the order fParam is called.
Partial Friend Class o76Rubricas
	Implements System.IDisposable
	
	''' <summary>
	''' pModo 1 asks for a new rubric, and any other value asks to change an existing one; this
	''' check applies only to RUBRICA. On return mvarRetorno is 0 when both tables were written and
	''' 2 when the mode did not fit the stored row, in which case nothing was written. It is 1 when
	''' a runtime error was caught. In that last case the statements sent before the error have
	''' already run, because this method opens no transaction.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
'-----------------------------------------------------------------------------
'   Grava a tabela corrente
'-----------------------------------------------------------------------------
        On Error GoTo SalvaErro
        
        ' mvarSQL is declared outside the branches so the error handler can append whichever
        ' statement was being built or run when the error struck.
        Dim mvarSQL As String
		' rsTemp receives the result of both existence checks in turn. SalvaFim closes whichever
		' recordset it holds last.
		Dim rsTemp As ADODB.Recordset
		Dim cmdSalva As ADODB.Command
        ' vModoExecucao selects the statement: 1 builds an INSERT and 0 builds an UPDATE. It is
        ' set again before the process table is written, so the two tables can take different
        ' paths in the same call.
        Dim vModoExecucao As Short
		
		
		' Each statement starts with a new Command so its Parameters collection holds only the
		' values appended for that statement. The "?" markers and the parameters then line up one
		' for one.
		cmdSalva = New ADODB.Command
		mvarSQL = "SELECT * FROM RUBRICA "
		' The company code goes in as a bound text parameter, while the rubric code is
		' concatenated straight into the text as a number. For company "01" and rubric 100 the
		' text reads "... WHERE rubCodEmpresa=? AND rubCodigoRubrica=100", with "01" bound to the
		' marker.
		mvarSQL = mvarSQL & " WHERE rubCodEmpresa=" & fParam(cmdSalva, mrubCodEmpresa)
		mvarSQL = mvarSQL & " AND rubCodigoRubrica=" & mrubCodigoRubrica
		' The returned recordset is used only for its EOF flag: EOF is True when no row with this
		' company and rubric code exists.
		rsTemp = fExecuta(cmdSalva, mvarSQL)
		If rsTemp.EOF Then 
			' An absent row with pModo 1 is the normal case for a new rubric, so the INSERT path
			' is chosen.
			If pModo = 1 Then 
                vModoExecucao = 1
            Else
				' An absent row with any other pModo means there is nothing to update. Message 45
				' is shown through oErr, the result becomes 2 and the jump to SalvaFim skips every
				' write, including the process table.
				Call oErr.CR_ExibeErros(45, "", 16, "Salva", 1)
				mvarRetorno = 2
				GoTo SalvaFim
			End If 
		Else
			If pModo = 1 Then 
				' A row that already exists with pModo 1 would give a duplicate. Message 15 is
				' shown and the result is 2. For example, calling Salva(1) for rubric 100 when
				' company "01" already has rubric 100 writes nothing and returns 2.
				Call oErr.CR_ExibeErros(15, "", 16, "Salva", 1)
				mvarRetorno = 2
				GoTo SalvaFim
            Else
                ' An existing row with a pModo other than 1 is the normal update case.
                vModoExecucao = 0
            End If 
        End If

        ' A new Command is needed here because the one from the SELECT still holds the company
        ' parameter. Reusing it would put that parameter ahead of the ones this statement appends,
        ' so parameters and markers would no longer line up.
        cmdSalva = New ADODB.Command
        If (vModoExecucao = 1) Then
            ' The column list and the VALUES list below are paired by position. A column added,
            ' removed or moved here must be changed in the same place in the VALUES list, and also
            ' in the UPDATE branch.
            mvarSQL = "INSERT INTO RUBRICA"
            mvarSQL = mvarSQL & "(rubCodEmpresa,rubCodigoRubrica,rubDenominacao,"
            mvarSQL = mvarSQL & "rubNomeReduzido,rubTipo,rubComposicao,rubTipoReferencia,"
            mvarSQL = mvarSQL & "rubReferMinima,rubReferMaxima,rubValorMinimo,rubValorMaximo,"
            mvarSQL = mvarSQL & "rubOrdemEmissao,rubVinculacao,rubIndImpressao,rubPrioridade,"
            ' rubCompHorNormal is written from mrubEnqRubFixa, the same pairing the reader uses. A
            ' rename has to touch both the read and the write side.
            mvarSQL = mvarSQL & "rubCodigoRegra,rubValorUnitario,rubGravaFicha,rubCompHorNormal,rubParticipaRateio,"
            mvarSQL = mvarSQL & "rubRateioRubrBase,rubAutoComplem,rubHabilitada,"
            mvarSQL = mvarSQL & "rubESNatRub,rubESINSS,rubESIRRF,rubESFGTS,rubESContrSind,"
            mvarSQL = mvarSQL & "rubESRepDSR,rubESRep13S,rubESRepFerias,"
            mvarSQL = mvarSQL & "rubESRepResc,rubESFator, rubESInformativa, rubESObservacao, rubESAlimFator,"
            mvarSQL = mvarSQL & "rubESVlUnit,rubESAlimVlUnit, rubESCompEvento, rubESRefDivCHDia,rubESCPRP,rubESCPRPProc,rubEStetoRemun) " 'Inserido em 25/10/16    'Inserido em 19/11/2018
            mvarSQL = mvarSQL & "VALUES ("
            ' This is the only fParam call in this INSERT, so the statement carries exactly one
            ' parameter, the company code. All the other values are part of the SQL text.
            mvarSQL = mvarSQL & fParam(cmdSalva, mrubCodEmpresa) & ","
            mvarSQL = mvarSQL & mrubCodigoRubrica & ","
            ' The two descriptive names pass through oLib.CR_fCheckTexto before being quoted. The
            ' other quoted text members below (type, composition, reference type, link and rule
            ' code) are quoted as they stand.
            mvarSQL = mvarSQL & "'" & oLib.CR_fCheckTexto(mrubDenominacao) & "',"
            mvarSQL = mvarSQL & "'" & oLib.CR_fCheckTexto(mrubNomeReduzido) & "',"
            mvarSQL = mvarSQL & "'" & mrubTipo & "',"
            mvarSQL = mvarSQL & "'" & mrubComposicao & "',"
            mvarSQL = mvarSQL & "'" & mrubTipoReferencia & "',"
            ' The reference and value limits were formatted with oLib.CR_fFormataValor when the
            ' row was read. Here they go through oLib.CR_DesformatVlr before being placed unquoted
            ' in the SQL text.
            mvarSQL = mvarSQL & oLib.CR_DesformatVlr(mrubReferMinima) & ","
            mvarSQL = mvarSQL & oLib.CR_DesformatVlr(mrubReferMaxima) & ","
            mvarSQL = mvarSQL & oLib.CR_DesformatVlr(mrubValorMinimo) & ","
            mvarSQL = mvarSQL & oLib.CR_DesformatVlr(mrubValorMaximo) & ","
            ' Emission order, print indicator, priority and the flag columns that follow are
            ' concatenated as bare numbers, so each member has to hold a value the column accepts
            ' as a numeric literal.
            mvarSQL = mvarSQL & mrubOrdemEmissao & ","
            mvarSQL = mvarSQL & "'" & mrubVinculacao & "',"
            mvarSQL = mvarSQL & mrubIndImpressao & ","
            mvarSQL = mvarSQL & mrubPrioridade & ","
            mvarSQL = mvarSQL & "'" & mrubCodigoRegra & "',"
            mvarSQL = mvarSQL & oLib.CR_DesformatVlr(mrubValorUnitario) & ","
            ' These members are concatenated in the column order rubGravaFicha, rubCompHorNormal,
            ' rubParticipaRateio. A swap here would store each value in its neighbour's column
            ' without any error.
            mvarSQL = mvarSQL & mrubGravaFicha & ","
            mvarSQL = mvarSQL & mrubEnqRubFixa & ","
            mvarSQL = mvarSQL & mrubParticipaRateio & ","
            mvarSQL = mvarSQL & mrubRateioRubrBase & ","
            mvarSQL = mvarSQL & mrubAutoComplem & ","
            mvarSQL = mvarSQL & mrubHabilitada & ","
            ' The e-Social flags are concatenated as plain numbers. Where the reader found Null in
            ' one of them it kept 0, so such a row is written back with 0 rather than Null.
            mvarSQL = mvarSQL & mrubESNatRub & ","
            mvarSQL = mvarSQL & mrubESINSS & ","
            mvarSQL = mvarSQL & mrubESIRRF & ","
            mvarSQL = mvarSQL & mrubESFGTS & ","
            mvarSQL = mvarSQL & mrubESContrSind & ","
            mvarSQL = mvarSQL & mrubESRepDSR & ","
            mvarSQL = mvarSQL & mrubESRep13S & ","
            mvarSQL = mvarSQL & mrubESRepFerias & ","
            mvarSQL = mvarSQL & mrubESRepResc & ","
            ' rubESFator is the only e-Social value that passes through CR_DesformatVlr, the same
            ' conversion the money and reference limits use.
            mvarSQL = mvarSQL & oLib.CR_DesformatVlr(mrubESFator) & ","
            mvarSQL = mvarSQL & mrubESInformativa & "," 'Inserido em 28/09/17
            ' Each single quote in the note is doubled so it stays inside the string literal. A
            ' note reading it's becomes 'it''s' in the SQL text and is stored as it's.
            mvarSQL = mvarSQL & "'" & Replace(mrubESObservacao, "'", "''") & "'," 'Inserido em 28/09/17
            mvarSQL = mvarSQL & mrubESAlimFator & ","
            mvarSQL = mvarSQL & mrubESVlUnit & ","
            mvarSQL = mvarSQL & mrubESAlimVlUnit & "," ''Inserido em 25/10/16
            mvarSQL = mvarSQL & mrubESCompEvento & "," ''Inserido em 04/12/17
            mvarSQL = mvarSQL & mrubESRefDivCHDia & "," ''Inserido em 29/08/18
            mvarSQL = mvarSQL & mrubESCPRP & "," 'Inserido em 02/10/2018
            mvarSQL = mvarSQL & mrubESCPRPProc & "," 'Inserido em 19/11/2018
            ' The last value closes the list with ")" instead of a comma. Any column appended
            ' after it has to move the parenthesis.
            mvarSQL = mvarSQL & mrubEStetoRemun & ")" 'Inserido em 19/11/2018
        Else
            ' The UPDATE sets every column the INSERT writes except the two key columns,
            ' rubCodEmpresa and rubCodigoRubrica, which appear only in the WHERE clause. Rubric
            ' code and company therefore cannot be changed through this path.
            mvarSQL = "UPDATE RUBRICA SET "
            ' The names go through CR_fCheckTexto in both branches, so INSERT and UPDATE store the
            ' same text for the same member.
            mvarSQL = mvarSQL & "rubDenominacao='" & oLib.CR_fCheckTexto(mrubDenominacao) & "',"
            mvarSQL = mvarSQL & "rubNomeReduzido='" & oLib.CR_fCheckTexto(mrubNomeReduzido) & "',"
            mvarSQL = mvarSQL & "rubTipo='" & mrubTipo & "',"
            mvarSQL = mvarSQL & "rubComposicao='" & mrubComposicao & "',"
            mvarSQL = mvarSQL & "rubTipoReferencia='" & mrubTipoReferencia & "',"
            mvarSQL = mvarSQL & "rubReferMinima=" & oLib.CR_DesformatVlr(mrubReferMinima) & ","
            mvarSQL = mvarSQL & "rubReferMaxima=" & oLib.CR_DesformatVlr(mrubReferMaxima) & ","
            mvarSQL = mvarSQL & "rubValorMinimo=" & oLib.CR_DesformatVlr(mrubValorMinimo) & ","
			mvarSQL = mvarSQL & "rubValorMaximo=" & oLib.CR_DesformatVlr(mrubValorMaximo) & ","
			mvarSQL = mvarSQL & "rubOrdemEmissao=" & mrubOrdemEmissao & "," 
			mvarSQL = mvarSQL & "rubVinculacao='" & mrubVinculacao & "'," 
			mvarSQL = mvarSQL & "rubIndImpressao=" & mrubIndImpressao & "," 
			mvarSQL = mvarSQL & "rubPrioridade=" & mrubPrioridade & "," 
			mvarSQL = mvarSQL & "rubCodigoRegra='" & mrubCodigoRegra & "'," 
			mvarSQL = mvarSQL & "rubValorUnitario=" & oLib.CR_DesformatVlr(mrubValorUnitario) & "," 
			mvarSQL = mvarSQL & "rubGravaFicha=" & mrubGravaFicha & "," 
			' As in the INSERT, mrubEnqRubFixa feeds rubCompHorNormal.
			mvarSQL = mvarSQL & "rubCompHorNormal=" & mrubEnqRubFixa & "," 
			mvarSQL = mvarSQL & "rubParticipaRateio=" & mrubParticipaRateio & "," 
			mvarSQL = mvarSQL & "rubRateioRubrBase=" & mrubRateioRubrBase & "," 
			mvarSQL = mvarSQL & "rubAutoComplem=" & mrubAutoComplem & "," 
			mvarSQL = mvarSQL & "rubHabilitada=" & mrubHabilitada & "," 
			mvarSQL = mvarSQL & "rubESNatRub=" & mrubESNatRub & "," 
			mvarSQL = mvarSQL & "rubESINSS=" & mrubESINSS & "," 
			mvarSQL = mvarSQL & "rubESIRRF=" & mrubESIRRF & "," 
			mvarSQL = mvarSQL & "rubESFGTS=" & mrubESFGTS & "," 
			mvarSQL = mvarSQL & "rubESContrSind=" & mrubESContrSind & "," 
            mvarSQL = mvarSQL & "rubESRepDSR=" & mrubESRepDSR & "," 
            mvarSQL = mvarSQL & "rubESRep13S=" & mrubESRep13S & "," 
            mvarSQL = mvarSQL & "rubESRepFerias=" & mrubESRepFerias & "," 
            mvarSQL = mvarSQL & "rubESRepResc=" & mrubESRepResc & "," 
			' rubESFator goes through CR_DesformatVlr here too, so an inserted row and an updated
			' row store the factor the same way.
			mvarSQL = mvarSQL & "rubESFator=" & oLib.CR_DesformatVlr(mrubESFator) & "," 
            mvarSQL = mvarSQL & "rubESInformativa=" & mrubESInformativa & "," 'Inserido em 28/09/17
            ' The quote doubling matches the INSERT branch, so a note saved twice keeps its
            ' quotes.
            mvarSQL = mvarSQL & "rubESObservacao='" & Replace(mrubESObservacao, "'", "''") & "'," 'Inserido em 28/09/17
            mvarSQL = mvarSQL & "rubESAlimFator=" & mrubESAlimFator & ","
            mvarSQL = mvarSQL & "rubESVlUnit=" & mrubESVlUnit & ","
            mvarSQL = mvarSQL & "rubESAlimVlUnit=" & mrubESAlimVlUnit & "," 'Inserido em 25/10/16
            mvarSQL = mvarSQL & "rubESCompEvento=" & mrubESCompEvento & "," 'Inserido em 04/12/17
            mvarSQL = mvarSQL & "rubESRefDivCHDia=" & mrubESRefDivCHDia & "," 'Inserido em 29/08/18
            mvarSQL = mvarSQL & "rubESCPRP = " & mrubESCPRP & "," 'Inserido em 02/10/2018
            mvarSQL = mvarSQL & "rubESCPRPProc = " & mrubESCPRPProc & "," 'Inserido em 19/11/2018
            ' The last SET item carries no comma because the WHERE clause follows directly.
            mvarSQL = mvarSQL & "rubEStetoRemun = " & mrubEStetoRemun 'Inserido em 19/11/2018
            ' This fParam call is the only one in this UPDATE. The statement therefore has a
            ' single marker, in the WHERE clause, bound to the company code. The rubric code is
            ' again concatenated as a number.
            mvarSQL = mvarSQL & " WHERE rubCodEmpresa=" & fParam(cmdSalva, mrubCodEmpresa)
			mvarSQL = mvarSQL & " AND rubCodigoRubrica=" & mrubCodigoRubrica 
		End If 
			' The Recordset returned for an INSERT or UPDATE is not used. A failure raises an
			' error that goes to SalvaErro, so the process table below is reached only after the
			' RUBRICA statement ran without error.
			fExecuta(cmdSalva, mvarSQL)
			
			
			' The process rows are keyed by four columns: company, rubric, local company and local
			' branch. A rubric can therefore have one process row for each local company and
			' branch pair, and only the pair held in mrubCodEmpLocal and mrubNroFilLocal is
			' touched.
			cmdSalva = New ADODB.Command
			mvarSQL = "SELECT * FROM RUBRICA_ESOCIAL_PROCESSOS "
			mvarSQL = mvarSQL & " WHERE rubCodEmpresa=" & fParam(cmdSalva, mrubCodEmpresa)
			mvarSQL = mvarSQL & " AND rubCodigoRubrica=" & mrubCodigoRubrica
			' Two markers are appended in this SELECT, company first and local company second,
			' matching their order in the WHERE text. The rubric code and branch number are
			' concatenated as numbers.
			mvarSQL = mvarSQL & " AND rubCodEmpLocal=" & fParam(cmdSalva, mrubCodEmpLocal)
			mvarSQL = mvarSQL & " AND rubNroFilLocal=" & mrubNroFilLocal
			' This assigns the second recordset to rsTemp. Only EOF is read from it.
			rsTemp = fExecuta(cmdSalva, mvarSQL)
			' pModo plays no part here. A missing process row is inserted and an existing one is
			' updated, so saving a new rubric can update a process row that was already stored.
			If rsTemp.EOF Then 
                vModoExecucao = 1
            Else
                vModoExecucao = 0
            End If 

            ' A fresh Command again keeps the SELECT's two parameters out of the statement built
            ' next.
            cmdSalva = New ADODB.Command
            If vModoExecucao = 1 Then
			
			    ' The process columns come in groups. The base group and groups 1 to 9 each have
			    ' INSS, IRRF, FGTS and SIND entries. INSS entries have type, number and ExtDec
			    ' columns, while IRRF, FGTS and SIND entries have type and number only. The RPPS
			    ' groups, base and 1 to 9, follow last with the same three parts as INSS.
			    mvarSQL = "INSERT INTO RUBRICA_ESOCIAL_PROCESSOS"
			    mvarSQL = mvarSQL & "(rubCodEmpresa,rubCodigoRubrica,rubCodEmpLocal,rubNroFilLocal,"
			    mvarSQL = mvarSQL & "rubESTipoProcessoINSS,rubESNroProcessoINSS,rubESExtDecProcessoINSS,"
			    mvarSQL = mvarSQL & "rubESTipoProcessoIRRF,rubESNroProcessoIRRF,"
			    mvarSQL = mvarSQL & "rubESTipoProcessoFGTS,rubESNroProcessoFGTS,"
			    mvarSQL = mvarSQL & "rubESTipoProcessoSIND,"
			    mvarSQL = mvarSQL & "rubESNroProcessoSIND,"
			    mvarSQL = mvarSQL & "rubESTipoProcesso1INSS,"
			    mvarSQL = mvarSQL & "rubESNroProcesso1INSS,"
			    mvarSQL = mvarSQL & "rubESExtDecProcesso1INSS,"
			    mvarSQL = mvarSQL & "rubESTipoProcesso1IRRF,"
			    mvarSQL = mvarSQL & "rubESNroProcesso1IRRF,"
			    mvarSQL = mvarSQL & "rubESTipoProcesso1FGTS,"
			    mvarSQL = mvarSQL & "rubESNroProcesso1FGTS,"
			    mvarSQL = mvarSQL & "rubESTipoProcesso1SIND,"
                mvarSQL = mvarSQL & "rubESNroProcesso1SIND," 'rubESNroProcesso1SIND
                mvarSQL = mvarSQL & "rubESTipoProcesso2INSS,"
                mvarSQL = mvarSQL & "rubESNroProcesso2INSS,"
			    mvarSQL = mvarSQL & "rubESExtDecProcesso2INSS,"
			    mvarSQL = mvarSQL & "rubESTipoProcesso2IRRF,"
			    mvarSQL = mvarSQL & "rubESNroProcesso2IRRF,"
			    mvarSQL = mvarSQL & "rubESTipoProcesso2FGTS,"
			    mvarSQL = mvarSQL & "rubESNroProcesso2FGTS,"
			    mvarSQL = mvarSQL & "rubESTipoProcesso2SIND,"
			    mvarSQL = mvarSQL & "rubESNroProcesso2SIND,"
                mvarSQL = mvarSQL & "rubESTipoProcesso3INSS,"
                mvarSQL = mvarSQL & "rubESNroProcesso3INSS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso3INSS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso3IRRF,"
                mvarSQL = mvarSQL & "rubESNroProcesso3IRRF,"
                mvarSQL = mvarSQL & "rubESTipoProcesso3FGTS,"
                mvarSQL = mvarSQL & "rubESNroProcesso3FGTS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso3SIND,"
                mvarSQL = mvarSQL & "rubESNroProcesso3SIND,"
                mvarSQL = mvarSQL & "rubESTipoProcesso4INSS,"
                mvarSQL = mvarSQL & "rubESNroProcesso4INSS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso4INSS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso4IRRF,"
                mvarSQL = mvarSQL & "rubESNroProcesso4IRRF,"
                mvarSQL = mvarSQL & "rubESTipoProcesso4FGTS,"
                mvarSQL = mvarSQL & "rubESNroProcesso4FGTS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso4SIND,"
                mvarSQL = mvarSQL & "rubESNroProcesso4SIND,"
                mvarSQL = mvarSQL & "rubESTipoProcesso5INSS,"
                mvarSQL = mvarSQL & "rubESNroProcesso5INSS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso5INSS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso5IRRF,"
                mvarSQL = mvarSQL & "rubESNroProcesso5IRRF,"
                mvarSQL = mvarSQL & "rubESTipoProcesso5FGTS,"
                mvarSQL = mvarSQL & "rubESNroProcesso5FGTS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso5SIND,"
                mvarSQL = mvarSQL & "rubESNroProcesso5SIND,"
                mvarSQL = mvarSQL & "rubESTipoProcesso6INSS,"
                mvarSQL = mvarSQL & "rubESNroProcesso6INSS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso6INSS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso6IRRF,"
                mvarSQL = mvarSQL & "rubESNroProcesso6IRRF,"
                mvarSQL = mvarSQL & "rubESTipoProcesso6FGTS,"
                mvarSQL = mvarSQL & "rubESNroProcesso6FGTS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso6SIND,"
                mvarSQL = mvarSQL & "rubESNroProcesso6SIND,"
                mvarSQL = mvarSQL & "rubESTipoProcesso7INSS,"
                mvarSQL = mvarSQL & "rubESNroProcesso7INSS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso7INSS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso7IRRF,"
                mvarSQL = mvarSQL & "rubESNroProcesso7IRRF,"
                mvarSQL = mvarSQL & "rubESTipoProcesso7FGTS,"
                mvarSQL = mvarSQL & "rubESNroProcesso7FGTS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso7SIND,"
                mvarSQL = mvarSQL & "rubESNroProcesso7SIND,"
                mvarSQL = mvarSQL & "rubESTipoProcesso8INSS,"
                mvarSQL = mvarSQL & "rubESNroProcesso8INSS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso8INSS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso8IRRF,"
                mvarSQL = mvarSQL & "rubESNroProcesso8IRRF,"
                mvarSQL = mvarSQL & "rubESTipoProcesso8FGTS,"
                mvarSQL = mvarSQL & "rubESNroProcesso8FGTS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso8SIND,"
                mvarSQL = mvarSQL & "rubESNroProcesso8SIND,"
                mvarSQL = mvarSQL & "rubESTipoProcesso9INSS,"
                mvarSQL = mvarSQL & "rubESNroProcesso9INSS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso9INSS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso9IRRF,"
                mvarSQL = mvarSQL & "rubESNroProcesso9IRRF,"
                mvarSQL = mvarSQL & "rubESTipoProcesso9FGTS,"
                mvarSQL = mvarSQL & "rubESNroProcesso9FGTS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso9SIND,"
                ' mvarExpProc decides whether the INSS groups 10 to 15 are written. Both branches
                ' add rubESNroProcesso9SIND, so the list stays complete either way. The same test
                ' appears in the VALUES list and in the UPDATE, and all three places must keep the
                ' same columns in the same order.
                If Not mvarExpProc Then
                    mvarSQL = mvarSQL & "rubESNroProcesso9SIND," 'rubESNroProcesso9SIND
                Else
                    mvarSQL = mvarSQL & "rubESNroProcesso9SIND," 'rubESNroProcesso9SIND
                    ' Groups 10 to 15 have INSS entries only, with type, number and ExtDec each.
                    ' When mvarExpProc is False these columns are left out of the INSERT, so a new
                    ' row gets whatever the table gives columns that are not named.
                    mvarSQL = mvarSQL & "rubESTipoProcesso10INSS,"
                    mvarSQL = mvarSQL & "rubESNroProcesso10INSS,"
                    mvarSQL = mvarSQL & "rubESExtDecProcesso10INSS,"
                    mvarSQL = mvarSQL & "rubESTipoProcesso11INSS,"
                    mvarSQL = mvarSQL & "rubESNroProcesso11INSS,"
                    mvarSQL = mvarSQL & "rubESExtDecProcesso11INSS,"
                    mvarSQL = mvarSQL & "rubESTipoProcesso12INSS,"
                    mvarSQL = mvarSQL & "rubESNroProcesso12INSS,"
                    mvarSQL = mvarSQL & "rubESExtDecProcesso12INSS,"
                    mvarSQL = mvarSQL & "rubESTipoProcesso13INSS,"
                    mvarSQL = mvarSQL & "rubESNroProcesso13INSS,"
                    mvarSQL = mvarSQL & "rubESExtDecProcesso13INSS,"
                    mvarSQL = mvarSQL & "rubESTipoProcesso14INSS,"
                    mvarSQL = mvarSQL & "rubESNroProcesso14INSS,"
                    mvarSQL = mvarSQL & "rubESExtDecProcesso14INSS,"
                    mvarSQL = mvarSQL & "rubESTipoProcesso15INSS,"
                    mvarSQL = mvarSQL & "rubESNroProcesso15INSS,"
                    mvarSQL = mvarSQL & "rubESExtDecProcesso15INSS,"
                End If
                ' The RPPS groups are written whatever the value of mvarExpProc.
                mvarSQL = mvarSQL & "rubESTipoProcessoRPPS,"
                mvarSQL = mvarSQL & "rubESNroProcessoRPPS,"
                mvarSQL = mvarSQL & "rubESExtDecProcessoRPPS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso1RPPS,"
                mvarSQL = mvarSQL & "rubESNroProcesso1RPPS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso1RPPS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso2RPPS,"
                mvarSQL = mvarSQL & "rubESNroProcesso2RPPS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso2RPPS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso3RPPS,"
                mvarSQL = mvarSQL & "rubESNroProcesso3RPPS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso3RPPS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso4RPPS,"
                mvarSQL = mvarSQL & "rubESNroProcesso4RPPS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso4RPPS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso5RPPS,"
                mvarSQL = mvarSQL & "rubESNroProcesso5RPPS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso5RPPS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso6RPPS,"
                mvarSQL = mvarSQL & "rubESNroProcesso6RPPS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso6RPPS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso7RPPS,"
                mvarSQL = mvarSQL & "rubESNroProcesso7RPPS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso7RPPS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso8RPPS,"
                mvarSQL = mvarSQL & "rubESNroProcesso8RPPS,"
                mvarSQL = mvarSQL & "rubESExtDecProcesso8RPPS,"
                mvarSQL = mvarSQL & "rubESTipoProcesso9RPPS,"
                mvarSQL = mvarSQL & "rubESNroProcesso9RPPS,"
                ' The closing parenthesis ends the column list. "VALUES (" is appended right after
                ' it with no space, which SQL accepts.
                mvarSQL = mvarSQL & "rubESExtDecProcesso9RPPS)"
			    mvarSQL = mvarSQL & "VALUES ("
			    ' In the INSERT the two key parameters are appended first, company then local
			    ' company. Every process number follows in column order. With mvarExpProc False
			    ' that makes 2 + 40 + 10 = 52 markers, and with it True the six extra INSS numbers
			    ' raise the count to 58.
			    mvarSQL = mvarSQL & fParam(cmdSalva, mrubCodEmpresa) & ","
			    mvarSQL = mvarSQL & mrubCodigoRubrica & ","
			    mvarSQL = mvarSQL & fParam(cmdSalva, mrubCodEmpLocal) & ","
			    mvarSQL = mvarSQL & mrubNroFilLocal & ","
			    ' In every group the type and ExtDec members are concatenated as numbers, while
			    ' the process number goes through fParam as text. This keeps each number exactly
			    ' as typed, leading zeros included, because it reaches the table as a bound
			    ' string.
			    mvarSQL = mvarSQL & mrubESTipoProcessoINSS & ","
			    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcessoINSS) & ","
			    mvarSQL = mvarSQL & mrubESExtDecProcessoINSS & ","
			    mvarSQL = mvarSQL & mrubESTipoProcessoIRRF & ","
			    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcessoIRRF) & ","
			    mvarSQL = mvarSQL & mrubESTipoProcessoFGTS & ","
			    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcessoFGTS) & ","
			    mvarSQL = mvarSQL & mrubESTipoProcessoSIND & ","
			    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcessoSIND) & ","
                ' Group 1 repeats the base pattern. Type, number and ExtDec for INSS are followed
                ' by type and number for IRRF, FGTS and SIND, in the same order as the column
                ' list.
                mvarSQL = mvarSQL & mrubESTipoProcesso1INSS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso1INSS) & ","
			    mvarSQL = mvarSQL & mrubESExtDecProcesso1INSS & ","
			    mvarSQL = mvarSQL & mrubESTipoProcesso1IRRF & ","
			    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso1IRRF) & ","
			    mvarSQL = mvarSQL & mrubESTipoProcesso1FGTS & ","
			    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso1FGTS) & ","
			    mvarSQL = mvarSQL & mrubESTipoProcesso1SIND & ","
			    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso1SIND) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso2INSS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso2INSS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso2INSS & ","
			    mvarSQL = mvarSQL & mrubESTipoProcesso2IRRF & ","
			    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso2IRRF) & ","
			    mvarSQL = mvarSQL & mrubESTipoProcesso2FGTS & ","
			    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso2FGTS) & ","
			    mvarSQL = mvarSQL & mrubESTipoProcesso2SIND & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso2SIND) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso3INSS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso3INSS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso3INSS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso3IRRF & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso3IRRF) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso3FGTS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso3FGTS) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso3SIND & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso3SIND) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso4INSS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso4INSS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso4INSS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso4IRRF & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso4IRRF) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso4FGTS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso4FGTS) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso4SIND & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso4SIND) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso5INSS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso5INSS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso5INSS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso5IRRF & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso5IRRF) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso5FGTS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso5FGTS) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso5SIND & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso5SIND) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso6INSS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso6INSS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso6INSS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso6IRRF & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso6IRRF) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso6FGTS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso6FGTS) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso6SIND & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso6SIND) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso7INSS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso7INSS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso7INSS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso7IRRF & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso7IRRF) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso7FGTS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso7FGTS) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso7SIND & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso7SIND) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso8INSS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso8INSS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso8INSS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso8IRRF & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso8IRRF) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso8FGTS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso8FGTS) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso8SIND & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso8SIND) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso9INSS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso9INSS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso9INSS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso9IRRF & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso9IRRF) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso9FGTS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso9FGTS) & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso9SIND & ","
                'eSocial v2.4.02
                If Not mvarExpProc Then
                    ' This branch mirrors the test in the column list. Both sides must add or skip
                    ' the groups 10 to 15 together, or the count of values would no longer match
                    ' the count of columns.
                    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso9SIND) & "," 'rubESNroProcesso9SIND
                Else
                    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso9SIND) & "," 'rubESNroProcesso9SIND
                    ' Each of the INSS groups 10 to 15 adds one parameter, its number, between two
                    ' numeric literals.
                    mvarSQL = mvarSQL & mrubESTipoProcesso10INSS & ","
                    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso10INSS) & ","
                    mvarSQL = mvarSQL & mrubESExtDecProcesso10INSS & ","
                    mvarSQL = mvarSQL & mrubESTipoProcesso11INSS & ","
                    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso11INSS) & ","
                    mvarSQL = mvarSQL & mrubESExtDecProcesso11INSS & ","
                    mvarSQL = mvarSQL & mrubESTipoProcesso12INSS & ","
                    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso12INSS) & ","
                    mvarSQL = mvarSQL & mrubESExtDecProcesso12INSS & ","
                    mvarSQL = mvarSQL & mrubESTipoProcesso13INSS & ","
                    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso13INSS) & ","
                    mvarSQL = mvarSQL & mrubESExtDecProcesso13INSS & ","
                    mvarSQL = mvarSQL & mrubESTipoProcesso14INSS & ","
                    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso14INSS) & ","
                    mvarSQL = mvarSQL & mrubESExtDecProcesso14INSS & ","
                    mvarSQL = mvarSQL & mrubESTipoProcesso15INSS & ","
                    mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso15INSS) & ","
                    mvarSQL = mvarSQL & mrubESExtDecProcesso15INSS & ","
                End If
                ' The RPPS values follow the same type, number and ExtDec pattern and close the
                ' list at the ninth group.
                mvarSQL = mvarSQL & mrubESTipoProcessoRPPS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcessoRPPS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcessoRPPS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso1RPPS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso1RPPS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso1RPPS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso2RPPS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso2RPPS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso2RPPS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso3RPPS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso3RPPS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso3RPPS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso4RPPS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso4RPPS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso4RPPS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso5RPPS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso5RPPS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso5RPPS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso6RPPS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso6RPPS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso6RPPS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso7RPPS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso7RPPS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso7RPPS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso8RPPS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso8RPPS) & ","
                mvarSQL = mvarSQL & mrubESExtDecProcesso8RPPS & ","
                mvarSQL = mvarSQL & mrubESTipoProcesso9RPPS & ","
                mvarSQL = mvarSQL & fParam(cmdSalva, mrubESNroProcesso9RPPS) & ","
                ' The final ")" ends the VALUES list. Nothing is appended after it before the
                ' statement runs.
                mvarSQL = mvarSQL & mrubESExtDecProcesso9RPPS & ")"
			
            Else
                ' The UPDATE binds markers in a different order from the INSERT. Every process
                ' number comes first, in SET order, and company and local company come last from
                ' the WHERE clause. With mvarExpProc False the first marker takes
                ' mrubESNroProcessoINSS, the 50th takes mrubESNroProcesso9RPPS, and the 51st and
                ' 52nd take mrubCodEmpresa and mrubCodEmpLocal.
                mvarSQL = "UPDATE RUBRICA_ESOCIAL_PROCESSOS SET "
                mvarSQL = mvarSQL & "rubESTipoProcessoINSS=" & mrubESTipoProcessoINSS & ","
                mvarSQL = mvarSQL & "rubESNroProcessoINSS=" & fParam(cmdSalva, mrubESNroProcessoINSS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcessoINSS=" & mrubESExtDecProcessoINSS & ","
                mvarSQL = mvarSQL & "rubESTipoProcessoIRRF=" & mrubESTipoProcessoIRRF & ","
                mvarSQL = mvarSQL & "rubESNroProcessoIRRF=" & fParam(cmdSalva, mrubESNroProcessoIRRF) & ","
                mvarSQL = mvarSQL & "rubESTipoProcessoFGTS=" & mrubESTipoProcessoFGTS & ","
			    mvarSQL = mvarSQL & "rubESNroProcessoFGTS=" & fParam(cmdSalva, mrubESNroProcessoFGTS) & ","
			    mvarSQL = mvarSQL & "rubESTipoProcessoSIND=" & mrubESTipoProcessoSIND & ","
                mvarSQL = mvarSQL & "rubESNroProcessoSIND=" & fParam(cmdSalva, mrubESNroProcessoSIND) & "," 'Inserido em 31/08/17
                mvarSQL = mvarSQL & "rubESTipoProcesso1INSS=" & mrubESTipoProcesso1INSS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso1INSS=" & fParam(cmdSalva, mrubESNroProcesso1INSS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso1INSS=" & mrubESExtDecProcesso1INSS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso1IRRF=" & mrubESTipoProcesso1IRRF & ","
			    mvarSQL = mvarSQL & "rubESNroProcesso1IRRF=" & fParam(cmdSalva, mrubESNroProcesso1IRRF) & ","
			    mvarSQL = mvarSQL & "rubESTipoProcesso1FGTS=" & mrubESTipoProcesso1FGTS & ","
			    mvarSQL = mvarSQL & "rubESNroProcesso1FGTS=" & fParam(cmdSalva, mrubESNroProcesso1FGTS) & ","
			    mvarSQL = mvarSQL & "rubESTipoProcesso1SIND=" & mrubESTipoProcesso1SIND & ","
                mvarSQL = mvarSQL & "rubESNroProcesso1SIND=" & fParam(cmdSalva, mrubESNroProcesso1SIND) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso2INSS=" & mrubESTipoProcesso2INSS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso2INSS=" & fParam(cmdSalva, mrubESNroProcesso2INSS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso2INSS=" & mrubESExtDecProcesso2INSS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso2IRRF=" & mrubESTipoProcesso2IRRF & ","
                mvarSQL = mvarSQL & "rubESNroProcesso2IRRF=" & fParam(cmdSalva, mrubESNroProcesso2IRRF) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso2FGTS=" & mrubESTipoProcesso2FGTS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso2FGTS=" & fParam(cmdSalva, mrubESNroProcesso2FGTS) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso2SIND=" & mrubESTipoProcesso2SIND & ","
                mvarSQL = mvarSQL & "rubESNroProcesso2SIND=" & fParam(cmdSalva, mrubESNroProcesso2SIND) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso3INSS=" & mrubESTipoProcesso3INSS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso3INSS=" & fParam(cmdSalva, mrubESNroProcesso3INSS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso3INSS=" & mrubESExtDecProcesso3INSS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso3IRRF=" & mrubESTipoProcesso3IRRF & ","
                mvarSQL = mvarSQL & "rubESNroProcesso3IRRF=" & fParam(cmdSalva, mrubESNroProcesso3IRRF) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso3FGTS=" & mrubESTipoProcesso3FGTS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso3FGTS=" & fParam(cmdSalva, mrubESNroProcesso3FGTS) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso3SIND=" & mrubESTipoProcesso3SIND & ","
                mvarSQL = mvarSQL & "rubESNroProcesso3SIND=" & fParam(cmdSalva, mrubESNroProcesso3SIND) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso4INSS=" & mrubESTipoProcesso4INSS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso4INSS=" & fParam(cmdSalva, mrubESNroProcesso4INSS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso4INSS=" & mrubESExtDecProcesso4INSS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso4IRRF=" & mrubESTipoProcesso4IRRF & ","
                mvarSQL = mvarSQL & "rubESNroProcesso4IRRF=" & fParam(cmdSalva, mrubESNroProcesso4IRRF) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso4FGTS=" & mrubESTipoProcesso4FGTS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso4FGTS=" & fParam(cmdSalva, mrubESNroProcesso4FGTS) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso4SIND=" & mrubESTipoProcesso4SIND & ","
                mvarSQL = mvarSQL & "rubESNroProcesso4SIND=" & fParam(cmdSalva, mrubESNroProcesso4SIND) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso5INSS=" & mrubESTipoProcesso5INSS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso5INSS=" & fParam(cmdSalva, mrubESNroProcesso5INSS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso5INSS=" & mrubESExtDecProcesso5INSS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso5IRRF=" & mrubESTipoProcesso5IRRF & ","
                mvarSQL = mvarSQL & "rubESNroProcesso5IRRF=" & fParam(cmdSalva, mrubESNroProcesso5IRRF) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso5FGTS=" & mrubESTipoProcesso5FGTS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso5FGTS=" & fParam(cmdSalva, mrubESNroProcesso5FGTS) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso5SIND=" & mrubESTipoProcesso5SIND & ","
                mvarSQL = mvarSQL & "rubESNroProcesso5SIND=" & fParam(cmdSalva, mrubESNroProcesso5SIND) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso6INSS=" & mrubESTipoProcesso6INSS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso6INSS=" & fParam(cmdSalva, mrubESNroProcesso6INSS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso6INSS=" & mrubESExtDecProcesso6INSS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso6IRRF=" & mrubESTipoProcesso6IRRF & ","
                mvarSQL = mvarSQL & "rubESNroProcesso6IRRF=" & fParam(cmdSalva, mrubESNroProcesso6IRRF) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso6FGTS=" & mrubESTipoProcesso6FGTS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso6FGTS=" & fParam(cmdSalva, mrubESNroProcesso6FGTS) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso6SIND=" & mrubESTipoProcesso6SIND & ","
                mvarSQL = mvarSQL & "rubESNroProcesso6SIND=" & fParam(cmdSalva, mrubESNroProcesso6SIND) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso7INSS=" & mrubESTipoProcesso7INSS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso7INSS=" & fParam(cmdSalva, mrubESNroProcesso7INSS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso7INSS=" & mrubESExtDecProcesso7INSS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso7IRRF=" & mrubESTipoProcesso7IRRF & ","
                mvarSQL = mvarSQL & "rubESNroProcesso7IRRF=" & fParam(cmdSalva, mrubESNroProcesso7IRRF) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso7FGTS=" & mrubESTipoProcesso7FGTS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso7FGTS=" & fParam(cmdSalva, mrubESNroProcesso7FGTS) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso7SIND=" & mrubESTipoProcesso7SIND & ","
                mvarSQL = mvarSQL & "rubESNroProcesso7SIND=" & fParam(cmdSalva, mrubESNroProcesso7SIND) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso8INSS=" & mrubESTipoProcesso8INSS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso8INSS=" & fParam(cmdSalva, mrubESNroProcesso8INSS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso8INSS=" & mrubESExtDecProcesso8INSS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso8IRRF=" & mrubESTipoProcesso8IRRF & ","
                mvarSQL = mvarSQL & "rubESNroProcesso8IRRF=" & fParam(cmdSalva, mrubESNroProcesso8IRRF) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso8FGTS=" & mrubESTipoProcesso8FGTS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso8FGTS=" & fParam(cmdSalva, mrubESNroProcesso8FGTS) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso8SIND=" & mrubESTipoProcesso8SIND & ","
                mvarSQL = mvarSQL & "rubESNroProcesso8SIND=" & fParam(cmdSalva, mrubESNroProcesso8SIND) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso9INSS=" & mrubESTipoProcesso9INSS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso9INSS=" & fParam(cmdSalva, mrubESNroProcesso9INSS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso9INSS=" & mrubESExtDecProcesso9INSS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso9IRRF=" & mrubESTipoProcesso9IRRF & ","
                mvarSQL = mvarSQL & "rubESNroProcesso9IRRF=" & fParam(cmdSalva, mrubESNroProcesso9IRRF) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso9FGTS=" & mrubESTipoProcesso9FGTS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso9FGTS=" & fParam(cmdSalva, mrubESNroProcesso9FGTS) & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso9SIND=" & mrubESTipoProcesso9SIND & ","
                'eSocial v2.4.02
                If Not mvarExpProc Then
                    mvarSQL = mvarSQL & "rubESNroProcesso9SIND=" & fParam(cmdSalva, mrubESNroProcesso9SIND) & "," 'rubESNroProcesso9SIND
                Else
                    mvarSQL = mvarSQL & "rubESNroProcesso9SIND=" & fParam(cmdSalva, mrubESNroProcesso9SIND) & "," 'rubESNroProcesso9SIND
                    mvarSQL = mvarSQL & "rubESTipoProcesso10INSS=" & mrubESTipoProcesso10INSS & ","
                    mvarSQL = mvarSQL & "rubESNroProcesso10INSS=" & fParam(cmdSalva, mrubESNroProcesso10INSS) & ","
                    mvarSQL = mvarSQL & "rubESExtDecProcesso10INSS=" & mrubESExtDecProcesso10INSS & ","
                    mvarSQL = mvarSQL & "rubESTipoProcesso11INSS=" & mrubESTipoProcesso11INSS & ","
                    mvarSQL = mvarSQL & "rubESNroProcesso11INSS=" & fParam(cmdSalva, mrubESNroProcesso11INSS) & ","
                    mvarSQL = mvarSQL & "rubESExtDecProcesso11INSS=" & mrubESExtDecProcesso11INSS & ","
                    mvarSQL = mvarSQL & "rubESTipoProcesso12INSS=" & mrubESTipoProcesso12INSS & ","
                    mvarSQL = mvarSQL & "rubESNroProcesso12INSS=" & fParam(cmdSalva, mrubESNroProcesso12INSS) & ","
                    mvarSQL = mvarSQL & "rubESExtDecProcesso12INSS=" & mrubESExtDecProcesso12INSS & ","
                    mvarSQL = mvarSQL & "rubESTipoProcesso13INSS=" & mrubESTipoProcesso13INSS & ","
                    mvarSQL = mvarSQL & "rubESNroProcesso13INSS=" & fParam(cmdSalva, mrubESNroProcesso13INSS) & ","
                    mvarSQL = mvarSQL & "rubESExtDecProcesso13INSS=" & mrubESExtDecProcesso13INSS & ","
                    mvarSQL = mvarSQL & "rubESTipoProcesso14INSS=" & mrubESTipoProcesso14INSS & ","
                    mvarSQL = mvarSQL & "rubESNroProcesso14INSS=" & fParam(cmdSalva, mrubESNroProcesso14INSS) & ","
                    mvarSQL = mvarSQL & "rubESExtDecProcesso14INSS=" & mrubESExtDecProcesso14INSS & ","
                    mvarSQL = mvarSQL & "rubESTipoProcesso15INSS=" & mrubESTipoProcesso15INSS & ","
                    mvarSQL = mvarSQL & "rubESNroProcesso15INSS=" & fParam(cmdSalva, mrubESNroProcesso15INSS) & ","
                    mvarSQL = mvarSQL & "rubESExtDecProcesso15INSS=" & mrubESExtDecProcesso15INSS & ","
                End If
                ' The RPPS assignments are always written. The spaces around "=" in these lines do
                ' not change the SQL.
                mvarSQL = mvarSQL & "rubESTipoProcessoRPPS = " & mrubESTipoProcessoRPPS & ","
                mvarSQL = mvarSQL & "rubESNroProcessoRPPS =" & fParam(cmdSalva, mrubESNroProcessoRPPS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcessoRPPS = " & mrubESExtDecProcessoRPPS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso1RPPS = " & mrubESTipoProcesso1RPPS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso1RPPS =" & fParam(cmdSalva, mrubESNroProcesso1RPPS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso1RPPS = " & mrubESExtDecProcesso1RPPS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso2RPPS = " & mrubESTipoProcesso2RPPS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso2RPPS =" & fParam(cmdSalva, mrubESNroProcesso2RPPS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso2RPPS = " & mrubESExtDecProcesso2RPPS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso3RPPS = " & mrubESTipoProcesso3RPPS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso3RPPS =" & fParam(cmdSalva, mrubESNroProcesso3RPPS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso3RPPS = " & mrubESExtDecProcesso3RPPS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso4RPPS = " & mrubESTipoProcesso4RPPS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso4RPPS =" & fParam(cmdSalva, mrubESNroProcesso4RPPS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso4RPPS = " & mrubESExtDecProcesso4RPPS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso5RPPS = " & mrubESTipoProcesso5RPPS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso5RPPS =" & fParam(cmdSalva, mrubESNroProcesso5RPPS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso5RPPS = " & mrubESExtDecProcesso5RPPS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso6RPPS = " & mrubESTipoProcesso6RPPS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso6RPPS =" & fParam(cmdSalva, mrubESNroProcesso6RPPS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso6RPPS = " & mrubESExtDecProcesso6RPPS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso7RPPS = " & mrubESTipoProcesso7RPPS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso7RPPS =" & fParam(cmdSalva, mrubESNroProcesso7RPPS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso7RPPS = " & mrubESExtDecProcesso7RPPS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso8RPPS = " & mrubESTipoProcesso8RPPS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso8RPPS =" & fParam(cmdSalva, mrubESNroProcesso8RPPS) & ","
                mvarSQL = mvarSQL & "rubESExtDecProcesso8RPPS = " & mrubESExtDecProcesso8RPPS & ","
                mvarSQL = mvarSQL & "rubESTipoProcesso9RPPS = " & mrubESTipoProcesso9RPPS & ","
                mvarSQL = mvarSQL & "rubESNroProcesso9RPPS =" & fParam(cmdSalva, mrubESNroProcesso9RPPS) & ","
                ' The last SET item has no comma because the WHERE clause follows.
                mvarSQL = mvarSQL & "rubESExtDecProcesso9RPPS = " & mrubESExtDecProcesso9RPPS
                ' The four key columns repeat the lookup made before. The two text keys are
                ' appended as the final two parameters, after all the process numbers.
                mvarSQL = mvarSQL & " WHERE rubCodEmpresa=" & fParam(cmdSalva, mrubCodEmpresa)
                mvarSQL = mvarSQL & " AND rubCodigoRubrica=" & mrubCodigoRubrica
                mvarSQL = mvarSQL & " AND rubCodEmpLocal=" & fParam(cmdSalva, mrubCodEmpLocal)
                mvarSQL = mvarSQL & " AND rubNroFilLocal=" & mrubNroFilLocal
            End If
			' The statement is executed with whichever parameter list was built above. An error
			' here goes to SalvaErro after RUBRICA has already been written.
			fExecuta(cmdSalva, mvarSQL)

            ' These two lines run only when both tables were written without error. mvarModo 1
            ' marks the members as matching a stored row, so a following save for the same rubric
            ' is meant to use an UPDATE.
            mvarRetorno = 0
            mvarModo = 1
' SalvaFim is reached in three ways: after a successful save, by GoTo from either mode conflict
' with the result already set to 2, and through Resume from SalvaErro.
SalvaFim: 
            'UPGRADE_NOTE: Object rsTemp may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            If Not rsTemp Is Nothing Then
                ' rsTemp holds the process-table lookup when that step was reached, and otherwise
                ' the RUBRICA lookup. The Nothing test covers an error raised before the first
                ' lookup returned.
                rsTemp.Close()
            End If
            ' Clearing the reference ensures a later call does not see this recordset.
            rsTemp = Nothing
		    ' Exit Sub stops execution from falling into the error handler on the normal path.
		    Exit Sub 
' Any runtime error after On Error GoTo lands here, whether it comes from the lookups, from
' building a statement or from executing one.
SalvaErro: 
			' The SQL text is added to the message so the failing statement can be seen. For an
			' error in the process-table UPDATE it shows that UPDATE with its "?" markers, not the
			' bound values.
			Call oErr.CR_ExibeErros(Err.Number, Err.Description & " Sql.: " & mvarSQL, 16, "Salva", 0)
			' A caught error reports 1 in this method, while a mode conflict reports 2. Callers
			' that check mvarRetorno after Salva have to read the values this way.
			mvarRetorno = 1
			' Resume clears the error state and continues at SalvaFim, so the recordset is still
			' closed after a failure.
			Resume SalvaFim
	End Sub

    ''' <summary>
    ''' Appends pValor to pCmd as its next text parameter and returns the "?" that stands for it in
    ''' the SQL text, so the markers take the values in the order they are appended.
    ''' </summary>
    Private Function fParam(ByVal pCmd As ADODB.Command, ByVal pValor As String) As String
        ' Each value is appended as an unnamed adVarChar input parameter whose size is its length,
        ' with a floor of 1. "ABC" gets size 3 and an empty string gets size 1. Prefixing "" turns
        ' a Nothing string into an empty one, so the parameter always gets a string value.
        pCmd.Parameters.Append(pCmd.CreateParameter(, ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(pValor), 1), "" & pValor))
        ' The caller puts this marker into the SQL text at the place where the parameter's value
        ' belongs. ADO binds markers by position, so the order of fParam calls must match the
        ' order of the markers in the text.
        fParam = "?"
    End Function

    ''' <summary>
    ''' Runs pSql on the class connection with the parameters appended to pCmd.
    ''' </summary>
    Private Function fExecuta(ByVal pCmd As ADODB.Command, ByVal pSql As String) As ADODB.Recordset
        ' The command is bound to the class connection mvarCn each time, so every lookup and write
        ' in Salva runs on that one connection.
        pCmd.ActiveConnection = mvarCn
        pCmd.CommandText = pSql
        ' The recordset is returned for the SELECT lookups. For INSERT and UPDATE the callers
        ' ignore it, and any execution error goes up to the caller's error handler.
        fExecuta = pCmd.Execute()
    End Function
End Class
