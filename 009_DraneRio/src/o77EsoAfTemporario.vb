' Maps rows of the ESO_AFAST_TEMPORARIO table onto one in-memory record of private fields. It
' reads, searches, inserts, updates and deletes those rows through an ADODB connection that the
' caller supplies. Each query is built as text, with values wrapped in $[ ], @ or % according to
' the column kind, then passed to oSQL.CR_Traduz, and the text from CR_SQLGerado is executed on
' mCnx; errors are shown through oErr.CR_ExibeErros. BDConexao and BDClasse must be set before
' MontaSet or BuscaChave will run, and Salva writes only after BuscaChave has recorded whether the
' eight-column key exists. MontaSet loads the first matching row into the fields through
' sMoveDados, LeProximo advances to the next one, and Retorno reports 0 for success, 1 for no more
' rows and 2 for failure.
Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports VBA = Microsoft.VisualBasic.Strings
Imports VBF = Microsoft.VisualBasic.Financial
''' <summary>
''' Holds one record at a time. Loading a row overwrites every field, including the key, so Salva,
''' Exclui and ExcluiVinc called after MontaSet or LeProximo act on the row loaded last unless the
''' key properties are set again.
''' </summary>
Friend Class o77EsoAfTemporario
    Implements IDisposable

    Private Const ctObj = "o77EsoAfTemporario"

    ''' <summary>
    ''' Set by BuscaChave to whether a row with the current eight-column key was found. Salva reads
    ''' it to choose INSERT when False and UPDATE when True. It keeps its value until the next
    ''' BuscaChave, so changing the key properties afterwards does not refresh it.
    ''' </summary>
    Private mChaveExiste As Boolean = False

    ''' <summary>
    ''' True only after a BuscaChave whose query ran without error, and Salva refuses to write while
    ''' it is False. BuscaChave clears it on entry, so a failed lookup also blocks the next Salva.
    ''' Salva itself never resets it.
    ''' </summary>
    Private mBuscaChave As Boolean = False

    ''' <summary>
    ''' Connection received through BDConexao; every query and command in the class runs on it.
    ''' MontaSet and BuscaChave check it for Nothing, while BuscaRetificacao, Exclui and ExcluiVinc
    ''' reach their error handlers if it is missing.
    ''' </summary>
    Private mCnx As Connection = Nothing

    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo, with sMoveDados copying its current
    ''' row into the fields. It is passed to FechaRecordset before it is replaced and again on
    ''' disposal.
    ''' </summary>
    Private mDset As Recordset = Nothing

    ''' <summary>
    ''' Status exposed through Retorno: 0 after a successful load, save or delete, 1 when MontaSet
    ''' finds no row or LeProximo passes the end, and 2 on validation, translation or runtime
    ''' errors. BuscaChave and BuscaRetificacao report through their Boolean results and leave it
    ''' unchanged.
    ''' </summary>
    Private mRetorno As Short

    'Qual Ocorrência
    Private mTotalSet As Boolean

    'Ordenação do Set 
    Private mOrdemSet As Short

    'Tipo do banco que está sendo utilizado como referencia para gerar a tradução
    Private mTipoBanco As Short = -1

    'Campos do Registro

    'Campo: DataGeracao
    Private mDataGeracao As Object

    'Campo: HoraGeracao
    Private mHoraGeracao As String = ""

    'Campo: CodEmpresa
    Private mCodEmpresa As String = ""

    'Campo: NroFilial
    Private mNroFilial As Short

    'Campo: cpfTrab
    Private mcpfTrab As String = ""

    'Campo: nisTrab
    Private mnisTrab As String = ""

    'Campo: CodPessoa
    Private mCodPessoa As Integer

    'Campo: chvIdentificacao
    Private mchvIdentificacao As String = ""

    'Campo: matricula
    Private mmatricula As String = ""

    'Campo: DtOcorrencia
    Private mDtOcorrencia As Object

    'Campo: CodMotivo
    Private mCodMotivo As String = ""

    'Campo: TpOcrAfast
    Private mTpOcrAfast As Short

    'Campo: ESTipoCategoria
    Private mESTipoCategoria As Short

    'Campo: ESTipoVinculo
    Private mESTipoVinculo As Short

    'Campo: DtInicioIntervGeracao
    Private mDtInicioIntervGeracao As Object

    'Campo: DtFinalIntervGeracao
    Private mDtFinalIntervGeracao As Object

    'Campo: DtGeracao
    Private mDtGeracao As Object

    'Campo: IndExportacao
    Private mIndExportacao As String = ""

    'Campo: Exportado
    Private mExportado As String = ""

    'Campo: Evento
    Private mEvento As String = ""

    'Campo: idEvento
    Private midEvento As String = ""

    'Campo: indRetificacao
    Private mindRetificacao As Short

    'Campo: nrRecibo
    Private mnrRecibo As String = ""

    'Campo: tpAmb
    Private mtpAmb As Short

    'Campo: procEmi
    Private mprocEmi As Short

    'Campo: verProc
    Private mverProc As String = ""

    ''' <summary>
    ''' Finds the receipt of the most recent exported row with the same company, identification key,
    ''' occurrence date, motive code and occurrence type. Because DataGeracao, HoraGeracao and
    ''' NroFilial are not filtered, the search covers every generation batch and branch. It returns
    ''' True and writes the receipt into pnrReciboRetorno when such a row exists. It returns False
    ''' and leaves the argument as it was when no row matches or when translation or execution
    ''' fails.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean

        On Error GoTo trata

        Dim lsSQL As String
        Dim lTabelaOriginal As Recordset

        ' Only rows with Exportado = S and a non-null nrReciboRetorno qualify, so rows still
        ' waiting for export are never returned.
        lsSQL = "SELECT * FROM ESO_AFAST_TEMPORARIO"
        lsSQL = lsSQL & " WHERE "
        lsSQL = lsSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        lsSQL = lsSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lsSQL = lsSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        lsSQL = lsSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
        lsSQL = lsSQL & " AND TpOcrAfast = %" & mTpOcrAfast
        lsSQL = lsSQL & " AND Exportado = $[S]"
        lsSQL = lsSQL & " AND nrReciboRetorno Is not Null"

        ' For any database type other than 1, rows whose receipt equals the $[@@] literal are also
        ' excluded; type 1 skips this condition. The default -1 of mTipoBanco is not rejected
        ' here, so it falls into the first group.
        If mTipoBanco <> 1 Then
            lsSQL = lsSQL & " AND nrReciboRetorno <> $[@@]"
        End If

        ' Descending order puts the newest generation first. Given two rows on the same
        ' DataGeracao with HoraGeracao 10:00 and 14:30, the 14:30 row comes first, and rows tied
        ' on both are ordered by the higher receipt.
        lsSQL = lsSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            ' A False from CR_Traduz means the text could not be translated. The message and the
            ' generated text are shown, and the function exits with its default result of False.
            If .CR_Traduz(lsSQL, False) Then
                lTabelaOriginal = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Fim
            End If
        End With

        ' Only the first row of the ordered result is read; older matches are ignored.
        If lTabelaOriginal.EOF = True Then
            BuscaRetificacao = False
        Else

            ' The WHERE clause already excludes Null receipts, so this branch only turns a Null
            ' into an empty string instead of assigning Null to a String.
            If VB6VariantMethods.IsNull6(lTabelaOriginal.Fields("nrReciboRetorno").Value) Then
                pnrReciboRetorno = ""
            Else
                pnrReciboRetorno = lTabelaOriginal.Fields("nrReciboRetorno").Value
            End If

            BuscaRetificacao = True
        End If

Fim:
        ' The normal flow, the translation failure and the error handler all reach this label, so
        ' the recordset reference is dropped on every path.
        lTabelaOriginal = Nothing
        Exit Function
trata:
        ' Any runtime error, including a missing connection, is shown, and the function resumes at
        ' Fim with its result still False.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume Fim
        Resume
    End Function

    'Campo: tpInscricao
    Private mtpInscricao As Short

    'Campo: nrInscricao
    Private mnrInscricao As String = ""

    'Campo: nomeTrab
    Private mnomeTrab As String = ""

    'Campo: dtAfastamento
    Private mdtAfastamento As Object

    'Campo: codMotAfastamento
    Private mcodMotAfastamento As String = ""

    'Campo: infoMesmoMtv
    Private minfoMesmoMtv As String = ""

    'Campo: tpAcidenteTransito
    Private mtpAcidenteTransito As Short

    'Campo: observacaoAf1
    Private mobservacaoAf1 As String = ""

    'Campo: observacaoAf2
    Private mobservacaoAf2 As String = ""

    'Campo: observacaoAf3
    Private mobservacaoAf3 As String = ""

    'Campo: observacaoAf4
    Private mobservacaoAf4 As String = ""

    'Campo: codCID
    Private mcodCID As String = ""

    'Campo: qtdDiasAfastamento
    Private mqtdDiasAfastamento As Short

    'Campo: nomeMedico
    Private mnomeMedico As String = ""

    'Campo: ideOC
    Private mideOC As Short

    'Campo: nrCRM
    Private mnrCRM As String = ""

    'Campo: ufCRM
    Private mufCRM As String = ""

    'Campo: cnpjCessionario
    Private mcnpjCessionario As String = ""

    'Campo: infoOnus
    Private minfoOnus As Short

    'Campo: cnpjSindicato
    Private mcnpjSindicato As String = ""

    'Campo: infoOnusRemuneracao
    Private minfoOnusRemuneracao As Short

    'Campo: dtAltMotivo
    Private mdtAltMotivo As Object

    'Campo: codMotivoAnterior
    Private mcodMotivoAnterior As String = ""

    'Campo: codMotAfastamentoAlt
    Private mcodMotAfastamentoAlt As String = ""

    'Campo: infoMesmoMtvAlt
    Private minfoMesmoMtvAlt As String = ""

    'Campo: indEfeitoRetroativo
    Private mindEfeitoRetroativo As String = ""

    'Campo: origAlt
    Private morigAlt As Short

    'Campo: nrProcJudAlt
    Private mnrProcJudAlt As String = ""

    'Campo: codCIDAlt
    Private mcodCIDAlt As String = ""

    'Campo: qtdDiasAfastamentoAlt
    Private mqtdDiasAfastamentoAlt As Short

    'Campo: nomeMedicoAlt
    Private mnomeMedicoAlt As String = ""

    'Campo: ideOCAlt
    Private mideOCAlt As Short

    'Campo: nrCRMAlt
    Private mnrCRMAlt As String = ""

    'Campo: ufCRMAlt
    Private mufCRMAlt As String = ""

    'Campo: dtRetorno
    Private mdtRetorno As Object

    'Campo: codMotAfastamentoRet
    Private mcodMotAfastamentoRet As String = ""

    'Campo: infoMesmoMtvRet
    Private minfoMesmoMtvRet As String = ""

    'Campo: nrReciboRetorno
    Private mnrReciboRetorno As String = ""

    'Campo: ChaveAlteracao
    Private mChaveAlteracao As String = ""

    ''' <summary>
    ''' Like the other plain properties, this one only stores and returns its field. The value
    ''' reaches the database only through the INSERT or UPDATE text built in Salva, where it is
    ''' wrapped in $[ ] as text.
    ''' </summary>
    Public Property infoMesmoMtv() As String
        Get
            infoMesmoMtv = minfoMesmoMtv
        End Get
        Set(ByVal Valor As String)

            minfoMesmoMtv = Valor

        End Set
    End Property

    Public Property infoMesmoMtvAlt() As String
        Get
            infoMesmoMtvAlt = minfoMesmoMtvAlt
        End Get
        Set(ByVal Valor As String)

            minfoMesmoMtvAlt = Valor

        End Set
    End Property

    ''' <summary>
    ''' Short fields such as this are written with a % prefix in Salva and loaded as 0 when the
    ''' column is Null, so a stored Null and a stored 0 load the same way.
    ''' </summary>
    Public Property origAlt() As Short
        Get
            origAlt = morigAlt
        End Get
        Set(ByVal Valor As Short)

            morigAlt = Valor

        End Set
    End Property

    Public Property nrProcJudAlt() As String
        Get
            nrProcJudAlt = mnrProcJudAlt
        End Get
        Set(ByVal Valor As String)

            mnrProcJudAlt = Valor

        End Set
    End Property

    Public Property codCIDAlt() As String
        Get
            codCIDAlt = mcodCIDAlt
        End Get
        Set(ByVal Valor As String)

            mcodCIDAlt = Valor

        End Set
    End Property

    ''' <summary>
    ''' Held in a Short, so the range is -32768 to 32767. sMoveDados assigns the column value
    ''' directly, and a stored number outside that range raises an error that its handler turns into
    ''' Retorno 2.
    ''' </summary>
    Public Property qtdDiasAfastamentoAlt() As Short
        Get
            qtdDiasAfastamentoAlt = mqtdDiasAfastamentoAlt
        End Get
        Set(ByVal Valor As Short)

            mqtdDiasAfastamentoAlt = Valor

        End Set
    End Property

    Public Property nomeMedicoAlt() As String
        Get
            nomeMedicoAlt = mnomeMedicoAlt
        End Get
        Set(ByVal Valor As String)

            mnomeMedicoAlt = Valor

        End Set
    End Property

    Public Property ideOCAlt() As Short
        Get
            ideOCAlt = mideOCAlt
        End Get
        Set(ByVal Valor As Short)

            mideOCAlt = Valor

        End Set
    End Property

    Public Property nrCRMAlt() As String
        Get
            nrCRMAlt = mnrCRMAlt
        End Get
        Set(ByVal Valor As String)

            mnrCRMAlt = Valor

        End Set
    End Property

    Public Property ufCRMAlt() As String
        Get
            ufCRMAlt = mufCRMAlt
        End Get
        Set(ByVal Valor As String)

            mufCRMAlt = Valor

        End Set
    End Property

    Public Property infoMesmoMtvRet() As String
        Get
            infoMesmoMtvRet = minfoMesmoMtvRet
        End Get
        Set(ByVal Valor As String)

            minfoMesmoMtvRet = Valor

        End Set
    End Property

    ''' <summary>
    ''' Stored and saved like any other text column. BuscaRetificacao does not fill this field; it
    ''' returns the receipt it finds through its ByRef argument.
    ''' </summary>
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Valor As String)

            mnrReciboRetorno = Valor

        End Set
    End Property


    ''' <summary>
    ''' Last of the eight key columns, written with a % prefix in every WHERE clause that targets a
    ''' single row.
    ''' </summary>
    Public Property TpOcrAfast() As Short
        Get

            TpOcrAfast = mTpOcrAfast

        End Get
        Set(ByVal Valor As Short)

            mTpOcrAfast = Valor

        End Set
    End Property

    ''' <summary>
    ''' First key column and the date of the generation batch. Single-row lookups, the batch load in
    ''' MontaSet and Exclui all filter on it, while BuscaRetificacao and ExcluiVinc do not. It is
    ''' typed Object because sMoveDados stores either the date value or an empty string for Null.
    ''' </summary>
    Public Property DataGeracao() As Object
        Get

            DataGeracao = mDataGeracao

        End Get
        Set(ByVal Valor As Object)

            mDataGeracao = Valor

        End Set
    End Property

    ''' <summary>
    ''' Text key column that, together with DataGeracao, identifies one generation batch. It is
    ''' compared as text, and BuscaRetificacao uses it as the second descending sort key.
    ''' </summary>
    Public Property HoraGeracao() As String
        Get

            HoraGeracao = mHoraGeracao

        End Get
        Set(ByVal Valor As String)

            mHoraGeracao = Valor

        End Set
    End Property

    ''' <summary>
    ''' Filtered in every query and command the class builds, including both deletes and
    ''' BuscaRetificacao.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get

            CodEmpresa = mCodEmpresa

        End Get
        Set(ByVal Valor As String)

            mCodEmpresa = Valor

        End Set
    End Property

    ''' <summary>
    ''' Key column. With TotalSet True, MontaSet still matches it and sorts by it first. In Exclui,
    ''' a value of 0 drops every row-level condition and widens the delete to the whole batch.
    ''' </summary>
    Public Property NroFilial() As Short
        Get

            NroFilial = mNroFilial

        End Get
        Set(ByVal Valor As Short)

            mNroFilial = Valor

        End Set
    End Property

    ''' <summary>
    ''' Non-key text. An UPDATE from Salva rewrites it together with every other non-key column, so
    ''' leaving a property unset overwrites the stored value with an empty string.
    ''' </summary>
    Public Property cpfTrab() As String
        Get

            cpfTrab = mcpfTrab

        End Get
        Set(ByVal Valor As String)

            mcpfTrab = Valor

        End Set
    End Property

    Public Property nisTrab() As String
        Get

            nisTrab = mnisTrab

        End Get
        Set(ByVal Valor As String)

            mnisTrab = Valor

        End Set
    End Property

    ''' <summary>
    ''' Declared as Integer rather than Short; a Null column loads as 0.
    ''' </summary>
    Public Property CodPessoa() As Integer
        Get

            CodPessoa = mCodPessoa

        End Get
        Set(ByVal Valor As Integer)

            mCodPessoa = Valor

        End Set
    End Property

    ''' <summary>
    ''' Key column used by every lookup and delete. BuscaRetificacao also matches on it across
    ''' batches.
    ''' </summary>
    Public Property chvIdentificacao() As String
        Get

            chvIdentificacao = mchvIdentificacao

        End Get
        Set(ByVal Valor As String)

            mchvIdentificacao = Valor

        End Set
    End Property

    Public Property matricula() As String
        Get

            matricula = mmatricula

        End Get
        Set(ByVal Valor As String)

            mmatricula = Valor

        End Set
    End Property

    ''' <summary>
    ''' Key date column written with an @ prefix. When it holds the empty string that sMoveDados
    ''' stores for Null, WHERE clauses still append that string after @, while the INSERT writes
    ''' NULL in that case.
    ''' </summary>
    Public Property dtOcorrencia() As Object
        Get

            dtOcorrencia = mDtOcorrencia

        End Get
        Set(ByVal Valor As Object)

            mDtOcorrencia = Valor

        End Set
    End Property

    ''' <summary>
    ''' Key text column, also matched by BuscaRetificacao and ExcluiVinc.
    ''' </summary>
    Public Property CodMotivo() As String
        Get

            CodMotivo = mCodMotivo

        End Get
        Set(ByVal Valor As String)

            mCodMotivo = Valor

        End Set
    End Property

    Public Property ESTipoCategoria() As Short
        Get

            ESTipoCategoria = mESTipoCategoria

        End Get
        Set(ByVal Valor As Short)

            mESTipoCategoria = Valor

        End Set
    End Property

    Public Property ESTipoVinculo() As Short
        Get

            ESTipoVinculo = mESTipoVinculo

        End Get
        Set(ByVal Valor As Short)

            mESTipoVinculo = Valor

        End Set
    End Property

    ''' <summary>
    ''' Optional date. INSERT writes NULL when its trimmed text is empty, and UPDATE writes NULL
    ''' when VB6Methods.IsDate6 rejects it, so an empty string becomes NULL on either path.
    ''' </summary>
    Public Property DtInicioIntervGeracao() As Object
        Get

            DtInicioIntervGeracao = mDtInicioIntervGeracao

        End Get
        Set(ByVal Valor As Object)

            mDtInicioIntervGeracao = Valor

        End Set
    End Property

    Public Property DtFinalIntervGeracao() As Object
        Get

            DtFinalIntervGeracao = mDtFinalIntervGeracao

        End Get
        Set(ByVal Valor As Object)

            mDtFinalIntervGeracao = Valor

        End Set
    End Property

    ''' <summary>
    ''' Optional date that is not part of the key, unlike DataGeracao. Salva writes it as NULL when
    ''' it is empty or not a date.
    ''' </summary>
    Public Property DtGeracao() As Object
        Get

            DtGeracao = mDtGeracao

        End Get
        Set(ByVal Valor As Object)

            mDtGeracao = Valor

        End Set
    End Property

    ''' <summary>
    ''' Saved as text alongside Exportado, but no filter in this class uses it.
    ''' </summary>
    Public Property IndExportacao() As String
        Get

            IndExportacao = mIndExportacao

        End Get
        Set(ByVal Valor As String)

            mIndExportacao = Valor

        End Set
    End Property

    ''' <summary>
    ''' Export marker text. Exclui and ExcluiVinc leave any row stored with S or E untouched, and
    ''' BuscaRetificacao reads only rows marked S; rows with any other value, an empty string or
    ''' Null can be deleted.
    ''' </summary>
    Public Property Exportado() As String
        Get

            Exportado = mExportado

        End Get
        Set(ByVal Valor As String)

            mExportado = Valor

        End Set
    End Property

    Public Property Evento() As String
        Get

            Evento = mEvento

        End Get
        Set(ByVal Valor As String)

            mEvento = Valor

        End Set
    End Property

    Public Property idEvento() As String
        Get

            idEvento = midEvento

        End Get
        Set(ByVal Valor As String)

            midEvento = Valor

        End Set
    End Property

    Public Property indRetificacao() As Short
        Get

            indRetificacao = mindRetificacao

        End Get
        Set(ByVal Valor As Short)

            mindRetificacao = Valor

        End Set
    End Property

    ''' <summary>
    ''' Saved with the row and separate from nrReciboRetorno, which is the column BuscaRetificacao
    ''' reads.
    ''' </summary>
    Public Property nrRecibo() As String
        Get

            nrRecibo = mnrRecibo

        End Get
        Set(ByVal Valor As String)

            mnrRecibo = Valor

        End Set
    End Property

    ''' <summary>
    ''' Loaded and saved with the row, but ExcluiVinc compares the column with gTipoAmbAtualeSocial
    ''' instead of this field.
    ''' </summary>
    Public Property tpAmb() As Short
        Get

            tpAmb = mtpAmb

        End Get
        Set(ByVal Valor As Short)

            mtpAmb = Valor

        End Set
    End Property

    Public Property procEmi() As Short
        Get

            procEmi = mprocEmi

        End Get
        Set(ByVal Valor As Short)

            mprocEmi = Valor

        End Set
    End Property

    Public Property verProc() As String
        Get

            verProc = mverProc

        End Get
        Set(ByVal Valor As String)

            mverProc = Valor

        End Set
    End Property

    Public Property tpInscricao() As Short
        Get

            tpInscricao = mtpInscricao

        End Get
        Set(ByVal Valor As Short)

            mtpInscricao = Valor

        End Set
    End Property

    Public Property nrInscricao() As String
        Get

            nrInscricao = mnrInscricao

        End Get
        Set(ByVal Valor As String)

            mnrInscricao = Valor

        End Set
    End Property

    ''' <summary>
    ''' Second sort key, after NroFilial, when MontaSet loads the whole batch.
    ''' </summary>
    Public Property nomeTrab() As String
        Get

            nomeTrab = mnomeTrab

        End Get
        Set(ByVal Valor As String)

            mnomeTrab = Valor

        End Set
    End Property

    ''' <summary>
    ''' Optional date handled like the other non-key dates in Salva: empty text gives NULL on
    ''' INSERT, and a value that IsDate6 rejects gives NULL on UPDATE.
    ''' </summary>
    Public Property dtAfastamento() As Object
        Get

            dtAfastamento = mdtAfastamento

        End Get
        Set(ByVal Valor As Object)

            mdtAfastamento = Valor

        End Set
    End Property

    Public Property codMotAfastamento() As String
        Get

            codMotAfastamento = mcodMotAfastamento

        End Get
        Set(ByVal Valor As String)

            mcodMotAfastamento = Valor

        End Set
    End Property

    Public Property tpAcidenteTransito() As Short
        Get

            tpAcidenteTransito = mtpAcidenteTransito

        End Get
        Set(ByVal Valor As Short)

            mtpAcidenteTransito = Valor

        End Set
    End Property

    Public Property observacaoAf1() As String
        Get

            observacaoAf1 = mobservacaoAf1

        End Get
        Set(ByVal Valor As String)

            mobservacaoAf1 = Valor

        End Set
    End Property

    Public Property observacaoAf2() As String
        Get

            observacaoAf2 = mobservacaoAf2

        End Get
        Set(ByVal Valor As String)

            mobservacaoAf2 = Valor

        End Set
    End Property

    Public Property observacaoAf3() As String
        Get

            observacaoAf3 = mobservacaoAf3

        End Get
        Set(ByVal Valor As String)

            mobservacaoAf3 = Valor

        End Set
    End Property

    Public Property observacaoAf4() As String
        Get

            observacaoAf4 = mobservacaoAf4

        End Get
        Set(ByVal Valor As String)

            mobservacaoAf4 = Valor

        End Set
    End Property

    Public Property codCID() As String
        Get

            codCID = mcodCID

        End Get
        Set(ByVal Valor As String)

            mcodCID = Valor

        End Set
    End Property

    Public Property qtdDiasAfastamento() As Short
        Get

            qtdDiasAfastamento = mqtdDiasAfastamento

        End Get
        Set(ByVal Valor As Short)

            mqtdDiasAfastamento = Valor

        End Set
    End Property

    Public Property nomeMedico() As String
        Get

            nomeMedico = mnomeMedico

        End Get
        Set(ByVal Valor As String)

            mnomeMedico = Valor

        End Set
    End Property

    Public Property ideOC() As Short
        Get

            ideOC = mideOC

        End Get
        Set(ByVal Valor As Short)

            mideOC = Valor

        End Set
    End Property

    Public Property nrCRM() As String
        Get

            nrCRM = mnrCRM

        End Get
        Set(ByVal Valor As String)

            mnrCRM = Valor

        End Set
    End Property

    Public Property ufCRM() As String
        Get

            ufCRM = mufCRM

        End Get
        Set(ByVal Valor As String)

            mufCRM = Valor

        End Set
    End Property

    Public Property cnpjCessionario() As String
        Get

            cnpjCessionario = mcnpjCessionario

        End Get
        Set(ByVal Valor As String)

            mcnpjCessionario = Valor

        End Set
    End Property

    Public Property infoOnus() As Short
        Get

            infoOnus = minfoOnus

        End Get
        Set(ByVal Valor As Short)

            minfoOnus = Valor

        End Set
    End Property

    Public Property cnpjSindicato() As String
        Get

            cnpjSindicato = mcnpjSindicato

        End Get
        Set(ByVal Valor As String)

            mcnpjSindicato = Valor

        End Set
    End Property

    Public Property infoOnusRemuneracao() As Short
        Get

            infoOnusRemuneracao = minfoOnusRemuneracao

        End Get
        Set(ByVal Valor As Short)

            minfoOnusRemuneracao = Valor

        End Set
    End Property

    Public Property dtAltMotivo() As Object
        Get

            dtAltMotivo = mdtAltMotivo

        End Get
        Set(ByVal Valor As Object)

            mdtAltMotivo = Valor

        End Set
    End Property

    Public Property codMotivoAnterior() As String
        Get

            codMotivoAnterior = mcodMotivoAnterior

        End Get
        Set(ByVal Valor As String)

            mcodMotivoAnterior = Valor

        End Set
    End Property

    Public Property codMotAfastamentoAlt() As String
        Get

            codMotAfastamentoAlt = mcodMotAfastamentoAlt

        End Get
        Set(ByVal Valor As String)

            mcodMotAfastamentoAlt = Valor

        End Set
    End Property

    Public Property indEfeitoRetroativo() As String
        Get

            indEfeitoRetroativo = mindEfeitoRetroativo

        End Get
        Set(ByVal Valor As String)

            mindEfeitoRetroativo = Valor

        End Set
    End Property

    Public Property dtRetorno() As Object
        Get

            dtRetorno = mdtRetorno

        End Get
        Set(ByVal Valor As Object)

            mdtRetorno = Valor

        End Set
    End Property

    Public Property codMotAfastamentoRet() As String
        Get

            codMotAfastamentoRet = mcodMotAfastamentoRet

        End Get
        Set(ByVal Valor As String)

            mcodMotAfastamentoRet = Valor

        End Set
    End Property

    ''' <summary>
    ''' Last column in both the INSERT list and the UPDATE SET list, so its value is the only one
    ''' written without a trailing comma.
    ''' </summary>
    Public Property ChaveAlteracao() As String
        Get

            ChaveAlteracao = mChaveAlteracao

        End Get
        Set(ByVal Valor As String)

            mChaveAlteracao = Valor

        End Set
    End Property

    ''' <summary>
    ''' Stores the caller's connection. Assigning it also sets mTotalSet to True, so MontaSet loads
    ''' the whole batch unless TotalSet is set to False after this property.
    ''' </summary>
    Public Property BDConexao() As Connection
        Get

            BDConexao = mCnx

        End Get
        Set(ByVal Valor As Connection)

            ' The new Connection created here is replaced at once by the assigned reference, so
            ' the field ends up pointing at the caller's object.
            mCnx = New Connection
            mCnx = Valor

            'Força a utilização da montagem específica
            mTotalSet = True

        End Set
    End Property

    ''' <summary>
    ''' Reads mRetorno. Check it after MontaSet, LeProximo, Salva, Exclui or ExcluiVinc, because
    ''' those methods report their outcome only here, apart from the message shown.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get

            Retorno = mRetorno

        End Get
    End Property

    ''' <summary>
    ''' False makes MontaSet match one row by the full eight-column key. True makes it load every
    ''' row of the batch identified by DataGeracao, HoraGeracao, CodEmpresa and NroFilial.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Valor As Boolean)

            mTotalSet = Valor

        End Set
    End Property

    ''' <summary>
    ''' Sets mTipoBanco, which starts at -1. MontaSet and BuscaChave stop with an error while it is
    ''' still -1, and BuscaRetificacao adds an extra receipt condition for any value other than 1.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Valor As Short)

            mTipoBanco = Valor

        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Valor As Short)

            mOrdemSet = Valor

        End Set
    End Property

    ''' <summary>
    ''' Opens mDset with either one row or a whole batch, depending on mTotalSet, and copies the
    ''' first row into the fields through sMoveDados. It stops with Retorno 2 when the connection or
    ''' database type is missing or translation fails, and sets 1 when nothing matches. Otherwise it
    ''' leaves the status that sMoveDados set, which is 0 on success.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo trata
        Dim lsSQL As String = ""

        'Verifica se a conexão com o banco foi definida
        If mCnx Is Nothing Then

            ' A missing connection is reported and the method ends before mDset is touched, so a
            ' set opened earlier stays in place.
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2

            Exit Sub

        End If


        'Verifica se o Tipo do Banco foi definido
        If mTipoBanco = -1 Then

            ' The checks run in the same order as in BuscaChave: connection first, then database
            ' type.
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2

            Exit Sub

        End If

        'Cria o objeto Dataset
        FechaRecordset(mDset)
        mDset = Nothing
        ' The previous recordset has already gone through FechaRecordset above. The empty
        ' Recordset created here is replaced by the result of Execute further down.
        mDset = New Recordset

        'Define o texto da consulta
        lsSQL = "SELECT * FROM ESO_AFAST_TEMPORARIO"
        lsSQL = lsSQL & " WHERE "

        ' The four batch columns are always filtered, so even the whole-set mode stays within one
        ' batch, company and branch.
        lsSQL = lsSQL & " DataGeracao = @" & mDataGeracao
        lsSQL = lsSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lsSQL = lsSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lsSQL = lsSQL & " AND NroFilial = %" & mNroFilial

        'Verifica se queremos montar um set com uma ocorrência somente
        If Not mTotalSet Then

            ' Single-row mode adds the remaining four key columns and no ORDER BY, so the set
            ' contains only rows with this exact key.
            lsSQL = lsSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

            lsSQL = lsSQL & " AND DtOcorrencia = @" & mDtOcorrencia
            lsSQL = lsSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
            lsSQL = lsSQL & " AND TpOcrAfast = %" & mTpOcrAfast

        Else

            'Não foi enviado um código. Monta o set inteiro
            lsSQL = lsSQL & " Order By NroFilial, nomeTrab, DtOcorrencia, CodMotivo, TpOcrAfast ASC"

        End If

        'Traduz o SQL 
        With oSQL
            ' On translation failure, the message and generated text are shown and Retorno becomes
            ' 2, and mDset keeps the empty Recordset created above.
            If .CR_Traduz(lsSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2

                Exit Sub

            End If
        End With


        ' An empty result sets Retorno 1 without calling sMoveDados, so the fields keep the values
        ' they held before the call, including the search key.
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        'Move os dados para as variáveis de classe
        Call sMoveDados()

        Exit Sub

' Runtime errors, such as a failing Execute, are shown and end the method with Retorno 2.
trata:

        'Erro inesperado
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Checks whether a row with the full eight-column key exists, stores the answer in
    ''' mChaveExiste, and marks the search as done in mBuscaChave so that Salva can choose INSERT or
    ''' UPDATE. It returns False both when no row exists and when the check could not run, and only
    ''' mBuscaChave tells those two cases apart.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo trata

        Dim lsSQL As String = ""

        ' Cleared first so that any early exit below keeps Salva blocked until a search completes.
        mBuscaChave = False

        'Assume conforme valor padrão
        BuscaChave = False

        'Verifica se a conexão com o banco foi definida
        If mCnx Is Nothing Then

            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)

            Exit Function

        End If

        'Verifica se o Tipo do Banco foi definido
        If mTipoBanco = -1 Then

            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)

            Exit Function

        End If

        'Define o texto da select para verificar se já existe este registro
        lsSQL = "SELECT * FROM ESO_AFAST_TEMPORARIO"
        lsSQL = lsSQL & " WHERE "
        ' Uses the same eight conditions as the single-row MontaSet and the UPDATE in Salva, so
        ' the row found here is the row that the UPDATE will change.
        lsSQL = lsSQL & " DataGeracao = @" & mDataGeracao
        lsSQL = lsSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lsSQL = lsSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lsSQL = lsSQL & " AND NroFilial = %" & mNroFilial
        lsSQL = lsSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lsSQL = lsSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        lsSQL = lsSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
        lsSQL = lsSQL & " AND TpOcrAfast = %" & mTpOcrAfast

        'Traduz o SQL 
        Dim lTabelaOriginal As Recordset
        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                lTabelaOriginal = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Translation failure jumps to Fim with mBuscaChave still False, so Salva will
                ' refuse to write, and mChaveExiste keeps its earlier value.
                GoTo Fim
            End If
        End With

        ' Only existence matters; no column of the found row is copied into the fields.
        If lTabelaOriginal.EOF = True Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Set only after the query has run, whichever outcome it had.
        mBuscaChave = True

Fim:
        ' The recordset is closed only if one was opened; on the translation-failure path it is
        ' still Nothing and the Close is skipped.
        If Not lTabelaOriginal Is Nothing Then lTabelaOriginal.Close()
        lTabelaOriginal = Nothing
        Exit Function
trata:
        ' After an error, both mBuscaChave and the result become False, while mChaveExiste keeps
        ' whatever value it held.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        mBuscaChave = False
        BuscaChave = False

        Resume Fim

    End Function

    ''' <summary>
    ''' Deletes rows that match company, branch, identification key, occurrence date, motive code
    ''' and occurrence type in every generation batch, because DataGeracao and HoraGeracao are not
    ''' filtered. Rows whose Exportado is S or E are kept, and only rows whose tpAmb equals
    ''' gTipoAmbAtualeSocial are removed. Retorno becomes 0 when the command ran, even if no row was
    ''' deleted.
    ''' </summary>
    Public Sub ExcluiVinc()

        On Error GoTo trata

        Dim lsSQL As String

        'Monta o comando SQL de exclusão
        lsSQL = "DELETE FROM ESO_AFAST_TEMPORARIO"
        lsSQL = lsSQL & " WHERE "

        lsSQL = lsSQL & " CodEmpresa =$[" & mCodEmpresa & "]"

        lsSQL = lsSQL & " AND NroFilial = %" & mNroFilial
        lsSQL = lsSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lsSQL = lsSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        lsSQL = lsSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
        lsSQL = lsSQL & " AND TpOcrAfast = %" & mTpOcrAfast

        ' Null is tested separately because a comparison with Null is never true; without the Is
        ' Null branch, rows with no export marker would not be deleted.
        lsSQL = lsSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' The environment comes from gTipoAmbAtualeSocial, not from the tpAmb property, so the
        ' field set on this object has no effect here.
        lsSQL = lsSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        'Traduz o SQL gerado 
        With oSQL
            If .CR_Traduz(lsSQL, False) = True Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        'Retorno "0" indica exclusão com sucesso
        mRetorno = 0

        Exit Sub

trata:
        ' Runtime errors are shown and give Retorno 2.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Writes the current fields as one row, choosing INSERT or UPDATE from the last BuscaChave.
    ''' pModo must agree with that result: 1 with no existing key gives INSERT, any other value with
    ''' an existing key gives UPDATE, and both mismatched cases are rejected with Retorno 2.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short) '1=Inclusao; 0=Alteracao

        On Error GoTo trata

        Dim lsSQL As String = ""
        Dim liInsert As Short

        'Verifica se buscou a chave antes de salvar 
        If Not mBuscaChave Then

            ' Without a prior BuscaChave, whether the key exists is unknown, so nothing is
            ' written.
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2

            Exit Sub

        End If

        'Verifica se existe algum registro com a chave primária 
        'para definir se será um insert ou update
        If Not mChaveExiste Then

            'Definido o insert
            If pModo = 1 Then

                liInsert = 1

            Else
                'Não existe o registro, mas o programa 
                'o indicou como update (Não é possível fazer o update)
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)

                mRetorno = 2

                Exit Sub

            End If

        Else
            'Definido o update
            If pModo = 1 Then
                'Já tem chave primária, não pode ser indicado um insert
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)

                mRetorno = 2

                Exit Sub

            Else

                liInsert = 0

            End If

        End If

' Target of the error handler. When CR_ExibeErros returns 4, the command is rebuilt from the
' current fields and executed again, with liInsert unchanged.
MontaComando:
        'Verifica se é um comando de Insert ou update
        If liInsert = 1 Then

            ' The column list and the VALUES list below must stay in the same order. Adding a
            ' column means adding it to both lists, with the matching $[ ], % or @ wrapper.
            lsSQL = "INSERT INTO ESO_AFAST_TEMPORARIO("
            lsSQL = lsSQL & "DataGeracao,"
            lsSQL = lsSQL & "HoraGeracao,"
            lsSQL = lsSQL & "CodEmpresa,"
            lsSQL = lsSQL & "NroFilial,"
            lsSQL = lsSQL & "cpfTrab,"
            lsSQL = lsSQL & "nisTrab,"
            lsSQL = lsSQL & "CodPessoa,"
            lsSQL = lsSQL & "chvIdentificacao,"
            lsSQL = lsSQL & "matricula,"
            lsSQL = lsSQL & "DtOcorrencia,"
            lsSQL = lsSQL & "CodMotivo,"
            lsSQL = lsSQL & "TpOcrAfast,"
            lsSQL = lsSQL & "ESTipoCategoria,"
            lsSQL = lsSQL & "ESTipoVinculo,"
            lsSQL = lsSQL & "DtInicioIntervGeracao,"
            lsSQL = lsSQL & "DtFinalIntervGeracao,"
            lsSQL = lsSQL & "DtGeracao,"
            lsSQL = lsSQL & "IndExportacao,"
            lsSQL = lsSQL & "Exportado,"
            lsSQL = lsSQL & "Evento,"
            lsSQL = lsSQL & "idEvento,"
            lsSQL = lsSQL & "indRetificacao,"
            lsSQL = lsSQL & "nrRecibo,"
            lsSQL = lsSQL & "tpAmb,"
            lsSQL = lsSQL & "procEmi,"
            lsSQL = lsSQL & "verProc,"
            lsSQL = lsSQL & "tpInscricao,"
            lsSQL = lsSQL & "nrInscricao,"
            lsSQL = lsSQL & "nomeTrab,"

            lsSQL = lsSQL & "dtAfastamento,"
            lsSQL = lsSQL & "codMotAfastamento,"
            lsSQL = lsSQL & "infoMesmoMtv,"
            lsSQL = lsSQL & "tpAcidenteTransito,"
            lsSQL = lsSQL & "observacaoAf1,"
            lsSQL = lsSQL & "observacaoAf2,"
            lsSQL = lsSQL & "observacaoAf3,"
            lsSQL = lsSQL & "observacaoAf4,"
            lsSQL = lsSQL & "codCID,"
            lsSQL = lsSQL & "qtdDiasAfastamento,"
            lsSQL = lsSQL & "nomeMedico,"
            lsSQL = lsSQL & "ideOC,"
            lsSQL = lsSQL & "nrCRM,"
            lsSQL = lsSQL & "ufCRM,"
            lsSQL = lsSQL & "cnpjCessionario,"
            lsSQL = lsSQL & "infoOnus,"
            lsSQL = lsSQL & "cnpjSindicato,"
            lsSQL = lsSQL & "infoOnusRemuneracao,"
            lsSQL = lsSQL & "dtAltMotivo,"
            lsSQL = lsSQL & "codMotivoAnterior,"
            lsSQL = lsSQL & "codMotAfastamentoAlt,"
            lsSQL = lsSQL & "infoMesmoMtvAlt,"
            lsSQL = lsSQL & "indEfeitoRetroativo,"
            lsSQL = lsSQL & "origAlt,"
            lsSQL = lsSQL & "nrProcJudAlt,"
            lsSQL = lsSQL & "codCIDAlt,"
            lsSQL = lsSQL & "qtdDiasAfastamentoAlt,"
            lsSQL = lsSQL & "nomeMedicoAlt,"
            lsSQL = lsSQL & "ideOCAlt,"
            lsSQL = lsSQL & "nrCRMAlt,"
            lsSQL = lsSQL & "ufCRMAlt,"
            lsSQL = lsSQL & "dtRetorno,"
            lsSQL = lsSQL & "codMotAfastamentoRet,"
            lsSQL = lsSQL & "infoMesmoMtvRet,"
            lsSQL = lsSQL & "nrReciboRetorno,"
            lsSQL = lsSQL & "ChaveAlteracao)"
            lsSQL = lsSQL & " VALUES ("

            ' A date column becomes NULL when its trimmed value is empty, which is what sMoveDados
            ' stores for a Null date; for example, a loaded row with no dtRetorno is inserted back
            ' with NULL there.
            If Trim(mDataGeracao) = "" Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mDataGeracao & ","
            End If
            ' Text values go between $[ and ], and Short or Integer values follow a % prefix.
            lsSQL = lsSQL & "$[" & mHoraGeracao & "],"
            lsSQL = lsSQL & "$[" & mCodEmpresa & "],"
            lsSQL = lsSQL & "%" & mNroFilial & ","
            lsSQL = lsSQL & "$[" & mcpfTrab & "],"
            lsSQL = lsSQL & "$[" & mnisTrab & "],"
            lsSQL = lsSQL & "%" & mCodPessoa & ","
            lsSQL = lsSQL & "$[" & mchvIdentificacao & "],"
            lsSQL = lsSQL & "$[" & mmatricula & "],"

            If Trim(mDtOcorrencia) = "" Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mDtOcorrencia & ","
            End If
            lsSQL = lsSQL & "$[" & mCodMotivo & "],"
            lsSQL = lsSQL & "%" & mTpOcrAfast & ","
            lsSQL = lsSQL & "%" & mESTipoCategoria & ","
            lsSQL = lsSQL & "%" & mESTipoVinculo & ","

            If Trim(mDtInicioIntervGeracao) = "" Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mDtInicioIntervGeracao & ","
            End If

            If Trim(mDtFinalIntervGeracao) = "" Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mDtFinalIntervGeracao & ","
            End If

            If Trim(mDtGeracao) = "" Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mDtGeracao & ","
            End If

            lsSQL = lsSQL & "$[" & mIndExportacao & "],"
            lsSQL = lsSQL & "$[" & mExportado & "],"
            lsSQL = lsSQL & "$[" & mEvento & "],"
            lsSQL = lsSQL & "$[" & midEvento & "],"
            lsSQL = lsSQL & "%" & mindRetificacao & ","
            lsSQL = lsSQL & "$[" & mnrRecibo & "],"
            lsSQL = lsSQL & "%" & mtpAmb & ","
            lsSQL = lsSQL & "%" & mprocEmi & ","
            lsSQL = lsSQL & "$[" & mverProc & "],"
            lsSQL = lsSQL & "%" & mtpInscricao & ","
            lsSQL = lsSQL & "$[" & mnrInscricao & "],"
            lsSQL = lsSQL & "$[" & mnomeTrab & "],"

            If Trim(mdtAfastamento) = "" Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mdtAfastamento & ","
            End If

            lsSQL = lsSQL & "$[" & mcodMotAfastamento & "],"
            lsSQL = lsSQL & "$[" & minfoMesmoMtv & "],"
            lsSQL = lsSQL & "%" & mtpAcidenteTransito & ","
            lsSQL = lsSQL & "$[" & mobservacaoAf1 & "],"
            lsSQL = lsSQL & "$[" & mobservacaoAf2 & "],"
            lsSQL = lsSQL & "$[" & mobservacaoAf3 & "],"
            lsSQL = lsSQL & "$[" & mobservacaoAf4 & "],"
            lsSQL = lsSQL & "$[" & mcodCID & "],"
            lsSQL = lsSQL & "%" & mqtdDiasAfastamento & ","
            lsSQL = lsSQL & "$[" & mnomeMedico & "],"
            lsSQL = lsSQL & "%" & mideOC & ","
            lsSQL = lsSQL & "$[" & mnrCRM & "],"
            lsSQL = lsSQL & "$[" & mufCRM & "],"
            lsSQL = lsSQL & "$[" & mcnpjCessionario & "],"
            lsSQL = lsSQL & "%" & minfoOnus & ","
            lsSQL = lsSQL & "$[" & mcnpjSindicato & "],"
            lsSQL = lsSQL & "%" & minfoOnusRemuneracao & ","

            If Trim(mdtAltMotivo) = "" Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mdtAltMotivo & ","
            End If

            lsSQL = lsSQL & "$[" & mcodMotivoAnterior & "],"
            lsSQL = lsSQL & "$[" & mcodMotAfastamentoAlt & "],"
            lsSQL = lsSQL & "$[" & minfoMesmoMtvAlt & "],"
            lsSQL = lsSQL & "$[" & mindEfeitoRetroativo & "],"
            lsSQL = lsSQL & "%" & morigAlt & ","
            lsSQL = lsSQL & "$[" & mnrProcJudAlt & "],"
            lsSQL = lsSQL & "$[" & mcodCIDAlt & "],"
            lsSQL = lsSQL & "%" & mqtdDiasAfastamentoAlt & ","
            lsSQL = lsSQL & "$[" & mnomeMedicoAlt & "],"
            lsSQL = lsSQL & "%" & mideOCAlt & ","
            lsSQL = lsSQL & "$[" & mnrCRMAlt & "],"
            lsSQL = lsSQL & "$[" & mufCRMAlt & "],"

            If Trim(mdtRetorno) = "" Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mdtRetorno & ","
            End If

            lsSQL = lsSQL & "$[" & mcodMotAfastamentoRet & "],"
            lsSQL = lsSQL & "$[" & minfoMesmoMtvRet & "],"
            lsSQL = lsSQL & "$[" & mnrReciboRetorno & "],"
            ' The closing parenthesis ends the VALUES list after the last column.
            lsSQL = lsSQL & "$[" & mChaveAlteracao & "])"
        Else
            ' UPDATE rewrites every non-key column from the fields, so any property left unset
            ' replaces the stored value with its default, an empty string or 0. The eight key
            ' columns appear only in the WHERE clause and are never changed here.
            lsSQL = "UPDATE ESO_AFAST_TEMPORARIO SET "
            lsSQL = lsSQL & "cpfTrab =$[" & mcpfTrab & "],"
            lsSQL = lsSQL & "nisTrab =$[" & mnisTrab & "],"
            lsSQL = lsSQL & "CodPessoa = %" & mCodPessoa & ","
            lsSQL = lsSQL & "matricula =$[" & mmatricula & "],"
            lsSQL = lsSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            lsSQL = lsSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","


            'Vamos Verificar o campo datahora DtInicioIntervGeracao 
            If VB6Methods.IsDate6(mDtInicioIntervGeracao) = False Then
                ' UPDATE tests optional dates with VB6Methods.IsDate6 rather than an empty check,
                ' so any value it does not accept as a date is written as NULL.
                lsSQL = lsSQL & "DtInicioIntervGeracao = NULL,"
            Else
                lsSQL = lsSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If

            'Vamos Verificar o campo datahora DtFinalIntervGeracao 
            If VB6Methods.IsDate6(mDtFinalIntervGeracao) = False Then
                lsSQL = lsSQL & "DtFinalIntervGeracao = NULL,"
            Else
                lsSQL = lsSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If

            'Vamos Verificar o campo datahora DtGeracao 
            If VB6Methods.IsDate6(mDtGeracao) = False Then
                lsSQL = lsSQL & "DtGeracao = NULL,"
            Else
                lsSQL = lsSQL & "DtGeracao = @" & mDtGeracao & ","
            End If

            lsSQL = lsSQL & "IndExportacao =$[" & mIndExportacao & "],"
            lsSQL = lsSQL & "Exportado =$[" & mExportado & "],"
            lsSQL = lsSQL & "Evento =$[" & mEvento & "],"
            lsSQL = lsSQL & "idEvento =$[" & midEvento & "],"
            lsSQL = lsSQL & "indRetificacao = %" & mindRetificacao & ","
            lsSQL = lsSQL & "nrRecibo =$[" & mnrRecibo & "],"
            lsSQL = lsSQL & "tpAmb = %" & mtpAmb & ","
            lsSQL = lsSQL & "procEmi = %" & mprocEmi & ","
            lsSQL = lsSQL & "verProc =$[" & mverProc & "],"
            lsSQL = lsSQL & "tpInscricao = %" & mtpInscricao & ","
            lsSQL = lsSQL & "nrInscricao =$[" & mnrInscricao & "],"
            lsSQL = lsSQL & "nomeTrab =$[" & mnomeTrab & "],"

            'Vamos Verificar o campo datahora dtAfastamento 
            If VB6Methods.IsDate6(mdtAfastamento) = False Then
                lsSQL = lsSQL & "dtAfastamento = NULL,"
            Else
                lsSQL = lsSQL & "dtAfastamento = @" & mdtAfastamento & ","
            End If

            lsSQL = lsSQL & "codMotAfastamento =$[" & mcodMotAfastamento & "],"
            lsSQL = lsSQL & "infoMesmoMtv =$[" & minfoMesmoMtv & "],"
            lsSQL = lsSQL & "tpAcidenteTransito = %" & mtpAcidenteTransito & ","
            lsSQL = lsSQL & "observacaoAf1 =$[" & mobservacaoAf1 & "],"
            lsSQL = lsSQL & "observacaoAf2 =$[" & mobservacaoAf2 & "],"
            lsSQL = lsSQL & "observacaoAf3 =$[" & mobservacaoAf3 & "],"
            lsSQL = lsSQL & "observacaoAf4 =$[" & mobservacaoAf4 & "],"
            lsSQL = lsSQL & "codCID =$[" & mcodCID & "],"
            lsSQL = lsSQL & "qtdDiasAfastamento = %" & mqtdDiasAfastamento & ","
            lsSQL = lsSQL & "nomeMedico =$[" & mnomeMedico & "],"
            lsSQL = lsSQL & "ideOC = %" & mideOC & ","
            lsSQL = lsSQL & "nrCRM =$[" & mnrCRM & "],"
            lsSQL = lsSQL & "ufCRM =$[" & mufCRM & "],"
            lsSQL = lsSQL & "cnpjCessionario =$[" & mcnpjCessionario & "],"
            lsSQL = lsSQL & "infoOnus = %" & minfoOnus & ","
            lsSQL = lsSQL & "cnpjSindicato =$[" & mcnpjSindicato & "],"
            lsSQL = lsSQL & "infoOnusRemuneracao = %" & minfoOnusRemuneracao & ","

            'Vamos Verificar o campo datahora dtAltMotivo 
            If VB6Methods.IsDate6(mdtAltMotivo) = False Then
                lsSQL = lsSQL & "dtAltMotivo = NULL,"
            Else
                lsSQL = lsSQL & "dtAltMotivo = @" & mdtAltMotivo & ","
            End If

            lsSQL = lsSQL & "codMotivoAnterior =$[" & mcodMotivoAnterior & "],"
            lsSQL = lsSQL & "codMotAfastamentoAlt =$[" & mcodMotAfastamentoAlt & "],"
            lsSQL = lsSQL & "infoMesmoMtvAlt =$[" & minfoMesmoMtvAlt & "],"
            lsSQL = lsSQL & "indEfeitoRetroativo =$[" & mindEfeitoRetroativo & "],"
            lsSQL = lsSQL & "origAlt = %" & morigAlt & ","
            lsSQL = lsSQL & "nrProcJudAlt =$[" & mnrProcJudAlt & "],"
            lsSQL = lsSQL & "codCIDAlt =$[" & mcodCIDAlt & "],"
            lsSQL = lsSQL & "qtdDiasAfastamentoAlt = %" & mqtdDiasAfastamentoAlt & ","
            lsSQL = lsSQL & "nomeMedicoAlt =$[" & mnomeMedicoAlt & "],"
            lsSQL = lsSQL & "ideOCAlt = %" & mideOCAlt & ","
            lsSQL = lsSQL & "nrCRMAlt =$[" & mnrCRMAlt & "],"
            lsSQL = lsSQL & "ufCRMAlt =$[" & mufCRMAlt & "],"

            'Vamos Verificar o campo datahora dtRetorno 
            If VB6Methods.IsDate6(mdtRetorno) = False Then
                lsSQL = lsSQL & "dtRetorno = NULL,"
            Else
                lsSQL = lsSQL & "dtRetorno = @" & mdtRetorno & ","
            End If

            lsSQL = lsSQL & "codMotAfastamentoRet =$[" & mcodMotAfastamentoRet & "],"
            lsSQL = lsSQL & "infoMesmoMtvRet =$[" & minfoMesmoMtvRet & "],"
            lsSQL = lsSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
            lsSQL = lsSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            lsSQL = lsSQL & " WHERE "
            ' The WHERE clause matches the same eight columns as BuscaChave, so the row updated is
            ' the one whose existence was checked, as long as the key properties have not changed
            ' since.
            lsSQL = lsSQL & " DataGeracao = @" & mDataGeracao
            lsSQL = lsSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lsSQL = lsSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lsSQL = lsSQL & " AND NroFilial = %" & mNroFilial
            lsSQL = lsSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lsSQL = lsSQL & " AND DtOcorrencia = @" & mDtOcorrencia
            lsSQL = lsSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
            lsSQL = lsSQL & " AND TpOcrAfast = %" & mTpOcrAfast

        End If

        'Traduz o Sql 
        With oSQL
            If .CR_Traduz(lsSQL, False) = True Then
                ' The number of affected rows is not checked, so an UPDATE that matches nothing
                ' still ends with Retorno 0.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Fim:
        Exit Sub

trata:

        ' When the error display returns 4, the command is built and executed again from
        ' MontaComando; any other return value ends the method with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaComando
        End If

        mRetorno = 2

        Resume Fim

    End Sub


    ''' <summary>
    ''' Copies every column of mDset's current row into its field, turning Null into an empty string
    ''' for text and date fields and into 0 for numeric fields. MontaSet calls it for the first row
    ''' and LeProximo for each next one. It sets Retorno 0 when every column was copied, 1 when
    ''' there is no current row, and 2 when reading or converting a column fails.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo trata

        'Caso mDset não esteja criado, sai fora.
        If mDset Is Nothing Then

            ' Guards against a call made before any set was opened.
            mRetorno = 1

            Exit Sub

        End If

        'Caso a Coleção esteja com EOF=True, sai fora.
        If mDset.EOF Then

            mRetorno = 1

            Exit Sub

        End If

        'Campo: DataGeracao
        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then

            ' Date fields hold an empty string for Null. Salva relies on this when it writes NULL
            ' for empty text on INSERT.
            mDataGeracao = ""

        Else

            mDataGeracao = mDset.Fields("DataGeracao").Value

        End If

        'Campo: HoraGeracao
        If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then

            mHoraGeracao = ""

        Else

            mHoraGeracao = mDset.Fields("HoraGeracao").Value

        End If

        'Campo: CodEmpresa
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then

            mCodEmpresa = ""

        Else

            mCodEmpresa = mDset.Fields("CodEmpresa").Value

        End If

        'Campo: NroFilial
        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then

            ' A numeric Null becomes 0, so a Null NroFilial loads as 0, and a later Exclui would
            ' then delete across the whole batch.
            mNroFilial = 0

        Else

            mNroFilial = mDset.Fields("NroFilial").Value

        End If

        'Campo: cpfTrab
        If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then

            mcpfTrab = ""

        Else

            mcpfTrab = mDset.Fields("cpfTrab").Value

        End If

        'Campo: nisTrab
        If VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then

            mnisTrab = ""

        Else

            mnisTrab = mDset.Fields("nisTrab").Value

        End If

        'Campo: CodPessoa
        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then

            mCodPessoa = 0

        Else

            mCodPessoa = mDset.Fields("CodPessoa").Value

        End If

        'Campo: chvIdentificacao
        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then

            mchvIdentificacao = ""

        Else

            ' The key fields are overwritten along with the rest, so after this call the object's
            ' key is that of the loaded row.
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value

        End If

        'Campo: matricula
        If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then

            mmatricula = ""

        Else

            mmatricula = mDset.Fields("matricula").Value

        End If

        'Campo: dtOcorrencia
        If VB6VariantMethods.IsNull6(mDset.Fields("dtOcorrencia").Value) Then

            mDtOcorrencia = ""

        Else

            mDtOcorrencia = mDset.Fields("dtOcorrencia").Value

        End If

        'Campo: CodMotivo
        If VB6VariantMethods.IsNull6(mDset.Fields("CodMotivo").Value) Then

            mCodMotivo = ""

        Else

            mCodMotivo = mDset.Fields("CodMotivo").Value

        End If

        'Campo: TpOcrAfast
        If VB6VariantMethods.IsNull6(mDset.Fields("TpOcrAfast").Value) Then

            mTpOcrAfast = 0

        Else

            mTpOcrAfast = mDset.Fields("TpOcrAfast").Value

        End If

        'Campo: ESTipoCategoria
        If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoCategoria").Value) Then

            mESTipoCategoria = 0

        Else

            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value

        End If

        'Campo: ESTipoVinculo
        If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoVinculo").Value) Then

            mESTipoVinculo = 0

        Else

            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value

        End If

        'Campo: DtInicioIntervGeracao
        If VB6VariantMethods.IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) Then

            mDtInicioIntervGeracao = ""

        Else

            mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value

        End If

        'Campo: DtFinalIntervGeracao
        If VB6VariantMethods.IsNull6(mDset.Fields("DtFinalIntervGeracao").Value) Then

            mDtFinalIntervGeracao = ""

        Else

            mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value

        End If

        'Campo: DtGeracao
        If VB6VariantMethods.IsNull6(mDset.Fields("DtGeracao").Value) Then

            mDtGeracao = ""

        Else

            mDtGeracao = mDset.Fields("DtGeracao").Value

        End If

        'Campo: IndExportacao
        If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then

            mIndExportacao = ""

        Else

            mIndExportacao = mDset.Fields("IndExportacao").Value

        End If

        'Campo: Exportado
        If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then

            mExportado = ""

        Else

            mExportado = mDset.Fields("Exportado").Value

        End If

        'Campo: Evento
        If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then

            mEvento = ""

        Else

            mEvento = mDset.Fields("Evento").Value

        End If

        'Campo: idEvento
        If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then

            midEvento = ""

        Else

            midEvento = mDset.Fields("idEvento").Value

        End If

        'Campo: indRetificacao
        If VB6VariantMethods.IsNull6(mDset.Fields("indRetificacao").Value) Then

            mindRetificacao = 0

        Else

            mindRetificacao = mDset.Fields("indRetificacao").Value

        End If

        'Campo: nrRecibo
        If VB6VariantMethods.IsNull6(mDset.Fields("nrRecibo").Value) Then

            mnrRecibo = ""

        Else

            mnrRecibo = mDset.Fields("nrRecibo").Value

        End If

        'Campo: tpAmb
        If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then

            mtpAmb = 0

        Else

            mtpAmb = mDset.Fields("tpAmb").Value

        End If

        'Campo: procEmi
        If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then

            mprocEmi = 0

        Else

            mprocEmi = mDset.Fields("procEmi").Value

        End If

        'Campo: verProc
        If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then

            mverProc = ""

        Else

            mverProc = mDset.Fields("verProc").Value

        End If

        'Campo: tpInscricao
        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then

            mtpInscricao = 0

        Else

            mtpInscricao = mDset.Fields("tpInscricao").Value

        End If

        'Campo: nrInscricao
        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then

            mnrInscricao = ""

        Else

            mnrInscricao = mDset.Fields("nrInscricao").Value

        End If

        'Campo: nomeTrab
        If VB6VariantMethods.IsNull6(mDset.Fields("nomeTrab").Value) Then

            mnomeTrab = ""

        Else

            mnomeTrab = mDset.Fields("nomeTrab").Value

        End If

        'Campo: dtAfastamento
        If VB6VariantMethods.IsNull6(mDset.Fields("dtAfastamento").Value) Then

            mdtAfastamento = ""

        Else

            mdtAfastamento = mDset.Fields("dtAfastamento").Value

        End If

        'Campo: codMotAfastamento
        If VB6VariantMethods.IsNull6(mDset.Fields("codMotAfastamento").Value) Then

            mcodMotAfastamento = ""

        Else

            mcodMotAfastamento = mDset.Fields("codMotAfastamento").Value

        End If

        'Campo: infoMesmoMtv
        If VB6VariantMethods.IsNull6(mDset.Fields("infoMesmoMtv").Value) Then

            minfoMesmoMtv = ""

        Else

            minfoMesmoMtv = mDset.Fields("infoMesmoMtv").Value

        End If

        'Campo: tpAcidenteTransito
        If VB6VariantMethods.IsNull6(mDset.Fields("tpAcidenteTransito").Value) Then

            mtpAcidenteTransito = 0

        Else

            mtpAcidenteTransito = mDset.Fields("tpAcidenteTransito").Value

        End If

        'Campo: observacaoAf1
        If VB6VariantMethods.IsNull6(mDset.Fields("observacaoAf1").Value) Then

            mobservacaoAf1 = ""

        Else

            mobservacaoAf1 = mDset.Fields("observacaoAf1").Value

        End If

        'Campo: observacaoAf2
        If VB6VariantMethods.IsNull6(mDset.Fields("observacaoAf2").Value) Then

            mobservacaoAf2 = ""

        Else

            mobservacaoAf2 = mDset.Fields("observacaoAf2").Value

        End If

        'Campo: observacaoAf3
        If VB6VariantMethods.IsNull6(mDset.Fields("observacaoAf3").Value) Then

            mobservacaoAf3 = ""

        Else

            mobservacaoAf3 = mDset.Fields("observacaoAf3").Value

        End If

        'Campo: observacaoAf4
        If VB6VariantMethods.IsNull6(mDset.Fields("observacaoAf4").Value) Then

            mobservacaoAf4 = ""

        Else

            mobservacaoAf4 = mDset.Fields("observacaoAf4").Value

        End If

        'Campo: codCID
        If VB6VariantMethods.IsNull6(mDset.Fields("codCID").Value) Then

            mcodCID = ""

        Else

            mcodCID = mDset.Fields("codCID").Value

        End If

        'Campo: qtdDiasAfastamento
        If VB6VariantMethods.IsNull6(mDset.Fields("qtdDiasAfastamento").Value) Then

            mqtdDiasAfastamento = 0

        Else

            mqtdDiasAfastamento = mDset.Fields("qtdDiasAfastamento").Value

        End If

        'Campo: nomeMedico
        If VB6VariantMethods.IsNull6(mDset.Fields("nomeMedico").Value) Then

            mnomeMedico = ""

        Else

            mnomeMedico = mDset.Fields("nomeMedico").Value

        End If

        'Campo: ideOC
        If VB6VariantMethods.IsNull6(mDset.Fields("ideOC").Value) Then

            mideOC = 0

        Else

            mideOC = mDset.Fields("ideOC").Value

        End If

        'Campo: nrCRM
        If VB6VariantMethods.IsNull6(mDset.Fields("nrCRM").Value) Then

            mnrCRM = ""

        Else

            mnrCRM = mDset.Fields("nrCRM").Value

        End If

        'Campo: ufCRM
        If VB6VariantMethods.IsNull6(mDset.Fields("ufCRM").Value) Then

            mufCRM = ""

        Else

            mufCRM = mDset.Fields("ufCRM").Value

        End If

        'Campo: cnpjCessionario
        If VB6VariantMethods.IsNull6(mDset.Fields("cnpjCessionario").Value) Then

            mcnpjCessionario = ""

        Else

            mcnpjCessionario = mDset.Fields("cnpjCessionario").Value

        End If

        'Campo: infoOnus
        If VB6VariantMethods.IsNull6(mDset.Fields("infoOnus").Value) Then

            minfoOnus = 0

        Else

            minfoOnus = mDset.Fields("infoOnus").Value

        End If

        'Campo: cnpjSindicato
        If VB6VariantMethods.IsNull6(mDset.Fields("cnpjSindicato").Value) Then

            mcnpjSindicato = ""

        Else

            mcnpjSindicato = mDset.Fields("cnpjSindicato").Value

        End If

        'Campo: infoOnusRemuneracao
        If VB6VariantMethods.IsNull6(mDset.Fields("infoOnusRemuneracao").Value) Then

            minfoOnusRemuneracao = 0

        Else

            minfoOnusRemuneracao = mDset.Fields("infoOnusRemuneracao").Value

        End If

        'Campo: dtAltMotivo
        If VB6VariantMethods.IsNull6(mDset.Fields("dtAltMotivo").Value) Then

            mdtAltMotivo = ""

        Else

            mdtAltMotivo = mDset.Fields("dtAltMotivo").Value

        End If

        'Campo: codMotivoAnterior
        If VB6VariantMethods.IsNull6(mDset.Fields("codMotivoAnterior").Value) Then

            mcodMotivoAnterior = ""

        Else

            mcodMotivoAnterior = mDset.Fields("codMotivoAnterior").Value

        End If

        'Campo: codMotAfastamentoAlt
        If VB6VariantMethods.IsNull6(mDset.Fields("codMotAfastamentoAlt").Value) Then

            mcodMotAfastamentoAlt = ""

        Else

            mcodMotAfastamentoAlt = mDset.Fields("codMotAfastamentoAlt").Value

        End If

        'Campo: infoMesmoMtvAlt
        If VB6VariantMethods.IsNull6(mDset.Fields("infoMesmoMtvAlt").Value) Then

            minfoMesmoMtvAlt = ""

        Else

            minfoMesmoMtvAlt = mDset.Fields("infoMesmoMtvAlt").Value

        End If

        'Campo: indEfeitoRetroativo
        If VB6VariantMethods.IsNull6(mDset.Fields("indEfeitoRetroativo").Value) Then

            mindEfeitoRetroativo = ""

        Else

            mindEfeitoRetroativo = mDset.Fields("indEfeitoRetroativo").Value

        End If

        'Campo: origAlt
        If VB6VariantMethods.IsNull6(mDset.Fields("origAlt").Value) Then

            morigAlt = 0

        Else

            morigAlt = mDset.Fields("origAlt").Value

        End If

        'Campo: nrProcJudAlt
        If VB6VariantMethods.IsNull6(mDset.Fields("nrProcJudAlt").Value) Then

            mnrProcJudAlt = ""

        Else

            mnrProcJudAlt = mDset.Fields("nrProcJudAlt").Value

        End If

        'Campo: codCIDAlt
        If VB6VariantMethods.IsNull6(mDset.Fields("codCIDAlt").Value) Then

            mcodCIDAlt = ""

        Else

            mcodCIDAlt = mDset.Fields("codCIDAlt").Value

        End If

        'Campo: qtdDiasAfastamentoAlt
        If VB6VariantMethods.IsNull6(mDset.Fields("qtdDiasAfastamentoAlt").Value) Then

            mqtdDiasAfastamentoAlt = 0

        Else

            mqtdDiasAfastamentoAlt = mDset.Fields("qtdDiasAfastamentoAlt").Value

        End If

        'Campo: nomeMedicoAlt
        If VB6VariantMethods.IsNull6(mDset.Fields("nomeMedicoAlt").Value) Then

            mnomeMedicoAlt = ""

        Else

            mnomeMedicoAlt = mDset.Fields("nomeMedicoAlt").Value

        End If

        'Campo: ideOCAlt
        If VB6VariantMethods.IsNull6(mDset.Fields("ideOCAlt").Value) Then

            mideOCAlt = 0

        Else

            mideOCAlt = mDset.Fields("ideOCAlt").Value

        End If

        'Campo: nrCRMAlt
        If VB6VariantMethods.IsNull6(mDset.Fields("nrCRMAlt").Value) Then

            mnrCRMAlt = ""

        Else

            mnrCRMAlt = mDset.Fields("nrCRMAlt").Value

        End If

        'Campo: ufCRMAlt
        If VB6VariantMethods.IsNull6(mDset.Fields("ufCRMAlt").Value) Then

            mufCRMAlt = ""

        Else

            mufCRMAlt = mDset.Fields("ufCRMAlt").Value

        End If

        'Campo: dtRetorno
        If VB6VariantMethods.IsNull6(mDset.Fields("dtRetorno").Value) Then

            mdtRetorno = ""

        Else

            mdtRetorno = mDset.Fields("dtRetorno").Value

        End If

        'Campo: codMotAfastamentoRet
        If VB6VariantMethods.IsNull6(mDset.Fields("codMotAfastamentoRet").Value) Then

            mcodMotAfastamentoRet = ""

        Else

            mcodMotAfastamentoRet = mDset.Fields("codMotAfastamentoRet").Value

        End If

        'Campo: infoMesmoMtvRet
        If VB6VariantMethods.IsNull6(mDset.Fields("infoMesmoMtvRet").Value) Then

            minfoMesmoMtvRet = ""

        Else

            minfoMesmoMtvRet = mDset.Fields("infoMesmoMtvRet").Value

        End If

        'Campo: nrReciboRetorno
        If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then

            mnrReciboRetorno = ""

        Else

            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value

        End If

        'Campo: ChaveAlteracao
        If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then

            mChaveAlteracao = ""

        Else

            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value

        End If

        ' Reached only when every column was copied; a missing column name raises an error that
        ' goes to trata instead.
        mRetorno = 0

        Exit Sub

trata:
        ' An error stops the copy part-way, so fields before the failing column hold the new row
        ' while later ones keep their old values; Retorno 2 signals this.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)

        mRetorno = 2

        Exit Sub
    End Sub

    ''' <summary>
    ''' Deletes rows of one generation batch, identified by DataGeracao, HoraGeracao and CodEmpresa,
    ''' whose Exportado is not S or E. With NroFilial 0, every such row in the batch is removed;
    ''' with any other branch, only the row matching the full eight-column key is removed. Retorno
    ''' is 0 whenever the command ran, whatever the number of rows deleted.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo trata

        Dim lsSQL As String

        'Monta o comando SQL de exclusão
        lsSQL = "DELETE FROM ESO_AFAST_TEMPORARIO"
        lsSQL = lsSQL & " WHERE "
        lsSQL = lsSQL & " DataGeracao = @" & mDataGeracao
        lsSQL = lsSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lsSQL = lsSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' As in ExcluiVinc, the Is Null test keeps rows with no export marker deletable.
        lsSQL = lsSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' Example: with DataGeracao, HoraGeracao and CodEmpresa set and NroFilial 0, all pending
        ' rows of that batch in every branch are deleted. With NroFilial 3, the delete narrows to
        ' the one row with that branch and the remaining key values.
        If mNroFilial <> 0 Then
            lsSQL = lsSQL & " AND NroFilial = %" & mNroFilial
            lsSQL = lsSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lsSQL = lsSQL & " AND DtOcorrencia = @" & mDtOcorrencia
            lsSQL = lsSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
            lsSQL = lsSQL & " AND TpOcrAfast = %" & mTpOcrAfast
        End If


        'Traduz o SQL gerado 
        With oSQL
            If .CR_Traduz(lsSQL, False) = True Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        'Retorno "0" indica exclusão com sucesso
        mRetorno = 0

        Exit Sub

trata:
        ' Runtime errors are shown and give Retorno 2.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)

        mRetorno = 2

    End Sub


    ''' <summary>
    ''' Advances mDset by one row and loads it through sMoveDados, or sets Retorno 1 when there is
    ''' no set or the end is reached. Callers loop after MontaSet until Retorno is 1, and the fields
    ''' keep the last loaded row when the end is reached.
    ''' </summary>
    Public Sub LeProximo()

        ' Under Resume Next, an error from MoveNext or EOF neither stops the method nor changes
        ' Retorno by itself; sMoveDados has its own handler.
        On Error Resume Next

        If mDset Is Nothing Then

            mRetorno = 1

        Else

            mDset.MoveNext()

            If mDset.EOF Then

                mRetorno = 1

            Else

                Call sMoveDados()

            End If

        End If

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Calls the empty initializer. No connection or database type is set here, so BDConexao and
    ''' BDClasse must be assigned before use.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Passes mDset to FechaRecordset and clears both references. mCnx is only set to Nothing, with
    ''' no Close call, so the caller's connection stays as it was.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        ' Errors during cleanup are skipped so that every statement here runs.
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Runs the cleanup through Dispose(True) and tells the garbage collector that no finalization
    ''' is needed for this object.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' The disposing flag is not consulted; Class_Terminate_VB6 runs whether it is True or False.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        Class_Terminate_VB6()

    End Sub
End Class
