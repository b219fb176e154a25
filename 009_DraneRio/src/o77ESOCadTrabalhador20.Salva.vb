' Saves one worker record, held in this class's m-prefixed members, into the ESO_CAD_TRABALHADOR
' table as either an insert or an update. Salva first checks mBuscaChave and mChaveExiste against
' the requested mode. It then builds SQL text in which each value carries a marker prefix, passes
' that text through the CRSql translator held in oSQL, and runs the translated result on mCnx. An
' insert goes out as one statement, while an update goes out as two statements that share the same
' five-column WHERE. Errors are reported through oErr, the outcome is left in mRetorno (0 on
' success, 2 on failure), and the user can retry after a runtime error.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports vb6 = VBLibrary.VB6Methods
Partial Friend Class o77ESOCadTrabalhador20
	Implements IDisposable
	
	
	''' <summary>
	''' pModo 1 asks for an insert and any other value asks for an update; if the request does not
	''' agree with mChaveExiste, nothing is written. The method returns nothing itself, so callers
	''' read mRetorno. It is 0 only when every statement was translated and executed, and 2 after
	''' any refusal, any translation failure or any runtime error the user does not retry. The key
	''' members and all data members must already be filled, because they are copied straight into
	''' the SQL text.
	''' </summary>
	Public Sub Salva(pModo As Short)
		
		' From here on, any runtime error jumps to TrataErro, whether it comes from building the
		' text or from mCnx.Execute; there the user may choose to retry from GravaRegistro.
		On Error GoTo TrataErro
		
		Dim vSql As String = ""
		' Receives the reply of the oErr.CR_ExibeErros calls in the validation and translation
		' paths; the handler at TrataErro tests its reply directly instead.
		Dim RetornoMsg As Short
		
		'-----
		' Testa se chave foi informada
		'-----
		If Not mBuscaChave Then
			' Without a key lookup recorded in mBuscaChave, the save is refused before any SQL is
			' built. The message uses code 1024, and mRetorno is set to 2 so the caller can tell
			' the save failed.
			RetornoMsg = oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'-----
		' Inclusão/Alteração
		'-----
		Dim vOperacao As Short
		' Mode check: key absent and pModo 1 gives an insert; key absent with any other pModo
		' shows message 45 and stops; key present and pModo 1 shows message 15 and stops; key
		' present with any other pModo gives an update. An insert is therefore never tried when
		' mChaveExiste says the row exists, and an update is never tried when it says the row is
		' missing.
		If Not mChaveExiste Then
			If pModo <> 1 Then
				RetornoMsg = oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				' vOperacao 1 selects the single INSERT statement below.
				vOperacao = 1
			End If
		Else
			If pModo = 1 Then
				RetornoMsg = oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				' vOperacao 0 selects the two-statement UPDATE path below.
				vOperacao = 0
			End If
		End If
		
' Retry target used by TrataErro. It sits after the key and mode checks, so a retry reuses the
' vOperacao already chosen and does not test mBuscaChave or mChaveExiste again. Moving the label
' above those checks would repeat them on every retry.
GravaRegistro: 
		' Points at the shared oSQL translator only while a statement is translated and run; it is
		' set to Nothing after each successful execution.
		Dim vTradutor As CRSql80.CRSql
		
		' Only the value 1 leads to the insert; for every update vOperacao is 0 here.
		If vOperacao = 1 Then
			' vSql is reassigned from its first keyword, so a retry rebuilds the whole text
			' instead of appending to the old one. The column list and the VALUES list are matched
			' by position, not by name. A new column must therefore go at the same place in both
			' lists, with a comma after every item but the last. The insert writes every column,
			' including the key columns DataGeracao, HoraGeracao, CodEmpresa, NroFilial and
			' chvIdentificacao, in one statement.
			vSql = "INSERT INTO ESO_CAD_TRABALHADOR("
			vSql = vSql & "DataGeracao,"
			vSql = vSql & "HoraGeracao,"
			vSql = vSql & "CodEmpresa,"
			vSql = vSql & "NroFilial,"
			vSql = vSql & "cpfTrab,"
			vSql = vSql & "nisTrab,"
			vSql = vSql & "CodPessoa,"
			vSql = vSql & "chvIdentificacao,"
			vSql = vSql & "matricula,"
			vSql = vSql & "ESTipoCategoria,"
			vSql = vSql & "ESTipoVinculo,"
			vSql = vSql & "DtInicioIntervGeracao,"
			vSql = vSql & "DtFinalIntervGeracao,"
			vSql = vSql & "DtGeracao,"
			vSql = vSql & "IndExportacao,"
			vSql = vSql & "Exportado,"
			vSql = vSql & "Evento,"
			vSql = vSql & "versao,"
			vSql = vSql & "idEvento,"
			vSql = vSql & "indRetificacao,"
			vSql = vSql & "nrRecibo,"
			vSql = vSql & "tpAmb,"
			vSql = vSql & "procEmi,"
			vSql = vSql & "verProc,"
			vSql = vSql & "tpInscricao,"
			vSql = vSql & "nrInscricao,"
			vSql = vSql & "nomeTrab,"
			vSql = vSql & "dtAlteracao,"
			vSql = vSql & "sexo,"
			vSql = vSql & "racaCor,"
			vSql = vSql & "estadoCivil,"
			vSql = vSql & "grauInstrucao,"
			vSql = vSql & "dtNascto,"
			vSql = vSql & "codMunicipioNascto,"
			vSql = vSql & "ufNascto,"
			vSql = vSql & "paisNascto,"
			vSql = vSql & "paisNacionalidade,"
			vSql = vSql & "nomeMae,"
			vSql = vSql & "nomePai,"
			vSql = vSql & "nrCtps,"
			vSql = vSql & "serieCtps,"
			vSql = vSql & "ufCtps,"
			vSql = vSql & "nrRIC,"
			vSql = vSql & "orgaoEmissorRIC,"
			vSql = vSql & "dtExpedicaoRIC,"
			vSql = vSql & "nrRG,"
			vSql = vSql & "orgaoEmissorRG,"
			vSql = vSql & "dtExpedicaoRG,"
			vSql = vSql & "nrRNE,"
			vSql = vSql & "orgaoEmissorRNE,"
			vSql = vSql & "dtExpedicaoRNE,"
			vSql = vSql & "nrOC,"
			vSql = vSql & "orgaoEmissorOC,"
			vSql = vSql & "dtExpedicaoOC,"
			vSql = vSql & "dtValidadeOC,"
			vSql = vSql & "nrCNH,"
			vSql = vSql & "dtExpedicaoCNH,"
			vSql = vSql & "ufCNH,"
			vSql = vSql & "dtValidadeCNH,"
			vSql = vSql & "dtPriHab,"
			vSql = vSql & "categoriaCNH,"
			vSql = vSql & "tpLogradouroEndBR,"
			vSql = vSql & "descLogradouroEndBR,"
			vSql = vSql & "nrLogradouroEndBR,"
			vSql = vSql & "complementoEndBR,"
			vSql = vSql & "bairroEndBR,"
			vSql = vSql & "cepEndBR,"
			vSql = vSql & "codMunicipioEndBR,"
			vSql = vSql & "ufEndBR,"
			vSql = vSql & "paisResidenciaEndExt,"
			vSql = vSql & "descLogradouroEndExt,"
			vSql = vSql & "nrLogradouroEndExt,"
			vSql = vSql & "complementoEndExt,"
			vSql = vSql & "bairroEndExt,"
			vSql = vSql & "nomeCidadeEndExt,"
			vSql = vSql & "codPostalEndExt,"
			vSql = vSql & "dtChegadaEstrang,"
			vSql = vSql & "classTrabEstrang,"
			vSql = vSql & "casadoBrEstrang,"
			vSql = vSql & "filhosBrEstrang,"
			vSql = vSql & "defMotoraInfoDefic,"
			vSql = vSql & "defVisualInfoDefic,"
			vSql = vSql & "defAuditivaInfoDefic,"
			vSql = vSql & "defMentalInfoDefic,"
			vSql = vSql & "defIntelectualInfoDefic,"
			vSql = vSql & "reabilitacaoInfoDefic,"
			vSql = vSql & "ObservacaoInfoDefic,"
			vSql = vSql & "trabAposentado,"
			vSql = vSql & "fonePrincipalContato,"
			vSql = vSql & "foneAlternativoContato,"
			vSql = vSql & "emaiPrincipalContato,"
			vSql = vSql & "emaiAlternativoContato,"
			vSql = vSql & "tpRegimeTrab,"
			vSql = vSql & "tpRegimePrev,"
			vSql = vSql & "nrRecINfPrelim,"
			vSql = vSql & "dtAdmissao,"
			vSql = vSql & "tpAdmissao,"
			vSql = vSql & "indAdmissao,"
			vSql = vSql & "indPrimeiroEmprego,"
			vSql = vSql & "tpRegimeJor,"
			vSql = vSql & "natAtividade,"
			vSql = vSql & "mesDataBase,"
			vSql = vSql & "cnpjSindCategProf,"
			vSql = vSql & "optanteFGTS,"
			vSql = vSql & "dtOpcaoFGTS,"
			vSql = vSql & "motivoContratacaoTemp,"
			vSql = vSql & "tpInscrAlocTemp,"
			vSql = vSql & "nrInscrAlocTemp,"
			vSql = vSql & "cpfTrabSubstituidoTemp,"
			vSql = vSql & "matricTrabSubstituidoTemp,"
			vSql = vSql & "indProvimEstat,"
			vSql = vSql & "tpProvEstat,"
			vSql = vSql & "dtNomeacaoEstat,"
			vSql = vSql & "dtPosseEstat,"
			vSql = vSql & "dtExercicioEstat,"
			vSql = vSql & "codCargo,"
			vSql = vSql & "codFuncao,"
			vSql = vSql & "codCateg,"
			vSql = vSql & "vlrSalFixo,"
			vSql = vSql & "unidSalFixo,"
			vSql = vSql & "descSalVariavel,"
			vSql = vSql & "tpContrato,"
			vSql = vSql & "dtTermino,"
			vSql = vSql & "tpInscricaoLocTrab,"
			vSql = vSql & "nrInscricaoLocTrab,"
			vSql = vSql & "tpLogradLocTrabDom,"
			vSql = vSql & "dscLogradLocTrabDom,"
			vSql = vSql & "nrLogradLocTrabDom,"
			vSql = vSql & "complementoLocTrabDom,"
			vSql = vSql & "bairroLocTrabDom,"
			vSql = vSql & "cepLocTrabDom,"
			vSql = vSql & "codMunicLocTrabDom,"
			vSql = vSql & "ufLocTrabDom,"
			vSql = vSql & "qtdHorasTF,"
			vSql = vSql & "tpJornadaTF,"
			vSql = vSql & "dscTpJornadaTF,"
			vSql = vSql & "codJornadaSegTFix,"
			vSql = vSql & "codJornadaTerTFix,"
			vSql = vSql & "codJornadaQuaTFix,"
			vSql = vSql & "codJornadaQuiTFix,"
			vSql = vSql & "codJornadaSexTFix,"
			vSql = vSql & "codJornadaSabTFix,"
			vSql = vSql & "codJornadaDomTFix,"
			vSql = vSql & "codJornadaDiaVarTFix,"
			vSql = vSql & "cnpjSindTrabalhador,"
			vSql = vSql & "nrProcJudAlvJud,"
			vSql = vSql & "cnpjEmpregadorAnterior,"
			vSql = vSql & "dtInicioVinculoEmprAnterior,"
			vSql = vSql & "matriculaEmpregadorAnterior,"
			vSql = vSql & "observacaoEmprAnterior,"
			vSql = vSql & "codMotAfast,"
			vSql = vSql & "dtIniAfast,"
			vSql = vSql & "dtDeslig,"
			vSql = vSql & "dtAsoAdm,"
			vSql = vSql & "nrCrmAso,"
			vSql = vSql & "ufCrmAso,"
			vSql = vSql & "codCategOrigemTSVDS,"
			vSql = vSql & "cnpjOrigemTSVDS,"
			vSql = vSql & "dtAdmissaoOrigemTSVDS,"
			vSql = vSql & "matricOrigemTSVDS,"
			vSql = vSql & "categOrigemCedente,"
			vSql = vSql & "cnpjCedente,"
			vSql = vSql & "matriculaCedente,"
			vSql = vSql & "dtAdmissaoCedente,"
			vSql = vSql & "infoOnusCedente,"
			vSql = vSql & "natEstagioTSVES,"
			vSql = vSql & "nivEstagioTSVES,"
			vSql = vSql & "areaAtuacaoTSVES,"
			vSql = vSql & "nrApoliceTSVES,"
			vSql = vSql & "vlrBolsaTSVES,"
			vSql = vSql & "dtPrevistoTerminoTSVES,"
			vSql = vSql & "cnpjInstEnsinoTSVES,"
			vSql = vSql & "nomeRazaoInstEnsTSVES,"
			vSql = vSql & "descLogradouroInstEnsTSVES,"
			vSql = vSql & "nrLogradouroInstEnsTSVES,"
			vSql = vSql & "bairroInstEnsTSVES,"
			vSql = vSql & "cepInstEnsTSVES,"
			vSql = vSql & "codMunicipioInstEnsTSVES,"
			vSql = vSql & "ufInstEnsTSVES,"
			vSql = vSql & "cnpjAgIntTSVES,"
			vSql = vSql & "nomeRazaoAgIntTSVES,"
			vSql = vSql & "descLogradouroAgIntTSVES,"
			vSql = vSql & "nrLogradouroAgIntTSVES,"
			vSql = vSql & "bairroAgIntTSVES,"
			vSql = vSql & "cepAgIntTSVES,"
			vSql = vSql & "codMunicipioAgIntTSVES,"
			vSql = vSql & "ufAgIntTSVES,"
			vSql = vSql & "cpfCoordenadorTSVES,"
			vSql = vSql & "nomeCoordenadorTSVES,"
			vSql = vSql & "nrReciboRetorno,"
			' ChaveAlteracao is the last column, so its item closes the column list with a
			' parenthesis instead of a comma.
			vSql = vSql & "ChaveAlteracao)"
			vSql = vSql & " VALUES ("
			' Date members are tested for blank after Trim. A blank value becomes the SQL keyword
			' NULL; anything else is written after the "@" marker and left for CR_Traduz to
			' handle. Every date column in this VALUES list follows the same pattern.
			If VB.Trim(mDataGeracao) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mDataGeracao & ","
			End If
			' Text members are wrapped as $[value] and concatenated unchanged; this method does no
			' quoting or escaping of its own before handing the text to CR_Traduz.
			vSql = vSql & "$[" & mHoraGeracao & "],"
			vSql = vSql & "$[" & mCodEmpresa & "],"
			' Members with the "%" marker are converted with CStr and are never replaced by NULL
			' here. A member holding 0 is written as %0, so these columns always receive a value
			' from this method.
			vSql = vSql & "%" & CStr(mNroFilial) & ","
			vSql = vSql & "$[" & mcpfTrab & "],"
			vSql = vSql & "$[" & mnisTrab & "],"
			vSql = vSql & "%" & CStr(mCodPessoa) & ","
			vSql = vSql & "$[" & mchvIdentificacao & "],"
			vSql = vSql & "$[" & mmatricula & "],"
			vSql = vSql & "%" & CStr(mESTipoCategoria) & ","
			vSql = vSql & "%" & CStr(mESTipoVinculo) & ","
			' The two interval dates are tested separately, so one can be written as NULL while
			' the other keeps its value.
			If VB.Trim(mDtInicioIntervGeracao) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mDtInicioIntervGeracao & ","
			End If
			If VB.Trim(mDtFinalIntervGeracao) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mDtFinalIntervGeracao & ","
			End If
			If VB.Trim(mDtGeracao) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mDtGeracao & ","
			End If
			vSql = vSql & "$[" & mIndExportacao & "],"
			vSql = vSql & "$[" & mExportado & "],"
			vSql = vSql & "$[" & mEvento & "],"
			vSql = vSql & "$[" & mversao & "],"
			vSql = vSql & "$[" & midEvento & "],"
			vSql = vSql & "%" & CStr(mindRetificacao) & ","
			vSql = vSql & "$[" & mnrRecibo & "],"
			vSql = vSql & "%" & CStr(mtpAmb) & ","
			vSql = vSql & "%" & CStr(mprocEmi) & ","
			vSql = vSql & "$[" & mverProc & "],"
			vSql = vSql & "%" & CStr(mtpInscricao) & ","
			vSql = vSql & "$[" & mnrInscricao & "],"
			vSql = vSql & "$[" & mnomeTrab & "],"
			If VB.Trim(mdtAlteracao) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtAlteracao & ","
			End If
			vSql = vSql & "$[" & msexo & "],"
			vSql = vSql & "%" & CStr(mracaCor) & ","
			vSql = vSql & "%" & CStr(mestadoCivil) & ","
			vSql = vSql & "%" & CStr(mgrauInstrucao) & ","
			If VB.Trim(mdtNascto) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtNascto & ","
			End If
			vSql = vSql & "$[" & mcodMunicipioNascto & "],"
			vSql = vSql & "$[" & mufNascto & "],"
			vSql = vSql & "$[" & mpaisNascto & "],"
			vSql = vSql & "$[" & mpaisNacionalidade & "],"
			vSql = vSql & "$[" & mnomeMae & "],"
			vSql = vSql & "$[" & mnomePai & "],"
			vSql = vSql & "$[" & mnrCtps & "],"
			vSql = vSql & "$[" & mserieCtps & "],"
			vSql = vSql & "$[" & mufCtps & "],"
			vSql = vSql & "$[" & mnrRIC & "],"
			vSql = vSql & "$[" & morgaoEmissorRIC & "],"
			If VB.Trim(mdtExpedicaoRIC) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtExpedicaoRIC & ","
			End If
			vSql = vSql & "$[" & mnrRG & "],"
			vSql = vSql & "$[" & morgaoEmissorRG & "],"
			If VB.Trim(mdtExpedicaoRG) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtExpedicaoRG & ","
			End If
			vSql = vSql & "$[" & mnrRNE & "],"
			vSql = vSql & "$[" & morgaoEmissorRNE & "],"
			If VB.Trim(mdtExpedicaoRNE) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtExpedicaoRNE & ","
			End If
			vSql = vSql & "$[" & mnrOC & "],"
			vSql = vSql & "$[" & morgaoEmissorOC & "],"
			If VB.Trim(mdtExpedicaoOC) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtExpedicaoOC & ","
			End If
			If VB.Trim(mdtValidadeOC) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtValidadeOC & ","
			End If
			vSql = vSql & "$[" & mnrCNH & "],"
			If VB.Trim(mdtExpedicaoCNH) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtExpedicaoCNH & ","
			End If
			vSql = vSql & "$[" & mufCNH & "],"
			If VB.Trim(mdtValidadeCNH) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtValidadeCNH & ","
			End If
			If VB.Trim(mdtPriHab) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtPriHab & ","
			End If
			vSql = vSql & "$[" & mcategoriaCNH & "],"
			' The domestic address group (EndBR) and the foreign address group (EndExt) are both
			' written on every save. Neither group is cleared because the other is filled.
			vSql = vSql & "$[" & mtpLogradouroEndBR & "],"
			vSql = vSql & "$[" & mdescLogradouroEndBR & "],"
			vSql = vSql & "$[" & mnrLogradouroEndBR & "],"
			vSql = vSql & "$[" & mcomplementoEndBR & "],"
			vSql = vSql & "$[" & mbairroEndBR & "],"
			vSql = vSql & "$[" & mcepEndBR & "],"
			vSql = vSql & "$[" & mcodMunicipioEndBR & "],"
			vSql = vSql & "$[" & mufEndBR & "],"
			vSql = vSql & "$[" & mpaisResidenciaEndExt & "],"
			vSql = vSql & "$[" & mdescLogradouroEndExt & "],"
			vSql = vSql & "$[" & mnrLogradouroEndExt & "],"
			vSql = vSql & "$[" & mcomplementoEndExt & "],"
			vSql = vSql & "$[" & mbairroEndExt & "],"
			vSql = vSql & "$[" & mnomeCidadeEndExt & "],"
			vSql = vSql & "$[" & mcodPostalEndExt & "],"
			If VB.Trim(mdtChegadaEstrang) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtChegadaEstrang & ","
			End If
			' classTrabEstrang uses "%" while the columns around it use "$[...]". The marker
			' follows each member, not the group, so check the member before copying a
			' neighbouring line for a new column.
			vSql = vSql & "%" & CStr(mclassTrabEstrang) & ","
			vSql = vSql & "$[" & mcasadoBrEstrang & "],"
			vSql = vSql & "$[" & mfilhosBrEstrang & "],"
			vSql = vSql & "$[" & mdefMotoraInfoDefic & "],"
			vSql = vSql & "$[" & mdefVisualInfoDefic & "],"
			vSql = vSql & "$[" & mdefAuditivaInfoDefic & "],"
			vSql = vSql & "$[" & mdefMentalInfoDefic & "],"
			vSql = vSql & "$[" & mdefIntelectualInfoDefic & "],"
			vSql = vSql & "$[" & mreabilitacaoInfoDefic & "],"
			vSql = vSql & "$[" & mObservacaoInfoDefic & "],"
			vSql = vSql & "$[" & mtrabAposentado & "],"
			vSql = vSql & "$[" & mfonePrincipalContato & "],"
			vSql = vSql & "$[" & mfoneAlternativoContato & "],"
			vSql = vSql & "$[" & memaiPrincipalContato & "],"
			vSql = vSql & "$[" & memaiAlternativoContato & "],"
			vSql = vSql & "%" & CStr(mtpRegimeTrab) & ","
			vSql = vSql & "%" & CStr(mtpRegimePrev) & ","
			vSql = vSql & "$[" & mnrRecINfPrelim & "],"
			If VB.Trim(mDtAdmissao) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mDtAdmissao & ","
			End If
			vSql = vSql & "%" & CStr(mtpAdmissao) & ","
			vSql = vSql & "%" & CStr(mindAdmissao) & ","
			vSql = vSql & "$[" & mindPrimeiroEmprego & "],"
			vSql = vSql & "%" & CStr(mtpRegimeJor) & ","
			vSql = vSql & "%" & CStr(mnatAtividade) & ","
			vSql = vSql & "%" & CStr(mmesdataBase) & ","
			vSql = vSql & "$[" & mcnpjSindCategProf & "],"
			vSql = vSql & "%" & CStr(moptanteFGTS) & ","
			If VB.Trim(mdtOpcaoFGTS) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtOpcaoFGTS & ","
			End If
			vSql = vSql & "%" & CStr(mmotivoContratacaoTemp) & ","
			vSql = vSql & "%" & CStr(mtpInscrAlocTemp) & ","
			vSql = vSql & "$[" & mnrInscrAlocTemp & "],"
			vSql = vSql & "$[" & mcpfTrabSubstituidoTemp & "],"
			vSql = vSql & "$[" & mmatricTrabSubstituidoTemp & "],"
			vSql = vSql & "%" & CStr(mindProvimEstat) & ","
			vSql = vSql & "%" & CStr(mtpProvEstat) & ","
			If VB.Trim(mdtNomeacaoEstat) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtNomeacaoEstat & ","
			End If
			If VB.Trim(mdtPosseEstat) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtPosseEstat & ","
			End If
			If VB.Trim(mdtExercicioEstat) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtExercicioEstat & ","
			End If
			vSql = vSql & "$[" & mcodCargo & "],"
			vSql = vSql & "$[" & mcodFuncao & "],"
			vSql = vSql & "$[" & mcodCateg & "],"
			' vlrSalFixo and vlrBolsaTSVES are the only values written with the "#" marker. When
			' the member is numeric, CStr formats it with the current culture, so the decimal
			' separator in the text depends on the machine's regional settings before CR_Traduz
			' sees it.
			vSql = vSql & "#" & CStr(mvlrSalFixo) & ","
			vSql = vSql & "%" & CStr(munidSalFixo) & ","
			vSql = vSql & "$[" & mdescSalVariavel & "],"
			vSql = vSql & "%" & CStr(mtpContrato) & ","
			If VB.Trim(mdtTermino) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtTermino & ","
			End If
			vSql = vSql & "%" & CStr(mtpInscricaoLocTrab) & ","
			vSql = vSql & "$[" & mnrInscricaoLocTrab & "],"
			vSql = vSql & "$[" & mtpLogradLocTrabDom & "],"
			vSql = vSql & "$[" & mdscLogradLocTrabDom & "],"
			vSql = vSql & "$[" & mnrLogradLocTrabDom & "],"
			vSql = vSql & "$[" & mcomplementoLocTrabDom & "],"
			vSql = vSql & "$[" & mbairroLocTrabDom & "],"
			vSql = vSql & "$[" & mcepLocTrabDom & "],"
			vSql = vSql & "$[" & mcodMunicLocTrabDom & "],"
			vSql = vSql & "$[" & mufLocTrabDom & "],"
			vSql = vSql & "%" & CStr(mqtdHorasTF) & ","
			vSql = vSql & "%" & CStr(mtpJornadaTF) & ","
			vSql = vSql & "$[" & mdscTpJornadaTF & "],"
			' The eight codJornada columns are written as text exactly as held, with no check that
			' any of them is filled.
			vSql = vSql & "$[" & mcodJornadaSegTFix & "],"
			vSql = vSql & "$[" & mcodJornadaTerTFix & "],"
			vSql = vSql & "$[" & mcodJornadaQuaTFix & "],"
			vSql = vSql & "$[" & mcodJornadaQuiTFix & "],"
			vSql = vSql & "$[" & mcodJornadaSexTFix & "],"
			vSql = vSql & "$[" & mcodJornadaSabTFix & "],"
			vSql = vSql & "$[" & mcodJornadaDomTFix & "],"
			vSql = vSql & "$[" & mcodJornadaDiaVarTFix & "],"
			vSql = vSql & "$[" & mcnpjSindTrabalhador & "],"
			vSql = vSql & "$[" & mnrProcJudAlvJud & "],"
			vSql = vSql & "$[" & mcnpjEmpregadorAnterior & "],"
			If VB.Trim(mdtInicioVinculoEmprAnterior) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtInicioVinculoEmprAnterior & ","
			End If
			vSql = vSql & "$[" & mmatriculaEmpregadorAnterior & "],"
			vSql = vSql & "$[" & mobservacaoEmprAnterior & "],"
			vSql = vSql & "$[" & mCodMotAfast & "],"
			If VB.Trim(mdtIniAfast) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtIniAfast & ","
			End If
			If VB.Trim(mdtDeslig) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtDeslig & ","
			End If
			If VB.Trim(mdtAsoAdm) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtAsoAdm & ","
			End If
			vSql = vSql & "$[" & mnrCrmAso & "],"
			vSql = vSql & "$[" & mufCrmAso & "],"
			vSql = vSql & "$[" & mcodCategOrigemTSVDS & "],"
			vSql = vSql & "$[" & mcnpjOrigemTSVDS & "],"
			If VB.Trim(mdtAdmissaoOrigemTSVDS) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtAdmissaoOrigemTSVDS & ","
			End If
			vSql = vSql & "$[" & mmatricOrigemTSVDS & "],"
			vSql = vSql & "$[" & mcategOrigemCedente & "],"
			vSql = vSql & "$[" & mcnpjCedente & "],"
			vSql = vSql & "$[" & mmatriculaCedente & "],"
			If VB.Trim(mdtAdmissaoCedente) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtAdmissaoCedente & ","
			End If
			vSql = vSql & "%" & CStr(minfoOnusCedente) & ","
			vSql = vSql & "$[" & mnatEstagioTSVES & "],"
			vSql = vSql & "$[" & mnivEstagioTSVES & "],"
			vSql = vSql & "$[" & mareaAtuacaoTSVES & "],"
			vSql = vSql & "$[" & mnrApoliceTSVES & "],"
			vSql = vSql & "#" & CStr(mvlrBolsaTSVES) & ","
			If VB.Trim(mdtPrevistoTerminoTSVES) = "" Then
				vSql = vSql & "NULL,"
			Else
				vSql = vSql & "@" & mdtPrevistoTerminoTSVES & ","
			End If
			vSql = vSql & "$[" & mcnpjInstEnsinoTSVES & "],"
			vSql = vSql & "$[" & mnomeRazaoInstEnsTSVES & "],"
			vSql = vSql & "$[" & mdescLogradouroInstEnsTSVES & "],"
			vSql = vSql & "$[" & mnrLogradouroInstEnsTSVES & "],"
			vSql = vSql & "$[" & mbairroInstEnsTSVES & "],"
			vSql = vSql & "$[" & mcepInstEnsTSVES & "],"
			vSql = vSql & "$[" & mcodMunicipioInstEnsTSVES & "],"
			vSql = vSql & "$[" & mufInstEnsTSVES & "],"
			vSql = vSql & "$[" & mcnpjAgIntTSVES & "],"
			vSql = vSql & "$[" & mnomeRazaoAgIntTSVES & "],"
			vSql = vSql & "$[" & mdescLogradouroAgIntTSVES & "],"
			vSql = vSql & "$[" & mnrLogradouroAgIntTSVES & "],"
			vSql = vSql & "$[" & mbairroAgIntTSVES & "],"
			vSql = vSql & "$[" & mcepAgIntTSVES & "],"
			vSql = vSql & "$[" & mcodMunicipioAgIntTSVES & "],"
			vSql = vSql & "$[" & mufAgIntTSVES & "],"
			vSql = vSql & "$[" & mcpfCoordenadorTSVES & "],"
			vSql = vSql & "$[" & mnomeCoordenadorTSVES & "],"
			vSql = vSql & "$[" & mnrReciboRetorno & "],"
			' Last value: the marker closes with "])" instead of "],", which ends both the value
			' and the VALUES list. A trailing comma here would leave the statement unbalanced.
			vSql = vSql & "$[" & mChaveAlteracao & "])"
		Else
			' The update is split into two statements that target the same row; this first one
			' covers the columns from cpfTrab through dtTermino. The five key columns appear in
			' neither SET list, so an update never changes the key a record is stored under.
			vSql = "UPDATE ESO_CAD_TRABALHADOR SET "
			vSql = vSql & "cpfTrab =$[" & mcpfTrab & "],"
			vSql = vSql & "nisTrab =$[" & mnisTrab & "],"
			vSql = vSql & "CodPessoa = %" & CStr(mCodPessoa) & ","
			vSql = vSql & "matricula =$[" & mmatricula & "],"
			vSql = vSql & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
			vSql = vSql & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
			' The update chooses NULL with vb6.IsDate6 instead of the blank test the insert uses.
			' A nonblank value that IsDate6 rejects is therefore written as NULL here, but after
			' "@" by an insert. Every date column in both update statements uses this same test.
			If Not vb6.IsDate6(mDtInicioIntervGeracao) Then
				vSql = vSql & "DtInicioIntervGeracao = NULL,"
			Else
				vSql = vSql & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
			End If
			If Not vb6.IsDate6(mDtFinalIntervGeracao) Then
				vSql = vSql & "DtFinalIntervGeracao = NULL,"
			Else
				vSql = vSql & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
			End If
			If Not vb6.IsDate6(mDtGeracao) Then
				vSql = vSql & "DtGeracao = NULL,"
			Else
				vSql = vSql & "DtGeracao = @" & mDtGeracao & ","
			End If
			vSql = vSql & "IndExportacao =$[" & mIndExportacao & "],"
			vSql = vSql & "Exportado =$[" & mExportado & "],"
			vSql = vSql & "Evento =$[" & mEvento & "],"
			vSql = vSql & "versao =$[" & mversao & "],"
			vSql = vSql & "idEvento =$[" & midEvento & "],"
			vSql = vSql & "indRetificacao = %" & CStr(mindRetificacao) & ","
			vSql = vSql & "nrRecibo =$[" & mnrRecibo & "],"
			vSql = vSql & "tpAmb = %" & CStr(mtpAmb) & ","
			vSql = vSql & "procEmi = %" & CStr(mprocEmi) & ","
			vSql = vSql & "verProc =$[" & mverProc & "],"
			vSql = vSql & "tpInscricao = %" & CStr(mtpInscricao) & ","
			vSql = vSql & "nrInscricao =$[" & mnrInscricao & "],"
			vSql = vSql & "nomeTrab =$[" & mnomeTrab & "],"
			If Not vb6.IsDate6(mdtAlteracao) Then
				vSql = vSql & "dtAlteracao = NULL,"
			Else
				vSql = vSql & "dtAlteracao = @" & mdtAlteracao & ","
			End If
			vSql = vSql & "sexo =$[" & msexo & "],"
			vSql = vSql & "racaCor = %" & CStr(mracaCor) & ","
			vSql = vSql & "estadoCivil = %" & CStr(mestadoCivil) & ","
			vSql = vSql & "grauInstrucao = %" & CStr(mgrauInstrucao) & ","
			If Not vb6.IsDate6(mdtNascto) Then
				vSql = vSql & "dtNascto = NULL,"
			Else
				vSql = vSql & "dtNascto =@" & mdtNascto & ","
			End If
			vSql = vSql & "codMunicipioNascto =$[" & mcodMunicipioNascto & "],"
			vSql = vSql & "ufNascto =$[" & mufNascto & "],"
			vSql = vSql & "paisNascto =$[" & mpaisNascto & "],"
			vSql = vSql & "paisNacionalidade =$[" & mpaisNacionalidade & "],"
			vSql = vSql & "nomeMae =$[" & mnomeMae & "],"
			vSql = vSql & "nomePai =$[" & mnomePai & "],"
			vSql = vSql & "nrCtps =$[" & mnrCtps & "],"
			vSql = vSql & "serieCtps =$[" & mserieCtps & "],"
			vSql = vSql & "ufCtps =$[" & mufCtps & "],"
			vSql = vSql & "nrRIC =$[" & mnrRIC & "],"
			vSql = vSql & "orgaoEmissorRIC =$[" & morgaoEmissorRIC & "],"
			If Not vb6.IsDate6(mdtExpedicaoRIC) Then
				vSql = vSql & "dtExpedicaoRIC = NULL,"
			Else
				vSql = vSql & "dtExpedicaoRIC = @" & mdtExpedicaoRIC & ","
			End If
			vSql = vSql & "nrRG =$[" & mnrRG & "],"
			vSql = vSql & "orgaoEmissorRG =$[" & morgaoEmissorRG & "],"
			If Not vb6.IsDate6(mdtExpedicaoRG) Then
				vSql = vSql & "dtExpedicaoRG = NULL,"
			Else
				vSql = vSql & "dtExpedicaoRG = @" & mdtExpedicaoRG & ","
			End If
			vSql = vSql & "nrRNE =$[" & mnrRNE & "],"
			vSql = vSql & "orgaoEmissorRNE =$[" & morgaoEmissorRNE & "],"
			If Not vb6.IsDate6(mdtExpedicaoRNE) Then
				vSql = vSql & "dtExpedicaoRNE = NULL,"
			Else
				vSql = vSql & "dtExpedicaoRNE = @" & mdtExpedicaoRNE & ","
			End If
			vSql = vSql & "nrOC =$[" & mnrOC & "],"
			vSql = vSql & "orgaoEmissorOC =$[" & morgaoEmissorOC & "],"
			If Not vb6.IsDate6(mdtExpedicaoOC) Then
				vSql = vSql & "dtExpedicaoOC = NULL,"
			Else
				vSql = vSql & "dtExpedicaoOC = @" & mdtExpedicaoOC & ","
			End If
			If Not vb6.IsDate6(mdtValidadeOC) Then
				vSql = vSql & "dtValidadeOC = NULL,"
			Else
				vSql = vSql & "dtValidadeOC = @" & mdtValidadeOC & ","
			End If
			vSql = vSql & "nrCNH =$[" & mnrCNH & "],"
			If Not vb6.IsDate6(mdtExpedicaoCNH) Then
				vSql = vSql & "dtExpedicaoCNH = NULL,"
			Else
				vSql = vSql & "dtExpedicaoCNH = @" & mdtExpedicaoCNH & ","
			End If
			vSql = vSql & "ufCNH =$[" & mufCNH & "],"
			If Not vb6.IsDate6(mdtValidadeCNH) Then
				vSql = vSql & "dtValidadeCNH = NULL,"
			Else
				vSql = vSql & "dtValidadeCNH = @" & mdtValidadeCNH & ","
			End If
			If Not vb6.IsDate6(mdtPriHab) Then
				vSql = vSql & "dtPriHab = NULL,"
			Else
				vSql = vSql & "dtPriHab = @" & mdtPriHab & ","
			End If
			vSql = vSql & "categoriaCNH =$[" & mcategoriaCNH & "],"
			vSql = vSql & "tpLogradouroEndBR =$[" & mtpLogradouroEndBR & "],"
			vSql = vSql & "descLogradouroEndBR =$[" & mdescLogradouroEndBR & "],"
			vSql = vSql & "nrLogradouroEndBR =$[" & mnrLogradouroEndBR & "],"
			vSql = vSql & "complementoEndBR =$[" & mcomplementoEndBR & "],"
			vSql = vSql & "bairroEndBR =$[" & mbairroEndBR & "],"
			vSql = vSql & "cepEndBR =$[" & mcepEndBR & "],"
			vSql = vSql & "codMunicipioEndBR =$[" & mcodMunicipioEndBR & "],"
			vSql = vSql & "ufEndBR =$[" & mufEndBR & "],"
			vSql = vSql & "paisResidenciaEndExt =$[" & mpaisResidenciaEndExt & "],"
			vSql = vSql & "descLogradouroEndExt =$[" & mdescLogradouroEndExt & "],"
			vSql = vSql & "nrLogradouroEndExt =$[" & mnrLogradouroEndExt & "],"
			vSql = vSql & "complementoEndExt =$[" & mcomplementoEndExt & "],"
			vSql = vSql & "bairroEndExt =$[" & mbairroEndExt & "],"
			vSql = vSql & "nomeCidadeEndExt =$[" & mnomeCidadeEndExt & "],"
			vSql = vSql & "codPostalEndExt =$[" & mcodPostalEndExt & "],"
			If Not vb6.IsDate6(mdtChegadaEstrang) Then
				vSql = vSql & "dtChegadaEstrang = NULL,"
			Else
				vSql = vSql & "dtChegadaEstrang = @" & mdtChegadaEstrang & ","
			End If
			vSql = vSql & "classTrabEstrang = %" & CStr(mclassTrabEstrang) & ","
			vSql = vSql & "casadoBrEstrang =$[" & mcasadoBrEstrang & "],"
			vSql = vSql & "filhosBrEstrang =$[" & mfilhosBrEstrang & "],"
			vSql = vSql & "defMotoraInfoDefic =$[" & mdefMotoraInfoDefic & "],"
			vSql = vSql & "defVisualInfoDefic =$[" & mdefVisualInfoDefic & "],"
			vSql = vSql & "defAuditivaInfoDefic =$[" & mdefAuditivaInfoDefic & "],"
			vSql = vSql & "defMentalInfoDefic =$[" & mdefMentalInfoDefic & "],"
			vSql = vSql & "defIntelectualInfoDefic =$[" & mdefIntelectualInfoDefic & "],"
			vSql = vSql & "reabilitacaoInfoDefic =$[" & mreabilitacaoInfoDefic & "],"
			vSql = vSql & "ObservacaoInfoDefic =$[" & mObservacaoInfoDefic & "],"
			vSql = vSql & "trabAposentado =$[" & mtrabAposentado & "],"
			vSql = vSql & "fonePrincipalContato =$[" & mfonePrincipalContato & "],"
			vSql = vSql & "foneAlternativoContato =$[" & mfoneAlternativoContato & "],"
			vSql = vSql & "emaiPrincipalContato =$[" & memaiPrincipalContato & "],"
			vSql = vSql & "emaiAlternativoContato =$[" & memaiAlternativoContato & "],"
			vSql = vSql & "tpRegimeTrab = %" & CStr(mtpRegimeTrab) & ","
			vSql = vSql & "tpRegimePrev = %" & CStr(mtpRegimePrev) & ","
			vSql = vSql & "nrRecINfPrelim =$[" & mnrRecINfPrelim & "],"
			If Not vb6.IsDate6(mDtAdmissao) Then
				vSql = vSql & "dtAdmissao = NULL,"
			Else
				vSql = vSql & "dtAdmissao = @" & mDtAdmissao & ","
			End If
			vSql = vSql & "tpAdmissao = %" & CStr(mtpAdmissao) & ","
			vSql = vSql & "indAdmissao = %" & CStr(mindAdmissao) & ","
			vSql = vSql & "indPrimeiroEmprego =$[" & mindPrimeiroEmprego & "],"
			vSql = vSql & "tpRegimeJor = %" & CStr(mtpRegimeJor) & ","
			vSql = vSql & "natAtividade = %" & CStr(mnatAtividade) & ","
			vSql = vSql & "mesDataBase = %" & CStr(mmesdataBase) & ","
			vSql = vSql & "cnpjSindCategProf =$[" & mcnpjSindCategProf & "],"
			vSql = vSql & "optanteFGTS = %" & CStr(moptanteFGTS) & ","
			If Not vb6.IsDate6(mdtOpcaoFGTS) Then
				vSql = vSql & "dtOpcaoFGTS = NULL,"
			Else
				vSql = vSql & "dtOpcaoFGTS = @" & mdtOpcaoFGTS & ","
			End If
			vSql = vSql & "motivoContratacaoTemp = %" & CStr(mmotivoContratacaoTemp) & ","
			vSql = vSql & "tpInscrAlocTemp = %" & CStr(mtpInscrAlocTemp) & ","
			vSql = vSql & "nrInscrAlocTemp =$[" & mnrInscrAlocTemp & "],"
			vSql = vSql & "cpfTrabSubstituidoTemp =$[" & mcpfTrabSubstituidoTemp & "],"
			vSql = vSql & "matricTrabSubstituidoTemp =$[" & mmatricTrabSubstituidoTemp & "],"
			vSql = vSql & "indProvimEstat = %" & CStr(mindProvimEstat) & ","
			vSql = vSql & "tpProvEstat = %" & CStr(mtpProvEstat) & ","
			If Not vb6.IsDate6(mdtNomeacaoEstat) Then
				vSql = vSql & "dtNomeacaoEstat = NULL,"
			Else
				vSql = vSql & "dtNomeacaoEstat = @" & mdtNomeacaoEstat & ","
			End If
			If Not vb6.IsDate6(mdtPosseEstat) Then
				vSql = vSql & "dtPosseEstat = NULL,"
			Else
				vSql = vSql & "dtPosseEstat = @" & mdtPosseEstat & ","
			End If
			If Not vb6.IsDate6(mdtExercicioEstat) Then
				vSql = vSql & "dtExercicioEstat = NULL,"
			Else
				vSql = vSql & "dtExercicioEstat = @" & mdtExercicioEstat & ","
			End If
			vSql = vSql & "codCargo =$[" & mcodCargo & "],"
			vSql = vSql & "codFuncao =$[" & mcodFuncao & "],"
			vSql = vSql & "codCateg =$[" & mcodCateg & "],"
			vSql = vSql & "vlrSalFixo = #" & CStr(mvlrSalFixo) & ","
			vSql = vSql & "unidSalFixo = %" & CStr(munidSalFixo) & ","
			vSql = vSql & "descSalVariavel =$[" & mdescSalVariavel & "],"
			vSql = vSql & "tpContrato = %" & CStr(mtpContrato) & ","
			' dtTermino is the last item of the first SET list, so neither branch appends a comma;
			' the WHERE clause follows directly.
			If Not vb6.IsDate6(mdtTermino) Then
				vSql = vSql & "dtTermino = NULL"
			Else
				vSql = vSql & "dtTermino = @" & mdtTermino & ""
			End If
			' The row is located by DataGeracao, HoraGeracao, CodEmpresa, NroFilial and
			' chvIdentificacao. These conditions must match the ones in the second statement
			' below, or the two halves of the record could be written to different rows.
			vSql = vSql & " WHERE "
			vSql = vSql & " DataGeracao = @" & mDataGeracao
			vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			vSql = vSql & " AND NroFilial = %" & CStr(mNroFilial)
			vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			'  Grava a primeira parte do cadastro
			vTradutor = oSQL
			If vTradutor.CR_Traduz(vSql, False) Then
				' This first statement runs at once, and the second is built only afterwards.
				' Nothing in this method undoes it if the second statement later fails or the user
				' declines a retry.
				mCnx.Execute(vTradutor.CR_SQLGerado)
			Else
				' If translation fails, code 1019 is shown together with CR_MsgErro and the
				' generated text, mRetorno becomes 2, and the method exits. The second statement
				' is never built, so the remaining columns keep their stored values.
				RetornoMsg = oErr.CR_ExibeErros(1019, vTradutor.CR_MsgErro & vbCrLf & vTradutor.CR_SQLGerado, vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
			' Clears only the local reference; oSQL still holds the translator, which is fetched
			' again for the second statement.
			vTradutor = Nothing
			
			'  Atualiza o restante do cadastro
			vSql = "UPDATE ESO_CAD_TRABALHADOR SET "
			' The second statement sets the remaining columns, from tpInscricaoLocTrab through
			' ChaveAlteracao. Together with the first, it covers every column of the insert except
			' the five key columns.
			vSql = vSql & "tpInscricaoLocTrab = %" & CStr(mtpInscricaoLocTrab) & ","
			vSql = vSql & "nrInscricaoLocTrab =$[" & mnrInscricaoLocTrab & "],"
			vSql = vSql & "tpLogradLocTrabDom =$[" & mtpLogradLocTrabDom & "],"
			vSql = vSql & "dscLogradLocTrabDom =$[" & mdscLogradLocTrabDom & "],"
			vSql = vSql & "nrLogradLocTrabDom =$[" & mnrLogradLocTrabDom & "],"
			vSql = vSql & "complementoLocTrabDom =$[" & mcomplementoLocTrabDom & "],"
			vSql = vSql & "bairroLocTrabDom =$[" & mbairroLocTrabDom & "],"
			vSql = vSql & "cepLocTrabDom =$[" & mcepLocTrabDom & "],"
			vSql = vSql & "codMunicLocTrabDom =$[" & mcodMunicLocTrabDom & "],"
			vSql = vSql & "ufLocTrabDom =$[" & mufLocTrabDom & "],"
			vSql = vSql & "qtdHorasTF = %" & CStr(mqtdHorasTF) & ","
			vSql = vSql & "tpJornadaTF = %" & CStr(mtpJornadaTF) & ","
			vSql = vSql & "dscTpJornadaTF =$[" & mdscTpJornadaTF & "],"
			vSql = vSql & "codJornadaSegTFix =$[" & mcodJornadaSegTFix & "],"
			vSql = vSql & "codJornadaTerTFix =$[" & mcodJornadaTerTFix & "],"
			vSql = vSql & "codJornadaQuaTFix =$[" & mcodJornadaQuaTFix & "],"
			vSql = vSql & "codJornadaQuiTFix =$[" & mcodJornadaQuiTFix & "],"
			vSql = vSql & "codJornadaSexTFix =$[" & mcodJornadaSexTFix & "],"
			vSql = vSql & "codJornadaSabTFix =$[" & mcodJornadaSabTFix & "],"
			vSql = vSql & "codJornadaDomTFix =$[" & mcodJornadaDomTFix & "],"
			vSql = vSql & "codJornadaDiaVarTFix =$[" & mcodJornadaDiaVarTFix & "],"
			vSql = vSql & "cnpjSindTrabalhador =$[" & mcnpjSindTrabalhador & "],"
			vSql = vSql & "nrProcJudAlvJud =$[" & mnrProcJudAlvJud & "],"
			vSql = vSql & "cnpjEmpregadorAnterior =$[" & mcnpjEmpregadorAnterior & "],"
			If Not vb6.IsDate6(mdtInicioVinculoEmprAnterior) Then
				vSql = vSql & "dtInicioVinculoEmprAnterior = NULL,"
			Else
				vSql = vSql & "dtInicioVinculoEmprAnterior = @" & mdtInicioVinculoEmprAnterior & ","
			End If
			vSql = vSql & "matriculaEmpregadorAnterior =$[" & mmatriculaEmpregadorAnterior & "],"
			vSql = vSql & "observacaoEmprAnterior =$[" & mobservacaoEmprAnterior & "],"
			vSql = vSql & "codMotAfast =$[" & mCodMotAfast & "],"
			If Not vb6.IsDate6(mdtIniAfast) Then
				vSql = vSql & "dtIniAfast = NULL,"
			Else
				vSql = vSql & "dtIniAfast = @" & mdtIniAfast & ","
			End If
			If Not vb6.IsDate6(mdtDeslig) Then
				vSql = vSql & "dtDeslig = NULL,"
			Else
				vSql = vSql & "dtDeslig = @" & mdtDeslig & ","
			End If
			If Not vb6.IsDate6(mdtAsoAdm) Then
				vSql = vSql & "dtAsoAdm = NULL,"
			Else
				vSql = vSql & "dtAsoAdm = @" & mdtAsoAdm & ","
			End If
			vSql = vSql & "nrCrmAso =$[" & mnrCrmAso & "],"
			vSql = vSql & "ufCrmAso =$[" & mufCrmAso & "],"
			vSql = vSql & "codCategOrigemTSVDS =$[" & mcodCategOrigemTSVDS & "],"
			vSql = vSql & "cnpjOrigemTSVDS =$[" & mcnpjOrigemTSVDS & "],"
			If Not vb6.IsDate6(mdtAdmissaoOrigemTSVDS) Then
				vSql = vSql & "dtAdmissaoOrigemTSVDS = NULL,"
			Else
				vSql = vSql & "dtAdmissaoOrigemTSVDS = @" & mdtAdmissaoOrigemTSVDS & ","
			End If
			vSql = vSql & "matricOrigemTSVDS =$[" & mmatricOrigemTSVDS & "],"
			vSql = vSql & "categOrigemCedente =$[" & mcategOrigemCedente & "],"
			vSql = vSql & "cnpjCedente =$[" & mcnpjCedente & "],"
			vSql = vSql & "matriculaCedente =$[" & mmatriculaCedente & "],"
			If Not vb6.IsDate6(mdtAdmissaoCedente) Then
				vSql = vSql & "dtAdmissaoCedente = NULL,"
			Else
				vSql = vSql & "dtAdmissaoCedente = @" & mdtAdmissaoCedente & ","
			End If
			vSql = vSql & "infoOnusCedente = %" & CStr(minfoOnusCedente) & ","
			vSql = vSql & "natEstagioTSVES =$[" & mnatEstagioTSVES & "],"
			vSql = vSql & "nivEstagioTSVES =$[" & mnivEstagioTSVES & "],"
			vSql = vSql & "areaAtuacaoTSVES =$[" & mareaAtuacaoTSVES & "],"
			vSql = vSql & "nrApoliceTSVES =$[" & mnrApoliceTSVES & "],"
			vSql = vSql & "vlrBolsaTSVES = #" & CStr(mvlrBolsaTSVES) & ","
			If Not vb6.IsDate6(mdtPrevistoTerminoTSVES) Then
				vSql = vSql & "dtPrevistoTerminoTSVES = NULL,"
			Else
				vSql = vSql & "dtPrevistoTerminoTSVES = @" & mdtPrevistoTerminoTSVES & ","
			End If
			vSql = vSql & "cnpjInstEnsinoTSVES =$[" & mcnpjInstEnsinoTSVES & "],"
			vSql = vSql & "nomeRazaoInstEnsTSVES =$[" & mnomeRazaoInstEnsTSVES & "],"
			vSql = vSql & "descLogradouroInstEnsTSVES =$[" & mdescLogradouroInstEnsTSVES & "],"
			vSql = vSql & "nrLogradouroInstEnsTSVES =$[" & mnrLogradouroInstEnsTSVES & "],"
			vSql = vSql & "bairroInstEnsTSVES =$[" & mbairroInstEnsTSVES & "],"
			vSql = vSql & "cepInstEnsTSVES =$[" & mcepInstEnsTSVES & "],"
			vSql = vSql & "codMunicipioInstEnsTSVES =$[" & mcodMunicipioInstEnsTSVES & "],"
			vSql = vSql & "ufInstEnsTSVES =$[" & mufInstEnsTSVES & "],"
			vSql = vSql & "cnpjAgIntTSVES =$[" & mcnpjAgIntTSVES & "],"
			vSql = vSql & "nomeRazaoAgIntTSVES =$[" & mnomeRazaoAgIntTSVES & "],"
			vSql = vSql & "descLogradouroAgIntTSVES =$[" & mdescLogradouroAgIntTSVES & "],"
			vSql = vSql & "nrLogradouroAgIntTSVES =$[" & mnrLogradouroAgIntTSVES & "],"
			vSql = vSql & "bairroAgIntTSVES =$[" & mbairroAgIntTSVES & "],"
			vSql = vSql & "cepAgIntTSVES =$[" & mcepAgIntTSVES & "],"
			vSql = vSql & "codMunicipioAgIntTSVES =$[" & mcodMunicipioAgIntTSVES & "],"
			vSql = vSql & "ufAgIntTSVES =$[" & mufAgIntTSVES & "],"
			vSql = vSql & "cpfCoordenadorTSVES =$[" & mcpfCoordenadorTSVES & "],"
			vSql = vSql & "nomeCoordenadorTSVES =$[" & mnomeCoordenadorTSVES & "],"
			vSql = vSql & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
			' ChaveAlteracao closes the second SET list without a comma, just before the WHERE.
			vSql = vSql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			vSql = vSql & " WHERE "
			' Same five key conditions as the first statement, so both halves update the same row.
			vSql = vSql & " DataGeracao = @" & mDataGeracao
			vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			vSql = vSql & " AND NroFilial = %" & CStr(mNroFilial)
			vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		End If
		
		' Shared execution step: for an insert it runs the single INSERT, and for an update it
		' runs the second statement. The translator is taken from oSQL again because the
		' first-statement path set vTradutor to Nothing.
		vTradutor = oSQL
		If vTradutor.CR_Traduz(vSql, False) Then
			mCnx.Execute(vTradutor.CR_SQLGerado)
		Else
			' Translation failure shows message 1019 with the translator's message and generated
			' text, sets mRetorno to 2 and exits. In update mode the first statement has already
			' been executed by this point.
			RetornoMsg = oErr.CR_ExibeErros(1019, vTradutor.CR_MsgErro & vbCrLf & vTradutor.CR_SQLGerado, vbCritical, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
		' Drops the local reference after a successful execution; mRetorno is set to 0 right
		' after.
		vTradutor = Nothing
		
		'-----
		' OK
		'-----
		mRetorno = 0
		
' Reached either after the success assignment or by Resume from TrataErro; it ends the method so
' control never falls into the handler below.
TrataSaida: 
		Exit Sub
		
' Runtime error handler. CR_ExibeErros shows the error number and description, and its reply,
' converted with CShort, is compared with vbRetry.
TrataErro: 
		' Retry: Resume GravaRegistro clears the error and rebuilds the SQL from the current
		' member values with the same vOperacao. In update mode the first statement runs again
		' even if it already succeeded, which writes the same values to the same row. For an
		' insert, a failed INSERT is sent again as a whole.
		If CShort(oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)) = vbRetry Then
			Resume GravaRegistro
		End If
		' Any answer other than retry marks the save as failed. Resume TrataSaida then clears the
		' error state and leaves through the normal exit.
		mRetorno = 2
		Resume TrataSaida
		
	End Sub
End Class
