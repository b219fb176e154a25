' Copies one row of a worker record from the ADO recordset mDset into the class's member fields
' and reports the outcome through mRetorno rather than a return value. sMoveDados first checks
' that mDset exists and has a current row. It then walks a fixed list of columns in order, turning
' nulls into "" or 0 and assigning other values directly. Two money columns pass through
' CR_fFormataValor, and four justification columns are joined into one member. Errors are shown
' through CR_ExibeErros and not raised again. The caller must position mDset on the wanted row
' before the call and must read mRetorno afterwards.
Imports ADODB
Imports VBLibrary.VB6VariantMethods

Partial Class o77ESOCadTrabalhador
    Implements IDisposable

    ''' <summary>
    ''' Copies the current row of mDset into the member fields, one column per member, and reports
    ''' the outcome in mRetorno: 0 when every column was copied, 1 when there is no recordset or no
    ''' current row, 2 when any step failed. The recordset is only read here; its position is never
    ''' moved, so the caller chooses which row is loaded.
    ''' </summary>
    Private Sub sMoveDados()
        ' Any error below jumps to TrataErro. Members already assigned before the failing column
        ' keep their new values, and the ones after it keep whatever they held before. After a
        ' status of 2 the object can therefore hold a mix of this row and an earlier one.
        On Error GoTo TrataErro

        ' This test must come before the EOF test. Reading EOF on Nothing would raise an error,
        ' which the handler would report as 2 instead of the intended 1.
        If mDset Is Nothing Then
            ' Status 1 is also the code set for end of file below, so from mRetorno alone a caller
            ' cannot tell a missing recordset from one with no current row.
            mRetorno = 1
            ' Leaving here skips every assignment, so all member fields still hold whatever they
            ' held before this call, exactly as in the end-of-file case.
            Exit Sub
        End If

        ' With no current row, nothing is assigned. Every member keeps its previous value, so a
        ' caller must check mRetorno before trusting the fields.
        If mDset.EOF Then
            ' An empty recordset also reaches this branch, because ADO reports EOF as true when a
            ' query returns no rows. For example, a query that matched no worker yields status 1
            ' here rather than an error.
            mRetorno = 1
            Exit Sub
        End If

        ' Every block below follows one rule. When IsNull6 reports the column as null, a text
        ' member gets "" and a numeric member gets 0. Otherwise the stored value is assigned as
        ' is. Each column is looked up by name, so the query that fills mDset must return every
        ' name used here.
        If IsNull6(mDset.Fields("DataGeracao").Value) Then
            ' A null generation date becomes an empty string, so any code that treats this member
            ' as a date has to handle "" itself, since no null survives the copy.
            mDataGeracao = ""
        Else
            ' The column is read a second time here, after the null test. Both reads see the same
            ' row because nothing in this method moves the recordset between them.
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If


        If IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If


        ' The company code is a text member, so its null default is "" and not 0, unlike the
        ' numeric codes such as CodPessoa further down.
        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If


        ' Numeric members default to 0 on null, so afterwards a stored 0 cannot be told apart from
        ' a missing value.
        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' If the member's declared type cannot hold the stored value, the implicit conversion
            ' raises an error that jumps to TrataErro, and every later member then keeps its
            ' earlier value.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If


        ' Text members default to "" on null, so afterwards an empty stored string cannot be told
        ' apart from a missing value.
        If IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            ' The CPF is copied exactly as the column holds it. No formatting, digit check or
            ' padding happens in this step, so any punctuation in the stored text passes straight
            ' through.
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If


        If IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If


        If IsNull6(mDset.Fields("CodPessoa").Value) Then
            ' CodPessoa takes the numeric default of 0, while the company code above takes "". A
            ' row with both columns null therefore gives mCodEmpresa = "" and mCodPessoa = 0.
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If


        If IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mChvIdentificacao = ""
        Else
            ' The identification key is copied as text with no trimming. Leading or trailing
            ' spaces in the column are kept in mChvIdentificacao.
            mChvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If


        If IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            ' The registration value is assigned as stored. A numeric column value would be
            ' converted to the member's type by the implicit assignment rather than by any
            ' explicit formatting here.
            mmatricula = mDset.Fields("matricula").Value
        End If


        If IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            ' No range or code-list check is applied. A stored 7 gives mESTipoCategoria = 7, and a
            ' stored negative number would be copied just the same.
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If


        If IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If


        ' The start and end of the generation interval are copied as stored. This step does not
        ' compare them with each other.
        If IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) Then
            mDtInicioIntervGeracao = ""
        Else
            ' The interval start is kept as stored text or as the value the member's type converts
            ' to. Nothing here checks it against DtGeracao or the generation time read earlier.
            mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
        End If


        If IsNull6(mDset.Fields("DtFinalIntervGeracao").Value) Then
            mDtFinalIntervGeracao = ""
        Else
            mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
        End If


        If IsNull6(mDset.Fields("DtGeracao").Value) Then
            mDtGeracao = ""
        Else
            mDtGeracao = mDset.Fields("DtGeracao").Value
        End If


        If IsNull6(mDset.Fields("IndExportacao").Value) Then
            ' A null export indicator becomes "". The indicator is kept as text, so no Boolean
            ' conversion happens here and whatever characters the column holds are kept unchanged.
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
            ' The version is held as text, so a value such as "2.4" stays a string. Its digits are
            ' not converted or compared in this method.
            mversao = ""
        Else
            mversao = mDset.Fields("versao").Value
        End If


        If IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If


        ' A null here becomes 0, which is the same value a stored 0 would give.
        If IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If


        If IsNull6(mDset.Fields("nrRecibo").Value) Then
            ' nrRecibo is only copied here. Whether it is empty has no effect on any other column
            ' read in this method.
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If


        If IsNull6(mDset.Fields("tpAmb").Value) Then
            ' A null environment type gives 0. A stored 1 or 2 is assigned unchanged, for example
            ' tpAmb = 2 gives mtpAmb = 2.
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
            ' verProc is text and defaults to "", while procEmi just above is numeric and defaults
            ' to 0, so the two related columns use different empty values.
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If


        If IsNull6(mDset.Fields("tpInscricao").Value) Then
            ' The registration type and its number have different null defaults. A row with both
            ' null gives mtpInscricao = 0 and mnrInscricao = "".
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If


        If IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If


        If IsNull6(mDset.Fields("nomeTrab").Value) Then
            ' The worker's name is copied with no case change or trimming, so its spelling and
            ' spacing stay exactly as stored.
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If


        If IsNull6(mDset.Fields("dtAlteracao").Value) Then
            mdtAlteracao = ""
        Else
            mdtAlteracao = mDset.Fields("dtAlteracao").Value
        End If


        ' The effective date is read independently of dtAlteracao. A row can supply one of them
        ' and leave the other null, giving one filled member and one "".
        If IsNull6(mDset.Fields("dtEf").Value) Then
            mdtEf = ""
        Else
            mdtEf = mDset.Fields("dtEf").Value
        End If


        If IsNull6(mDset.Fields("dscAlt").Value) Then
            mdscAlt = ""
        Else
            mdscAlt = mDset.Fields("dscAlt").Value
        End If


        ' The column Sexo is read into msexo. The column name is capitalized and the member is
        ' not.
        If IsNull6(mDset.Fields("Sexo").Value) Then
            msexo = ""
        Else
            msexo = mDset.Fields("Sexo").Value
        End If


        If IsNull6(mDset.Fields("RacaCor").Value) Then
            ' The column RacaCor fills mracaCor. Only the initial letter's case differs, and the
            ' column is found by its text.
            mracaCor = 0
        Else
            mracaCor = mDset.Fields("RacaCor").Value
        End If


        If IsNull6(mDset.Fields("EstadoCivil").Value) Then
            mestadoCivil = 0
        Else
            mestadoCivil = mDset.Fields("EstadoCivil").Value
        End If


        If IsNull6(mDset.Fields("grauInstrucao").Value) Then
            mgrauInstrucao = 0
        Else
            mgrauInstrucao = mDset.Fields("grauInstrucao").Value
        End If


        If IsNull6(mDset.Fields("dtNascto").Value) Then
            ' A missing birth date becomes "". There is no sentinel such as a minimum date, so
            ' readers of mdtNascto must test for the empty string.
            mdtNascto = ""
        Else
            mdtNascto = mDset.Fields("dtNascto").Value
        End If


        If IsNull6(mDset.Fields("codMunicipioNascto").Value) Then
            mcodMunicipioNascto = ""
        Else
            ' The municipality code is a text member. A code stored with leading zeros keeps them
            ' when the column itself is text.
            mcodMunicipioNascto = mDset.Fields("codMunicipioNascto").Value
        End If


        If IsNull6(mDset.Fields("ufNascto").Value) Then
            mufNascto = ""
        Else
            ' The birth state, country and nationality columns are independent. A foreign birth
            ' row can have a null ufNascto, which gives "", alongside a filled paisNascto.
            mufNascto = mDset.Fields("ufNascto").Value
        End If


        If IsNull6(mDset.Fields("paisNascto").Value) Then
            mpaisNascto = ""
        Else
            mpaisNascto = mDset.Fields("paisNascto").Value
        End If


        If IsNull6(mDset.Fields("paisNacionalidade").Value) Then
            mpaisNacionalidade = ""
        Else
            mpaisNacionalidade = mDset.Fields("paisNacionalidade").Value
        End If


        ' The column NomeMae is read into mnomeMae. Column names are looked up by their text, so
        ' the member's casing does not need to match.
        If IsNull6(mDset.Fields("NomeMae").Value) Then
            ' A null mother's name becomes "" like every other text column. Nothing here
            ' substitutes a placeholder or fills it from nomePai.
            mnomeMae = ""
        Else
            mnomeMae = mDset.Fields("NomeMae").Value
        End If


        If IsNull6(mDset.Fields("nomePai").Value) Then
            mnomePai = ""
        Else
            mnomePai = mDset.Fields("nomePai").Value
        End If


        If IsNull6(mDset.Fields("nrCtps").Value) Then
            ' The three Ctps columns, number, series and state, each default to "" on their own. A
            ' row with a number but no series gives a filled mnrCtps and an empty mserieCtps.
            mnrCtps = ""
        Else
            mnrCtps = mDset.Fields("nrCtps").Value
        End If


        If IsNull6(mDset.Fields("serieCtps").Value) Then
            mserieCtps = ""
        Else
            mserieCtps = mDset.Fields("serieCtps").Value
        End If


        If IsNull6(mDset.Fields("ufCtps").Value) Then
            mufCtps = ""
        Else
            mufCtps = mDset.Fields("ufCtps").Value
        End If


        If IsNull6(mDset.Fields("nrRIC").Value) Then
            ' Each identity document below, RIC, RG, RNE and OC, is read as a group of number,
            ' issuing body and date columns. Each column in a group falls back to "" separately,
            ' so partial groups are possible.
            mnrRIC = ""
        Else
            mnrRIC = mDset.Fields("nrRIC").Value
        End If


        If IsNull6(mDset.Fields("orgaoEmissorRIC").Value) Then
            morgaoEmissorRIC = ""
        Else
            morgaoEmissorRIC = mDset.Fields("orgaoEmissorRIC").Value
        End If


        If IsNull6(mDset.Fields("dtExpedicaoRIC").Value) Then
            mdtExpedicaoRIC = ""
        Else
            mdtExpedicaoRIC = mDset.Fields("dtExpedicaoRIC").Value
        End If


        If IsNull6(mDset.Fields("nrRG").Value) Then
            mnrRG = ""
        Else
            mnrRG = mDset.Fields("nrRG").Value
        End If


        If IsNull6(mDset.Fields("orgaoEmissorRG").Value) Then
            morgaoEmissorRG = ""
        Else
            morgaoEmissorRG = mDset.Fields("orgaoEmissorRG").Value
        End If


        If IsNull6(mDset.Fields("dtExpedicaoRG").Value) Then
            mdtExpedicaoRG = ""
        Else
            mdtExpedicaoRG = mDset.Fields("dtExpedicaoRG").Value
        End If


        If IsNull6(mDset.Fields("nrRNE").Value) Then
            mnrRNE = ""
        Else
            mnrRNE = mDset.Fields("nrRNE").Value
        End If


        If IsNull6(mDset.Fields("orgaoEmissorRNE").Value) Then
            morgaoEmissorRNE = ""
        Else
            morgaoEmissorRNE = mDset.Fields("orgaoEmissorRNE").Value
        End If


        If IsNull6(mDset.Fields("dtExpedicaoRNE").Value) Then
            mdtExpedicaoRNE = ""
        Else
            mdtExpedicaoRNE = mDset.Fields("dtExpedicaoRNE").Value
        End If


        If IsNull6(mDset.Fields("nrOC").Value) Then
            mnrOC = ""
        Else
            mnrOC = mDset.Fields("nrOC").Value
        End If


        If IsNull6(mDset.Fields("orgaoEmissorOC").Value) Then
            morgaoEmissorOC = ""
        Else
            morgaoEmissorOC = mDset.Fields("orgaoEmissorOC").Value
        End If


        If IsNull6(mDset.Fields("dtExpedicaoOC").Value) Then
            mdtExpedicaoOC = ""
        Else
            mdtExpedicaoOC = mDset.Fields("dtExpedicaoOC").Value
        End If


        If IsNull6(mDset.Fields("dtValidadeOC").Value) Then
            ' The OC group has a validity date as well as an issue date. Both are copied without
            ' comparing them, so a validity date earlier than the issue date passes through
            ' unchanged.
            mdtValidadeOC = ""
        Else
            mdtValidadeOC = mDset.Fields("dtValidadeOC").Value
        End If


        If IsNull6(mDset.Fields("nrCNH").Value) Then
            ' The CNH columns from number to category are each copied separately. A null number
            ' does not stop the dates or the state from being read.
            mnrCNH = ""
        Else
            mnrCNH = mDset.Fields("nrCNH").Value
        End If


        If IsNull6(mDset.Fields("dtExpedicaoCNH").Value) Then
            mdtExpedicaoCNH = ""
        Else
            mdtExpedicaoCNH = mDset.Fields("dtExpedicaoCNH").Value
        End If


        If IsNull6(mDset.Fields("ufCNH").Value) Then
            mufCNH = ""
        Else
            mufCNH = mDset.Fields("ufCNH").Value
        End If


        If IsNull6(mDset.Fields("dtValidadeCNH").Value) Then
            mdtValidadeCNH = ""
        Else
            mdtValidadeCNH = mDset.Fields("dtValidadeCNH").Value
        End If


        If IsNull6(mDset.Fields("dtPriHab").Value) Then
            mdtPriHab = ""
        Else
            mdtPriHab = mDset.Fields("dtPriHab").Value
        End If


        If IsNull6(mDset.Fields("categoriaCNH").Value) Then
            ' The category is kept as text, so a multi-letter category is stored exactly as the
            ' column holds it.
            mcategoriaCNH = ""
        Else
            mcategoriaCNH = mDset.Fields("categoriaCNH").Value
        End If


        ' The Brazilian address columns, those ending in EndBR, and the foreign address columns,
        ' those ending in EndExt, are both always read. Neither set is skipped based on the other.
        If IsNull6(mDset.Fields("tpLogradouroEndBR").Value) Then
            mtpLogradouroEndBR = ""
        Else
            mtpLogradouroEndBR = mDset.Fields("tpLogradouroEndBR").Value
        End If


        If IsNull6(mDset.Fields("descLogradouroEndBR").Value) Then
            mdescLogradouroEndBR = ""
        Else
            mdescLogradouroEndBR = mDset.Fields("descLogradouroEndBR").Value
        End If


        If IsNull6(mDset.Fields("nrLogradouroEndBR").Value) Then
            mnrLogradouroEndBR = ""
        Else
            mnrLogradouroEndBR = mDset.Fields("nrLogradouroEndBR").Value
        End If


        If IsNull6(mDset.Fields("complementoEndBR").Value) Then
            mcomplementoEndBR = ""
        Else
            mcomplementoEndBR = mDset.Fields("complementoEndBR").Value
        End If


        If IsNull6(mDset.Fields("bairroEndBR").Value) Then
            mbairroEndBR = ""
        Else
            mbairroEndBR = mDset.Fields("bairroEndBR").Value
        End If


        If IsNull6(mDset.Fields("cepEndBR").Value) Then
            ' The postal code is text, so a code with a leading zero or a hyphen keeps its stored
            ' form rather than being turned into a number.
            mcepEndBR = ""
        Else
            mcepEndBR = mDset.Fields("cepEndBR").Value
        End If


        If IsNull6(mDset.Fields("codMunicipioEndBR").Value) Then
            mcodMunicipioEndBR = ""
        Else
            mcodMunicipioEndBR = mDset.Fields("codMunicipioEndBR").Value
        End If


        If IsNull6(mDset.Fields("ufEndBR").Value) Then
            mufEndBR = ""
        Else
            mufEndBR = mDset.Fields("ufEndBR").Value
        End If


        If IsNull6(mDset.Fields("paisResidenciaEndExt").Value) Then
            ' The foreign address group starts here. With a Brazilian address filled and these
            ' columns null, every EndExt member becomes "".
            mpaisResidenciaEndExt = ""
        Else
            mpaisResidenciaEndExt = mDset.Fields("paisResidenciaEndExt").Value
        End If


        If IsNull6(mDset.Fields("descLogradouroEndExt").Value) Then
            mdescLogradouroEndExt = ""
        Else
            mdescLogradouroEndExt = mDset.Fields("descLogradouroEndExt").Value
        End If


        If IsNull6(mDset.Fields("nrLogradouroEndExt").Value) Then
            mnrLogradouroEndExt = ""
        Else
            mnrLogradouroEndExt = mDset.Fields("nrLogradouroEndExt").Value
        End If


        If IsNull6(mDset.Fields("complementoEndExt").Value) Then
            mcomplementoEndExt = ""
        Else
            mcomplementoEndExt = mDset.Fields("complementoEndExt").Value
        End If


        If IsNull6(mDset.Fields("bairroEndExt").Value) Then
            mbairroEndExt = ""
        Else
            mbairroEndExt = mDset.Fields("bairroEndExt").Value
        End If


        If IsNull6(mDset.Fields("nomeCidadeEndExt").Value) Then
            mnomeCidadeEndExt = ""
        Else
            mnomeCidadeEndExt = mDset.Fields("nomeCidadeEndExt").Value
        End If


        If IsNull6(mDset.Fields("codPostalEndExt").Value) Then
            mcodPostalEndExt = ""
        Else
            mcodPostalEndExt = mDset.Fields("codPostalEndExt").Value
        End If


        If IsNull6(mDset.Fields("dtChegadaEstrang").Value) Then
            ' A null arrival date becomes "". The value is independent of the foreign address
            ' columns above.
            mdtChegadaEstrang = ""
        Else
            mdtChegadaEstrang = mDset.Fields("dtChegadaEstrang").Value
        End If


        If IsNull6(mDset.Fields("classTrabEstrang").Value) Then
            ' classTrabEstrang is numeric and defaults to 0, while the two flags after it are text
            ' and default to "".
            mclassTrabEstrang = 0
        Else
            mclassTrabEstrang = mDset.Fields("classTrabEstrang").Value
        End If


        If IsNull6(mDset.Fields("casadoBrEstrang").Value) Then
            mcasadoBrEstrang = ""
        Else
            mcasadoBrEstrang = mDset.Fields("casadoBrEstrang").Value
        End If


        If IsNull6(mDset.Fields("filhosBrEstrang").Value) Then
            mfilhosBrEstrang = ""
        Else
            mfilhosBrEstrang = mDset.Fields("filhosBrEstrang").Value
        End If


        ' Each disability flag is copied as stored text. A null flag becomes "", not any
        ' particular yes or no value.
        If IsNull6(mDset.Fields("defMotoraInfoDefic").Value) Then
            mdefMotoraInfoDefic = ""
        Else
            mdefMotoraInfoDefic = mDset.Fields("defMotoraInfoDefic").Value
        End If


        If IsNull6(mDset.Fields("defVisualInfoDefic").Value) Then
            mdefVisualInfoDefic = ""
        Else
            mdefVisualInfoDefic = mDset.Fields("defVisualInfoDefic").Value
        End If


        If IsNull6(mDset.Fields("defAuditivaInfoDefic").Value) Then
            mdefAuditivaInfoDefic = ""
        Else
            mdefAuditivaInfoDefic = mDset.Fields("defAuditivaInfoDefic").Value
        End If


        If IsNull6(mDset.Fields("defMentalInfoDefic").Value) Then
            mdefMentalInfoDefic = ""
        Else
            mdefMentalInfoDefic = mDset.Fields("defMentalInfoDefic").Value
        End If


        If IsNull6(mDset.Fields("defIntelectualInfoDefic").Value) Then
            mdefIntelectualInfoDefic = ""
        Else
            mdefIntelectualInfoDefic = mDset.Fields("defIntelectualInfoDefic").Value
        End If


        If IsNull6(mDset.Fields("reabilitacaoInfoDefic").Value) Then
            mreabilitacaoInfoDefic = ""
        Else
            mreabilitacaoInfoDefic = mDset.Fields("reabilitacaoInfoDefic").Value
        End If


        If IsNull6(mDset.Fields("ObservacaoInfoDefic").Value) Then
            ' The observation text is copied in full. No length limit is applied in this step, so
            ' any truncation depends on the member's type and the column's type.
            mObservacaoInfoDefic = ""
        Else
            mObservacaoInfoDefic = mDset.Fields("ObservacaoInfoDefic").Value
        End If


        If IsNull6(mDset.Fields("trabAposentado").Value) Then
            ' trabAposentado is kept as text like the disability flags, so a null gives "" rather
            ' than a false value.
            mtrabAposentado = ""
        Else
            mtrabAposentado = mDset.Fields("trabAposentado").Value
        End If


        If IsNull6(mDset.Fields("fonePrincipalContato").Value) Then
            ' Both phone numbers and both e-mail addresses are copied without validation. An
            ' alternative contact can be filled while the principal one is "".
            mfonePrincipalContato = ""
        Else
            mfonePrincipalContato = mDset.Fields("fonePrincipalContato").Value
        End If


        If IsNull6(mDset.Fields("foneAlternativoContato").Value) Then
            mfoneAlternativoContato = ""
        Else
            mfoneAlternativoContato = mDset.Fields("foneAlternativoContato").Value
        End If


        If IsNull6(mDset.Fields("emaiPrincipalContato").Value) Then
            ' The column name emaiPrincipalContato must match the query exactly as spelled,
            ' because Fields looks it up by this text.
            memaiPrincipalContato = ""
        Else
            memaiPrincipalContato = mDset.Fields("emaiPrincipalContato").Value
        End If


        If IsNull6(mDset.Fields("emaiAlternativoContato").Value) Then
            memaiAlternativoContato = ""
        Else
            memaiAlternativoContato = mDset.Fields("emaiAlternativoContato").Value
        End If


        If IsNull6(mDset.Fields("tpRegimeTrab").Value) Then
            ' Both regime types default to 0 on null. A stored 1 in tpRegimeTrab and a null
            ' tpRegimePrev give 1 and 0.
            mtpRegimeTrab = 0
        Else
            mtpRegimeTrab = mDset.Fields("tpRegimeTrab").Value
        End If


        If IsNull6(mDset.Fields("tpRegimePrev").Value) Then
            mtpRegimePrev = 0
        Else
            mtpRegimePrev = mDset.Fields("tpRegimePrev").Value
        End If


        If IsNull6(mDset.Fields("nrRecINfPrelim").Value) Then
            mnrRecINfPrelim = ""
        Else
            ' The column name nrRecINfPrelim must appear in the query with this spelling. Fields
            ' matches the name by text, and a mismatch jumps to TrataErro.
            mnrRecINfPrelim = mDset.Fields("nrRecINfPrelim").Value
        End If


        If IsNull6(mDset.Fields("cadIni").Value) Then
            mcadIni = ""
        Else
            ' cadIni is text, so a null gives "" and a stored flag character is kept as is.
            mcadIni = mDset.Fields("cadIni").Value
        End If


        If IsNull6(mDset.Fields("mtvAlter").Value) Then
            mmtvAlter = 0
        Else
            ' mtvAlter is numeric and defaults to 0. A row with no alteration reason is therefore
            ' indistinguishable from one storing 0.
            mmtvAlter = mDset.Fields("mtvAlter").Value
        End If


        If IsNull6(mDset.Fields("DtAdmissao").Value) Then
            mdtAdmissao = ""
        Else
            ' The column DtAdmissao fills mdtAdmissao. The admission date is copied as stored and
            ' is not compared with dtNascto or with any later date column.
            mdtAdmissao = mDset.Fields("DtAdmissao").Value
        End If


        If IsNull6(mDset.Fields("tpAdmissao").Value) Then
            mtpAdmissao = 0
        Else
            mtpAdmissao = mDset.Fields("tpAdmissao").Value
        End If


        If IsNull6(mDset.Fields("indAdmissao").Value) Then
            mindAdmissao = 0
        Else
            mindAdmissao = mDset.Fields("indAdmissao").Value
        End If


        If IsNull6(mDset.Fields("indPrimeiroEmprego").Value) Then
            mindPrimeiroEmprego = ""
        Else
            ' indPrimeiroEmprego is text, unlike the numeric admission indicator just above, so
            ' its null default is "".
            mindPrimeiroEmprego = mDset.Fields("indPrimeiroEmprego").Value
        End If


        If IsNull6(mDset.Fields("tpRegimeJor").Value) Then
            mtpRegimeJor = 0
        Else
            mtpRegimeJor = mDset.Fields("tpRegimeJor").Value
        End If


        If IsNull6(mDset.Fields("natAtividade").Value) Then
            mnatAtividade = 0
        Else
            mnatAtividade = mDset.Fields("natAtividade").Value
        End If


        If IsNull6(mDset.Fields("mesdataBase").Value) Then
            mmesdataBase = 0
        Else
            ' No range is applied to this number. The stored value is copied unchanged, and a null
            ' gives 0.
            mmesdataBase = mDset.Fields("mesdataBase").Value
        End If


        If IsNull6(mDset.Fields("cnpjSindCategProf").Value) Then
            mcnpjSindCategProf = ""
        Else
            ' Union identifiers such as this one and cnpjSindTrabalhador further down are text.
            ' Their digits are kept exactly as stored.
            mcnpjSindCategProf = mDset.Fields("cnpjSindCategProf").Value
        End If


        ' The FGTS option flag is numeric here and defaults to 0, while the option date below
        ' defaults to "".
        If IsNull6(mDset.Fields("optanteFGTS").Value) Then
            moptanteFGTS = 0
        Else
            moptanteFGTS = mDset.Fields("optanteFGTS").Value
        End If


        If IsNull6(mDset.Fields("dtOpcaoFGTS").Value) Then
            mdtOpcaoFGTS = ""
        Else
            mdtOpcaoFGTS = mDset.Fields("dtOpcaoFGTS").Value
        End If


        If IsNull6(mDset.Fields("hipLeg").Value) Then
            ' hipLeg is numeric and defaults to 0. The temporary-allocation columns after it are
            ' read whatever its value is.
            mhipLeg = 0
        Else
            mhipLeg = mDset.Fields("hipLeg").Value
        End If


        If IsNull6(mDset.Fields("tpInscrAlocTemp").Value) Then
            mtpInscrAlocTemp = 0
        Else
            mtpInscrAlocTemp = mDset.Fields("tpInscrAlocTemp").Value
        End If


        If IsNull6(mDset.Fields("nrInscrAlocTemp").Value) Then
            ' The temporary-allocation number is text while its type just above is numeric, so an
            ' absent pair reads as 0 and "".
            mnrInscrAlocTemp = ""
        Else
            mnrInscrAlocTemp = mDset.Fields("nrInscrAlocTemp").Value
        End If


        If IsNull6(mDset.Fields("cpfTrabSubstituidoTemp").Value) Then
            mcpfTrabSubstituidoTemp = ""
        Else
            mcpfTrabSubstituidoTemp = mDset.Fields("cpfTrabSubstituidoTemp").Value
        End If


        If IsNull6(mDset.Fields("matricTrabSubstituidoTemp").Value) Then
            mmatricTrabSubstituidoTemp = ""
        Else
            mmatricTrabSubstituidoTemp = mDset.Fields("matricTrabSubstituidoTemp").Value
        End If


        If IsNull6(mDset.Fields("indProvimEstat").Value) Then
            mindProvimEstat = 0
        Else
            ' Both indProvimEstat and tpProvEstat default to 0. The three Estat dates after them
            ' are read even when both are 0.
            mindProvimEstat = mDset.Fields("indProvimEstat").Value
        End If


        If IsNull6(mDset.Fields("tpProvEstat").Value) Then
            mtpProvEstat = 0
        Else
            mtpProvEstat = mDset.Fields("tpProvEstat").Value
        End If


        If IsNull6(mDset.Fields("dtNomeacaoEstat").Value) Then
            mdtNomeacaoEstat = ""
        Else
            mdtNomeacaoEstat = mDset.Fields("dtNomeacaoEstat").Value
        End If


        If IsNull6(mDset.Fields("dtPosseEstat").Value) Then
            mdtPosseEstat = ""
        Else
            mdtPosseEstat = mDset.Fields("dtPosseEstat").Value
        End If


        If IsNull6(mDset.Fields("dtExercicioEstat").Value) Then
            ' The appointment, possession and exercise dates are copied separately. Nothing checks
            ' that they appear in order.
            mdtExercicioEstat = ""
        Else
            mdtExercicioEstat = mDset.Fields("dtExercicioEstat").Value
        End If


        If IsNull6(mDset.Fields("CodCargo").Value) Then
            mCodCargo = ""
        Else
            ' The column CodCargo fills mCodCargo, and CodFuncao below fills mcodFuncao. Both are
            ' text codes with "" as their null default.
            mCodCargo = mDset.Fields("CodCargo").Value
        End If


        If IsNull6(mDset.Fields("CodFuncao").Value) Then
            mcodFuncao = ""
        Else
            mcodFuncao = mDset.Fields("CodFuncao").Value
        End If


        If IsNull6(mDset.Fields("codCateg").Value) Then
            ' codCateg is a text code with a "" default. ESTipoCategoria read earlier is numeric
            ' with a 0 default.
            mcodCateg = ""
        Else
            mcodCateg = mDset.Fields("codCateg").Value
        End If


        ' Unlike the other numeric columns, a null salary becomes 0 without passing through
        ' CR_fFormataValor.
        If IsNull6(mDset.Fields("vlrSalFixo").Value) Then
            mvlrSalFixo = 0
        Else
            ' The fixed salary goes through CR_fFormataValor instead of a direct assignment. It is
            ' one of only two columns in this method handled this way, so any other money column
            ' added later would not get it unless it is written the same way.
            mvlrSalFixo = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrSalFixo").Value)
        End If


        If IsNull6(mDset.Fields("unidSalFixo").Value) Then
            munidSalFixo = 0
        Else
            ' The salary unit is numeric and defaults to 0. It is read separately from vlrSalFixo,
            ' so a salary can be present with a unit of 0.
            munidSalFixo = mDset.Fields("unidSalFixo").Value
        End If


        If IsNull6(mDset.Fields("descSalVariavel").Value) Then
            mdescSalVariavel = ""
        Else
            ' The variable salary description is free text and does not pass through
            ' CR_fFormataValor.
            mdescSalVariavel = mDset.Fields("descSalVariavel").Value
        End If


        If IsNull6(mDset.Fields("TpContrato").Value) Then
            mtpContrato = 0
        Else
            ' The column TpContrato fills mtpContrato. A null gives 0, and dtTermino below is read
            ' whatever the contract type is.
            mtpContrato = mDset.Fields("TpContrato").Value
        End If


        If IsNull6(mDset.Fields("dtTermino").Value) Then
            mdtTermino = ""
        Else
            mdtTermino = mDset.Fields("dtTermino").Value
        End If


        If IsNull6(mDset.Fields("clauAsseg").Value) Then
            ' clauAsseg is text, so a null gives "" and not a false value.
            mclauAsseg = ""
        Else
            mclauAsseg = mDset.Fields("clauAsseg").Value
        End If


        ' The contract notes come as twenty-one separate columns, obsContrTrab0 through
        ' obsContrTrab20. Each one is copied on its own, and any null one becomes "" without
        ' affecting its neighbours.
        If IsNull6(mDset.Fields("obsContrTrab0").Value) Then
            mobsContrTrab0 = ""
        Else
            mobsContrTrab0 = mDset.Fields("obsContrTrab0").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab1").Value) Then
            mobsContrTrab1 = ""
        Else
            mobsContrTrab1 = mDset.Fields("obsContrTrab1").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab2").Value) Then
            mobsContrTrab2 = ""
        Else
            mobsContrTrab2 = mDset.Fields("obsContrTrab2").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab3").Value) Then
            mobsContrTrab3 = ""
        Else
            mobsContrTrab3 = mDset.Fields("obsContrTrab3").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab4").Value) Then
            mobsContrTrab4 = ""
        Else
            mobsContrTrab4 = mDset.Fields("obsContrTrab4").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab5").Value) Then
            mobsContrTrab5 = ""
        Else
            mobsContrTrab5 = mDset.Fields("obsContrTrab5").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab6").Value) Then
            mobsContrTrab6 = ""
        Else
            mobsContrTrab6 = mDset.Fields("obsContrTrab6").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab7").Value) Then
            mobsContrTrab7 = ""
        Else
            mobsContrTrab7 = mDset.Fields("obsContrTrab7").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab8").Value) Then
            mobsContrTrab8 = ""
        Else
            mobsContrTrab8 = mDset.Fields("obsContrTrab8").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab9").Value) Then
            mobsContrTrab9 = ""
        Else
            mobsContrTrab9 = mDset.Fields("obsContrTrab9").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab10").Value) Then
            ' From obsContrTrab10 on, the names carry two digits. There is no zero padding, so the
            ' names go obsContrTrab9, then obsContrTrab10.
            mobsContrTrab10 = ""
        Else
            mobsContrTrab10 = mDset.Fields("obsContrTrab10").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab11").Value) Then
            mobsContrTrab11 = ""
        Else
            mobsContrTrab11 = mDset.Fields("obsContrTrab11").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab12").Value) Then
            mobsContrTrab12 = ""
        Else
            mobsContrTrab12 = mDset.Fields("obsContrTrab12").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab13").Value) Then
            mobsContrTrab13 = ""
        Else
            mobsContrTrab13 = mDset.Fields("obsContrTrab13").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab14").Value) Then
            mobsContrTrab14 = ""
        Else
            mobsContrTrab14 = mDset.Fields("obsContrTrab14").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab15").Value) Then
            mobsContrTrab15 = ""
        Else
            mobsContrTrab15 = mDset.Fields("obsContrTrab15").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab16").Value) Then
            mobsContrTrab16 = ""
        Else
            mobsContrTrab16 = mDset.Fields("obsContrTrab16").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab17").Value) Then
            mobsContrTrab17 = ""
        Else
            mobsContrTrab17 = mDset.Fields("obsContrTrab17").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab18").Value) Then
            mobsContrTrab18 = ""
        Else
            mobsContrTrab18 = mDset.Fields("obsContrTrab18").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab19").Value) Then
            mobsContrTrab19 = ""
        Else
            mobsContrTrab19 = mDset.Fields("obsContrTrab19").Value
        End If


        If IsNull6(mDset.Fields("obsContrTrab20").Value) Then
            ' obsContrTrab20 is the last note column. Nothing here works from a count, so each
            ' note is its own column and its own member.
            mobsContrTrab20 = ""
        Else
            mobsContrTrab20 = mDset.Fields("obsContrTrab20").Value
        End If


        ' The workplace registration type defaults to 0 on null, while its number below defaults
        ' to "".
        If IsNull6(mDset.Fields("tpInscricaoLocTrab").Value) Then
            mtpInscricaoLocTrab = 0
        Else
            mtpInscricaoLocTrab = mDset.Fields("tpInscricaoLocTrab").Value
        End If


        If IsNull6(mDset.Fields("nrInscricaoLocTrab").Value) Then
            mnrInscricaoLocTrab = ""
        Else
            mnrInscricaoLocTrab = mDset.Fields("nrInscricaoLocTrab").Value
        End If


        If IsNull6(mDset.Fields("tpLogradLocTrabDom").Value) Then
            ' The domestic workplace address group is text throughout. Each part becomes "" when
            ' null, independent of the registration type and number above.
            mtpLogradLocTrabDom = ""
        Else
            mtpLogradLocTrabDom = mDset.Fields("tpLogradLocTrabDom").Value
        End If


        If IsNull6(mDset.Fields("dscLogradLocTrabDom").Value) Then
            mdscLogradLocTrabDom = ""
        Else
            mdscLogradLocTrabDom = mDset.Fields("dscLogradLocTrabDom").Value
        End If


        If IsNull6(mDset.Fields("nrLogradLocTrabDom").Value) Then
            mnrLogradLocTrabDom = ""
        Else
            mnrLogradLocTrabDom = mDset.Fields("nrLogradLocTrabDom").Value
        End If


        If IsNull6(mDset.Fields("complementoLocTrabDom").Value) Then
            mcomplementoLocTrabDom = ""
        Else
            mcomplementoLocTrabDom = mDset.Fields("complementoLocTrabDom").Value
        End If


        If IsNull6(mDset.Fields("bairroLocTrabDom").Value) Then
            mbairroLocTrabDom = ""
        Else
            mbairroLocTrabDom = mDset.Fields("bairroLocTrabDom").Value
        End If


        If IsNull6(mDset.Fields("cepLocTrabDom").Value) Then
            mcepLocTrabDom = ""
        Else
            ' The workplace postal code is kept as stored text, just like the residential
            ' cepEndBR.
            mcepLocTrabDom = mDset.Fields("cepLocTrabDom").Value
        End If


        If IsNull6(mDset.Fields("codMunicLocTrabDom").Value) Then
            mcodMunicLocTrabDom = ""
        Else
            mcodMunicLocTrabDom = mDset.Fields("codMunicLocTrabDom").Value
        End If


        If IsNull6(mDset.Fields("ufLocTrabDom").Value) Then
            mufLocTrabDom = ""
        Else
            mufLocTrabDom = mDset.Fields("ufLocTrabDom").Value
        End If


        If IsNull6(mDset.Fields("cpfSubstituidoDom").Value) Then
            ' The substitution columns, CPF, previous registration and transfer date, are copied
            ' one by one. None of them depends on another being present.
            mcpfSubstituidoDom = ""
        Else
            mcpfSubstituidoDom = mDset.Fields("cpfSubstituidoDom").Value
        End If


        If IsNull6(mDset.Fields("matricAntDom").Value) Then
            mmatricAntDom = ""
        Else
            mmatricAntDom = mDset.Fields("matricAntDom").Value
        End If


        If IsNull6(mDset.Fields("dtTransfDom").Value) Then
            mdtTransfDom = ""
        Else
            mdtTransfDom = mDset.Fields("dtTransfDom").Value
        End If


        ' Hours are copied as stored, with no rounding in this step, and default to 0 on null.
        If IsNull6(mDset.Fields("qtdHorasTF").Value) Then
            mqtdHorasTF = 0
        Else
            mqtdHorasTF = mDset.Fields("qtdHorasTF").Value
        End If


        If IsNull6(mDset.Fields("tpJornadaTF").Value) Then
            ' The working-hours type is numeric with a 0 default. Its description below is text
            ' with a "" default.
            mtpJornadaTF = 0
        Else
            mtpJornadaTF = mDset.Fields("tpJornadaTF").Value
        End If


        If IsNull6(mDset.Fields("dscTpJornadaTF").Value) Then
            mdscTpJornadaTF = ""
        Else
            mdscTpJornadaTF = mDset.Fields("dscTpJornadaTF").Value
        End If


        ' There is one schedule code for each weekday, Monday through Sunday, followed by a
        ' separate code for variable days. Each one is blank on null on its own, so a week can be
        ' partly filled.
        If IsNull6(mDset.Fields("codJornadaSegTFix").Value) Then
            mcodJornadaSegTFix = ""
        Else
            mcodJornadaSegTFix = mDset.Fields("codJornadaSegTFix").Value
        End If


        If IsNull6(mDset.Fields("codJornadaTerTFix").Value) Then
            mcodJornadaTerTFix = ""
        Else
            mcodJornadaTerTFix = mDset.Fields("codJornadaTerTFix").Value
        End If


        If IsNull6(mDset.Fields("codJornadaQuaTFix").Value) Then
            mcodJornadaQuaTFix = ""
        Else
            mcodJornadaQuaTFix = mDset.Fields("codJornadaQuaTFix").Value
        End If


        If IsNull6(mDset.Fields("codJornadaQuiTFix").Value) Then
            mcodJornadaQuiTFix = ""
        Else
            mcodJornadaQuiTFix = mDset.Fields("codJornadaQuiTFix").Value
        End If


        If IsNull6(mDset.Fields("codJornadaSexTFix").Value) Then
            mcodJornadaSexTFix = ""
        Else
            mcodJornadaSexTFix = mDset.Fields("codJornadaSexTFix").Value
        End If


        If IsNull6(mDset.Fields("codJornadaSabTFix").Value) Then
            mcodJornadaSabTFix = ""
        Else
            mcodJornadaSabTFix = mDset.Fields("codJornadaSabTFix").Value
        End If


        If IsNull6(mDset.Fields("codJornadaDomTFix").Value) Then
            mcodJornadaDomTFix = ""
        Else
            mcodJornadaDomTFix = mDset.Fields("codJornadaDomTFix").Value
        End If


        If IsNull6(mDset.Fields("codJornadaDiaVarTFix").Value) Then
            ' The variable-day code is read even when all seven weekday codes are filled. The
            ' members do not exclude each other.
            mcodJornadaDiaVarTFix = ""
        Else
            mcodJornadaDiaVarTFix = mDset.Fields("codJornadaDiaVarTFix").Value
        End If


        If IsNull6(mDset.Fields("cnpjSindTrabalhador").Value) Then
            mcnpjSindTrabalhador = ""
        Else
            mcnpjSindTrabalhador = mDset.Fields("cnpjSindTrabalhador").Value
        End If


        If IsNull6(mDset.Fields("nrProcJudAlvJud").Value) Then
            ' nrProcJudAlvJud is a separate column from nrProcJud read near the end, and each
            ' fills its own member.
            mnrProcJudAlvJud = ""
        Else
            mnrProcJudAlvJud = mDset.Fields("nrProcJudAlvJud").Value
        End If


        If IsNull6(mDset.Fields("cnpjEmpregadorAnterior").Value) Then
            mcnpjEmpregadorAnterior = ""
        Else
            mcnpjEmpregadorAnterior = mDset.Fields("cnpjEmpregadorAnterior").Value
        End If


        ' Previous-employer start date, registration and observation are read even when
        ' cnpjEmpregadorAnterior is null. Each column is handled on its own.
        If IsNull6(mDset.Fields("dtInicioVinculoEmprAnterior").Value) Then
            mdtInicioVinculoEmprAnterior = ""
        Else
            mdtInicioVinculoEmprAnterior = mDset.Fields("dtInicioVinculoEmprAnterior").Value
        End If


        If IsNull6(mDset.Fields("matriculaEmpregadorAnterior").Value) Then
            mmatriculaEmpregadorAnterior = ""
        Else
            mmatriculaEmpregadorAnterior = mDset.Fields("matriculaEmpregadorAnterior").Value
        End If


        If IsNull6(mDset.Fields("observacaoEmprAnterior").Value) Then
            mobservacaoEmprAnterior = ""
        Else
            mobservacaoEmprAnterior = mDset.Fields("observacaoEmprAnterior").Value
        End If


        If IsNull6(mDset.Fields("codCategOrigemTSVDS").Value) Then
            mcodCategOrigemTSVDS = ""
        Else
            ' The TSVDS origin columns are all text, including the category code, so a null in any
            ' of them gives "".
            mcodCategOrigemTSVDS = mDset.Fields("codCategOrigemTSVDS").Value
        End If


        If IsNull6(mDset.Fields("cnpjOrigemTSVDS").Value) Then
            mcnpjOrigemTSVDS = ""
        Else
            mcnpjOrigemTSVDS = mDset.Fields("cnpjOrigemTSVDS").Value
        End If


        If IsNull6(mDset.Fields("dtAdmissaoOrigemTSVDS").Value) Then
            mdtAdmissaoOrigemTSVDS = ""
        Else
            mdtAdmissaoOrigemTSVDS = mDset.Fields("dtAdmissaoOrigemTSVDS").Value
        End If


        If IsNull6(mDset.Fields("matricOrigemTSVDS").Value) Then
            mmatricOrigemTSVDS = ""
        Else
            mmatricOrigemTSVDS = mDset.Fields("matricOrigemTSVDS").Value
        End If


        ' The lending-employer columns are copied one at a time. There is no check that they are
        ' filled together.
        If IsNull6(mDset.Fields("categOrigemCedente").Value) Then
            mcategOrigemCedente = ""
        Else
            mcategOrigemCedente = mDset.Fields("categOrigemCedente").Value
        End If


        If IsNull6(mDset.Fields("cnpjCedente").Value) Then
            ' cnpjCedente is text. A missing value gives "", and matriculaCedente is still read
            ' afterwards.
            mcnpjCedente = ""
        Else
            mcnpjCedente = mDset.Fields("cnpjCedente").Value
        End If


        If IsNull6(mDset.Fields("matriculaCedente").Value) Then
            mmatriculaCedente = ""
        Else
            mmatriculaCedente = mDset.Fields("matriculaCedente").Value
        End If


        If IsNull6(mDset.Fields("dtAdmissaoCedente").Value) Then
            mdtAdmissaoCedente = ""
        Else
            mdtAdmissaoCedente = mDset.Fields("dtAdmissaoCedente").Value
        End If


        ' The lending employer's cost indicator, infoOnusCedente, defaults to 0 on null.
        If IsNull6(mDset.Fields("infoOnusCedente").Value) Then
            minfoOnusCedente = 0
        Else
            minfoOnusCedente = mDset.Fields("infoOnusCedente").Value
        End If


        If IsNull6(mDset.Fields("tpRegTrabCedente").Value) Then
            ' The lending employer's work and pension regime types both default to 0 on null.
            mtpRegTrabCedente = 0
        Else
            mtpRegTrabCedente = mDset.Fields("tpRegTrabCedente").Value
        End If


        If IsNull6(mDset.Fields("tpRegPrevCedente").Value) Then
            mtpRegPrevCedente = 0
        Else
            mtpRegPrevCedente = mDset.Fields("tpRegPrevCedente").Value
        End If


        ' The internship columns, those ending in TSVES, are all read for every row, whatever the
        ' worker's category.
        If IsNull6(mDset.Fields("natEstagioTSVES").Value) Then
            mnatEstagioTSVES = ""
        Else
            mnatEstagioTSVES = mDset.Fields("natEstagioTSVES").Value
        End If


        If IsNull6(mDset.Fields("nivEstagioTSVES").Value) Then
            ' Stage nature and level are text here, so their stored codes stay as strings rather
            ' than numbers.
            mnivEstagioTSVES = ""
        Else
            mnivEstagioTSVES = mDset.Fields("nivEstagioTSVES").Value
        End If


        If IsNull6(mDset.Fields("areaAtuacaoTSVES").Value) Then
            mareaAtuacaoTSVES = ""
        Else
            mareaAtuacaoTSVES = mDset.Fields("areaAtuacaoTSVES").Value
        End If


        If IsNull6(mDset.Fields("nrApoliceTSVES").Value) Then
            ' The policy number is text and defaults to "". It does not take the numeric path used
            ' for the grant value below.
            mnrApoliceTSVES = ""
        Else
            mnrApoliceTSVES = mDset.Fields("nrApoliceTSVES").Value
        End If


        If IsNull6(mDset.Fields("vlrBolsaTSVES").Value) Then
            mvlrBolsaTSVES = 0
        Else
            ' The grant value follows the same path as the fixed salary, through CR_fFormataValor.
            ' A null still becomes 0 without that call.
            mvlrBolsaTSVES = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrBolsaTSVES").Value)
        End If


        If IsNull6(mDset.Fields("dtPrevistoTerminoTSVES").Value) Then
            mdtPrevistoTerminoTSVES = ""
        Else
            mdtPrevistoTerminoTSVES = mDset.Fields("dtPrevistoTerminoTSVES").Value
        End If


        If IsNull6(mDset.Fields("cnpjInstEnsinoTSVES").Value) Then
            ' The education institution's columns and the agent's columns further down form
            ' parallel sets. Each column in one set is independent of its twin in the other.
            mcnpjInstEnsinoTSVES = ""
        Else
            mcnpjInstEnsinoTSVES = mDset.Fields("cnpjInstEnsinoTSVES").Value
        End If


        If IsNull6(mDset.Fields("nomeRazaoInstEnsTSVES").Value) Then
            mnomeRazaoInstEnsTSVES = ""
        Else
            mnomeRazaoInstEnsTSVES = mDset.Fields("nomeRazaoInstEnsTSVES").Value
        End If


        If IsNull6(mDset.Fields("descLogradouroInstEnsTSVES").Value) Then
            mdescLogradouroInstEnsTSVES = ""
        Else
            mdescLogradouroInstEnsTSVES = mDset.Fields("descLogradouroInstEnsTSVES").Value
        End If


        If IsNull6(mDset.Fields("nrLogradouroInstEnsTSVES").Value) Then
            mnrLogradouroInstEnsTSVES = ""
        Else
            mnrLogradouroInstEnsTSVES = mDset.Fields("nrLogradouroInstEnsTSVES").Value
        End If


        If IsNull6(mDset.Fields("bairroInstEnsTSVES").Value) Then
            mbairroInstEnsTSVES = ""
        Else
            mbairroInstEnsTSVES = mDset.Fields("bairroInstEnsTSVES").Value
        End If


        If IsNull6(mDset.Fields("cepInstEnsTSVES").Value) Then
            mcepInstEnsTSVES = ""
        Else
            mcepInstEnsTSVES = mDset.Fields("cepInstEnsTSVES").Value
        End If


        If IsNull6(mDset.Fields("codMunicipioInstEnsTSVES").Value) Then
            mcodMunicipioInstEnsTSVES = ""
        Else
            mcodMunicipioInstEnsTSVES = mDset.Fields("codMunicipioInstEnsTSVES").Value
        End If


        If IsNull6(mDset.Fields("ufInstEnsTSVES").Value) Then
            mufInstEnsTSVES = ""
        Else
            mufInstEnsTSVES = mDset.Fields("ufInstEnsTSVES").Value
        End If


        If IsNull6(mDset.Fields("cnpjAgIntTSVES").Value) Then
            ' The agent's identifier is copied even when cnpjInstEnsTSVES is null, so the agent
            ' block can be filled on its own.
            mcnpjAgIntTSVES = ""
        Else
            mcnpjAgIntTSVES = mDset.Fields("cnpjAgIntTSVES").Value
        End If


        If IsNull6(mDset.Fields("nomeRazaoAgIntTSVES").Value) Then
            mnomeRazaoAgIntTSVES = ""
        Else
            mnomeRazaoAgIntTSVES = mDset.Fields("nomeRazaoAgIntTSVES").Value
        End If


        If IsNull6(mDset.Fields("descLogradouroAgIntTSVES").Value) Then
            mdescLogradouroAgIntTSVES = ""
        Else
            mdescLogradouroAgIntTSVES = mDset.Fields("descLogradouroAgIntTSVES").Value
        End If


        If IsNull6(mDset.Fields("nrLogradouroAgIntTSVES").Value) Then
            mnrLogradouroAgIntTSVES = ""
        Else
            mnrLogradouroAgIntTSVES = mDset.Fields("nrLogradouroAgIntTSVES").Value
        End If


        If IsNull6(mDset.Fields("bairroAgIntTSVES").Value) Then
            mbairroAgIntTSVES = ""
        Else
            mbairroAgIntTSVES = mDset.Fields("bairroAgIntTSVES").Value
        End If


        If IsNull6(mDset.Fields("cepAgIntTSVES").Value) Then
            mcepAgIntTSVES = ""
        Else
            mcepAgIntTSVES = mDset.Fields("cepAgIntTSVES").Value
        End If


        If IsNull6(mDset.Fields("codMunicipioAgIntTSVES").Value) Then
            mcodMunicipioAgIntTSVES = ""
        Else
            mcodMunicipioAgIntTSVES = mDset.Fields("codMunicipioAgIntTSVES").Value
        End If


        If IsNull6(mDset.Fields("ufAgIntTSVES").Value) Then
            mufAgIntTSVES = ""
        Else
            mufAgIntTSVES = mDset.Fields("ufAgIntTSVES").Value
        End If


        If IsNull6(mDset.Fields("cpfCoordenadorTSVES").Value) Then
            ' The coordinator's CPF and name are read independently. A row may supply the name
            ' with a null CPF, giving a filled name and "".
            mcpfCoordenadorTSVES = ""
        Else
            mcpfCoordenadorTSVES = mDset.Fields("cpfCoordenadorTSVES").Value
        End If


        If IsNull6(mDset.Fields("nomeCoordenadorTSVES").Value) Then
            mnomeCoordenadorTSVES = ""
        Else
            mnomeCoordenadorTSVES = mDset.Fields("nomeCoordenadorTSVES").Value
        End If


        ' The return receipt number is separate from nrRecibo above, and each is blank on its own
        ' null.
        If IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If


        ' Leave start and dismissal date are copied as stored text. An absent date is "", not a
        ' sentinel date.
        If IsNull6(mDset.Fields("dtIniAfast").Value) Then
            mdtIniAfast = ""
        Else
            mdtIniAfast = mDset.Fields("dtIniAfast").Value
        End If


        If IsNull6(mDset.Fields("dtDeslig").Value) Then
            mdtDeslig = ""
        Else
            mdtDeslig = mDset.Fields("dtDeslig").Value
        End If


        If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            ' ChaveAlteracao is text. Its stored value is kept exactly, with no case change or
            ' trimming.
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If


        If IsNull6(mDset.Fields("CodMotAfast").Value) Then
            ' CodMotAfast is a text code, so a null gives "" rather than 0. dtIniAfast above is
            ' read independently of it.
            mCodMotAfast = ""
        Else
            mCodMotAfast = mDset.Fields("CodMotAfast").Value
        End If


        ' The column is named nomeSoc but the member is mnmSoc, so searching for one name will not
        ' find the other.
        If IsNull6(mDset.Fields("nomeSoc").Value) Then
            mnmSoc = ""
        Else
            mnmSoc = mDset.Fields("nomeSoc").Value
        End If


        If IsNull6(mDset.Fields("infoCota").Value) Then
            ' infoCota is text and defaults to "".
            minfoCota = ""
        Else
            minfoCota = mDset.Fields("infoCota").Value
        End If


        ' All four justContr columns must exist in the recordset, because the Else branch looks
        ' each one up by name.
        If IsNull6(mDset.Fields("justContr1").Value) Then
            mjustContr = ""
        Else
            ' The four justification columns are joined in order with no separator. For example,
            ' "ABC" and "DEF" in the first two give "ABCDEF". Only justContr1 is tested for null.
            ' When it is null, the other three are not read at all and the result is blank, even
            ' if they hold text.
            mjustContr = mDset.Fields("justContr1").Value & "" & mDset.Fields("justContr2").Value & "" & mDset.Fields("justContr3").Value & "" & mDset.Fields("justContr4").Value
        End If


        If IsNull6(mDset.Fields("nrInscrTomaServ").Value) Then
            ' The service taker's and the apprentice's numbers are read here. Their type codes are
            ' read among the last numeric columns, so an error between the two leaves a number set
            ' while its type keeps its old value.
            mnrInscrTomaServ = ""
        Else
            mnrInscrTomaServ = mDset.Fields("nrInscrTomaServ").Value
        End If


        If IsNull6(mDset.Fields("nrInscrAprend").Value) Then
            mnrInscrAprend = ""
        Else
            mnrInscrAprend = mDset.Fields("nrInscrAprend").Value
        End If


        ' The judicial process number is read from the same nrProcJud column in both this block
        ' and the next one.
        If IsNull6(mDset.Fields("nrProcJud").Value) Then
            mnrProcJud = ""
        Else
            mnrProcJud = mDset.Fields("nrProcJud").Value
        End If


        ' The second read assigns the same column from the same row, so mnrProcJud ends with the
        ' same content as after the first read.
        If IsNull6(mDset.Fields("nrProcJud").Value) Then
            mnrProcJud = ""
        Else
            mnrProcJud = mDset.Fields("nrProcJud").Value
        End If


        If IsNull6(mDset.Fields("codCarreira").Value) Then
            ' The career code, part-time indicator and career entry date are text columns, and
            ' each defaults to "" separately.
            mcodCarreira = ""
        Else
            mcodCarreira = mDset.Fields("codCarreira").Value
        End If


        If IsNull6(mDset.Fields("tmpParc").Value) Then
            mtmpParc = ""
        Else
            mtmpParc = mDset.Fields("tmpParc").Value
        End If


        If IsNull6(mDset.Fields("dtIngrCarr").Value) Then
            mdtIngrCarr = ""
        Else
            mdtIngrCarr = mDset.Fields("dtIngrCarr").Value
        End If


        ' These inclusion and registration type codes default to 0 on null.
        If IsNull6(mDset.Fields("tpInclContr").Value) Then
            mtpInclContr = 0
        Else
            mtpInclContr = mDset.Fields("tpInclContr").Value
        End If


        If IsNull6(mDset.Fields("tpInscrTomaServ").Value) Then
            ' Both inscription types default to 0. A row with tpInscrTomaServ null and
            ' nrInscrTomaServ filled gives 0 and the stored number.
            mtpInscrTomaServ = 0
        Else
            mtpInscrTomaServ = mDset.Fields("tpInscrTomaServ").Value
        End If


        If IsNull6(mDset.Fields("tpInscrAprend").Value) Then
            mtpInscrAprend = 0
        Else
            mtpInscrAprend = mDset.Fields("tpInscrAprend").Value
        End If


        ' tpPlanRP defaults to 0 on null and is the last column read before success is reported.
        If IsNull6(mDset.Fields("tpPlanRP").Value) Then
            mtpPlanRP = 0
        Else
            mtpPlanRP = mDset.Fields("tpPlanRP").Value
        End If


        ' Success is set only after the last column is copied. A status of 0 therefore means every
        ' column in this method was read from the same row.
        mRetorno = 0

        ' Needed so that a successful run does not fall into TrataErro, where mRetorno would be
        ' overwritten with 2.
        Exit Sub
' Control reaches this label only through On Error. With no Resume, the handler runs once and the
' method then ends, so no column after the failing one is read.
TrataErro:
        ' The error is shown through CR_ExibeErros and is not raised again. The caller only learns
        ' of the failure through mRetorno.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        ' A status of 2 also covers a column name missing from the query, since ADO raises an
        ' error when Fields is indexed by an unknown name.
        mRetorno = 2

    End Sub

End Class
