' Writes one worker record, held in the members of this partial class, to the ESO_CAD_TRABALHADOR
' table. It writes either a single INSERT or three UPDATE statements that share one five-column
' key. Salva first checks mBuscaChave and mChaveExiste against the requested mode. It then builds
' SQL text whose values carry markers that CR77Lib.oSQL.CR_Traduz turns into the statement it
' exposes as CR_SQLGerado, and runs each translated statement on the ADODB connection mCnx. The
' outcome is reported only through mRetorno. Runtime errors go to a handler that lets the user
' repeat the whole build-and-execute sequence.
Imports CR77Bas.CR_Def
Imports CR77Bas.CR_ObjErr

Imports CRSql80
Imports CRSelMat80
Imports CREmpMgr80

Imports ADODB
Imports VBLibrary.VB6Methods

Partial Class o77ESOCadTrabalhador
    Implements System.IDisposable

#Region "Source file ../Methods/Pub/Salva.vb"
    ''' <summary>
    ''' Saves the worker record held in the members to ESO_CAD_TRABALHADOR. pModo = 1 asks for an
    ''' insert; any other value asks for an update of an existing row. mRetorno ends as 0 when the
    ''' last statement has run, and is set to 2 when the key checks fail, when a statement cannot be
    ''' translated, or when a runtime error is not retried. The caller reads mRetorno afterwards,
    ''' because the method returns nothing itself.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        ' Every runtime error below, including those raised by mCnx.Execute, jumps to L3. There
        ' the user can retry from L1 or give up with mRetorno = 2.
        On Error GoTo L3
        ' Every statement starts from a plain assignment to vSQL, never an append, so no text from
        ' the previous update part or from an earlier retry is carried into the next statement.
        Dim vSQL As String = ""
        ' 1 means build an INSERT, 0 means build the three UPDATE parts. It is decided before L1,
        ' so a retry repeats the same choice without checking mChaveExiste again.
        Dim vFlagInsert As Short

        ' vErr holds whatever CR_ExibeErros returns. Only the handler at L3 reads it, comparing it
        ' with vbRetry. After the key checks and the translation failures the value is stored and
        ' never looked at.
        Dim vErr As Short


        ' mBuscaChave must be True before anything is written. When it is False, error 1024 is
        ' shown and the method ends with mRetorno = 2 without touching the database.
        If Not mBuscaChave Then
            ' This call passes 1 as its last argument, while every other CR_ExibeErros call in
            ' this method passes 0. The code 16 and the "Método: Salva" tag are the same in all of
            ' them.
            vErr = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            ' mRetorno is a member, so it must be set on every exit. Without this line, a 0 left
            ' by an earlier successful save would still be there and the caller would read this
            ' failed call as a success.
            mRetorno = 2
            Exit Sub
        End If

        ' The existence of the key must agree with pModo. A missing key with pModo = 1 inserts,
        ' and an existing key with any other pModo updates. The two mismatched cases below show an
        ' error and stop with mRetorno = 2.
        If Not mChaveExiste Then
            ' Worked case: mChaveExiste = False with pModo = 1 sets vFlagInsert to 1. mChaveExiste
            ' = False with pModo = 2 goes to the Else branch and stops with error 45.
            If pModo = 1 Then
                vFlagInsert = 1

            Else
                ' An update was asked for but mChaveExiste says there is no row with this key, so
                ' there is nothing to update.
                vErr = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                ' This is the same failure value as the other early exits. The caller cannot tell
                ' from mRetorno alone which check failed; only the message shown to the user
                ' differs.
                mRetorno = 2
                Exit Sub
            End If

        Else
            ' The key exists at this point, so pModo alone decides between rejecting an insert and
            ' going on to the update.
            If pModo = 1 Then
                ' An insert was asked for but the key already exists. Error 15 is shown instead of
                ' attempting a second row with the same key.
                vErr = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                ' Nothing has been built or sent when this exit is taken, so the existing row is
                ' untouched.
                mRetorno = 2
                Exit Sub
            Else
                ' Any pModo other than 1, for example 0 or 2, ends here and selects the three-part
                ' UPDATE path.
                vFlagInsert = 0

            End If

        End If
' Retry target of the error handler. The SQL is rebuilt from the current member values each time,
' so a retry sends whatever the members hold at that moment.
L1:
        ' Both mismatched cases exit above, so vFlagInsert is 0 or 1 here. With 1 the whole INSERT
        ' is built in this branch. With 0 the Else branch builds the update parts, executes parts
        ' 1 and 2 itself, and leaves part 3 in vSQL for the shared execution block after End If.
        If vFlagInsert = 1 Then
            ' The column list below and the VALUES list that follows are matched only by position.
            ' A column added, removed or moved here needs the same change at the same place in
            ' VALUES, or values land in the wrong columns. Every column except the key columns
            ' must also appear in exactly one of the three UPDATE parts, or updates will never
            ' change it.
            vSQL = "INSERT INTO ESO_CAD_TRABALHADOR("
            ' DataGeracao opens the column list, so it pairs with the first VALUES entry, the
            ' IsDate6 test on mDataGeracao.
            vSQL = vSQL & "DataGeracao,"
            vSQL = vSQL & "HoraGeracao,"
            vSQL = vSQL & "CodEmpresa,"
            vSQL = vSQL & "NroFilial,"
            ' cpfTrab is the first non-key column in this list and also the first column assigned
            ' by update part 1.
            vSQL = vSQL & "cpfTrab,"
            vSQL = vSQL & "nisTrab,"
            ' CodPessoa is numeric and is paired with the % marker on mCodPessoa in VALUES.
            vSQL = vSQL & "CodPessoa,"
            ' chvIdentificacao sits between CodPessoa and matricula here, but it is one of the
            ' five key columns, so none of the UPDATE parts assigns it.
            vSQL = vSQL & "chvIdentificacao,"
            vSQL = vSQL & "matricula,"
            vSQL = vSQL & "ESTipoCategoria,"
            vSQL = vSQL & "ESTipoVinculo,"
            ' DtInicioIntervGeracao, DtFinalIntervGeracao and DtGeracao are three separate date
            ' columns, each with its own IsDate6 test in VALUES.
            vSQL = vSQL & "DtInicioIntervGeracao,"
            vSQL = vSQL & "DtFinalIntervGeracao,"
            vSQL = vSQL & "DtGeracao,"
            vSQL = vSQL & "IndExportacao,"
            vSQL = vSQL & "Exportado,"
            vSQL = vSQL & "Evento,"
            vSQL = vSQL & "versao,"
            vSQL = vSQL & "idEvento,"
            vSQL = vSQL & "indRetificacao,"
            ' nrRecibo and nrReciboRetorno are different columns. nrRecibo is assigned by update
            ' part 1, while nrReciboRetorno is assigned only by part 3.
            vSQL = vSQL & "nrRecibo,"
            vSQL = vSQL & "tpAmb,"
            vSQL = vSQL & "procEmi,"
            vSQL = vSQL & "verProc,"
            vSQL = vSQL & "tpInscricao,"
            vSQL = vSQL & "nrInscricao,"
            vSQL = vSQL & "nomeTrab,"
            vSQL = vSQL & "dtAlteracao,"
            vSQL = vSQL & "dtEf,"
            vSQL = vSQL & "dscAlt,"
            vSQL = vSQL & "sexo,"
            vSQL = vSQL & "racaCor,"
            vSQL = vSQL & "estadoCivil,"
            vSQL = vSQL & "grauInstrucao,"
            vSQL = vSQL & "dtNascto,"
            vSQL = vSQL & "codMunicipioNascto,"
            vSQL = vSQL & "ufNascto,"
            vSQL = vSQL & "paisNascto,"
            vSQL = vSQL & "paisNacionalidade,"
            vSQL = vSQL & "nomeMae,"
            vSQL = vSQL & "nomePai,"
            vSQL = vSQL & "nrCtps,"
            vSQL = vSQL & "serieCtps,"
            vSQL = vSQL & "ufCtps,"
            vSQL = vSQL & "nrRIC,"
            vSQL = vSQL & "orgaoEmissorRIC,"
            vSQL = vSQL & "dtExpedicaoRIC,"
            vSQL = vSQL & "nrRG,"
            vSQL = vSQL & "orgaoEmissorRG,"
            vSQL = vSQL & "dtExpedicaoRG,"
            vSQL = vSQL & "nrRNE,"
            vSQL = vSQL & "orgaoEmissorRNE,"
            vSQL = vSQL & "dtExpedicaoRNE,"
            vSQL = vSQL & "nrOC,"
            vSQL = vSQL & "orgaoEmissorOC,"
            vSQL = vSQL & "dtExpedicaoOC,"
            vSQL = vSQL & "dtValidadeOC,"
            vSQL = vSQL & "nrCNH,"
            vSQL = vSQL & "dtExpedicaoCNH,"
            vSQL = vSQL & "ufCNH,"
            vSQL = vSQL & "dtValidadeCNH,"
            vSQL = vSQL & "dtPriHab,"
            vSQL = vSQL & "categoriaCNH,"
            vSQL = vSQL & "tpLogradouroEndBR,"
            vSQL = vSQL & "descLogradouroEndBR,"
            vSQL = vSQL & "nrLogradouroEndBR,"
            vSQL = vSQL & "complementoEndBR,"
            vSQL = vSQL & "bairroEndBR,"
            vSQL = vSQL & "cepEndBR,"
            vSQL = vSQL & "codMunicipioEndBR,"
            vSQL = vSQL & "ufEndBR,"
            vSQL = vSQL & "paisResidenciaEndExt,"
            vSQL = vSQL & "descLogradouroEndExt,"
            vSQL = vSQL & "nrLogradouroEndExt,"
            vSQL = vSQL & "complementoEndExt,"
            vSQL = vSQL & "bairroEndExt,"
            vSQL = vSQL & "nomeCidadeEndExt,"
            vSQL = vSQL & "codPostalEndExt,"
            vSQL = vSQL & "dtChegadaEstrang,"
            vSQL = vSQL & "classTrabEstrang,"
            vSQL = vSQL & "casadoBrEstrang,"
            vSQL = vSQL & "filhosBrEstrang,"
            vSQL = vSQL & "defMotoraInfoDefic,"
            vSQL = vSQL & "defVisualInfoDefic,"
            vSQL = vSQL & "defAuditivaInfoDefic,"
            vSQL = vSQL & "defMentalInfoDefic,"
            vSQL = vSQL & "defIntelectualInfoDefic,"
            vSQL = vSQL & "reabilitacaoInfoDefic,"
            vSQL = vSQL & "ObservacaoInfoDefic,"
            vSQL = vSQL & "trabAposentado,"
            vSQL = vSQL & "fonePrincipalContato,"
            vSQL = vSQL & "foneAlternativoContato,"
            vSQL = vSQL & "emaiPrincipalContato,"
            vSQL = vSQL & "emaiAlternativoContato,"
            vSQL = vSQL & "tpRegimeTrab,"
            vSQL = vSQL & "tpRegimePrev,"
            vSQL = vSQL & "nrRecINfPrelim,"
            vSQL = vSQL & "cadIni,"
            vSQL = vSQL & "mtvAlter,"
            vSQL = vSQL & "dtAdmissao,"
            vSQL = vSQL & "tpAdmissao,"
            vSQL = vSQL & "indAdmissao,"
            vSQL = vSQL & "indPrimeiroEmprego,"
            vSQL = vSQL & "tpRegimeJor,"
            vSQL = vSQL & "natAtividade,"
            vSQL = vSQL & "mesDataBase,"
            vSQL = vSQL & "cnpjSindCategProf,"
            vSQL = vSQL & "optanteFGTS,"
            vSQL = vSQL & "dtOpcaoFGTS,"
            vSQL = vSQL & "hipLeg,"
            vSQL = vSQL & "tpInscrAlocTemp,"
            vSQL = vSQL & "nrInscrAlocTemp,"
            vSQL = vSQL & "cpfTrabSubstituidoTemp,"
            vSQL = vSQL & "matricTrabSubstituidoTemp,"
            vSQL = vSQL & "indProvimEstat,"
            vSQL = vSQL & "tpProvEstat,"
            vSQL = vSQL & "dtNomeacaoEstat,"
            vSQL = vSQL & "dtPosseEstat,"
            vSQL = vSQL & "dtExercicioEstat,"
            vSQL = vSQL & "codCargo,"
            vSQL = vSQL & "codFuncao,"
            vSQL = vSQL & "codCateg,"
            vSQL = vSQL & "vlrSalFixo,"
            vSQL = vSQL & "unidSalFixo,"
            vSQL = vSQL & "descSalVariavel,"
            vSQL = vSQL & "tpContrato,"
            vSQL = vSQL & "dtTermino,"
            vSQL = vSQL & "clauAsseg,"
            ' obsContrTrab0 through obsContrTrab20 are the last columns handled by update part 1.
            ' The next column, tpInscricaoLocTrab, belongs to part 3.
            vSQL = vSQL & "obsContrTrab0,"
            vSQL = vSQL & "obsContrTrab1,"
            vSQL = vSQL & "obsContrTrab2,"
            vSQL = vSQL & "obsContrTrab3,"
            vSQL = vSQL & "obsContrTrab4,"
            vSQL = vSQL & "obsContrTrab5,"
            vSQL = vSQL & "obsContrTrab6,"
            vSQL = vSQL & "obsContrTrab7,"
            vSQL = vSQL & "obsContrTrab8,"
            vSQL = vSQL & "obsContrTrab9,"
            vSQL = vSQL & "obsContrTrab10,"
            vSQL = vSQL & "obsContrTrab11,"
            vSQL = vSQL & "obsContrTrab12,"
            vSQL = vSQL & "obsContrTrab13,"
            vSQL = vSQL & "obsContrTrab14,"
            vSQL = vSQL & "obsContrTrab15,"
            vSQL = vSQL & "obsContrTrab16,"
            vSQL = vSQL & "obsContrTrab17,"
            vSQL = vSQL & "obsContrTrab18,"
            vSQL = vSQL & "obsContrTrab19,"
            vSQL = vSQL & "obsContrTrab20,"
            ' From tpInscricaoLocTrab down to nomeCoordenadorTSVES, the columns are assigned by
            ' update part 3. The order here follows that part's SET list.
            vSQL = vSQL & "tpInscricaoLocTrab,"
            vSQL = vSQL & "nrInscricaoLocTrab,"
            vSQL = vSQL & "tpLogradLocTrabDom,"
            vSQL = vSQL & "dscLogradLocTrabDom,"
            vSQL = vSQL & "nrLogradLocTrabDom,"
            vSQL = vSQL & "complementoLocTrabDom,"
            vSQL = vSQL & "bairroLocTrabDom,"
            vSQL = vSQL & "cepLocTrabDom,"
            vSQL = vSQL & "codMunicLocTrabDom,"
            vSQL = vSQL & "ufLocTrabDom,"
            vSQL = vSQL & "cpfSubstituidoDom,"
            vSQL = vSQL & "matricAntDom,"
            vSQL = vSQL & "dtTransfDom,"
            vSQL = vSQL & "qtdHorasTF,"
            vSQL = vSQL & "tpJornadaTF,"
            vSQL = vSQL & "dscTpJornadaTF,"
            vSQL = vSQL & "codJornadaSegTFix,"
            vSQL = vSQL & "codJornadaTerTFix,"
            vSQL = vSQL & "codJornadaQuaTFix,"
            vSQL = vSQL & "codJornadaQuiTFix,"
            vSQL = vSQL & "codJornadaSexTFix,"
            vSQL = vSQL & "codJornadaSabTFix,"
            vSQL = vSQL & "codJornadaDomTFix,"
            vSQL = vSQL & "codJornadaDiaVarTFix,"
            vSQL = vSQL & "cnpjSindTrabalhador,"
            vSQL = vSQL & "nrProcJudAlvJud,"
            vSQL = vSQL & "cnpjEmpregadorAnterior,"
            vSQL = vSQL & "dtInicioVinculoEmprAnterior,"
            vSQL = vSQL & "matriculaEmpregadorAnterior,"
            vSQL = vSQL & "observacaoEmprAnterior,"
            vSQL = vSQL & "codMotAfast,"
            vSQL = vSQL & "dtIniAfast,"
            vSQL = vSQL & "dtDeslig,"
            vSQL = vSQL & "codCategOrigemTSVDS,"
            vSQL = vSQL & "cnpjOrigemTSVDS,"
            vSQL = vSQL & "dtAdmissaoOrigemTSVDS,"
            vSQL = vSQL & "matricOrigemTSVDS,"
            vSQL = vSQL & "categOrigemCedente,"
            vSQL = vSQL & "cnpjCedente,"
            vSQL = vSQL & "matriculaCedente,"
            vSQL = vSQL & "dtAdmissaoCedente,"
            vSQL = vSQL & "infoOnusCedente,"
            vSQL = vSQL & "tpregTrabCedente,"
            vSQL = vSQL & "tpregPrevCedente,"
            vSQL = vSQL & "natEstagioTSVES,"
            vSQL = vSQL & "nivEstagioTSVES,"
            vSQL = vSQL & "areaAtuacaoTSVES,"
            vSQL = vSQL & "nrApoliceTSVES,"
            vSQL = vSQL & "vlrBolsaTSVES,"
            vSQL = vSQL & "dtPrevistoTerminoTSVES,"
            vSQL = vSQL & "cnpjInstEnsinoTSVES,"
            vSQL = vSQL & "nomeRazaoInstEnsTSVES,"
            vSQL = vSQL & "descLogradouroInstEnsTSVES,"
            vSQL = vSQL & "nrLogradouroInstEnsTSVES,"
            vSQL = vSQL & "bairroInstEnsTSVES,"
            vSQL = vSQL & "cepInstEnsTSVES,"
            vSQL = vSQL & "codMunicipioInstEnsTSVES,"
            vSQL = vSQL & "ufInstEnsTSVES,"
            vSQL = vSQL & "cnpjAgIntTSVES,"
            vSQL = vSQL & "nomeRazaoAgIntTSVES,"
            vSQL = vSQL & "descLogradouroAgIntTSVES,"
            vSQL = vSQL & "nrLogradouroAgIntTSVES,"
            vSQL = vSQL & "bairroAgIntTSVES,"
            vSQL = vSQL & "cepAgIntTSVES,"
            vSQL = vSQL & "codMunicipioAgIntTSVES,"
            vSQL = vSQL & "ufAgIntTSVES,"
            vSQL = vSQL & "cpfCoordenadorTSVES,"
            vSQL = vSQL & "nomeCoordenadorTSVES,"
            ' nomeSoc through tmpParc are assigned by update part 2. That is why this run sits
            ' between two runs of part-3 columns in the INSERT list.
            vSQL = vSQL & "nomeSoc,"
            vSQL = vSQL & "infoCota,"
            ' justContr1 to justContr4 have no members of their own. They receive the four slices
            ' of mjustContr computed in VALUES.
            vSQL = vSQL & "justContr1,"
            vSQL = vSQL & "justContr2,"
            vSQL = vSQL & "justContr3,"
            vSQL = vSQL & "justContr4,"
            vSQL = vSQL & "nrInscrTomaServ,"
            vSQL = vSQL & "nrInscrAprend,"
            vSQL = vSQL & "nrProcJud,"
            vSQL = vSQL & "codCarreira,"
            vSQL = vSQL & "tpInclContr,"
            vSQL = vSQL & "tpInscrTomaServ,"
            vSQL = vSQL & "tpInscrAprend,"
            vSQL = vSQL & "tpPlanRP,"
            vSQL = vSQL & "dtIngrCarr,"
            vSQL = vSQL & "tmpParc,"
            ' nrReciboRetorno and ChaveAlteracao follow the part-2 columns here, but on the update
            ' path they are assigned by part 3.
            vSQL = vSQL & "nrReciboRetorno,"
            ' ChaveAlteracao is the last column, so it carries the closing parenthesis instead of
            ' a comma.
            vSQL = vSQL & "ChaveAlteracao)"
            ' Each value is written with a marker that CR_Traduz reads when it produces
            ' CR_SQLGerado. Text uses $[...], whole numbers use %, decimal values use #, dates use
            ' @, and NULL is written as is. A given column uses the same marker in the INSERT and
            ' in its UPDATE part.
            vSQL = vSQL & " VALUES ("

            ' Date columns follow one rule throughout: when IsDate6 rejects the member, the column
            ' gets NULL instead of a date. An empty or unreadable date is therefore stored as NULL
            ' rather than raising an error.
            If IsDate6(mDataGeracao) = False Then
                vSQL = vSQL & "NULL,"
            Else
                ' The @ marker is followed by the member's text exactly as it is held, with no
                ' delimiter of its own. Turning it into a date literal is left to CR_Traduz.
                vSQL = vSQL & "@" & mDataGeracao & ","
            End If

            ' HoraGeracao, CodEmpresa, NroFilial and chvIdentificacao, together with DataGeracao,
            ' form the key used in every UPDATE's WHERE. They are written only here, and no SET
            ' list ever changes them.
            vSQL = vSQL & "$[" & mHoraGeracao & "],"
            ' CodEmpresa is sent as text with $[...], while the NroFilial key column next to it is
            ' numeric. The WHERE clauses of all three update parts use these same markers for the
            ' key.
            vSQL = vSQL & "$[" & mCodEmpresa & "],"
            ' Numeric members go through CStr and are appended after the % marker with no quoting
            ' of their own.
            vSQL = vSQL & "%" & CStr(mNroFilial) & ","
            ' Example: if mcpfTrab holds abc, this appends $[abc], and the brackets become part of
            ' the text that CR_Traduz reads.
            vSQL = vSQL & "$[" & mcpfTrab & "],"
            vSQL = vSQL & "$[" & mnisTrab & "],"
            ' Example: mCodPessoa = 57 appends %57, with no brackets, because only text values are
            ' wrapped in $[...].
            vSQL = vSQL & "%" & CStr(mCodPessoa) & ","
            ' mChvIdentificacao is the last of the key values written here. It is text, and the
            ' WHERE clauses compare it with the same $[...] form.
            vSQL = vSQL & "$[" & mChvIdentificacao & "],"
            vSQL = vSQL & "$[" & mmatricula & "],"
            ' ESTipoCategoria and ESTipoVinculo are numeric codes, so both are converted with CStr
            ' and written after %.
            vSQL = vSQL & "%" & CStr(mESTipoCategoria) & ","
            vSQL = vSQL & "%" & CStr(mESTipoVinculo) & ","

            ' Each date is tested on its own, so DtInicioIntervGeracao can be NULL while
            ' DtFinalIntervGeracao holds a date, or the other way round.
            If IsDate6(mDtInicioIntervGeracao) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtInicioIntervGeracao & ","
            End If
            If IsDate6(mDtFinalIntervGeracao) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtFinalIntervGeracao & ","
            End If
            If IsDate6(mDtGeracao) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtGeracao & ","
            End If

            ' IndExportacao and Exportado are both sent as text, whatever characters the members
            ' hold.
            vSQL = vSQL & "$[" & mIndExportacao & "],"
            vSQL = vSQL & "$[" & mExportado & "],"
            vSQL = vSQL & "$[" & mEvento & "],"
            vSQL = vSQL & "$[" & mversao & "],"
            vSQL = vSQL & "$[" & midEvento & "],"
            ' indRetificacao is numeric, while nrRecibo right after it is text, even though both
            ' relate to the same event data.
            vSQL = vSQL & "%" & CStr(mindRetificacao) & ","
            vSQL = vSQL & "$[" & mnrRecibo & "],"
            ' tpAmb and procEmi are numeric codes. verProc, between them and tpInscricao, is text.
            vSQL = vSQL & "%" & CStr(mtpAmb) & ","
            vSQL = vSQL & "%" & CStr(mprocEmi) & ","
            vSQL = vSQL & "$[" & mverProc & "],"
            vSQL = vSQL & "%" & CStr(mtpInscricao) & ","
            vSQL = vSQL & "$[" & mnrInscricao & "],"
            ' nomeTrab is written as text. It sits after nrInscricao and before the two date
            ' columns dtAlteracao and dtEf.
            vSQL = vSQL & "$[" & mnomeTrab & "],"

            If IsDate6(mdtAlteracao) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtAlteracao & ","
            End If
            If IsDate6(mdtEf) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtEf & ","
            End If

            ' dscAlt and sexo are text. racaCor, estadoCivil and grauInstrucao, which follow, are
            ' numeric and use %.
            vSQL = vSQL & "$[" & mdscAlt & "],"
            vSQL = vSQL & "$[" & msexo & "],"
            vSQL = vSQL & "%" & CStr(mracaCor) & ","
            vSQL = vSQL & "%" & CStr(mestadoCivil) & ","
            vSQL = vSQL & "%" & CStr(mgrauInstrucao) & ","

            If IsDate6(mdtNascto) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtNascto & ","
            End If
            ' The birthplace fields are all text, including codMunicipioNascto, which holds a code
            ' but is still sent as $[...].
            vSQL = vSQL & "$[" & mcodMunicipioNascto & "],"
            vSQL = vSQL & "$[" & mufNascto & "],"
            vSQL = vSQL & "$[" & mpaisNascto & "],"
            vSQL = vSQL & "$[" & mpaisNacionalidade & "],"
            vSQL = vSQL & "$[" & mnomeMae & "],"
            vSQL = vSQL & "$[" & mnomePai & "],"
            ' nrCtps, serieCtps and ufCtps are three text columns with no date between them,
            ' unlike the identity documents that follow.
            vSQL = vSQL & "$[" & mnrCtps & "],"
            vSQL = vSQL & "$[" & mserieCtps & "],"
            vSQL = vSQL & "$[" & mufCtps & "],"
            vSQL = vSQL & "$[" & mnrRIC & "],"
            vSQL = vSQL & "$[" & morgaoEmissorRIC & "],"

            ' RIC, RG and RNE each follow the same order: number, issuing body, then one
            ' expedition date. OC adds a validity date after its expedition date.
            If IsDate6(mdtExpedicaoRIC) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtExpedicaoRIC & ","
            End If
            vSQL = vSQL & "$[" & mnrRG & "],"
            vSQL = vSQL & "$[" & morgaoEmissorRG & "],"

            If IsDate6(mdtExpedicaoRG) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtExpedicaoRG & ","
            End If
            vSQL = vSQL & "$[" & mnrRNE & "],"
            vSQL = vSQL & "$[" & morgaoEmissorRNE & "],"

            If IsDate6(mdtExpedicaoRNE) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtExpedicaoRNE & ","
            End If
            vSQL = vSQL & "$[" & mnrOC & "],"
            vSQL = vSQL & "$[" & morgaoEmissorOC & "],"

            If IsDate6(mdtExpedicaoOC) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtExpedicaoOC & ","
            End If

            If IsDate6(mdtValidadeOC) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtValidadeOC & ","
            End If
            ' The CNH block runs in this order: number, expedition date, state, validity date,
            ' dtPriHab, then category. VALUES must keep that order.
            vSQL = vSQL & "$[" & mnrCNH & "],"

            If IsDate6(mdtExpedicaoCNH) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtExpedicaoCNH & ","
            End If

            vSQL = vSQL & "$[" & mufCNH & "],"

            If IsDate6(mdtValidadeCNH) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtValidadeCNH & ","
            End If

            If IsDate6(mdtPriHab) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtPriHab & ","
            End If

            vSQL = vSQL & "$[" & mcategoriaCNH & "],"
            ' The EndBR address block and the EndExt block are both always written. For a worker
            ' with only one address, the other block is stored from whatever its members hold.
            vSQL = vSQL & "$[" & mtpLogradouroEndBR & "],"
            vSQL = vSQL & "$[" & mdescLogradouroEndBR & "],"
            vSQL = vSQL & "$[" & mnrLogradouroEndBR & "],"
            vSQL = vSQL & "$[" & mcomplementoEndBR & "],"
            vSQL = vSQL & "$[" & mbairroEndBR & "],"
            vSQL = vSQL & "$[" & mcepEndBR & "],"
            vSQL = vSQL & "$[" & mcodMunicipioEndBR & "],"
            vSQL = vSQL & "$[" & mufEndBR & "],"
            vSQL = vSQL & "$[" & mpaisResidenciaEndExt & "],"
            vSQL = vSQL & "$[" & mdescLogradouroEndExt & "],"
            vSQL = vSQL & "$[" & mnrLogradouroEndExt & "],"
            vSQL = vSQL & "$[" & mcomplementoEndExt & "],"
            vSQL = vSQL & "$[" & mbairroEndExt & "],"
            vSQL = vSQL & "$[" & mnomeCidadeEndExt & "],"
            vSQL = vSQL & "$[" & mcodPostalEndExt & "],"

            If IsDate6(mdtChegadaEstrang) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtChegadaEstrang & ","
            End If

            ' classTrabEstrang is the only numeric value in this stretch. casadoBrEstrang,
            ' filhosBrEstrang and the InfoDefic flags that follow are text.
            vSQL = vSQL & "%" & CStr(mclassTrabEstrang) & ","
            vSQL = vSQL & "$[" & mcasadoBrEstrang & "],"
            vSQL = vSQL & "$[" & mfilhosBrEstrang & "],"
            vSQL = vSQL & "$[" & mdefMotoraInfoDefic & "],"
            vSQL = vSQL & "$[" & mdefVisualInfoDefic & "],"
            vSQL = vSQL & "$[" & mdefAuditivaInfoDefic & "],"
            vSQL = vSQL & "$[" & mdefMentalInfoDefic & "],"
            vSQL = vSQL & "$[" & mdefIntelectualInfoDefic & "],"
            vSQL = vSQL & "$[" & mreabilitacaoInfoDefic & "],"
            vSQL = vSQL & "$[" & mObservacaoInfoDefic & "],"
            ' trabAposentado and the four contact fields after it are text columns.
            vSQL = vSQL & "$[" & mtrabAposentado & "],"
            vSQL = vSQL & "$[" & mfonePrincipalContato & "],"
            vSQL = vSQL & "$[" & mfoneAlternativoContato & "],"
            vSQL = vSQL & "$[" & memaiPrincipalContato & "],"
            vSQL = vSQL & "$[" & memaiAlternativoContato & "],"

            ' tpRegimeTrab and tpRegimePrev are numeric. nrRecINfPrelim and cadIni are text, and
            ' mtvAlter is numeric again.
            vSQL = vSQL & "%" & CStr(mtpRegimeTrab) & ","
            vSQL = vSQL & "%" & CStr(mtpRegimePrev) & ","
            vSQL = vSQL & "$[" & mnrRecINfPrelim & "],"
            vSQL = vSQL & "$[" & mcadIni & "],"
            vSQL = vSQL & "%" & CStr(mmtvAlter) & ","

            If IsDate6(mdtAdmissao) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtAdmissao & ","
            End If
            ' tpAdmissao and indAdmissao are numeric, while indPrimeiroEmprego is text.
            vSQL = vSQL & "%" & CStr(mtpAdmissao) & ","
            vSQL = vSQL & "%" & CStr(mindAdmissao) & ","
            vSQL = vSQL & "$[" & mindPrimeiroEmprego & "],"
            vSQL = vSQL & "%" & CStr(mtpRegimeJor) & ","
            vSQL = vSQL & "%" & CStr(mnatAtividade) & ","
            ' The column is mesDataBase and the member is spelled mmesdataBase. Visual Basic
            ' identifiers ignore case, so a member declared as mmesDataBase would be this same
            ' identifier.
            vSQL = vSQL & "%" & CStr(mmesdataBase) & ","
            vSQL = vSQL & "$[" & mcnpjSindCategProf & "],"
            ' optanteFGTS is numeric and dtOpcaoFGTS has its own IsDate6 test, so an opt-in value
            ' can be stored with a NULL date.
            vSQL = vSQL & "%" & CStr(moptanteFGTS) & ","

            If IsDate6(mdtOpcaoFGTS) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtOpcaoFGTS & ","
            End If
            ' hipLeg and tpInscrAlocTemp are numeric. The three fields that follow them are text.
            vSQL = vSQL & "%" & CStr(mhipLeg) & ","
            vSQL = vSQL & "%" & CStr(mtpInscrAlocTemp) & ","
            vSQL = vSQL & "$[" & mnrInscrAlocTemp & "],"
            vSQL = vSQL & "$[" & mcpfTrabSubstituidoTemp & "],"
            vSQL = vSQL & "$[" & mmatricTrabSubstituidoTemp & "],"
            ' indProvimEstat and tpProvEstat are numeric. The three Estat dates after them each
            ' get their own IsDate6 test.
            vSQL = vSQL & "%" & CStr(mindProvimEstat) & ","
            vSQL = vSQL & "%" & CStr(mtpProvEstat) & ","

            If IsDate6(mdtNomeacaoEstat) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtNomeacaoEstat & ","
            End If

            If IsDate6(mdtPosseEstat) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtPosseEstat & ","
            End If

            If IsDate6(mdtExercicioEstat) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtExercicioEstat & ","
            End If
            ' codCargo, codFuncao and codCateg are sent as text codes, unlike the numeric type
            ' fields around them. codCargo comes from mCodCargo.
            vSQL = vSQL & "$[" & mCodCargo & "],"
            vSQL = vSQL & "$[" & mcodFuncao & "],"
            vSQL = vSQL & "$[" & mcodCateg & "],"
            ' vlrSalFixo, qtdHorasTF and vlrBolsaTSVES are the only values written with the #
            ' marker, both here and in the UPDATE parts.
            vSQL = vSQL & "#" & CStr(mvlrSalFixo) & ","
            ' unidSalFixo is a whole number written with %, even though vlrSalFixo just before it
            ' uses #.
            vSQL = vSQL & "%" & CStr(munidSalFixo) & ","
            vSQL = vSQL & "$[" & mdescSalVariavel & "],"
            vSQL = vSQL & "%" & CStr(mtpContrato) & ","

            If IsDate6(mdtTermino) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtTermino & ","
            End If
            ' clauAsseg is text and is followed directly by the 21 obsContrTrab columns.
            vSQL = vSQL & "$[" & mclauAsseg & "],"
            ' obsContrTrab0 to obsContrTrab20 are 21 separate columns, each filled from its own
            ' member with no splitting.
            vSQL = vSQL & "$[" & mobsContrTrab0 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab1 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab2 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab3 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab4 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab5 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab6 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab7 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab8 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab9 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab10 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab11 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab12 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab13 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab14 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab15 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab16 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab17 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab18 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab19 & "],"
            vSQL = vSQL & "$[" & mobsContrTrab20 & "],"

            ' tpInscricaoLocTrab is numeric. All the other LocTrab and Dom fields up to
            ' matricAntDom are text.
            vSQL = vSQL & "%" & CStr(mtpInscricaoLocTrab) & ","
            vSQL = vSQL & "$[" & mnrInscricaoLocTrab & "],"
            vSQL = vSQL & "$[" & mtpLogradLocTrabDom & "],"
            vSQL = vSQL & "$[" & mdscLogradLocTrabDom & "],"
            vSQL = vSQL & "$[" & mnrLogradLocTrabDom & "],"
            vSQL = vSQL & "$[" & mcomplementoLocTrabDom & "],"
            vSQL = vSQL & "$[" & mbairroLocTrabDom & "],"
            vSQL = vSQL & "$[" & mcepLocTrabDom & "],"
            vSQL = vSQL & "$[" & mcodMunicLocTrabDom & "],"
            vSQL = vSQL & "$[" & mufLocTrabDom & "],"
            vSQL = vSQL & "$[" & mcpfSubstituidoDom & "],"
            vSQL = vSQL & "$[" & mmatricAntDom & "],"

            If IsDate6(dtTransfDom) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtTransfDom & ","
            End If

            vSQL = vSQL & "#" & CStr(mqtdHorasTF) & ","
            ' tpJornadaTF is a whole number with %, while the qtdHorasTF before it uses #.
            vSQL = vSQL & "%" & CStr(mtpJornadaTF) & ","
            vSQL = vSQL & "$[" & mdscTpJornadaTF & "],"
            ' The eight codJornada columns, Seg through Dom plus DiaVar, are each sent as a
            ' separate text value in this fixed order.
            vSQL = vSQL & "$[" & mcodJornadaSegTFix & "],"
            vSQL = vSQL & "$[" & mcodJornadaTerTFix & "],"
            vSQL = vSQL & "$[" & mcodJornadaQuaTFix & "],"
            vSQL = vSQL & "$[" & mcodJornadaQuiTFix & "],"
            vSQL = vSQL & "$[" & mcodJornadaSexTFix & "],"
            vSQL = vSQL & "$[" & mcodJornadaSabTFix & "],"
            vSQL = vSQL & "$[" & mcodJornadaDomTFix & "],"
            vSQL = vSQL & "$[" & mcodJornadaDiaVarTFix & "],"
            ' cnpjSindTrabalhador and nrProcJudAlvJud are text. The EmprAnterior block that
            ' follows mixes text with one date.
            vSQL = vSQL & "$[" & mcnpjSindTrabalhador & "],"
            vSQL = vSQL & "$[" & mnrProcJudAlvJud & "],"
            vSQL = vSQL & "$[" & mcnpjEmpregadorAnterior & "],"
            If IsDate6(mdtInicioVinculoEmprAnterior) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtInicioVinculoEmprAnterior & ","
            End If
            vSQL = vSQL & "$[" & mmatriculaEmpregadorAnterior & "],"
            vSQL = vSQL & "$[" & mobservacaoEmprAnterior & "],"
            ' mCodMotAfast is sent as text, so a numeric code in it is stored through the $[...]
            ' marker.
            vSQL = vSQL & "$[" & mCodMotAfast & "],"
            If IsDate6(mdtIniAfast) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtIniAfast & ","
            End If
            ' dtIniAfast and dtDeslig are tested separately, so a leave start date can be stored
            ' while dtDeslig stays NULL.
            If IsDate6(mdtDeslig) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtDeslig & ","
            End If
            ' The TSVDS origin fields are category, CNPJ, admission date and registration, with
            ' only the date going through IsDate6.
            vSQL = vSQL & "$[" & mcodCategOrigemTSVDS & "],"
            vSQL = vSQL & "$[" & mcnpjOrigemTSVDS & "],"
            If IsDate6(mdtAdmissaoOrigemTSVDS) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtAdmissaoOrigemTSVDS & ","
            End If
            vSQL = vSQL & "$[" & mmatricOrigemTSVDS & "],"
            ' The Cedente text fields come first, then the Cedente admission date, and after it
            ' come the three numeric Cedente indicators.
            vSQL = vSQL & "$[" & mcategOrigemCedente & "],"
            vSQL = vSQL & "$[" & mcnpjCedente & "],"
            vSQL = vSQL & "$[" & mmatriculaCedente & "],"
            If IsDate6(mdtAdmissaoCedente) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtAdmissaoCedente & ","
            End If
            ' infoOnusCedente, tpRegTrabCedente and tpRegPrevCedente use %, unlike the text
            ' Cedente fields above them.
            vSQL = vSQL & "%" & CStr(minfoOnusCedente) & ","
            vSQL = vSQL & "%" & CStr(mtpRegTrabCedente) & ","
            vSQL = vSQL & "%" & CStr(mtpRegPrevCedente) & ","
            vSQL = vSQL & "$[" & mnatEstagioTSVES & "],"
            vSQL = vSQL & "$[" & mnivEstagioTSVES & "],"
            vSQL = vSQL & "$[" & mareaAtuacaoTSVES & "],"
            vSQL = vSQL & "$[" & mnrApoliceTSVES & "],"
            ' vlrBolsaTSVES is the third and last value in this statement that uses #.
            vSQL = vSQL & "#" & CStr(mvlrBolsaTSVES) & ","
            If IsDate6(mdtPrevistoTerminoTSVES) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtPrevistoTerminoTSVES & ","
            End If
            ' The InstEns block has eight fields: CNPJ, name, street, number, district, CEP,
            ' municipality code and state.
            vSQL = vSQL & "$[" & mcnpjInstEnsinoTSVES & "],"
            vSQL = vSQL & "$[" & mnomeRazaoInstEnsTSVES & "],"
            vSQL = vSQL & "$[" & mdescLogradouroInstEnsTSVES & "],"
            vSQL = vSQL & "$[" & mnrLogradouroInstEnsTSVES & "],"
            vSQL = vSQL & "$[" & mbairroInstEnsTSVES & "],"
            vSQL = vSQL & "$[" & mcepInstEnsTSVES & "],"
            vSQL = vSQL & "$[" & mcodMunicipioInstEnsTSVES & "],"
            vSQL = vSQL & "$[" & mufInstEnsTSVES & "],"
            ' The AgInt block repeats the eight-field layout of the InstEns block in the same
            ' order.
            vSQL = vSQL & "$[" & mcnpjAgIntTSVES & "],"
            vSQL = vSQL & "$[" & mnomeRazaoAgIntTSVES & "],"
            vSQL = vSQL & "$[" & mdescLogradouroAgIntTSVES & "],"
            vSQL = vSQL & "$[" & mnrLogradouroAgIntTSVES & "],"
            vSQL = vSQL & "$[" & mbairroAgIntTSVES & "],"
            vSQL = vSQL & "$[" & mcepAgIntTSVES & "],"
            vSQL = vSQL & "$[" & mcodMunicipioAgIntTSVES & "],"
            vSQL = vSQL & "$[" & mufAgIntTSVES & "],"
            ' The coordinator's CPF and name close the TSVES group and are both text.
            vSQL = vSQL & "$[" & mcpfCoordenadorTSVES & "],"
            vSQL = vSQL & "$[" & mnomeCoordenadorTSVES & "],"

            ' The nomeSoc column is filled from mnmSoc. The member name and the column name
            ' differ.
            vSQL = vSQL & "$[" & mnmSoc & "],"
            ' infoCota is text and sits between nomeSoc and the four justContr slices.
            vSQL = vSQL & "$[" & minfoCota & "],"
            ' mjustContr is cut into four fixed slices: characters 1–250, 251–500, 501–750 and
            ' 751–999. For example, a 600-character text fills justContr1 and justContr2
            ' completely, puts characters 501–600 in justContr3, and leaves justContr4 empty,
            ' because Mid past the end of a string returns "". Any text after character 999 is not
            ' stored.
            vSQL = vSQL & "$[" & Left(mjustContr, 250) & "],"
            ' Mid is 1-based, so position 251 is the first character after the 250 taken by Left.
            ' With a 260-character mjustContr, this slice gets characters 251–260.
            vSQL = vSQL & "$[" & Mid(mjustContr, 251, 250) & "],"
            ' Example: a 520-character text gives this slice characters 501–520 and leaves the
            ' fourth slice empty.
            vSQL = vSQL & "$[" & Mid(mjustContr, 501, 250) & "],"
            ' The fourth slice is 249 characters long, so the four columns together hold at most
            ' 999 characters, not 1000.
            vSQL = vSQL & "$[" & Mid(mjustContr, 751, 249) & "],"
            ' nrInscrTomaServ, nrInscrAprend, nrProcJud and codCarreira are text. The four tp
            ' fields after them are numeric.
            vSQL = vSQL & "$[" & mnrInscrTomaServ & "],"
            vSQL = vSQL & "$[" & mnrInscrAprend & "],"
            vSQL = vSQL & "$[" & mnrProcJud & "],"
            vSQL = vSQL & "$[" & mcodCarreira & "],"
            ' tpInclContr, tpInscrTomaServ, tpInscrAprend and tpPlanRP use %, and they match the
            ' part-2 assignments that also use %.
            vSQL = vSQL & "%" & CStr(mtpInclContr) & ","
            vSQL = vSQL & "%" & CStr(mtpInscrTomaServ) & ","
            vSQL = vSQL & "%" & CStr(mtpInscrAprend) & ","
            vSQL = vSQL & "%" & CStr(mtpPlanRP) & ","
            If IsDate6(mdtIngrCarr) = False Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtIngrCarr & ","
            End If
            ' tmpParc is text. In the UPDATE path it is the last assignment of part 2.
            vSQL = vSQL & "$[" & mtmpParc & "],"
            ' nrReciboRetorno is the second-to-last value. On the update path it is assigned by
            ' part 3.
            vSQL = vSQL & "$[" & mnrReciboRetorno & "],"
            ' ChaveAlteracao is the last value and closes the VALUES list. The number of values
            ' must equal the number of columns listed above.
            vSQL = vSQL & "$[" & mChaveAlteracao & "])"

        Else
            ' Update part 1 covers the columns from cpfTrab through obsContrTrab20. The key
            ' columns are left out on purpose, because they appear only in the WHERE.
            vSQL = "UPDATE ESO_CAD_TRABALHADOR SET "
            ' CodPessoa, matricula and the other identifying fields are overwritten here even
            ' though they are set on insert. Only the five WHERE columns stay fixed.
            vSQL = vSQL & "cpfTrab =$[" & mcpfTrab & "],"
            ' Each assignment is the column name, an equals sign, then the same marker form used
            ' for that column in VALUES.
            vSQL = vSQL & "nisTrab =$[" & mnisTrab & "],"
            ' Example: mCodPessoa = 57 appends CodPessoa = %57, to the SET list.
            vSQL = vSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
            vSQL = vSQL & "matricula =$[" & mmatricula & "],"
            vSQL = vSQL & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
            vSQL = vSQL & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
            ' A rejected date is written as column = NULL. An update with an empty date member
            ' therefore clears any date already stored in the row.
            If IsDate6(mDtInicioIntervGeracao) = False Then
                vSQL = vSQL & "DtInicioIntervGeracao = NULL,"
            Else
                vSQL = vSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If IsDate6(mDtFinalIntervGeracao) = False Then
                vSQL = vSQL & "DtFinalIntervGeracao = NULL,"
            Else
                vSQL = vSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If IsDate6(mDtGeracao) = False Then
                vSQL = vSQL & "DtGeracao = NULL,"
            Else
                vSQL = vSQL & "DtGeracao = @" & mDtGeracao & ","
            End If
            ' IndExportacao and Exportado are overwritten on every update with whatever the
            ' members hold.
            vSQL = vSQL & "IndExportacao =$[" & mIndExportacao & "],"
            vSQL = vSQL & "Exportado =$[" & mExportado & "],"
            vSQL = vSQL & "Evento =$[" & mEvento & "],"
            vSQL = vSQL & "versao =$[" & mversao & "],"
            vSQL = vSQL & "idEvento =$[" & midEvento & "],"
            ' indRetificacao and nrRecibo are both reassigned here, so the row's stored receipt
            ' follows the current member values.
            vSQL = vSQL & "indRetificacao = %" & CStr(mindRetificacao) & ","
            vSQL = vSQL & "nrRecibo =$[" & mnrRecibo & "],"
            vSQL = vSQL & "tpAmb = %" & CStr(mtpAmb) & ","
            vSQL = vSQL & "procEmi = %" & CStr(mprocEmi) & ","
            vSQL = vSQL & "verProc =$[" & mverProc & "],"
            vSQL = vSQL & "tpInscricao = %" & CStr(mtpInscricao) & ","
            vSQL = vSQL & "nrInscricao =$[" & mnrInscricao & "],"
            vSQL = vSQL & "nomeTrab =$[" & mnomeTrab & "],"

            ' dtAlteracao and dtEf each get their own NULL-or-date branch, the same as in VALUES.
            If IsDate6(mdtAlteracao) = False Then
                vSQL = vSQL & "dtAlteracao = NULL,"
            Else
                vSQL = vSQL & "dtAlteracao = @" & mdtAlteracao & ","
            End If
            If IsDate6(mdtEf) = False Then
                vSQL = vSQL & "dtEf = NULL,"
            Else
                vSQL = vSQL & "dtEf = @" & mdtEf & ","
            End If
            vSQL = vSQL & "dscAlt =$[" & mdscAlt & "],"
            vSQL = vSQL & "sexo =$[" & msexo & "],"
            vSQL = vSQL & "racaCor = %" & CStr(mracaCor) & ","
            vSQL = vSQL & "estadoCivil = %" & CStr(mestadoCivil) & ","
            vSQL = vSQL & "grauInstrucao = %" & CStr(mgrauInstrucao) & ","
            ' dtNascto goes through the same IsDate6 rule, so an empty birth date clears the
            ' stored one.
            If IsDate6(mdtNascto) = False Then
                vSQL = vSQL & "dtNascto = NULL,"
            Else
                vSQL = vSQL & "dtNascto =@" & mdtNascto & ","
            End If
            vSQL = vSQL & "codMunicipioNascto =$[" & mcodMunicipioNascto & "],"
            vSQL = vSQL & "ufNascto =$[" & mufNascto & "],"
            vSQL = vSQL & "paisNascto =$[" & mpaisNascto & "],"
            vSQL = vSQL & "paisNacionalidade =$[" & mpaisNacionalidade & "],"
            vSQL = vSQL & "nomeMae =$[" & mnomeMae & "],"
            vSQL = vSQL & "nomePai =$[" & mnomePai & "],"
            ' The three Ctps columns and the identity-document fields after them are reassigned
            ' together in this part.
            vSQL = vSQL & "nrCtps =$[" & mnrCtps & "],"
            vSQL = vSQL & "serieCtps =$[" & mserieCtps & "],"
            vSQL = vSQL & "ufCtps =$[" & mufCtps & "],"
            vSQL = vSQL & "nrRIC =$[" & mnrRIC & "],"
            vSQL = vSQL & "orgaoEmissorRIC =$[" & morgaoEmissorRIC & "],"
            If IsDate6(mdtExpedicaoRIC) = False Then
                vSQL = vSQL & "dtExpedicaoRIC = NULL,"
            Else
                vSQL = vSQL & "dtExpedicaoRIC = @" & mdtExpedicaoRIC & ","
            End If
            vSQL = vSQL & "nrRG =$[" & mnrRG & "],"
            vSQL = vSQL & "orgaoEmissorRG =$[" & morgaoEmissorRG & "],"
            If IsDate6(mdtExpedicaoRG) = False Then
                vSQL = vSQL & "dtExpedicaoRG = NULL,"
            Else
                vSQL = vSQL & "dtExpedicaoRG = @" & mdtExpedicaoRG & ","
            End If
            vSQL = vSQL & "nrRNE =$[" & mnrRNE & "],"
            vSQL = vSQL & "orgaoEmissorRNE =$[" & morgaoEmissorRNE & "],"
            If IsDate6(mdtExpedicaoRNE) = False Then
                vSQL = vSQL & "dtExpedicaoRNE = NULL,"
            Else
                vSQL = vSQL & "dtExpedicaoRNE = @" & mdtExpedicaoRNE & ","
            End If
            vSQL = vSQL & "nrOC =$[" & mnrOC & "],"
            vSQL = vSQL & "orgaoEmissorOC =$[" & morgaoEmissorOC & "],"
            If IsDate6(mdtExpedicaoOC) = False Then
                vSQL = vSQL & "dtExpedicaoOC = NULL,"
            Else
                vSQL = vSQL & "dtExpedicaoOC = @" & mdtExpedicaoOC & ","
            End If

            If IsDate6(mdtValidadeOC) = False Then
                vSQL = vSQL & "dtValidadeOC = NULL,"
            Else
                vSQL = vSQL & "dtValidadeOC = @" & mdtValidadeOC & ","
            End If
            ' The CNH assignments keep the same order as the INSERT: number, expedition date,
            ' state, validity date, dtPriHab, category.
            vSQL = vSQL & "nrCNH =$[" & mnrCNH & "],"

            If IsDate6(mdtExpedicaoCNH) = False Then
                vSQL = vSQL & "dtExpedicaoCNH = NULL,"
            Else
                vSQL = vSQL & "dtExpedicaoCNH = @" & mdtExpedicaoCNH & ","
            End If
            vSQL = vSQL & "ufCNH =$[" & mufCNH & "],"

            If IsDate6(mdtValidadeCNH) = False Then
                vSQL = vSQL & "dtValidadeCNH = NULL,"
            Else
                vSQL = vSQL & "dtValidadeCNH = @" & mdtValidadeCNH & ","
            End If

            If IsDate6(mdtPriHab) = False Then
                vSQL = vSQL & "dtPriHab = NULL,"
            Else
                vSQL = vSQL & "dtPriHab = @" & mdtPriHab & ","
            End If

            vSQL = vSQL & "categoriaCNH =$[" & mcategoriaCNH & "],"
            ' Both the EndBR and EndExt blocks are rewritten on every update, whichever one the
            ' worker actually uses.
            vSQL = vSQL & "tpLogradouroEndBR =$[" & mtpLogradouroEndBR & "],"
            vSQL = vSQL & "descLogradouroEndBR =$[" & mdescLogradouroEndBR & "],"
            vSQL = vSQL & "nrLogradouroEndBR =$[" & mnrLogradouroEndBR & "],"
            vSQL = vSQL & "complementoEndBR =$[" & mcomplementoEndBR & "],"
            vSQL = vSQL & "bairroEndBR =$[" & mbairroEndBR & "],"
            vSQL = vSQL & "cepEndBR =$[" & mcepEndBR & "],"
            vSQL = vSQL & "codMunicipioEndBR =$[" & mcodMunicipioEndBR & "],"
            vSQL = vSQL & "ufEndBR =$[" & mufEndBR & "],"
            vSQL = vSQL & "paisResidenciaEndExt =$[" & mpaisResidenciaEndExt & "],"
            vSQL = vSQL & "descLogradouroEndExt =$[" & mdescLogradouroEndExt & "],"
            vSQL = vSQL & "nrLogradouroEndExt =$[" & mnrLogradouroEndExt & "],"
            vSQL = vSQL & "complementoEndExt =$[" & mcomplementoEndExt & "],"
            vSQL = vSQL & "bairroEndExt =$[" & mbairroEndExt & "],"
            vSQL = vSQL & "nomeCidadeEndExt =$[" & mnomeCidadeEndExt & "],"
            vSQL = vSQL & "codPostalEndExt =$[" & mcodPostalEndExt & "],"
            If IsDate6(mdtChegadaEstrang) = False Then
                vSQL = vSQL & "dtChegadaEstrang = NULL,"
            Else
                vSQL = vSQL & "dtChegadaEstrang = @" & mdtChegadaEstrang & ","
            End If
            ' classTrabEstrang keeps the numeric % form here, the same as in VALUES.
            vSQL = vSQL & "classTrabEstrang = %" & CStr(mclassTrabEstrang) & ","
            vSQL = vSQL & "casadoBrEstrang =$[" & mcasadoBrEstrang & "],"
            vSQL = vSQL & "filhosBrEstrang =$[" & mfilhosBrEstrang & "],"
            vSQL = vSQL & "defMotoraInfoDefic =$[" & mdefMotoraInfoDefic & "],"
            vSQL = vSQL & "defVisualInfoDefic =$[" & mdefVisualInfoDefic & "],"
            vSQL = vSQL & "defAuditivaInfoDefic =$[" & mdefAuditivaInfoDefic & "],"
            vSQL = vSQL & "defMentalInfoDefic =$[" & mdefMentalInfoDefic & "],"
            vSQL = vSQL & "defIntelectualInfoDefic =$[" & mdefIntelectualInfoDefic & "],"
            vSQL = vSQL & "reabilitacaoInfoDefic =$[" & mreabilitacaoInfoDefic & "],"
            vSQL = vSQL & "ObservacaoInfoDefic =$[" & mObservacaoInfoDefic & "],"
            vSQL = vSQL & "trabAposentado =$[" & mtrabAposentado & "],"
            vSQL = vSQL & "fonePrincipalContato =$[" & mfonePrincipalContato & "],"
            vSQL = vSQL & "foneAlternativoContato =$[" & mfoneAlternativoContato & "],"
            vSQL = vSQL & "emaiPrincipalContato =$[" & memaiPrincipalContato & "],"
            vSQL = vSQL & "emaiAlternativoContato =$[" & memaiAlternativoContato & "],"

            ' The regime and admission fields follow, with the same mix of % and $[...] as in the
            ' INSERT.
            vSQL = vSQL & "tpRegimeTrab = %" & CStr(mtpRegimeTrab) & ","
            vSQL = vSQL & "tpRegimePrev = %" & CStr(mtpRegimePrev) & ","
            vSQL = vSQL & "nrRecINfPrelim =$[" & mnrRecINfPrelim & "],"
            vSQL = vSQL & "cadIni =$[" & mcadIni & "],"
            vSQL = vSQL & "mtvAlter = %" & CStr(mmtvAlter) & ","
            If IsDate6(mdtAdmissao) = False Then
                vSQL = vSQL & "dtAdmissao = NULL,"
            Else
                vSQL = vSQL & "dtAdmissao = @" & mdtAdmissao & ","
            End If
            vSQL = vSQL & "tpAdmissao = %" & CStr(mtpAdmissao) & ","
            vSQL = vSQL & "indAdmissao = %" & CStr(mindAdmissao) & ","
            vSQL = vSQL & "indPrimeiroEmprego =$[" & mindPrimeiroEmprego & "],"
            vSQL = vSQL & "tpRegimeJor = %" & CStr(mtpRegimeJor) & ","
            vSQL = vSQL & "natAtividade = %" & CStr(mnatAtividade) & ","
            ' mesDataBase is filled from mmesdataBase here as well.
            vSQL = vSQL & "mesDataBase = %" & CStr(mmesdataBase) & ","
            vSQL = vSQL & "cnpjSindCategProf =$[" & mcnpjSindCategProf & "],"
            vSQL = vSQL & "optanteFGTS = %" & CStr(moptanteFGTS) & ","
            If IsDate6(mdtOpcaoFGTS) = False Then
                vSQL = vSQL & "dtOpcaoFGTS = NULL,"
            Else
                vSQL = vSQL & "dtOpcaoFGTS = @" & mdtOpcaoFGTS & ","
            End If

            ' hipLeg and the temporary-allocation fields are rewritten together.
            vSQL = vSQL & "hipLeg = %" & CStr(mhipLeg) & ","
            vSQL = vSQL & "tpInscrAlocTemp = %" & CStr(mtpInscrAlocTemp) & ","
            vSQL = vSQL & "nrInscrAlocTemp =$[" & mnrInscrAlocTemp & "],"
            vSQL = vSQL & "cpfTrabSubstituidoTemp =$[" & mcpfTrabSubstituidoTemp & "],"
            vSQL = vSQL & "matricTrabSubstituidoTemp =$[" & mmatricTrabSubstituidoTemp & "],"
            vSQL = vSQL & "indProvimEstat = %" & CStr(mindProvimEstat) & ","
            vSQL = vSQL & "tpProvEstat = %" & CStr(mtpProvEstat) & ","

            If IsDate6(mdtNomeacaoEstat) = False Then
                vSQL = vSQL & "dtNomeacaoEstat = NULL,"
            Else
                vSQL = vSQL & "dtNomeacaoEstat = @" & mdtNomeacaoEstat & ","
            End If

            If IsDate6(mdtPosseEstat) = False Then
                vSQL = vSQL & "dtPosseEstat = NULL,"
            Else
                vSQL = vSQL & "dtPosseEstat = @" & mdtPosseEstat & ","
            End If

            If IsDate6(mdtExercicioEstat) = False Then
                vSQL = vSQL & "dtExercicioEstat = NULL,"
            Else
                vSQL = vSQL & "dtExercicioEstat = @" & mdtExercicioEstat & ","
            End If

            ' codCargo comes from mCodCargo. The two text codes that follow come from lower-case
            ' members.
            vSQL = vSQL & "codCargo =$[" & mCodCargo & "],"
            vSQL = vSQL & "codFuncao =$[" & mcodFuncao & "],"
            vSQL = vSQL & "codCateg =$[" & mcodCateg & "],"
            ' vlrSalFixo keeps the # marker used for it in VALUES.
            vSQL = vSQL & "vlrSalFixo = #" & CStr(mvlrSalFixo) & ","
            vSQL = vSQL & "unidSalFixo = %" & CStr(munidSalFixo) & ","
            vSQL = vSQL & "descSalVariavel =$[" & mdescSalVariavel & "],"
            vSQL = vSQL & "tpContrato = %" & CStr(mtpContrato) & ","

            If IsDate6(mdtTermino) = False Then
                vSQL = vSQL & "dtTermino = NULL,"
            Else
                vSQL = vSQL & "dtTermino = @" & mdtTermino & ","
            End If

            vSQL = vSQL & "clauAsseg =$[" & mclauAsseg & "],"
            ' The 21 obsContrTrab columns are assigned one by one from their own members.
            vSQL = vSQL & "obsContrTrab0 =$[" & mobsContrTrab0 & "],"
            vSQL = vSQL & "obsContrTrab1 =$[" & mobsContrTrab1 & "],"
            vSQL = vSQL & "obsContrTrab2 =$[" & mobsContrTrab2 & "],"
            vSQL = vSQL & "obsContrTrab3 =$[" & mobsContrTrab3 & "],"
            vSQL = vSQL & "obsContrTrab4 =$[" & mobsContrTrab4 & "],"
            vSQL = vSQL & "obsContrTrab5 =$[" & mobsContrTrab5 & "],"
            vSQL = vSQL & "obsContrTrab6 =$[" & mobsContrTrab6 & "],"
            vSQL = vSQL & "obsContrTrab7 =$[" & mobsContrTrab7 & "],"
            vSQL = vSQL & "obsContrTrab8 =$[" & mobsContrTrab8 & "],"
            vSQL = vSQL & "obsContrTrab9 =$[" & mobsContrTrab9 & "],"
            vSQL = vSQL & "obsContrTrab10 =$[" & mobsContrTrab10 & "],"
            vSQL = vSQL & "obsContrTrab11 =$[" & mobsContrTrab11 & "],"
            vSQL = vSQL & "obsContrTrab12 =$[" & mobsContrTrab12 & "],"
            vSQL = vSQL & "obsContrTrab13 =$[" & mobsContrTrab13 & "],"
            vSQL = vSQL & "obsContrTrab14 =$[" & mobsContrTrab14 & "],"
            vSQL = vSQL & "obsContrTrab15 =$[" & mobsContrTrab15 & "],"
            vSQL = vSQL & "obsContrTrab16 =$[" & mobsContrTrab16 & "],"
            vSQL = vSQL & "obsContrTrab17 =$[" & mobsContrTrab17 & "],"
            vSQL = vSQL & "obsContrTrab18 =$[" & mobsContrTrab18 & "],"
            ' obsContrTrab19 still ends with a comma because obsContrTrab20 follows it. If the
            ' last line of a part is removed, the line above it must lose its comma.
            vSQL = vSQL & "obsContrTrab19 =$[" & mobsContrTrab19 & "],"
            ' The last assignment of each part has no trailing comma, because the SET list must
            ' not end with one before WHERE.
            vSQL = vSQL & "obsContrTrab20 =$[" & mobsContrTrab20 & "]"

            ' The same five-column key is repeated in all three parts. The parts must keep
            ' identical WHERE clauses, or they will update different rows or none at all.
            vSQL = vSQL & " WHERE "
            ' Unlike the SET dates, the key date has no IsDate6/NULL branch. mDataGeracao must
            ' hold the stored date for the row to be matched, and "=" never matches a row whose
            ' DataGeracao is NULL.
            vSQL = vSQL & " DataGeracao = @" & mDataGeracao
            ' Each AND condition uses the same marker that the INSERT used for that key column.
            vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            ' NroFilial is the only numeric key column, so it is compared with % instead of
            ' $[...].
            vSQL = vSQL & " AND NroFilial = %" & CStr(mNroFilial)
            ' chvIdentificacao closes the key. The same five conditions must be repeated in parts
            ' 2 and 3.
            vSQL = vSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"

            ' Part 1 is sent on its own. When CR_Traduz cannot translate the text, error 1019
            ' shows the message together with the generated SQL, and the method stops before parts
            ' 2 and 3.
            With CR77Lib.oSQL
                ' Every CR_Traduz call in this method passes False as its second argument. When
                ' the translation succeeds, the text sent is read from CR_SQLGerado, not from
                ' vSQL.
                If .CR_Traduz(vSQL, False) Then
                    ' The result of Execute is not read. An UPDATE that matches no row raises no
                    ' error, and the method still reaches mRetorno = 0.
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    ' The message joins CR_MsgErro and CR_SQLGerado with vbNewLine, so the reason
                    ' appears first and the translated text below it.
                    vErr = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                    ' No statement has run when part 1 fails to translate, so the row is
                    ' unchanged.
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            'Parte2
            vSQL = "UPDATE ESO_CAD_TRABALHADOR SET "
            ' Update part 2 covers nomeSoc through tmpParc: the social name, quota information,
            ' the four justContr slices, and the career and hiring fields.
            vSQL = vSQL & "nomeSoc =$[" & mnmSoc & "],"
            ' infoCota is reassigned here, together with nomeSoc.
            vSQL = vSQL & "infoCota =$[" & minfoCota & "],"
            ' Same four-way split of mjustContr as in the INSERT. Both places must keep the same
            ' slice bounds, or a saved text and an updated text will be cut differently.
            vSQL = vSQL & "justContr1 =$[" & Left(mjustContr, 250) & "],"
            ' Example: if mjustContr is shorter than 251 characters, justContr2, justContr3 and
            ' justContr4 are set to empty text rather than kept. Every slice is assigned
            ' unconditionally.
            vSQL = vSQL & "justContr2 =$[" & Mid(mjustContr, 251, 250) & "],"
            vSQL = vSQL & "justContr3 =$[" & Mid(mjustContr, 501, 250) & "],"
            vSQL = vSQL & "justContr4 =$[" & Mid(mjustContr, 751, 249) & "],"
            vSQL = vSQL & "nrInscrTomaServ =$[" & mnrInscrTomaServ & "],"
            vSQL = vSQL & "nrInscrAprend =$[" & mnrInscrAprend & "],"
            vSQL = vSQL & "nrProcJud =$[" & mnrProcJud & "],"
            vSQL = vSQL & "codCarreira =$[" & mcodCarreira & "],"
            ' The four tp fields use %, the same as in VALUES.
            vSQL = vSQL & "tpInclContr =%" & CStr(mtpInclContr) & ","
            vSQL = vSQL & "tpInscrTomaServ =%" & CStr(mtpInscrTomaServ) & ","
            vSQL = vSQL & "tpInscrAprend =%" & CStr(mtpInscrAprend) & ","
            vSQL = vSQL & "tpPlanRP =%" & CStr(mtpPlanRP) & ","
            ' dtIngrCarr follows the same NULL-or-date rule, so an empty member clears the stored
            ' date.
            If IsDate6(mdtIngrCarr) = False Then
                vSQL = vSQL & "dtIngrCarr = NULL,"
            Else
                vSQL = vSQL & "dtIngrCarr =@" & mdtIngrCarr & ","
            End If
            ' tmpParc ends part 2, so it has no trailing comma.
            vSQL = vSQL & "tmpParc =$[" & mtmpParc & "]"

            ' The WHERE of part 2 must match part 1 exactly so that both parts update the same
            ' row.
            vSQL = vSQL & " WHERE "
            ' Same key as part 1.
            vSQL = vSQL & " DataGeracao = @" & mDataGeracao
            ' The key values come from the same members as in part 1, so they are the same text
            ' unless a member changes between the two builds.
            vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND NroFilial = %" & CStr(mNroFilial)
            vSQL = vSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"

            With CR77Lib.oSQL
                ' Part 2 is translated only after part 1 has run, so a failure here is reported
                ' after a partial update.
                If .CR_Traduz(vSQL, False) Then
                    ' Part 1 has already been executed on mCnx at this point. If part 2 fails, the
                    ' columns from part 1 keep their new values.
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    ' When this branch is taken, part 1 is applied and parts 2 and 3 are not,
                    ' while mRetorno reports 2.
                    vErr = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            'Parte3
            vSQL = "UPDATE ESO_CAD_TRABALHADOR SET "
            ' Update part 3 covers the workplace, the domestic-worker fields, the timetable codes,
            ' previous employer, leave, the TSV data and the receipt fields, through
            ' ChaveAlteracao.
            vSQL = vSQL & "tpInscricaoLocTrab = %" & CStr(mtpInscricaoLocTrab) & ","
            ' The part-3 SET list follows the same column order as the INSERT, from
            ' tpInscricaoLocTrab through nomeCoordenadorTSVES.
            vSQL = vSQL & "nrInscricaoLocTrab =$[" & mnrInscricaoLocTrab & "],"
            vSQL = vSQL & "tpLogradLocTrabDom =$[" & mtpLogradLocTrabDom & "],"
            vSQL = vSQL & "dscLogradLocTrabDom =$[" & mdscLogradLocTrabDom & "],"
            vSQL = vSQL & "nrLogradLocTrabDom =$[" & mnrLogradLocTrabDom & "],"
            vSQL = vSQL & "complementoLocTrabDom =$[" & mcomplementoLocTrabDom & "],"
            vSQL = vSQL & "bairroLocTrabDom =$[" & mbairroLocTrabDom & "],"
            vSQL = vSQL & "cepLocTrabDom =$[" & mcepLocTrabDom & "],"
            vSQL = vSQL & "codMunicLocTrabDom =$[" & mcodMunicLocTrabDom & "],"
            vSQL = vSQL & "ufLocTrabDom =$[" & mufLocTrabDom & "],"
            vSQL = vSQL & "cpfSubstituidoDom =$[" & mcpfSubstituidoDom & "],"
            vSQL = vSQL & "matricAntDom =$[" & mmatricAntDom & "],"
            ' When IsDate6 rejects mdtTransfDom, dtTransfDom = NULL clears the stored date.
            If IsDate6(mdtTransfDom) = False Then
                vSQL = vSQL & "dtTransfDom = NULL,"
            Else
                vSQL = vSQL & "dtTransfDom = @" & mdtTransfDom & ","
            End If
            ' qtdHorasTF is written with # here, as in the INSERT.
            vSQL = vSQL & "qtdHorasTF = #" & CStr(mqtdHorasTF) & ","
            ' tpJornadaTF keeps its % marker, and the codJornada text columns follow.
            vSQL = vSQL & "tpJornadaTF = %" & CStr(mtpJornadaTF) & ","
            vSQL = vSQL & "dscTpJornadaTF =$[" & mdscTpJornadaTF & "],"
            ' All eight codJornada columns are rewritten on every update, in the same order as the
            ' INSERT.
            vSQL = vSQL & "codJornadaSegTFix =$[" & mcodJornadaSegTFix & "],"
            vSQL = vSQL & "codJornadaTerTFix =$[" & mcodJornadaTerTFix & "],"
            vSQL = vSQL & "codJornadaQuaTFix =$[" & mcodJornadaQuaTFix & "],"
            vSQL = vSQL & "codJornadaQuiTFix =$[" & mcodJornadaQuiTFix & "],"
            vSQL = vSQL & "codJornadaSexTFix =$[" & mcodJornadaSexTFix & "],"
            vSQL = vSQL & "codJornadaSabTFix =$[" & mcodJornadaSabTFix & "],"
            vSQL = vSQL & "codJornadaDomTFix =$[" & mcodJornadaDomTFix & "],"
            vSQL = vSQL & "codJornadaDiaVarTFix =$[" & mcodJornadaDiaVarTFix & "],"
            vSQL = vSQL & "cnpjSindTrabalhador =$[" & mcnpjSindTrabalhador & "],"
            vSQL = vSQL & "nrProcJudAlvJud =$[" & mnrProcJudAlvJud & "],"
            vSQL = vSQL & "cnpjEmpregadorAnterior =$[" & mcnpjEmpregadorAnterior & "],"
            ' dtInicioVinculoEmprAnterior follows the same IsDate6 rule as every other date in
            ' this part.
            If IsDate6(mdtInicioVinculoEmprAnterior) = False Then
                vSQL = vSQL & "dtInicioVinculoEmprAnterior = NULL,"
            Else
                vSQL = vSQL & "dtInicioVinculoEmprAnterior = @" & mdtInicioVinculoEmprAnterior & ","
            End If
            vSQL = vSQL & "matriculaEmpregadorAnterior =$[" & mmatriculaEmpregadorAnterior & "],"
            vSQL = vSQL & "observacaoEmprAnterior =$[" & mobservacaoEmprAnterior & "],"
            ' codMotAfast is reassigned from mCodMotAfast as text.
            vSQL = vSQL & "codMotAfast =$[" & mCodMotAfast & "],"
            If IsDate6(mdtIniAfast) = False Then
                vSQL = vSQL & "dtIniAfast = NULL,"
            Else
                vSQL = vSQL & "dtIniAfast = @" & mdtIniAfast & ","
            End If
            If IsDate6(mdtDeslig) = False Then
                vSQL = vSQL & "dtDeslig = NULL,"
            Else
                vSQL = vSQL & "dtDeslig = @" & mdtDeslig & ","
            End If
            vSQL = vSQL & "codCategOrigemTSVDS =$[" & mcodCategOrigemTSVDS & "],"
            vSQL = vSQL & "cnpjOrigemTSVDS =$[" & mcnpjOrigemTSVDS & "],"
            If IsDate6(mdtAdmissaoOrigemTSVDS) = False Then
                vSQL = vSQL & "dtAdmissaoOrigemTSVDS = NULL,"
            Else
                vSQL = vSQL & "dtAdmissaoOrigemTSVDS = @" & mdtAdmissaoOrigemTSVDS & ","
            End If
            vSQL = vSQL & "matricOrigemTSVDS =$[" & mmatricOrigemTSVDS & "],"
            vSQL = vSQL & "categOrigemCedente =$[" & mcategOrigemCedente & "],"
            vSQL = vSQL & "cnpjCedente =$[" & mcnpjCedente & "],"
            vSQL = vSQL & "matriculaCedente =$[" & mmatriculaCedente & "],"
            If IsDate6(mdtAdmissaoCedente) = False Then
                vSQL = vSQL & "dtAdmissaoCedente = NULL,"
            Else
                vSQL = vSQL & "dtAdmissaoCedente = @" & mdtAdmissaoCedente & ","
            End If
            ' The three Cedente indicators stay numeric here.
            vSQL = vSQL & "infoOnusCedente = %" & CStr(minfoOnusCedente) & ","
            vSQL = vSQL & "tpRegTrabCedente = %" & CStr(mtpRegTrabCedente) & ","
            vSQL = vSQL & "tpRegPrevCedente = %" & CStr(mtpRegPrevCedente) & ","
            vSQL = vSQL & "natEstagioTSVES =$[" & mnatEstagioTSVES & "],"
            vSQL = vSQL & "nivEstagioTSVES =$[" & mnivEstagioTSVES & "],"
            vSQL = vSQL & "areaAtuacaoTSVES =$[" & mareaAtuacaoTSVES & "],"
            vSQL = vSQL & "nrApoliceTSVES =$[" & mnrApoliceTSVES & "],"
            ' vlrBolsaTSVES keeps the # marker used for it in VALUES.
            vSQL = vSQL & "vlrBolsaTSVES = #" & CStr(mvlrBolsaTSVES) & ","
            If IsDate6(mdtPrevistoTerminoTSVES) = False Then
                vSQL = vSQL & "dtPrevistoTerminoTSVES = NULL,"
            Else
                vSQL = vSQL & "dtPrevistoTerminoTSVES = @" & mdtPrevistoTerminoTSVES & ","
            End If
            ' The InstEns block is rewritten in its eight-field order.
            vSQL = vSQL & "cnpjInstEnsinoTSVES =$[" & mcnpjInstEnsinoTSVES & "],"
            vSQL = vSQL & "nomeRazaoInstEnsTSVES =$[" & mnomeRazaoInstEnsTSVES & "],"
            vSQL = vSQL & "descLogradouroInstEnsTSVES =$[" & mdescLogradouroInstEnsTSVES & "],"
            vSQL = vSQL & "nrLogradouroInstEnsTSVES =$[" & mnrLogradouroInstEnsTSVES & "],"
            vSQL = vSQL & "bairroInstEnsTSVES =$[" & mbairroInstEnsTSVES & "],"
            vSQL = vSQL & "cepInstEnsTSVES =$[" & mcepInstEnsTSVES & "],"
            vSQL = vSQL & "codMunicipioInstEnsTSVES =$[" & mcodMunicipioInstEnsTSVES & "],"
            vSQL = vSQL & "ufInstEnsTSVES =$[" & mufInstEnsTSVES & "],"
            ' The AgInt block is rewritten in the same order as the InstEns block.
            vSQL = vSQL & "cnpjAgIntTSVES =$[" & mcnpjAgIntTSVES & "],"
            vSQL = vSQL & "nomeRazaoAgIntTSVES =$[" & mnomeRazaoAgIntTSVES & "],"
            vSQL = vSQL & "descLogradouroAgIntTSVES =$[" & mdescLogradouroAgIntTSVES & "],"
            vSQL = vSQL & "nrLogradouroAgIntTSVES =$[" & mnrLogradouroAgIntTSVES & "],"
            vSQL = vSQL & "bairroAgIntTSVES =$[" & mbairroAgIntTSVES & "],"
            vSQL = vSQL & "cepAgIntTSVES =$[" & mcepAgIntTSVES & "],"
            vSQL = vSQL & "codMunicipioAgIntTSVES =$[" & mcodMunicipioAgIntTSVES & "],"
            vSQL = vSQL & "ufAgIntTSVES =$[" & mufAgIntTSVES & "],"
            vSQL = vSQL & "cpfCoordenadorTSVES =$[" & mcpfCoordenadorTSVES & "],"
            vSQL = vSQL & "nomeCoordenadorTSVES =$[" & mnomeCoordenadorTSVES & "],"
            ' nrReciboRetorno and ChaveAlteracao are changed only by this part.
            vSQL = vSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
            ' ChaveAlteracao ends part 3, so it has no trailing comma.
            vSQL = vSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            ' Same key as parts 1 and 2.
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & mDataGeracao
            vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND NroFilial = %" & CStr(mNroFilial)
            vSQL = vSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
        End If
        ' This single block executes either the INSERT or update part 3, depending on which branch
        ' built vSQL. A translation failure shows error 1019 and exits in the same way as in the
        ' earlier parts.
        With CR77Lib.oSQL
            ' On the insert path this is the only execution. On the update path it is the third,
            ' and a failure here leaves parts 1 and 2 already applied.
            If .CR_Traduz(vSQL, False) Then
                ' If this Execute raises an error, control goes to L3 and mRetorno = 0 below is
                ' not reached.
                mCnx.Execute(.CR_SQLGerado)
            Else
                ' The reporting is identical to the earlier parts, so the message alone does not
                ' show whether the INSERT or update part 3 failed.
                vErr = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Success is recorded only after the last statement has executed. Every earlier exit
        ' leaves mRetorno as 2.
        mRetorno = 0
' Normal exit point. The error handler also resumes here once a retry has been declined.
L2:
        ' Exit Sub keeps the normal path from falling into the handler at L3.
        Exit Sub
' Shows the runtime error number and description through the shared error handler, tagged with
' this method's name.
L3:
        ' Err.Number and Err.Description describe the error raised anywhere after On Error,
        ' including inside CR_Traduz or mCnx.Execute.
        vErr = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
        ' Retry jumps back to L1 and rebuilds the statements from the members. For an update this
        ' runs all three parts again, including any that had already executed. There is no limit
        ' on the number of retries; the loop continues for as long as the user chooses to retry.
        If vErr = vbRetry Then
            ' vFlagInsert, pModo, mBuscaChave and mChaveExiste are not checked again. A retry of
            ' an insert sends the INSERT again with the same key.
            Resume L1
        End If
        ' Any answer other than retry marks the save as failed. Execution then resumes at L2,
        ' which clears the error state and exits.
        mRetorno = 2
        Resume L2
        Resume

    End Sub
#End Region

End Class
