' Loads the row the ADODB recordset mDset is currently on into the class's fields, one named
' column at a time. For each column, it checks for database Null and stores "" or 0 in its place.
' The method reads mDset and writes the fields and the status mRetorno. It calls oLib to format
' the two money columns and oErr to show any read error. A caller opens and positions mDset, calls
' sMoveDados, checks mRetorno, and only then reads the fields or moves the recordset to another
' row.
Imports VB = Microsoft.VisualBasic
Imports ADODB


Partial Friend Class o77ESOCadTrabalhador20

    ''' <summary>
    ''' Copies every column of the row the recordset is currently on into its matching field. It
    ''' never moves the cursor, so the caller positions the recordset before the call and advances
    ''' it afterward. The outcome is left in mRetorno: 0 when every column was read, 1 when there is
    ''' no recordset or no current row, and 2 when a read failed and the error was shown.
    ''' </summary>
    Private Sub sMoveDados()

        ' Any failure below jumps to Error_Handler, such as a column name the recordset does not
        ' contain or a value that will not fit its field's type. Fields assigned before the
        ' failing column keep their new values, and later fields keep whatever they held before.
        ' With status 2 the fields can therefore mix this row with earlier data.
        On Error GoTo Error_Handler

        ' The Nothing test has to come before EOF is read. Reading EOF on Nothing would raise an
        ' error, which would turn a quiet status 1 into a shown error with status 2.
        If mDset Is Nothing Then
            ' mRetorno is not cleared on entry. Each of the four ways out of this method sets it,
            ' and this is the first. Because the EOF case below also yields 1, mRetorno alone
            ' cannot tell a caller whether the recordset was missing or simply had no current row.
            mRetorno = 1
            Exit Sub
        Else
            ' An empty recordset, or one moved past its last row, ends here with status 1 and no
            ' field changed. The fields still hold whatever an earlier call loaded.
            If mDset.EOF Then
                ' Together with the Nothing case, this is the only path to status 1. A caller that
                ' loops with MoveNext and calls this method on each row can use status 1 as its
                ' stop signal.
                mRetorno = 1
                Exit Sub
            End If
        End If

        ' Every column below follows the same rule. A database Null becomes "" for text fields and
        ' 0 for numeric fields; any other value is assigned as it comes. After loading, a Null
        ' cannot be told apart from a real empty text or a real zero. The name after "!" is looked
        ' up in the recordset at run time, so a misspelled or missing column only shows up as an
        ' error when this method runs. It also stops every column after it from loading.
        If IsNull(mDset!DataGeracao.Value) Then
            ' Each column is tested on its own. For example, with DataGeracao Null and HoraGeracao
            ' holding a value, mDataGeracao becomes "" while mHoraGeracao takes the value. A
            ' loaded time therefore does not imply a loaded date.
            mDataGeracao = ""
        Else
            ' Value is read a second time here instead of being kept from the IsNull test. Each
            ' non-null column therefore costs two lookups by name, and an error can come from
            ' either read.
            mDataGeracao = mDset!DataGeracao.Value
        End If

        If IsNull(mDset!HoraGeracao.Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset!HoraGeracao.Value
        End If

        ' CodEmpresa and NroFilial are checked separately. A row can load a company code with a
        ' branch of 0, or a branch number with an empty company code.
        If IsNull(mDset!CodEmpresa.Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset!CodEmpresa.Value
        End If

        ' NroFilial is one of the numeric fields, so a Null branch number arrives as 0, not "".
        ' Code that checks whether it was filled in must compare with 0.
        If IsNull(mDset!NroFilial.Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset!NroFilial.Value
        End If

        ' cpfTrab and nisTrab load independently. Nothing here requires either one to be filled,
        ' so a row with both Null ends with both fields "".
        If IsNull(mDset!cpfTrab.Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset!cpfTrab.Value
        End If

        If IsNull(mDset!nisTrab.Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset!nisTrab.Value
        End If

        If IsNull(mDset!CodPessoa.Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset!CodPessoa.Value
        End If

        If IsNull(mDset!chvIdentificacao.Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset!chvIdentificacao.Value
        End If

        ' matricula comes from its own column. The later columns matricTrabSubstituidoTemp,
        ' matriculaEmpregadorAnterior, matricOrigemTSVDS and matriculaCedente are separate, so
        ' loading one never fills another.
        If IsNull(mDset!matricula.Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset!matricula.Value
        End If

        ' ESTipoCategoria and ESTipoVinculo take 0 on Null. codCateg further down is a different
        ' column that takes "" on Null, and this method does not compare the two category values.
        If IsNull(mDset!ESTipoCategoria.Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset!ESTipoCategoria.Value
        End If

        If IsNull(mDset!ESTipoVinculo.Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset!ESTipoVinculo.Value
        End If

        ' The start and end of the interval load separately. One can be "" while the other holds a
        ' value, and the method does not check how the two relate.
        If IsNull(mDset!DtInicioIntervGeracao.Value) Then
            mDtInicioIntervGeracao = ""
        Else
            mDtInicioIntervGeracao = mDset!DtInicioIntervGeracao.Value
        End If

        If IsNull(mDset!DtFinalIntervGeracao.Value) Then
            mDtFinalIntervGeracao = ""
        Else
            mDtFinalIntervGeracao = mDset!DtFinalIntervGeracao.Value
        End If

        ' DtGeracao is a different column from DataGeracao at the top of the method. Both are
        ' copied, so the two fields can disagree if the database rows do.
        If IsNull(mDset!DtGeracao.Value) Then
            mDtGeracao = ""
        Else
            mDtGeracao = mDset!DtGeracao.Value
        End If

        ' IndExportacao and Exportado are two columns with "" defaults. This method copies both
        ' without deriving one from the other.
        If IsNull(mDset!IndExportacao.Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset!IndExportacao.Value
        End If

        If IsNull(mDset!Exportado.Value) Then
            mExportado = ""
        Else
            mExportado = mDset!Exportado.Value
        End If

        If IsNull(mDset!Evento.Value) Then
            mEvento = ""
        Else
            mEvento = mDset!Evento.Value
        End If

        ' versao and idEvento load as text, like Evento before them. For a row where all three are
        ' Null, the three fields end as "".
        If IsNull(mDset!versao.Value) Then
            mversao = ""
        Else
            mversao = mDset!versao.Value
        End If

        If IsNull(mDset!idEvento.Value) Then
            midEvento = ""
        Else
            midEvento = mDset!idEvento.Value
        End If

        ' indRetificacao defaults to 0 while nrRecibo defaults to "". A row with both Null
        ' therefore loads as the pair 0 and "".
        If IsNull(mDset!indRetificacao.Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset!indRetificacao.Value
        End If

        If IsNull(mDset!nrRecibo.Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset!nrRecibo.Value
        End If

        ' tpAmb and procEmi default to 0, and verProc, read right after, defaults to "".
        If IsNull(mDset!tpAmb.Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset!tpAmb.Value
        End If

        If IsNull(mDset!procEmi.Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset!procEmi.Value
        End If

        If IsNull(mDset!verProc.Value) Then
            mverProc = ""
        Else
            mverProc = mDset!verProc.Value
        End If

        ' The inscription type defaults to 0 and the inscription number to "". The same split
        ' appears for tpInscrAlocTemp with nrInscrAlocTemp and for tpInscricaoLocTrab with
        ' nrInscricaoLocTrab.
        If IsNull(mDset!tpInscricao.Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset!tpInscricao.Value
        End If

        If IsNull(mDset!nrInscricao.Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset!nrInscricao.Value
        End If

        If IsNull(mDset!nomeTrab.Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset!nomeTrab.Value
        End If

        ' dtAlteracao and ChaveAlteracao near the end are separate columns, each with its own Null
        ' check.
        If IsNull(mDset!dtAlteracao.Value) Then
            mdtAlteracao = ""
        Else
            mdtAlteracao = mDset!dtAlteracao.Value
        End If

        ' Visual Basic identifiers are not case-sensitive. msexo, mracaCor, mestadoCivil,
        ' mnomeMae, mcodCargo, mcodFuncao and mtpContrato therefore name the same fields however
        ' their declarations are cased.
        If IsNull(mDset!Sexo.Value) Then
            ' Sexo takes "" on Null. The RacaCor and EstadoCivil columns read next take 0, so the
            ' first three personal columns do not share one default.
            msexo = ""
        Else
            msexo = mDset!Sexo.Value
        End If

        If IsNull(mDset!RacaCor.Value) Then
            mracaCor = 0
        Else
            mracaCor = mDset!RacaCor.Value
        End If

        If IsNull(mDset!EstadoCivil.Value) Then
            mestadoCivil = 0
        Else
            mestadoCivil = mDset!EstadoCivil.Value
        End If

        ' grauInstrucao is numeric with a 0 default, between the 0-default EstadoCivil and the
        ' ""-default dtNascto.
        If IsNull(mDset!grauInstrucao.Value) Then
            mgrauInstrucao = 0
        Else
            mgrauInstrucao = mDset!grauInstrucao.Value
        End If

        If IsNull(mDset!dtNascto.Value) Then
            mdtNascto = ""
        Else
            mdtNascto = mDset!dtNascto.Value
        End If

        ' codMunicipioNascto takes "" on Null, not 0. Its default matches the other text columns
        ' of the birth group, whatever its name suggests.
        If IsNull(mDset!codMunicipioNascto.Value) Then
            mcodMunicipioNascto = ""
        Else
            mcodMunicipioNascto = mDset!codMunicipioNascto.Value
        End If

        If IsNull(mDset!ufNascto.Value) Then
            mufNascto = ""
        Else
            mufNascto = mDset!ufNascto.Value
        End If

        If IsNull(mDset!paisNascto.Value) Then
            mpaisNascto = ""
        Else
            mpaisNascto = mDset!paisNascto.Value
        End If

        If IsNull(mDset!paisNacionalidade.Value) Then
            mpaisNacionalidade = ""
        Else
            mpaisNacionalidade = mDset!paisNacionalidade.Value
        End If

        ' NomeMae and nomePai are independent. A row with only one parent filled leaves the other
        ' field "".
        If IsNull(mDset!NomeMae.Value) Then
            mnomeMae = ""
        Else
            mnomeMae = mDset!NomeMae.Value
        End If

        If IsNull(mDset!nomePai.Value) Then
            mnomePai = ""
        Else
            mnomePai = mDset!nomePai.Value
        End If

        ' The three CTPS columns are checked one by one. For example, if nrCtps and ufCtps are
        ' filled and serieCtps is Null, only mserieCtps becomes "".
        If IsNull(mDset!nrCtps.Value) Then
            mnrCtps = ""
        Else
            mnrCtps = mDset!nrCtps.Value
        End If

        If IsNull(mDset!serieCtps.Value) Then
            mserieCtps = ""
        Else
            mserieCtps = mDset!serieCtps.Value
        End If

        If IsNull(mDset!ufCtps.Value) Then
            mufCtps = ""
        Else
            mufCtps = mDset!ufCtps.Value
        End If

        ' The RIC, RG, RNE and OC groups are each read as number, then issuer, then date. An error
        ' on orgaoEmissorRG, for example, leaves mnrRG updated from this row while mdtExpedicaoRG
        ' and every later field keep their earlier values.
        If IsNull(mDset!nrRIC.Value) Then
            mnrRIC = ""
        Else
            mnrRIC = mDset!nrRIC.Value
        End If

        If IsNull(mDset!orgaoEmissorRIC.Value) Then
            morgaoEmissorRIC = ""
        Else
            morgaoEmissorRIC = mDset!orgaoEmissorRIC.Value
        End If

        If IsNull(mDset!dtExpedicaoRIC.Value) Then
            mdtExpedicaoRIC = ""
        Else
            mdtExpedicaoRIC = mDset!dtExpedicaoRIC.Value
        End If

        If IsNull(mDset!nrRG.Value) Then
            mnrRG = ""
        Else
            mnrRG = mDset!nrRG.Value
        End If

        If IsNull(mDset!orgaoEmissorRG.Value) Then
            morgaoEmissorRG = ""
        Else
            morgaoEmissorRG = mDset!orgaoEmissorRG.Value
        End If

        If IsNull(mDset!dtExpedicaoRG.Value) Then
            mdtExpedicaoRG = ""
        Else
            mdtExpedicaoRG = mDset!dtExpedicaoRG.Value
        End If

        If IsNull(mDset!nrRNE.Value) Then
            mnrRNE = ""
        Else
            mnrRNE = mDset!nrRNE.Value
        End If

        If IsNull(mDset!orgaoEmissorRNE.Value) Then
            morgaoEmissorRNE = ""
        Else
            morgaoEmissorRNE = mDset!orgaoEmissorRNE.Value
        End If

        If IsNull(mDset!dtExpedicaoRNE.Value) Then
            mdtExpedicaoRNE = ""
        Else
            mdtExpedicaoRNE = mDset!dtExpedicaoRNE.Value
        End If

        If IsNull(mDset!nrOC.Value) Then
            mnrOC = ""
        Else
            mnrOC = mDset!nrOC.Value
        End If

        If IsNull(mDset!orgaoEmissorOC.Value) Then
            morgaoEmissorOC = ""
        Else
            morgaoEmissorOC = mDset!orgaoEmissorOC.Value
        End If

        If IsNull(mDset!dtExpedicaoOC.Value) Then
            mdtExpedicaoOC = ""
        Else
            mdtExpedicaoOC = mDset!dtExpedicaoOC.Value
        End If

        ' dtValidadeOC is the only validity column among the RIC, RG, RNE and OC groups. The CNH
        ' group below has its own dtValidadeCNH.
        If IsNull(mDset!dtValidadeOC.Value) Then
            mdtValidadeOC = ""
        Else
            mdtValidadeOC = mDset!dtValidadeOC.Value
        End If

        ' The CNH group spans six columns, from nrCNH to categoriaCNH. Each is nullable on its
        ' own, so a partly filled licence loads partly.
        If IsNull(mDset!nrCNH.Value) Then
            mnrCNH = ""
        Else
            mnrCNH = mDset!nrCNH.Value
        End If

        If IsNull(mDset!dtExpedicaoCNH.Value) Then
            mdtExpedicaoCNH = ""
        Else
            mdtExpedicaoCNH = mDset!dtExpedicaoCNH.Value
        End If

        If IsNull(mDset!ufCNH.Value) Then
            mufCNH = ""
        Else
            mufCNH = mDset!ufCNH.Value
        End If

        If IsNull(mDset!dtValidadeCNH.Value) Then
            mdtValidadeCNH = ""
        Else
            mdtValidadeCNH = mDset!dtValidadeCNH.Value
        End If

        If IsNull(mDset!dtPriHab.Value) Then
            mdtPriHab = ""
        Else
            mdtPriHab = mDset!dtPriHab.Value
        End If

        If IsNull(mDset!categoriaCNH.Value) Then
            mcategoriaCNH = ""
        Else
            mcategoriaCNH = mDset!categoriaCNH.Value
        End If

        ' Both the EndBR and the EndExt address columns are read for every row, and nothing here
        ' chooses between them. If one set is Null in the database, every field of that set ends
        ' up as "".
        If IsNull(mDset!tpLogradouroEndBR.Value) Then
            ' tpLogradouroEndBR has no EndExt counterpart. The foreign set starts with
            ' paisResidenciaEndExt and uses nomeCidadeEndExt as text where the national set has
            ' codMunicipioEndBR.
            mtpLogradouroEndBR = ""
        Else
            mtpLogradouroEndBR = mDset!tpLogradouroEndBR.Value
        End If

        If IsNull(mDset!descLogradouroEndBR.Value) Then
            mdescLogradouroEndBR = ""
        Else
            mdescLogradouroEndBR = mDset!descLogradouroEndBR.Value
        End If

        If IsNull(mDset!nrLogradouroEndBR.Value) Then
            mnrLogradouroEndBR = ""
        Else
            mnrLogradouroEndBR = mDset!nrLogradouroEndBR.Value
        End If

        If IsNull(mDset!complementoEndBR.Value) Then
            mcomplementoEndBR = ""
        Else
            mcomplementoEndBR = mDset!complementoEndBR.Value
        End If

        If IsNull(mDset!bairroEndBR.Value) Then
            mbairroEndBR = ""
        Else
            mbairroEndBR = mDset!bairroEndBR.Value
        End If

        If IsNull(mDset!cepEndBR.Value) Then
            mcepEndBR = ""
        Else
            mcepEndBR = mDset!cepEndBR.Value
        End If

        If IsNull(mDset!codMunicipioEndBR.Value) Then
            mcodMunicipioEndBR = ""
        Else
            mcodMunicipioEndBR = mDset!codMunicipioEndBR.Value
        End If

        If IsNull(mDset!ufEndBR.Value) Then
            mufEndBR = ""
        Else
            mufEndBR = mDset!ufEndBR.Value
        End If

        If IsNull(mDset!paisResidenciaEndExt.Value) Then
            mpaisResidenciaEndExt = ""
        Else
            mpaisResidenciaEndExt = mDset!paisResidenciaEndExt.Value
        End If

        If IsNull(mDset!descLogradouroEndExt.Value) Then
            mdescLogradouroEndExt = ""
        Else
            mdescLogradouroEndExt = mDset!descLogradouroEndExt.Value
        End If

        If IsNull(mDset!nrLogradouroEndExt.Value) Then
            mnrLogradouroEndExt = ""
        Else
            mnrLogradouroEndExt = mDset!nrLogradouroEndExt.Value
        End If

        If IsNull(mDset!complementoEndExt.Value) Then
            mcomplementoEndExt = ""
        Else
            mcomplementoEndExt = mDset!complementoEndExt.Value
        End If

        If IsNull(mDset!bairroEndExt.Value) Then
            mbairroEndExt = ""
        Else
            mbairroEndExt = mDset!bairroEndExt.Value
        End If

        If IsNull(mDset!nomeCidadeEndExt.Value) Then
            mnomeCidadeEndExt = ""
        Else
            mnomeCidadeEndExt = mDset!nomeCidadeEndExt.Value
        End If

        If IsNull(mDset!codPostalEndExt.Value) Then
            mcodPostalEndExt = ""
        Else
            mcodPostalEndExt = mDset!codPostalEndExt.Value
        End If

        ' dtChegadaEstrang begins the Estrang columns. They load regardless of the nationality or
        ' residence columns read earlier.
        If IsNull(mDset!dtChegadaEstrang.Value) Then
            mdtChegadaEstrang = ""
        Else
            mdtChegadaEstrang = mDset!dtChegadaEstrang.Value
        End If

        If IsNull(mDset!classTrabEstrang.Value) Then
            ' classTrabEstrang is the only Estrang column with a 0 default. The casadoBrEstrang
            ' and filhosBrEstrang columns after it default to "".
            mclassTrabEstrang = 0
        Else
            mclassTrabEstrang = mDset!classTrabEstrang.Value
        End If

        If IsNull(mDset!casadoBrEstrang.Value) Then
            mcasadoBrEstrang = ""
        Else
            mcasadoBrEstrang = mDset!casadoBrEstrang.Value
        End If

        If IsNull(mDset!filhosBrEstrang.Value) Then
            mfilhosBrEstrang = ""
        Else
            mfilhosBrEstrang = mDset!filhosBrEstrang.Value
        End If

        If IsNull(mDset!defMotoraInfoDefic.Value) Then
            ' The InfoDefic columns, from defMotoraInfoDefic through ObservacaoInfoDefic, are each
            ' checked separately. Every one loads as "" when Null, so a row with no deficiency
            ' data leaves all seven fields "".
            mdefMotoraInfoDefic = ""
        Else
            mdefMotoraInfoDefic = mDset!defMotoraInfoDefic.Value
        End If

        If IsNull(mDset!defVisualInfoDefic.Value) Then
            mdefVisualInfoDefic = ""
        Else
            mdefVisualInfoDefic = mDset!defVisualInfoDefic.Value
        End If

        If IsNull(mDset!defAuditivaInfoDefic.Value) Then
            mdefAuditivaInfoDefic = ""
        Else
            mdefAuditivaInfoDefic = mDset!defAuditivaInfoDefic.Value
        End If

        If IsNull(mDset!defMentalInfoDefic.Value) Then
            mdefMentalInfoDefic = ""
        Else
            mdefMentalInfoDefic = mDset!defMentalInfoDefic.Value
        End If

        If IsNull(mDset!defIntelectualInfoDefic.Value) Then
            mdefIntelectualInfoDefic = ""
        Else
            mdefIntelectualInfoDefic = mDset!defIntelectualInfoDefic.Value
        End If

        If IsNull(mDset!reabilitacaoInfoDefic.Value) Then
            mreabilitacaoInfoDefic = ""
        Else
            mreabilitacaoInfoDefic = mDset!reabilitacaoInfoDefic.Value
        End If

        If IsNull(mDset!ObservacaoInfoDefic.Value) Then
            mObservacaoInfoDefic = ""
        Else
            mObservacaoInfoDefic = mDset!ObservacaoInfoDefic.Value
        End If

        If IsNull(mDset!trabAposentado.Value) Then
            mtrabAposentado = ""
        Else
            mtrabAposentado = mDset!trabAposentado.Value
        End If

        ' The four contact columns, two for fone and two for emai, load independently. The names
        ' are used here exactly as the recordset exposes them.
        If IsNull(mDset!fonePrincipalContato.Value) Then
            mfonePrincipalContato = ""
        Else
            mfonePrincipalContato = mDset!fonePrincipalContato.Value
        End If

        If IsNull(mDset!foneAlternativoContato.Value) Then
            mfoneAlternativoContato = ""
        Else
            mfoneAlternativoContato = mDset!foneAlternativoContato.Value
        End If

        If IsNull(mDset!emaiPrincipalContato.Value) Then
            memaiPrincipalContato = ""
        Else
            memaiPrincipalContato = mDset!emaiPrincipalContato.Value
        End If

        If IsNull(mDset!emaiAlternativoContato.Value) Then
            memaiAlternativoContato = ""
        Else
            memaiAlternativoContato = mDset!emaiAlternativoContato.Value
        End If

        ' tpRegimeTrab and tpRegimePrev both default to 0. A row with one filled and the other
        ' Null leaves the second at 0.
        If IsNull(mDset!tpRegimeTrab.Value) Then
            mtpRegimeTrab = 0
        Else
            mtpRegimeTrab = mDset!tpRegimeTrab.Value
        End If

        If IsNull(mDset!tpRegimePrev.Value) Then
            mtpRegimePrev = 0
        Else
            mtpRegimePrev = mDset!tpRegimePrev.Value
        End If

        ' nrRecINfPrelim keeps its column name's casing as written. Recordset lookup by that name
        ' is done at run time.
        If IsNull(mDset!nrRecINfPrelim.Value) Then
            mnrRecINfPrelim = ""
        Else
            mnrRecINfPrelim = mDset!nrRecINfPrelim.Value
        End If

        ' DtAdmissao defaults to "", while tpAdmissao and indAdmissao after it default to 0.
        ' indPrimeiroEmprego returns to "".
        If IsNull(mDset!DtAdmissao.Value) Then
            mDtAdmissao = ""
        Else
            mDtAdmissao = mDset!DtAdmissao.Value
        End If

        If IsNull(mDset!tpAdmissao.Value) Then
            mtpAdmissao = 0
        Else
            mtpAdmissao = mDset!tpAdmissao.Value
        End If

        If IsNull(mDset!indAdmissao.Value) Then
            mindAdmissao = 0
        Else
            mindAdmissao = mDset!indAdmissao.Value
        End If

        If IsNull(mDset!indPrimeiroEmprego.Value) Then
            mindPrimeiroEmprego = ""
        Else
            mindPrimeiroEmprego = mDset!indPrimeiroEmprego.Value
        End If

        ' tpRegimeJor, natAtividade and mesdataBase all take 0 on Null. Any of them loading as 0
        ' cannot be traced back to Null once loaded.
        If IsNull(mDset!tpRegimeJor.Value) Then
            mtpRegimeJor = 0
        Else
            mtpRegimeJor = mDset!tpRegimeJor.Value
        End If

        If IsNull(mDset!natAtividade.Value) Then
            mnatAtividade = 0
        Else
            mnatAtividade = mDset!natAtividade.Value
        End If

        If IsNull(mDset!mesdataBase.Value) Then
            mmesdataBase = 0
        Else
            mmesdataBase = mDset!mesdataBase.Value
        End If

        ' cnpjSindCategProf is a separate column from cnpjSindTrabalhador, which is read much
        ' later. Both default to "" and are not compared.
        If IsNull(mDset!cnpjSindCategProf.Value) Then
            mcnpjSindCategProf = ""
        Else
            mcnpjSindCategProf = mDset!cnpjSindCategProf.Value
        End If

        ' optanteFGTS defaults to 0 and dtOpcaoFGTS to "". The numeric flag and its date can
        ' therefore load in any combination.
        If IsNull(mDset!optanteFGTS.Value) Then
            moptanteFGTS = 0
        Else
            moptanteFGTS = mDset!optanteFGTS.Value
        End If

        If IsNull(mDset!dtOpcaoFGTS.Value) Then
            mdtOpcaoFGTS = ""
        Else
            mdtOpcaoFGTS = mDset!dtOpcaoFGTS.Value
        End If

        ' The Temp, Estat and LocTrabDom columns are also read for every row, whatever
        ' ESTipoCategoria or ESTipoVinculo hold. The category does not decide which fields get
        ' filled; the database values alone do.
        If IsNull(mDset!motivoContratacaoTemp.Value) Then
            mmotivoContratacaoTemp = 0
        Else
            mmotivoContratacaoTemp = mDset!motivoContratacaoTemp.Value
        End If

        If IsNull(mDset!tpInscrAlocTemp.Value) Then
            ' The Temp group mixes defaults. motivoContratacaoTemp and tpInscrAlocTemp take 0, and
            ' the inscription number, substitute cpf and matric columns take "".
            mtpInscrAlocTemp = 0
        Else
            mtpInscrAlocTemp = mDset!tpInscrAlocTemp.Value
        End If

        If IsNull(mDset!nrInscrAlocTemp.Value) Then
            mnrInscrAlocTemp = ""
        Else
            mnrInscrAlocTemp = mDset!nrInscrAlocTemp.Value
        End If

        If IsNull(mDset!cpfTrabSubstituidoTemp.Value) Then
            mcpfTrabSubstituidoTemp = ""
        Else
            mcpfTrabSubstituidoTemp = mDset!cpfTrabSubstituidoTemp.Value
        End If

        If IsNull(mDset!matricTrabSubstituidoTemp.Value) Then
            mmatricTrabSubstituidoTemp = ""
        Else
            mmatricTrabSubstituidoTemp = mDset!matricTrabSubstituidoTemp.Value
        End If

        If IsNull(mDset!indProvimEstat.Value) Then
            ' In the Estat group, indProvimEstat and tpProvEstat default to 0, and the three dates
            ' after them default to "".
            mindProvimEstat = 0
        Else
            mindProvimEstat = mDset!indProvimEstat.Value
        End If

        If IsNull(mDset!tpProvEstat.Value) Then
            mtpProvEstat = 0
        Else
            mtpProvEstat = mDset!tpProvEstat.Value
        End If

        If IsNull(mDset!dtNomeacaoEstat.Value) Then
            mdtNomeacaoEstat = ""
        Else
            mdtNomeacaoEstat = mDset!dtNomeacaoEstat.Value
        End If

        If IsNull(mDset!dtPosseEstat.Value) Then
            mdtPosseEstat = ""
        Else
            mdtPosseEstat = mDset!dtPosseEstat.Value
        End If

        If IsNull(mDset!dtExercicioEstat.Value) Then
            mdtExercicioEstat = ""
        Else
            mdtExercicioEstat = mDset!dtExercicioEstat.Value
        End If

        If IsNull(mDset!CodCargo.Value) Then
            ' CodCargo and CodFuncao take "" on Null, not 0, unlike CodPessoa near the top. They
            ' are treated as text codes here.
            mcodCargo = ""
        Else
            mcodCargo = mDset!CodCargo.Value
        End If

        If IsNull(mDset!CodFuncao.Value) Then
            mcodFuncao = ""
        Else
            mcodFuncao = mDset!CodFuncao.Value
        End If

        If IsNull(mDset!codCateg.Value) Then
            mcodCateg = ""
        Else
            mcodCateg = mDset!codCateg.Value
        End If

        ' Only a non-null salary passes through oLib.CR_fFormataValor. For example, a Null
        ' vlrSalFixo stores 0 in mvlrSalFixo directly, with no formatting call. So the stored
        ' value can differ in form depending on whether the column was Null.
        If IsNull(mDset!vlrSalFixo.Value) Then
            mvlrSalFixo = 0
        Else
            mvlrSalFixo = oLib.CR_fFormataValor(mDset!vlrSalFixo.Value)
        End If

        If IsNull(mDset!unidSalFixo.Value) Then
            ' unidSalFixo is read with no link to vlrSalFixo. A Null salary with a filled unit
            ' loads as 0 plus the unit.
            munidSalFixo = 0
        Else
            munidSalFixo = mDset!unidSalFixo.Value
        End If

        If IsNull(mDset!descSalVariavel.Value) Then
            mdescSalVariavel = ""
        Else
            mdescSalVariavel = mDset!descSalVariavel.Value
        End If

        If IsNull(mDset!TpContrato.Value) Then
            ' TpContrato defaults to 0 and dtTermino to "". The two load independently, so a
            ' contract type can be present with no end date.
            mtpContrato = 0
        Else
            mtpContrato = mDset!TpContrato.Value
        End If

        If IsNull(mDset!dtTermino.Value) Then
            mdtTermino = ""
        Else
            mdtTermino = mDset!dtTermino.Value
        End If

        If IsNull(mDset!tpInscricaoLocTrab.Value) Then
            ' tpInscricaoLocTrab and nrInscricaoLocTrab come before the LocTrabDom address
            ' columns. All of them are read for every row.
            mtpInscricaoLocTrab = 0
        Else
            mtpInscricaoLocTrab = mDset!tpInscricaoLocTrab.Value
        End If

        If IsNull(mDset!nrInscricaoLocTrab.Value) Then
            mnrInscricaoLocTrab = ""
        Else
            mnrInscricaoLocTrab = mDset!nrInscricaoLocTrab.Value
        End If

        If IsNull(mDset!tpLogradLocTrabDom.Value) Then
            ' The LocTrabDom address follows the EndBR pattern: street type, description, number,
            ' complement, district, cep, municipality code and uf, all with "" defaults.
            mtpLogradLocTrabDom = ""
        Else
            mtpLogradLocTrabDom = mDset!tpLogradLocTrabDom.Value
        End If

        If IsNull(mDset!dscLogradLocTrabDom.Value) Then
            mdscLogradLocTrabDom = ""
        Else
            mdscLogradLocTrabDom = mDset!dscLogradLocTrabDom.Value
        End If

        If IsNull(mDset!nrLogradLocTrabDom.Value) Then
            mnrLogradLocTrabDom = ""
        Else
            mnrLogradLocTrabDom = mDset!nrLogradLocTrabDom.Value
        End If

        If IsNull(mDset!complementoLocTrabDom.Value) Then
            mcomplementoLocTrabDom = ""
        Else
            mcomplementoLocTrabDom = mDset!complementoLocTrabDom.Value
        End If

        If IsNull(mDset!bairroLocTrabDom.Value) Then
            mbairroLocTrabDom = ""
        Else
            mbairroLocTrabDom = mDset!bairroLocTrabDom.Value
        End If

        If IsNull(mDset!cepLocTrabDom.Value) Then
            mcepLocTrabDom = ""
        Else
            mcepLocTrabDom = mDset!cepLocTrabDom.Value
        End If

        If IsNull(mDset!codMunicLocTrabDom.Value) Then
            mcodMunicLocTrabDom = ""
        Else
            mcodMunicLocTrabDom = mDset!codMunicLocTrabDom.Value
        End If

        If IsNull(mDset!ufLocTrabDom.Value) Then
            mufLocTrabDom = ""
        Else
            mufLocTrabDom = mDset!ufLocTrabDom.Value
        End If

        If IsNull(mDset!qtdHorasTF.Value) Then
            ' qtdHorasTF and tpJornadaTF default to 0, and dscTpJornadaTF to "". A Null hours
            ' value loads as 0 hours.
            mqtdHorasTF = 0
        Else
            mqtdHorasTF = mDset!qtdHorasTF.Value
        End If

        If IsNull(mDset!tpJornadaTF.Value) Then
            mtpJornadaTF = 0
        Else
            mtpJornadaTF = mDset!tpJornadaTF.Value
        End If

        If IsNull(mDset!dscTpJornadaTF.Value) Then
            mdscTpJornadaTF = ""
        Else
            mdscTpJornadaTF = mDset!dscTpJornadaTF.Value
        End If

        If IsNull(mDset!codJornadaSegTFix.Value) Then
            ' The eight codJornada...TFix columns, ending with codJornadaDiaVarTFix, each load on
            ' their own with "" on Null. A row can fill any subset of them.
            mcodJornadaSegTFix = ""
        Else
            mcodJornadaSegTFix = mDset!codJornadaSegTFix.Value
        End If

        If IsNull(mDset!codJornadaTerTFix.Value) Then
            mcodJornadaTerTFix = ""
        Else
            mcodJornadaTerTFix = mDset!codJornadaTerTFix.Value
        End If

        If IsNull(mDset!codJornadaQuaTFix.Value) Then
            mcodJornadaQuaTFix = ""
        Else
            mcodJornadaQuaTFix = mDset!codJornadaQuaTFix.Value
        End If

        If IsNull(mDset!codJornadaQuiTFix.Value) Then
            mcodJornadaQuiTFix = ""
        Else
            mcodJornadaQuiTFix = mDset!codJornadaQuiTFix.Value
        End If

        If IsNull(mDset!codJornadaSexTFix.Value) Then
            mcodJornadaSexTFix = ""
        Else
            mcodJornadaSexTFix = mDset!codJornadaSexTFix.Value
        End If

        If IsNull(mDset!codJornadaSabTFix.Value) Then
            mcodJornadaSabTFix = ""
        Else
            mcodJornadaSabTFix = mDset!codJornadaSabTFix.Value
        End If

        If IsNull(mDset!codJornadaDomTFix.Value) Then
            mcodJornadaDomTFix = ""
        Else
            mcodJornadaDomTFix = mDset!codJornadaDomTFix.Value
        End If

        If IsNull(mDset!codJornadaDiaVarTFix.Value) Then
            mcodJornadaDiaVarTFix = ""
        Else
            mcodJornadaDiaVarTFix = mDset!codJornadaDiaVarTFix.Value
        End If

        If IsNull(mDset!cnpjSindTrabalhador.Value) Then
            mcnpjSindTrabalhador = ""
        Else
            mcnpjSindTrabalhador = mDset!cnpjSindTrabalhador.Value
        End If

        If IsNull(mDset!nrProcJudAlvJud.Value) Then
            ' nrProcJudAlvJud loads as text with a "" default, between the two union cnpj columns
            ' and the previous-employer group.
            mnrProcJudAlvJud = ""
        Else
            mnrProcJudAlvJud = mDset!nrProcJudAlvJud.Value
        End If

        If IsNull(mDset!cnpjEmpregadorAnterior.Value) Then
            ' The EmprAnterior group has cnpj, start date, matricula and observation columns. A
            ' missing column among them stops the load partway through the group.
            mcnpjEmpregadorAnterior = ""
        Else
            mcnpjEmpregadorAnterior = mDset!cnpjEmpregadorAnterior.Value
        End If

        If IsNull(mDset!dtInicioVinculoEmprAnterior.Value) Then
            mdtInicioVinculoEmprAnterior = ""
        Else
            mdtInicioVinculoEmprAnterior = mDset!dtInicioVinculoEmprAnterior.Value
        End If

        If IsNull(mDset!matriculaEmpregadorAnterior.Value) Then
            mmatriculaEmpregadorAnterior = ""
        Else
            mmatriculaEmpregadorAnterior = mDset!matriculaEmpregadorAnterior.Value
        End If

        If IsNull(mDset!observacaoEmprAnterior.Value) Then
            mobservacaoEmprAnterior = ""
        Else
            mobservacaoEmprAnterior = mDset!observacaoEmprAnterior.Value
        End If

        If IsNull(mDset!dtAsoAdm.Value) Then
            ' The Aso group, dtAsoAdm, nrCrmAso and ufCrmAso, loads as three independent text
            ' values.
            mdtAsoAdm = ""
        Else
            mdtAsoAdm = mDset!dtAsoAdm.Value
        End If

        If IsNull(mDset!nrCrmAso.Value) Then
            mnrCrmAso = ""
        Else
            mnrCrmAso = mDset!nrCrmAso.Value
        End If

        If IsNull(mDset!ufCrmAso.Value) Then
            mufCrmAso = ""
        Else
            mufCrmAso = mDset!ufCrmAso.Value
        End If

        If IsNull(mDset!codCategOrigemTSVDS.Value) Then
            ' The four TSVDS origin columns all default to "", including codCategOrigemTSVDS.
            mcodCategOrigemTSVDS = ""
        Else
            mcodCategOrigemTSVDS = mDset!codCategOrigemTSVDS.Value
        End If

        If IsNull(mDset!cnpjOrigemTSVDS.Value) Then
            mcnpjOrigemTSVDS = ""
        Else
            mcnpjOrigemTSVDS = mDset!cnpjOrigemTSVDS.Value
        End If

        If IsNull(mDset!dtAdmissaoOrigemTSVDS.Value) Then
            mdtAdmissaoOrigemTSVDS = ""
        Else
            mdtAdmissaoOrigemTSVDS = mDset!dtAdmissaoOrigemTSVDS.Value
        End If

        If IsNull(mDset!matricOrigemTSVDS.Value) Then
            mmatricOrigemTSVDS = ""
        Else
            mmatricOrigemTSVDS = mDset!matricOrigemTSVDS.Value
        End If

        If IsNull(mDset!categOrigemCedente.Value) Then
            ' The Cedente group defaults to "" for every column except infoOnusCedente, which is
            ' numeric and defaults to 0.
            mcategOrigemCedente = ""
        Else
            mcategOrigemCedente = mDset!categOrigemCedente.Value
        End If

        If IsNull(mDset!cnpjCedente.Value) Then
            mcnpjCedente = ""
        Else
            mcnpjCedente = mDset!cnpjCedente.Value
        End If

        If IsNull(mDset!matriculaCedente.Value) Then
            mmatriculaCedente = ""
        Else
            mmatriculaCedente = mDset!matriculaCedente.Value
        End If

        If IsNull(mDset!dtAdmissaoCedente.Value) Then
            mdtAdmissaoCedente = ""
        Else
            mdtAdmissaoCedente = mDset!dtAdmissaoCedente.Value
        End If

        If IsNull(mDset!infoOnusCedente.Value) Then
            minfoOnusCedente = 0
        Else
            minfoOnusCedente = mDset!infoOnusCedente.Value
        End If

        ' The TSVES columns are read unconditionally like the others. For a worker with no
        ' internship data they are expected to be Null, and then they all load as "" or 0.
        If IsNull(mDset!natEstagioTSVES.Value) Then
            mnatEstagioTSVES = ""
        Else
            mnatEstagioTSVES = mDset!natEstagioTSVES.Value
        End If

        If IsNull(mDset!nivEstagioTSVES.Value) Then
            mnivEstagioTSVES = ""
        Else
            mnivEstagioTSVES = mDset!nivEstagioTSVES.Value
        End If

        If IsNull(mDset!areaAtuacaoTSVES.Value) Then
            mareaAtuacaoTSVES = ""
        Else
            mareaAtuacaoTSVES = mDset!areaAtuacaoTSVES.Value
        End If

        If IsNull(mDset!nrApoliceTSVES.Value) Then
            mnrApoliceTSVES = ""
        Else
            mnrApoliceTSVES = mDset!nrApoliceTSVES.Value
        End If

        ' Same rule as vlrSalFixo: a Null vlrBolsaTSVES stores 0 without calling
        ' oLib.CR_fFormataValor, and any other value is stored in the formatted form.
        If IsNull(mDset!vlrBolsaTSVES.Value) Then
            mvlrBolsaTSVES = 0
        Else
            mvlrBolsaTSVES = oLib.CR_fFormataValor(mDset!vlrBolsaTSVES.Value)
        End If

        If IsNull(mDset!dtPrevistoTerminoTSVES.Value) Then
            mdtPrevistoTerminoTSVES = ""
        Else
            mdtPrevistoTerminoTSVES = mDset!dtPrevistoTerminoTSVES.Value
        End If

        If IsNull(mDset!cnpjInstEnsinoTSVES.Value) Then
            ' The InstEns columns of the TSVES group hold one full address. The AgInt columns
            ' below repeat the same shape, each with its own columns and Null checks.
            mcnpjInstEnsinoTSVES = ""
        Else
            mcnpjInstEnsinoTSVES = mDset!cnpjInstEnsinoTSVES.Value
        End If

        If IsNull(mDset!nomeRazaoInstEnsTSVES.Value) Then
            mnomeRazaoInstEnsTSVES = ""
        Else
            mnomeRazaoInstEnsTSVES = mDset!nomeRazaoInstEnsTSVES.Value
        End If

        If IsNull(mDset!descLogradouroInstEnsTSVES.Value) Then
            mdescLogradouroInstEnsTSVES = ""
        Else
            mdescLogradouroInstEnsTSVES = mDset!descLogradouroInstEnsTSVES.Value
        End If

        If IsNull(mDset!nrLogradouroInstEnsTSVES.Value) Then
            mnrLogradouroInstEnsTSVES = ""
        Else
            mnrLogradouroInstEnsTSVES = mDset!nrLogradouroInstEnsTSVES.Value
        End If

        If IsNull(mDset!bairroInstEnsTSVES.Value) Then
            mbairroInstEnsTSVES = ""
        Else
            mbairroInstEnsTSVES = mDset!bairroInstEnsTSVES.Value
        End If

        If IsNull(mDset!cepInstEnsTSVES.Value) Then
            mcepInstEnsTSVES = ""
        Else
            mcepInstEnsTSVES = mDset!cepInstEnsTSVES.Value
        End If

        If IsNull(mDset!codMunicipioInstEnsTSVES.Value) Then
            mcodMunicipioInstEnsTSVES = ""
        Else
            mcodMunicipioInstEnsTSVES = mDset!codMunicipioInstEnsTSVES.Value
        End If

        If IsNull(mDset!ufInstEnsTSVES.Value) Then
            mufInstEnsTSVES = ""
        Else
            mufInstEnsTSVES = mDset!ufInstEnsTSVES.Value
        End If

        If IsNull(mDset!cnpjAgIntTSVES.Value) Then
            ' The AgInt columns mirror InstEns column for column, but nothing copies one block
            ' into the other. Each block depends only on its own database values.
            mcnpjAgIntTSVES = ""
        Else
            mcnpjAgIntTSVES = mDset!cnpjAgIntTSVES.Value
        End If

        If IsNull(mDset!nomeRazaoAgIntTSVES.Value) Then
            mnomeRazaoAgIntTSVES = ""
        Else
            mnomeRazaoAgIntTSVES = mDset!nomeRazaoAgIntTSVES.Value
        End If

        If IsNull(mDset!descLogradouroAgIntTSVES.Value) Then
            mdescLogradouroAgIntTSVES = ""
        Else
            mdescLogradouroAgIntTSVES = mDset!descLogradouroAgIntTSVES.Value
        End If

        If IsNull(mDset!nrLogradouroAgIntTSVES.Value) Then
            mnrLogradouroAgIntTSVES = ""
        Else
            mnrLogradouroAgIntTSVES = mDset!nrLogradouroAgIntTSVES.Value
        End If

        If IsNull(mDset!bairroAgIntTSVES.Value) Then
            mbairroAgIntTSVES = ""
        Else
            mbairroAgIntTSVES = mDset!bairroAgIntTSVES.Value
        End If

        If IsNull(mDset!cepAgIntTSVES.Value) Then
            mcepAgIntTSVES = ""
        Else
            mcepAgIntTSVES = mDset!cepAgIntTSVES.Value
        End If

        If IsNull(mDset!codMunicipioAgIntTSVES.Value) Then
            mcodMunicipioAgIntTSVES = ""
        Else
            mcodMunicipioAgIntTSVES = mDset!codMunicipioAgIntTSVES.Value
        End If

        If IsNull(mDset!ufAgIntTSVES.Value) Then
            mufAgIntTSVES = ""
        Else
            mufAgIntTSVES = mDset!ufAgIntTSVES.Value
        End If

        If IsNull(mDset!cpfCoordenadorTSVES.Value) Then
            ' cpfCoordenadorTSVES and nomeCoordenadorTSVES are the last TSVES columns. Both
            ' default to "".
            mcpfCoordenadorTSVES = ""
        Else
            mcpfCoordenadorTSVES = mDset!cpfCoordenadorTSVES.Value
        End If

        If IsNull(mDset!nomeCoordenadorTSVES.Value) Then
            mnomeCoordenadorTSVES = ""
        Else
            mnomeCoordenadorTSVES = mDset!nomeCoordenadorTSVES.Value
        End If

        ' nrReciboRetorno is a separate column from nrRecibo. Each one defaults to "" on its own
        ' when Null.
        If IsNull(mDset!nrReciboRetorno.Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset!nrReciboRetorno.Value
        End If

        If IsNull(mDset!dtIniAfast.Value) Then
            ' dtIniAfast and dtDeslig load as text with "" defaults. They are read alongside
            ' CodMotAfast.
            mdtIniAfast = ""
        Else
            mdtIniAfast = mDset!dtIniAfast.Value
        End If

        If IsNull(mDset!dtDeslig.Value) Then
            mdtDeslig = ""
        Else
            mdtDeslig = mDset!dtDeslig.Value
        End If

        If IsNull(mDset!ChaveAlteracao.Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset!ChaveAlteracao.Value
        End If

        If IsNull(mDset!CodMotAfast.Value) Then
            ' CodMotAfast is the last column read. An error here still leaves every earlier field
            ' loaded from this row, so status 2 can come with nearly complete data.
            mCodMotAfast = ""
        Else
            mCodMotAfast = mDset!CodMotAfast.Value
        End If

        ' Status 0 is set only after the last column has been read. A caller that sees 0 therefore
        ' knows every field came from this row.
        mRetorno = 0

        ' This exit keeps a successful load from falling through into Error_Handler. Falling
        ' through would show an error and overwrite status 0 with 2.
        Exit Sub

' Every column read above shares this one handler. The shown message identifies the failing read
' only through what Err.Description carries, not by which field was being loaded.
Error_Handler:
        ' Err.Number and Err.Description still describe the failing column at this point. The
        ' error is shown here rather than raised again, so the caller learns of it only through
        ' mRetorno.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        ' Status 2 is the only failure signal the caller gets; no exception leaves this method.
        ' Fields may already hold values from this row up to the failing column.
        mRetorno = 2
    End Sub

End Class
