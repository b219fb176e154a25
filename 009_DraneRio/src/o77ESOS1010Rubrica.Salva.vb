' Writes one row of the ESO_S1010_TAB_RUBRICA table from the class's m-prefixed fields, either
' inserting a new row or updating the existing one. Salva depends on state set elsewhere in the
' class: mBuscaChave must be True, and mChaveExiste says whether the row already exists, so
' whatever sets those two flags has to run before Salva is called. The statement is built as
' marked-up text and passed to CR77Lib.oSQL.CR_Traduz, and the translated result is executed on
' mCnx. The only result is mRetorno: 0 on success, and 2 on a refused mode, a translation failure
' or a runtime error, with each error shown through CR77Lib.oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Class o77ESOS1010Rubrica
	
	''' <summary>
	''' pModo = 1 asks for an insert and any other value asks for an update. The requested mode must
	''' agree with mChaveExiste, so a caller cannot insert over an existing row or update a missing
	''' one. The sub returns nothing, so callers must read mRetorno afterwards.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		' Any runtime error jumps to TrataErro, including one raised by mCnx.Execute; the handler
		' may retry the failing statement or set mRetorno to 2.
		On Error GoTo TrataErro
		Dim sSql As String
		' iModo is the mode actually used, 1 for INSERT and 0 for UPDATE; it comes from pModo and
		' mChaveExiste together and is not a copy of pModo.
		Dim iModo As Short
		
		sSql = ""
		
		' mChaveExiste is read only after this check, so a False mBuscaChave stops the sub before
		' any SQL is built, with mRetorno = 2 and nothing written.
		If mBuscaChave = False Then
			' The three early error calls pass different codes (1024, 45, 15); each is followed by
			' mRetorno = 2 and an immediate exit, so a partial statement is never built or run.
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' mChaveExiste and pModo together choose the statement: no row with pModo 1 gives INSERT,
		' an existing row with pModo other than 1 gives UPDATE, and the other two combinations are
		' refused.
		If mChaveExiste = False Then
			' When the row is absent only pModo = 1 is accepted; for example, pModo = 2 with no
			' existing row shows message 45 and leaves the table untouched.
			If pModo = 1 Then
				iModo = 1
			Else
				Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
			
		Else
			' When the row exists, pModo = 1 is refused with message 15, so an existing row is
			' never inserted a second time; any other pModo becomes an update (iModo = 0).
			If pModo = 1 Then
				Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				iModo = 0
			End If
			
		End If
		
		' iModo = 1 can only be reached when mChaveExiste is False and pModo was 1.
		If iModo = 1 Then
			' The column list and the VALUES list are built in the same order and must stay
			' aligned one to one: the nth column receives the nth value appended below. Adding or
			' removing a column means editing both lists at the same position.
			sSql = "INSERT INTO ESO_S1010_TAB_RUBRICA("
			sSql = sSql & "DataGeracao,"
			sSql = sSql & "HoraGeracao,"
			sSql = sSql & "CodEmpresa,"
			sSql = sSql & "NroFilial,"
			sSql = sSql & "CodRubrica,"
			sSql = sSql & "Operacao,"
			sSql = sSql & "IndExportacao,"
			sSql = sSql & "Exportado,"
			sSql = sSql & "Evento,"
			sSql = sSql & "versao,"
			sSql = sSql & "idEvento,"
			sSql = sSql & "tpAmb,"
			sSql = sSql & "procEmi,"
			sSql = sSql & "verProc,"
			sSql = sSql & "tpInscricao,"
			sSql = sSql & "nrInscricao,"
			sSql = sSql & "dtIniValidade,"
			sSql = sSql & "dtFimValidade,"
			sSql = sSql & "ideTabRubr,"
			sSql = sSql & "descRubrica,"
			sSql = sSql & "natRubrica,"
			sSql = sSql & "indProvDesc,"
			sSql = sSql & "codIncidCP,"
			sSql = sSql & "codIncidIRRF,"
			sSql = sSql & "codIncidFGTS,"
			sSql = sSql & "codIncidSIND,"
			sSql = sSql & "repDSR,"
			sSql = sSql & "repDecTerceiro,"
			sSql = sSql & "repFerias,"
			sSql = sSql & "repRescisao,"
			sSql = sSql & "observacao,"
			sSql = sSql & "tpProcessoCP0,"
			sSql = sSql & "nrProcessoCP0,"
			sSql = sSql & "codSuspCP0,"
			sSql = sSql & "extDecisaoCP0,"
			sSql = sSql & "tpProcessoCP1,"
			sSql = sSql & "nrProcessoCP1,"
			sSql = sSql & "codSuspCP1,"
			sSql = sSql & "extDecisaoCP1,"
			sSql = sSql & "tpProcessoCP2,"
			sSql = sSql & "nrProcessoCP2,"
			sSql = sSql & "codSuspCP2,"
			sSql = sSql & "extDecisaoCP2,"
			sSql = sSql & "tpProcessoCP3,"
			sSql = sSql & "nrProcessoCP3,"
			sSql = sSql & "codSuspCP3,"
			sSql = sSql & "extDecisaoCP3,"
			sSql = sSql & "tpProcessoCP4,"
			sSql = sSql & "nrProcessoCP4,"
			sSql = sSql & "codSuspCP4,"
			sSql = sSql & "extDecisaoCP4,"
			sSql = sSql & "tpProcessoCP5,"
			sSql = sSql & "nrProcessoCP5,"
			sSql = sSql & "codSuspCP5,"
			sSql = sSql & "extDecisaoCP5,"
			sSql = sSql & "tpProcessoCP6,"
			sSql = sSql & "nrProcessoCP6,"
			sSql = sSql & "codSuspCP6,"
			sSql = sSql & "extDecisaoCP6,"
			sSql = sSql & "tpProcessoCP7,"
			sSql = sSql & "nrProcessoCP7,"
			sSql = sSql & "codSuspCP7,"
			sSql = sSql & "extDecisaoCP7,"
			' Columns CP8 through CP15 are added only when the table has an extDecisaoCP8 column,
			' so the same code runs against either table layout. Without them the INSERT lists 127
			' columns (31 leading fields, 32 for CP0 to CP7, 60 for the IRRF, FGTS and SIND pairs,
			' and 4 trailing fields). With them it lists 159.
			If CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") = True Then
				sSql = sSql & "tpProcessoCP8,"
				sSql = sSql & "nrProcessoCP8,"
				sSql = sSql & "codSuspCP8,"
				sSql = sSql & "extDecisaoCP8,"
				sSql = sSql & "tpProcessoCP9,"
				sSql = sSql & "nrProcessoCP9,"
				sSql = sSql & "codSuspCP9,"
				sSql = sSql & "extDecisaoCP9,"
				sSql = sSql & "tpProcessoCP10,"
				sSql = sSql & "nrProcessoCP10,"
				sSql = sSql & "codSuspCP10,"
				sSql = sSql & "extDecisaoCP10,"
				sSql = sSql & "tpProcessoCP11,"
				sSql = sSql & "nrProcessoCP11,"
				sSql = sSql & "codSuspCP11,"
				sSql = sSql & "extDecisaoCP11,"
				sSql = sSql & "tpProcessoCP12,"
				sSql = sSql & "nrProcessoCP12,"
				sSql = sSql & "codSuspCP12,"
				sSql = sSql & "extDecisaoCP12,"
				sSql = sSql & "tpProcessoCP13,"
				sSql = sSql & "nrProcessoCP13,"
				sSql = sSql & "codSuspCP13,"
				sSql = sSql & "extDecisaoCP13,"
				sSql = sSql & "tpProcessoCP14,"
				sSql = sSql & "nrProcessoCP14,"
				sSql = sSql & "codSuspCP14,"
				sSql = sSql & "extDecisaoCP14,"
				sSql = sSql & "tpProcessoCP15,"
				sSql = sSql & "nrProcessoCP15,"
				sSql = sSql & "codSuspCP15,"
				sSql = sSql & "extDecisaoCP15,"
			End If
			' The IRRF, FGTS and SIND number and suspension pairs are unconditional, with indexes
			' 0 through 9 written for each.
			sSql = sSql & "nrProcessoIRRF0,"
			sSql = sSql & "codSuspIRRF0,"
			sSql = sSql & "nrProcessoIRRF1,"
			sSql = sSql & "codSuspIRRF1,"
			sSql = sSql & "nrProcessoIRRF2,"
			sSql = sSql & "codSuspIRRF2,"
			sSql = sSql & "nrProcessoIRRF3,"
			sSql = sSql & "codSuspIRRF3,"
			sSql = sSql & "nrProcessoIRRF4,"
			sSql = sSql & "codSuspIRRF4,"
			sSql = sSql & "nrProcessoIRRF5,"
			sSql = sSql & "codSuspIRRF5,"
			sSql = sSql & "nrProcessoIRRF6,"
			sSql = sSql & "codSuspIRRF6,"
			sSql = sSql & "nrProcessoIRRF7,"
			sSql = sSql & "codSuspIRRF7,"
			sSql = sSql & "nrProcessoIRRF8,"
			sSql = sSql & "codSuspIRRF8,"
			sSql = sSql & "nrProcessoIRRF9,"
			sSql = sSql & "codSuspIRRF9,"
			sSql = sSql & "nrProcessoFGTS0,"
			sSql = sSql & "codSuspFGTS0,"
			sSql = sSql & "nrProcessoFGTS1,"
			sSql = sSql & "codSuspFGTS1,"
			sSql = sSql & "nrProcessoFGTS2,"
			sSql = sSql & "codSuspFGTS2,"
			sSql = sSql & "nrProcessoFGTS3,"
			sSql = sSql & "codSuspFGTS3,"
			sSql = sSql & "nrProcessoFGTS4,"
			sSql = sSql & "codSuspFGTS4,"
			sSql = sSql & "nrProcessoFGTS5,"
			sSql = sSql & "codSuspFGTS5,"
			sSql = sSql & "nrProcessoFGTS6,"
			sSql = sSql & "codSuspFGTS6,"
			sSql = sSql & "nrProcessoFGTS7,"
			sSql = sSql & "codSuspFGTS7,"
			sSql = sSql & "nrProcessoFGTS8,"
			sSql = sSql & "codSuspFGTS8,"
			sSql = sSql & "nrProcessoFGTS9,"
			sSql = sSql & "codSuspFGTS9,"
			sSql = sSql & "nrProcessoSIND0,"
			sSql = sSql & "codSuspSIND0,"
			sSql = sSql & "nrProcessoSIND1,"
			sSql = sSql & "codSuspSIND1,"
			sSql = sSql & "nrProcessoSIND2,"
			sSql = sSql & "codSuspSIND2,"
			sSql = sSql & "nrProcessoSIND3,"
			sSql = sSql & "codSuspSIND3,"
			sSql = sSql & "nrProcessoSIND4,"
			sSql = sSql & "codSuspSIND4,"
			sSql = sSql & "nrProcessoSIND5,"
			sSql = sSql & "codSuspSIND5,"
			sSql = sSql & "nrProcessoSIND6,"
			sSql = sSql & "codSuspSIND6,"
			sSql = sSql & "nrProcessoSIND7,"
			sSql = sSql & "codSuspSIND7,"
			sSql = sSql & "nrProcessoSIND8,"
			sSql = sSql & "codSuspSIND8,"
			sSql = sSql & "nrProcessoSIND9,"
			sSql = sSql & "codSuspSIND9,"
			' The four trailing columns come last in both lists; ChaveAlteracao closes the column
			' list.
			sSql = sSql & "nroRecibo,"
			sSql = sSql & "dtIniNovaValidadeAlt,"
			sSql = sSql & "dtFimNovaValidadeAlt,"
			sSql = sSql & "ChaveAlteracao)"
			' From here on, the values follow exactly the order of the columns above.
			sSql = sSql & " VALUES ("
			
			' A blank or empty mDataGeracao is written as SQL NULL instead of using the @ marker.
			' Every other field is always emitted with its marker, even when empty.
			If Trim(mDataGeracao) = "" Then
				sSql = sSql & "NULL,"
			Else
				' @, $[ ] and % are markers in the text given to CR_Traduz, not plain SQL, and the
				' statement can only run after translation. Each field should keep the marker it
				' already uses.
				sSql = sSql & "@" & mDataGeracao & ","
			End If
			' Values wrapped in $[ ] need a closing bracket before the comma, while values after %
			' have none, so the two forms can't be swapped by changing only the prefix.
			sSql = sSql & "$[" & mHoraGeracao & "],"
			sSql = sSql & "$[" & mCodEmpresa & "],"
			' mNroFilial and mCodRubrica use the % form, as do the tpAmb, procEmi, tpInscricao,
			' natRubrica, codIncid and extDecisao fields.
			sSql = sSql & "%" & mNroFilial & ","
			sSql = sSql & "%" & mCodRubrica & ","
			sSql = sSql & "$[" & mOperacao & "],"
			sSql = sSql & "$[" & mIndExportacao & "],"
			sSql = sSql & "$[" & mExportado & "],"
			sSql = sSql & "$[" & mEvento & "],"
			sSql = sSql & "$[" & mversao & "],"
			sSql = sSql & "$[" & midEvento & "],"
			sSql = sSql & "%" & mtpAmb & ","
			sSql = sSql & "%" & mprocEmi & ","
			sSql = sSql & "$[" & mverProc & "],"
			sSql = sSql & "%" & mtpInscricao & ","
			sSql = sSql & "$[" & mnrInscricao & "],"
			sSql = sSql & "$[" & mdtIniValidade & "],"
			sSql = sSql & "$[" & mdtFimValidade & "],"
			sSql = sSql & "$[" & mideTabRubr & "],"
			sSql = sSql & "$[" & mdescRubrica & "],"
			sSql = sSql & "%" & mnatRubrica & ","
			sSql = sSql & "$[" & mindProvDesc & "],"
			sSql = sSql & "%" & mcodIncidCP & ","
			sSql = sSql & "%" & mcodIncidIRRF & ","
			sSql = sSql & "%" & mcodIncidFGTS & ","
			sSql = sSql & "%" & mcodIncidSIND & ","
			sSql = sSql & "$[" & mrepDSR & "],"
			sSql = sSql & "$[" & mrepDecTerceiro & "],"
			sSql = sSql & "$[" & mrepFerias & "],"
			sSql = sSql & "$[" & mrepRescisao & "],"
			sSql = sSql & "$[" & mobservacao & "],"
			' Each CP group supplies four values in the order tpProcesso, nrProcesso, codSusp,
			' extDecisao, matching its four columns; only extDecisao uses %.
			sSql = sSql & "$[" & mtpProcessoCP0 & "],"
			sSql = sSql & "$[" & mnrProcessoCP0 & "],"
			sSql = sSql & "$[" & mcodSuspCP0 & "],"
			sSql = sSql & "%" & mextDecisaoCP0 & ","
			sSql = sSql & "$[" & mtpProcessoCP1 & "],"
			sSql = sSql & "$[" & mnrProcessoCP1 & "],"
			sSql = sSql & "$[" & mcodSuspCP1 & "],"
			sSql = sSql & "%" & mextDecisaoCP1 & ","
			sSql = sSql & "$[" & mtpProcessoCP2 & "],"
			sSql = sSql & "$[" & mnrProcessoCP2 & "],"
			sSql = sSql & "$[" & mcodSuspCP2 & "],"
			sSql = sSql & "%" & mextDecisaoCP2 & ","
			sSql = sSql & "$[" & mtpProcessoCP3 & "],"
			sSql = sSql & "$[" & mnrProcessoCP3 & "],"
			sSql = sSql & "$[" & mcodSuspCP3 & "],"
			sSql = sSql & "%" & mextDecisaoCP3 & ","
			sSql = sSql & "$[" & mtpProcessoCP4 & "],"
			sSql = sSql & "$[" & mnrProcessoCP4 & "],"
			sSql = sSql & "$[" & mcodSuspCP4 & "],"
			sSql = sSql & "%" & mextDecisaoCP4 & ","
			sSql = sSql & "$[" & mtpProcessoCP5 & "],"
			sSql = sSql & "$[" & mnrProcessoCP5 & "],"
			sSql = sSql & "$[" & mcodSuspCP5 & "],"
			sSql = sSql & "%" & mextDecisaoCP5 & ","
			sSql = sSql & "$[" & mtpProcessoCP6 & "],"
			sSql = sSql & "$[" & mnrProcessoCP6 & "],"
			sSql = sSql & "$[" & mcodSuspCP6 & "],"
			sSql = sSql & "%" & mextDecisaoCP6 & ","
			sSql = sSql & "$[" & mtpProcessoCP7 & "],"
			sSql = sSql & "$[" & mnrProcessoCP7 & "],"
			sSql = sSql & "$[" & mcodSuspCP7 & "],"
			sSql = sSql & "%" & mextDecisaoCP7 & ","
			' This repeats the column check from the column list. Both calls must give the same
			' answer, or the VALUES list would hold 32 entries more or fewer than the column list
			' and the counts would not match.
			If CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") = True Then
				sSql = sSql & "$[" & mtpProcessoCP8 & "],"
				sSql = sSql & "$[" & mnrProcessoCP8 & "],"
				sSql = sSql & "$[" & mcodSuspCP8 & "],"
				sSql = sSql & "%" & mextDecisaoCP8 & ","
				sSql = sSql & "$[" & mtpProcessoCP9 & "],"
				sSql = sSql & "$[" & mnrProcessoCP9 & "],"
				sSql = sSql & "$[" & mcodSuspCP9 & "],"
				sSql = sSql & "%" & mextDecisaoCP9 & ","
				sSql = sSql & "$[" & mtpProcessoCP10 & "],"
				sSql = sSql & "$[" & mnrProcessoCP10 & "],"
				sSql = sSql & "$[" & mcodSuspCP10 & "],"
				sSql = sSql & "%" & mextDecisaoCP10 & ","
				sSql = sSql & "$[" & mtpProcessoCP11 & "],"
				sSql = sSql & "$[" & mnrProcessoCP11 & "],"
				sSql = sSql & "$[" & mcodSuspCP11 & "],"
				sSql = sSql & "%" & mextDecisaoCP11 & ","
				sSql = sSql & "$[" & mtpProcessoCP12 & "],"
				sSql = sSql & "$[" & mnrProcessoCP12 & "],"
				sSql = sSql & "$[" & mcodSuspCP12 & "],"
				sSql = sSql & "%" & mextDecisaoCP12 & ","
				sSql = sSql & "$[" & mtpProcessoCP13 & "],"
				sSql = sSql & "$[" & mnrProcessoCP13 & "],"
				sSql = sSql & "$[" & mcodSuspCP13 & "],"
				sSql = sSql & "%" & mextDecisaoCP13 & ","
				sSql = sSql & "$[" & mtpProcessoCP14 & "],"
				sSql = sSql & "$[" & mnrProcessoCP14 & "],"
				sSql = sSql & "$[" & mcodSuspCP14 & "],"
				sSql = sSql & "%" & mextDecisaoCP14 & ","
				sSql = sSql & "$[" & mtpProcessoCP15 & "],"
				sSql = sSql & "$[" & mnrProcessoCP15 & "],"
				sSql = sSql & "$[" & mcodSuspCP15 & "],"
				sSql = sSql & "%" & mextDecisaoCP15 & ","
			End If
			' Unconditional values again, in the same IRRF, FGTS, SIND order as their columns.
			sSql = sSql & "$[" & mnrProcessoIRRF0 & "],"
			sSql = sSql & "$[" & mcodSuspIRRF0 & "],"
			sSql = sSql & "$[" & mnrProcessoIRRF1 & "],"
			sSql = sSql & "$[" & mcodSuspIRRF1 & "],"
			sSql = sSql & "$[" & mnrProcessoIRRF2 & "],"
			sSql = sSql & "$[" & mcodSuspIRRF2 & "],"
			sSql = sSql & "$[" & mnrProcessoIRRF3 & "],"
			sSql = sSql & "$[" & mcodSuspIRRF3 & "],"
			sSql = sSql & "$[" & mnrProcessoIRRF4 & "],"
			sSql = sSql & "$[" & mcodSuspIRRF4 & "],"
			sSql = sSql & "$[" & mnrProcessoIRRF5 & "],"
			sSql = sSql & "$[" & mcodSuspIRRF5 & "],"
			sSql = sSql & "$[" & mnrProcessoIRRF6 & "],"
			sSql = sSql & "$[" & mcodSuspIRRF6 & "],"
			sSql = sSql & "$[" & mnrProcessoIRRF7 & "],"
			sSql = sSql & "$[" & mcodSuspIRRF7 & "],"
			sSql = sSql & "$[" & mnrProcessoIRRF8 & "],"
			sSql = sSql & "$[" & mcodSuspIRRF8 & "],"
			sSql = sSql & "$[" & mnrProcessoIRRF9 & "],"
			sSql = sSql & "$[" & mcodSuspIRRF9 & "],"
			sSql = sSql & "$[" & mnrProcessoFGTS0 & "],"
			sSql = sSql & "$[" & mcodSuspFGTS0 & "],"
			sSql = sSql & "$[" & mnrProcessoFGTS1 & "],"
			sSql = sSql & "$[" & mcodSuspFGTS1 & "],"
			sSql = sSql & "$[" & mnrProcessoFGTS2 & "],"
			sSql = sSql & "$[" & mcodSuspFGTS2 & "],"
			sSql = sSql & "$[" & mnrProcessoFGTS3 & "],"
			sSql = sSql & "$[" & mcodSuspFGTS3 & "],"
			sSql = sSql & "$[" & mnrProcessoFGTS4 & "],"
			sSql = sSql & "$[" & mcodSuspFGTS4 & "],"
			sSql = sSql & "$[" & mnrProcessoFGTS5 & "],"
			sSql = sSql & "$[" & mcodSuspFGTS5 & "],"
			sSql = sSql & "$[" & mnrProcessoFGTS6 & "],"
			sSql = sSql & "$[" & mcodSuspFGTS6 & "],"
			sSql = sSql & "$[" & mnrProcessoFGTS7 & "],"
			sSql = sSql & "$[" & mcodSuspFGTS7 & "],"
			sSql = sSql & "$[" & mnrProcessoFGTS8 & "],"
			sSql = sSql & "$[" & mcodSuspFGTS8 & "],"
			sSql = sSql & "$[" & mnrProcessoFGTS9 & "],"
			sSql = sSql & "$[" & mcodSuspFGTS9 & "],"
			sSql = sSql & "$[" & mnrProcessoSIND0 & "],"
			sSql = sSql & "$[" & mcodSuspSIND0 & "],"
			sSql = sSql & "$[" & mnrProcessoSIND1 & "],"
			sSql = sSql & "$[" & mcodSuspSIND1 & "],"
			sSql = sSql & "$[" & mnrProcessoSIND2 & "],"
			sSql = sSql & "$[" & mcodSuspSIND2 & "],"
			sSql = sSql & "$[" & mnrProcessoSIND3 & "],"
			sSql = sSql & "$[" & mcodSuspSIND3 & "],"
			sSql = sSql & "$[" & mnrProcessoSIND4 & "],"
			sSql = sSql & "$[" & mcodSuspSIND4 & "],"
			sSql = sSql & "$[" & mnrProcessoSIND5 & "],"
			sSql = sSql & "$[" & mcodSuspSIND5 & "],"
			sSql = sSql & "$[" & mnrProcessoSIND6 & "],"
			sSql = sSql & "$[" & mcodSuspSIND6 & "],"
			sSql = sSql & "$[" & mnrProcessoSIND7 & "],"
			sSql = sSql & "$[" & mcodSuspSIND7 & "],"
			sSql = sSql & "$[" & mnrProcessoSIND8 & "],"
			sSql = sSql & "$[" & mcodSuspSIND8 & "],"
			sSql = sSql & "$[" & mnrProcessoSIND9 & "],"
			sSql = sSql & "$[" & mcodSuspSIND9 & "],"
			sSql = sSql & "$[" & mnroRecibo & "],"
			sSql = sSql & "$[" & mdtIniNovaValidadeAlt & "],"
			sSql = sSql & "$[" & mdtFimNovaValidadeAlt & "],"
			' The last value closes both its bracket marker and the VALUES parenthesis.
			sSql = sSql & "$[" & mChaveAlteracao & "])"
			
		Else
			' The UPDATE rewrites every non-key column from the object's current fields, so
			' whatever a field holds, even if it was never set, replaces the stored value.
			' DataGeracao, HoraGeracao, CodEmpresa, NroFilial and CodRubrica are not in the SET
			' list and appear only in the WHERE clause.
			sSql = "UPDATE ESO_S1010_TAB_RUBRICA SET "
			' Operacao is assigned here and also matched in the WHERE clause, both from mOperacao,
			' so this statement never changes a row's Operacao.
			sSql = sSql & "Operacao =$[" & mOperacao & "],"
			sSql = sSql & "IndExportacao =$[" & mIndExportacao & "],"
			sSql = sSql & "Exportado =$[" & mExportado & "],"
			sSql = sSql & "Evento =$[" & mEvento & "],"
			sSql = sSql & "versao =$[" & mversao & "],"
			sSql = sSql & "idEvento =$[" & midEvento & "],"
			sSql = sSql & "tpAmb = %" & mtpAmb & ","
			sSql = sSql & "procEmi = %" & mprocEmi & ","
			sSql = sSql & "verProc =$[" & mverProc & "],"
			sSql = sSql & "tpInscricao = %" & mtpInscricao & ","
			sSql = sSql & "nrInscricao =$[" & mnrInscricao & "],"
			sSql = sSql & "dtIniValidade =$[" & mdtIniValidade & "],"
			sSql = sSql & "dtFimValidade =$[" & mdtFimValidade & "],"
			sSql = sSql & "ideTabRubr =$[" & mideTabRubr & "],"
			sSql = sSql & "descRubrica =$[" & mdescRubrica & "],"
			sSql = sSql & "natRubrica = %" & mnatRubrica & ","
			sSql = sSql & "indProvDesc =$[" & mindProvDesc & "],"
			sSql = sSql & "codIncidCP = %" & mcodIncidCP & ","
			sSql = sSql & "codIncidIRRF = %" & mcodIncidIRRF & ","
			sSql = sSql & "codIncidFGTS = %" & mcodIncidFGTS & ","
			sSql = sSql & "codIncidSIND = %" & mcodIncidSIND & ","
			sSql = sSql & "repDSR =$[" & mrepDSR & "],"
			sSql = sSql & "repDecTerceiro =$[" & mrepDecTerceiro & "],"
			sSql = sSql & "repFerias =$[" & mrepFerias & "],"
			sSql = sSql & "repRescisao =$[" & mrepRescisao & "],"
			sSql = sSql & "observacao =$[" & mobservacao & "],"
			' The CP assignments use the same markers as the INSERT values: $[ ] for tpProcesso,
			' nrProcesso and codSusp, and % for extDecisao.
			sSql = sSql & "tpProcessoCP0 =$[" & mtpProcessoCP0 & "],"
			sSql = sSql & "nrProcessoCP0 =$[" & mnrProcessoCP0 & "],"
			sSql = sSql & "codSuspCP0 =$[" & mcodSuspCP0 & "],"
			sSql = sSql & "extDecisaoCP0 = %" & mextDecisaoCP0 & ","
			sSql = sSql & "tpProcessoCP1 =$[" & mtpProcessoCP1 & "],"
			sSql = sSql & "nrProcessoCP1 =$[" & mnrProcessoCP1 & "],"
			sSql = sSql & "codSuspCP1 =$[" & mcodSuspCP1 & "],"
			sSql = sSql & "extDecisaoCP1 = %" & mextDecisaoCP1 & ","
			sSql = sSql & "tpProcessoCP2 =$[" & mtpProcessoCP2 & "],"
			sSql = sSql & "nrProcessoCP2 =$[" & mnrProcessoCP2 & "],"
			sSql = sSql & "codSuspCP2 =$[" & mcodSuspCP2 & "],"
			sSql = sSql & "extDecisaoCP2 = %" & mextDecisaoCP2 & ","
			sSql = sSql & "tpProcessoCP3 =$[" & mtpProcessoCP3 & "],"
			sSql = sSql & "nrProcessoCP3 =$[" & mnrProcessoCP3 & "],"
			sSql = sSql & "codSuspCP3 =$[" & mcodSuspCP3 & "],"
			sSql = sSql & "extDecisaoCP3 = %" & mextDecisaoCP3 & ","
			sSql = sSql & "tpProcessoCP4 =$[" & mtpProcessoCP4 & "],"
			sSql = sSql & "nrProcessoCP4 =$[" & mnrProcessoCP4 & "],"
			sSql = sSql & "codSuspCP4 =$[" & mcodSuspCP4 & "],"
			sSql = sSql & "extDecisaoCP4 = %" & mextDecisaoCP4 & ","
			sSql = sSql & "tpProcessoCP5 =$[" & mtpProcessoCP5 & "],"
			sSql = sSql & "nrProcessoCP5 =$[" & mnrProcessoCP5 & "],"
			sSql = sSql & "codSuspCP5 =$[" & mcodSuspCP5 & "],"
			sSql = sSql & "extDecisaoCP5 = %" & mextDecisaoCP5 & ","
			sSql = sSql & "tpProcessoCP6 =$[" & mtpProcessoCP6 & "],"
			sSql = sSql & "nrProcessoCP6 =$[" & mnrProcessoCP6 & "],"
			sSql = sSql & "codSuspCP6 =$[" & mcodSuspCP6 & "],"
			sSql = sSql & "extDecisaoCP6 = %" & mextDecisaoCP6 & ","
			sSql = sSql & "tpProcessoCP7 =$[" & mtpProcessoCP7 & "],"
			sSql = sSql & "nrProcessoCP7 =$[" & mnrProcessoCP7 & "],"
			sSql = sSql & "codSuspCP7 =$[" & mcodSuspCP7 & "],"
			sSql = sSql & "extDecisaoCP7 = %" & mextDecisaoCP7 & ","
			' This is the same layout check as in the INSERT branch. Only the SET list depends on
			' it here, so there is no second list to keep aligned.
			If CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") = True Then
				sSql = sSql & "tpProcessoCP8 =$[" & mtpProcessoCP8 & "],"
				sSql = sSql & "nrProcessoCP8 =$[" & mnrProcessoCP8 & "],"
				sSql = sSql & "codSuspCP8 =$[" & mcodSuspCP8 & "],"
				sSql = sSql & "extDecisaoCP8 = %" & mextDecisaoCP8 & ","
				sSql = sSql & "tpProcessoCP9 =$[" & mtpProcessoCP9 & "],"
				sSql = sSql & "nrProcessoCP9 =$[" & mnrProcessoCP9 & "],"
				sSql = sSql & "codSuspCP9 =$[" & mcodSuspCP9 & "],"
				sSql = sSql & "extDecisaoCP9 = %" & mextDecisaoCP9 & ","
				sSql = sSql & "tpProcessoCP10 =$[" & mtpProcessoCP10 & "],"
				sSql = sSql & "nrProcessoCP10 =$[" & mnrProcessoCP10 & "],"
				sSql = sSql & "codSuspCP10 =$[" & mcodSuspCP10 & "],"
				sSql = sSql & "extDecisaoCP10 = %" & mextDecisaoCP10 & ","
				sSql = sSql & "tpProcessoCP11 =$[" & mtpProcessoCP11 & "],"
				sSql = sSql & "nrProcessoCP11 =$[" & mnrProcessoCP11 & "],"
				sSql = sSql & "codSuspCP11 =$[" & mcodSuspCP11 & "],"
				sSql = sSql & "extDecisaoCP11 = %" & mextDecisaoCP11 & ","
				sSql = sSql & "tpProcessoCP12 =$[" & mtpProcessoCP12 & "],"
				sSql = sSql & "nrProcessoCP12 =$[" & mnrProcessoCP12 & "],"
				sSql = sSql & "codSuspCP12 =$[" & mcodSuspCP12 & "],"
				sSql = sSql & "extDecisaoCP12 = %" & mextDecisaoCP12 & ","
				sSql = sSql & "tpProcessoCP13 =$[" & mtpProcessoCP13 & "],"
				sSql = sSql & "nrProcessoCP13 =$[" & mnrProcessoCP13 & "],"
				sSql = sSql & "codSuspCP13 =$[" & mcodSuspCP13 & "],"
				sSql = sSql & "extDecisaoCP13 = %" & mextDecisaoCP13 & ","
				sSql = sSql & "tpProcessoCP14 =$[" & mtpProcessoCP14 & "],"
				sSql = sSql & "nrProcessoCP14 =$[" & mnrProcessoCP14 & "],"
				sSql = sSql & "codSuspCP14 =$[" & mcodSuspCP14 & "],"
				sSql = sSql & "extDecisaoCP14 = %" & mextDecisaoCP14 & ","
				sSql = sSql & "tpProcessoCP15 =$[" & mtpProcessoCP15 & "],"
				sSql = sSql & "nrProcessoCP15 =$[" & mnrProcessoCP15 & "],"
				sSql = sSql & "codSuspCP15 =$[" & mcodSuspCP15 & "],"
				sSql = sSql & "extDecisaoCP15 = %" & mextDecisaoCP15 & ","
			End If
			' The IRRF, FGTS and SIND assignments are written whatever the table layout.
			sSql = sSql & "nrProcessoIRRF0 =$[" & mnrProcessoIRRF0 & "],"
			sSql = sSql & "codSuspIRRF0 =$[" & mcodSuspIRRF0 & "],"
			sSql = sSql & "nrProcessoIRRF1 =$[" & mnrProcessoIRRF1 & "],"
			sSql = sSql & "codSuspIRRF1 =$[" & mcodSuspIRRF1 & "],"
			sSql = sSql & "nrProcessoIRRF2 =$[" & mnrProcessoIRRF2 & "],"
			sSql = sSql & "codSuspIRRF2 =$[" & mcodSuspIRRF2 & "],"
			sSql = sSql & "nrProcessoIRRF3 =$[" & mnrProcessoIRRF3 & "],"
			sSql = sSql & "codSuspIRRF3 =$[" & mcodSuspIRRF3 & "],"
			sSql = sSql & "nrProcessoIRRF4 =$[" & mnrProcessoIRRF4 & "],"
			sSql = sSql & "codSuspIRRF4 =$[" & mcodSuspIRRF4 & "],"
			sSql = sSql & "nrProcessoIRRF5 =$[" & mnrProcessoIRRF5 & "],"
			sSql = sSql & "codSuspIRRF5 =$[" & mcodSuspIRRF5 & "],"
			sSql = sSql & "nrProcessoIRRF6 =$[" & mnrProcessoIRRF6 & "],"
			sSql = sSql & "codSuspIRRF6 =$[" & mcodSuspIRRF6 & "],"
			sSql = sSql & "nrProcessoIRRF7 =$[" & mnrProcessoIRRF7 & "],"
			sSql = sSql & "codSuspIRRF7 =$[" & mcodSuspIRRF7 & "],"
			sSql = sSql & "nrProcessoIRRF8 =$[" & mnrProcessoIRRF8 & "],"
			sSql = sSql & "codSuspIRRF8 =$[" & mcodSuspIRRF8 & "],"
			sSql = sSql & "nrProcessoIRRF9 =$[" & mnrProcessoIRRF9 & "],"
			sSql = sSql & "codSuspIRRF9 =$[" & mcodSuspIRRF9 & "],"
			sSql = sSql & "nrProcessoFGTS0 =$[" & mnrProcessoFGTS0 & "],"
			sSql = sSql & "codSuspFGTS0 =$[" & mcodSuspFGTS0 & "],"
			sSql = sSql & "nrProcessoFGTS1 =$[" & mnrProcessoFGTS1 & "],"
			sSql = sSql & "codSuspFGTS1 =$[" & mcodSuspFGTS1 & "],"
			sSql = sSql & "nrProcessoFGTS2 =$[" & mnrProcessoFGTS2 & "],"
			sSql = sSql & "codSuspFGTS2 =$[" & mcodSuspFGTS2 & "],"
			sSql = sSql & "nrProcessoFGTS3 =$[" & mnrProcessoFGTS3 & "],"
			sSql = sSql & "codSuspFGTS3 =$[" & mcodSuspFGTS3 & "],"
			sSql = sSql & "nrProcessoFGTS4 =$[" & mnrProcessoFGTS4 & "],"
			sSql = sSql & "codSuspFGTS4 =$[" & mcodSuspFGTS4 & "],"
			sSql = sSql & "nrProcessoFGTS5 =$[" & mnrProcessoFGTS5 & "],"
			sSql = sSql & "codSuspFGTS5 =$[" & mcodSuspFGTS5 & "],"
			sSql = sSql & "nrProcessoFGTS6 =$[" & mnrProcessoFGTS6 & "],"
			sSql = sSql & "codSuspFGTS6 =$[" & mcodSuspFGTS6 & "],"
			sSql = sSql & "nrProcessoFGTS7 =$[" & mnrProcessoFGTS7 & "],"
			sSql = sSql & "codSuspFGTS7 =$[" & mcodSuspFGTS7 & "],"
			sSql = sSql & "nrProcessoFGTS8 =$[" & mnrProcessoFGTS8 & "],"
			sSql = sSql & "codSuspFGTS8 =$[" & mcodSuspFGTS8 & "],"
			sSql = sSql & "nrProcessoFGTS9 =$[" & mnrProcessoFGTS9 & "],"
			sSql = sSql & "codSuspFGTS9 =$[" & mcodSuspFGTS9 & "],"
			sSql = sSql & "nrProcessoSIND0 =$[" & mnrProcessoSIND0 & "],"
			sSql = sSql & "codSuspSIND0 =$[" & mcodSuspSIND0 & "],"
			sSql = sSql & "nrProcessoSIND1 =$[" & mnrProcessoSIND1 & "],"
			sSql = sSql & "codSuspSIND1 =$[" & mcodSuspSIND1 & "],"
			sSql = sSql & "nrProcessoSIND2 =$[" & mnrProcessoSIND2 & "],"
			sSql = sSql & "codSuspSIND2 =$[" & mcodSuspSIND2 & "],"
			sSql = sSql & "nrProcessoSIND3 =$[" & mnrProcessoSIND3 & "],"
			sSql = sSql & "codSuspSIND3 =$[" & mcodSuspSIND3 & "],"
			sSql = sSql & "nrProcessoSIND4 =$[" & mnrProcessoSIND4 & "],"
			sSql = sSql & "codSuspSIND4 =$[" & mcodSuspSIND4 & "],"
			sSql = sSql & "nrProcessoSIND5 =$[" & mnrProcessoSIND5 & "],"
			sSql = sSql & "codSuspSIND5 =$[" & mcodSuspSIND5 & "],"
			sSql = sSql & "nrProcessoSIND6 =$[" & mnrProcessoSIND6 & "],"
			sSql = sSql & "codSuspSIND6 =$[" & mcodSuspSIND6 & "],"
			sSql = sSql & "nrProcessoSIND7 =$[" & mnrProcessoSIND7 & "],"
			sSql = sSql & "codSuspSIND7 =$[" & mcodSuspSIND7 & "],"
			sSql = sSql & "nrProcessoSIND8 =$[" & mnrProcessoSIND8 & "],"
			sSql = sSql & "codSuspSIND8 =$[" & mcodSuspSIND8 & "],"
			sSql = sSql & "nrProcessoSIND9 =$[" & mnrProcessoSIND9 & "],"
			sSql = sSql & "codSuspSIND9 =$[" & mcodSuspSIND9 & "],"
			sSql = sSql & "nroRecibo =$[" & mnroRecibo & "],"
			sSql = sSql & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
			sSql = sSql & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
			' The last assignment has no trailing comma because WHERE follows directly.
			sSql = sSql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			' Rows are matched on six fields: DataGeracao, HoraGeracao, CodEmpresa, NroFilial,
			' CodRubrica and Operacao. The code does not check how many rows were affected.
			sSql = sSql & " WHERE "
			' Here mDataGeracao is always emitted after the @ marker; the blank-to-NULL
			' substitution used in the INSERT branch is not applied.
			sSql = sSql & " DataGeracao = @" & mDataGeracao
			sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sSql = sSql & " AND NroFilial = %" & mNroFilial
			sSql = sSql & " AND CodRubrica = %" & mCodRubrica
			' The last condition ends the statement. Nothing follows the closing bracket, so no
			' ORDER or extra clause is expected by CR_Traduz.
			sSql = sSql & " AND Operacao = $[" & mOperacao & "]"
			
		End If
		
		' Both branches converge here with sSql holding one complete statement, either INSERT or
		' UPDATE.
		With CR77Lib.oSQL
			' When CR_Traduz returns True, the translated statement is read from CR_SQLGerado and
			' run on mCnx.
			If .CR_Traduz(sSql, False) = True Then
				' Errors raised while executing go to TrataErro, not to the Else branch below.
				mCnx.Execute(.CR_SQLGerado)
			Else
				' On a translation failure the message joins CR_MsgErro and the generated SQL on
				' separate lines, which shows the text that was refused; nothing is executed.
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' This is reached only when Execute returns without raising, so 0 means the statement ran
		' without error, not that a row was changed.
		mRetorno = 0
		
' This is the normal exit, and also where the handler resumes, so a mRetorno value set by the
' handler is kept.
ExitTrataErro: 
		Exit Sub
		
TrataErro: 
		' CR_ExibeErros shows the error and returns a value. A result of 4 runs Resume, which
		' re-executes the statement that raised, for example mCnx.Execute. Any other result ends
		' the sub with mRetorno = 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume 
		End If
		
		mRetorno = 2
		' Resume ExitTrataErro leaves the handler and exits through the normal exit label.
		Resume ExitTrataErro
	End Sub
End Class
