' Maps one row of table ESO_MONIT_SAU_TRAB to private fields and reads, inserts, updates and
' deletes it through an ADODB connection supplied by the caller. A row is identified by seven
' columns: DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, dtASO and tpASO, and
' every lookup, update and single-row delete filters on them. Callers set BDConexao and BDClasse
' first. They then either call MontaSet followed by LeProximo to walk rows into the properties, or
' fill the properties, call BuscaChave and then Salva. MontaSet, Salva, Exclui, ExcluiVinc and
' LeProximo report through Retorno: 0 for success, 1 when no row is available, 2 after an error
' already shown through oErr. Deleting a row also deletes its matching rows in
' ESO_MONIT_SAU_TRAB_MONITBIO and ESO_MONIT_SAU_TRAB_EXAMES.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Friend Class o77EsoMonitSauTrab
    Implements System.IDisposable

    Const ctObj As String = "o77EsoMonitSauTrab"

    '## AUTO-GERADO >>>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after a BuscaChave call whose query ran to completion, and Salva refuses to run
    ''' while it is False. It stays set after Salva, so further Salva calls reuse the last lookup
    ''' until BuscaChave runs again.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection given through BDConexao; every statement runs on it. MontaSet and BuscaChave stop
    ''' with error 1002 when it is Nothing.
    ''' </summary>
    Private mCnx As Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo; sMoveDados copies its current record
    ''' into the fields.
    ''' </summary>
    Private mDset As Recordset = Nothing
    ''' <summary>
    ''' Status read through Retorno: 0 success, 1 no record (empty result or end reached), 2 error
    ''' already reported.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet lists every row of the generation and company instead of the one keyed
    ''' row. The BDConexao setter turns it on.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means no database type has been given through BDClasse, and MontaSet and BuscaChave
    ''' refuse to run until it changes. BuscaRetificacao compares it with 1 to pick its filter.
    ''' </summary>
    Private mTipoBanco As Short = -1
    ''' <summary>
    ''' Date columns are held as Object so a field can carry either the date read from the database
    ''' or an empty string standing for NULL. Salva's INSERT turns a blank value back into NULL.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mcpfTrab As String = ""
    Private mnisTrab As String = ""
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String = ""
    Private mmatricula As String = ""
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mDtInicioIntervGeracao As Object
    Private mDtFinalIntervGeracao As Object
    Private mDtGeracao As Object
    Private mIndExportacao As String = ""
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private midEvento As String = ""
    Private mindRetificacao As Short
    Private mnrRecibo As String = ""
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String = ""
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mnomeTrab As String = ""
    Private mdtASO As Object
    Private mtpASO As Short
    Private mresultadoASO As Short
    Private mnisResponsavelMonit As String = ""
    Private mnrCRMRespMonit As String = ""
    Private mufCRMRespMonit As String = ""
    Private mcodCNESServSau As String = ""
    Private mfrmCttServSau As String = ""
    Private memailServSau As String = ""
    Private mnomeMedico As String = ""
    Private mfrmCttMedico As String = ""
    Private mnrCRM As String = ""
    Private mufCRM As String = ""
    Private mnrReciboRetorno As String = ""
    Private mChaveAlteracao As String = ""


    ''' <summary>
    ''' First of the seven key columns. Together with HoraGeracao and CodEmpresa it also scopes the
    ''' list built by MontaSet and the rows removed by Exclui.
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
    ''' Key column kept as text and compared as a $[...] text value in every WHERE that uses it.
    ''' </summary>
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property


    ''' <summary>
    ''' Key column; it is the one column that every WHERE in the class filters on.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property


    ''' <summary>
    ''' Key column. A value of 0 makes Exclui remove every unexported row of the generation instead
    ''' of a single row, while ExcluiVinc still filters on it literally.
    ''' </summary>
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property


    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property


    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
        End Set
    End Property


    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property


    ''' <summary>
    ''' Key column that, with dtASO and tpASO, selects one worker's record within a generation.
    ''' BuscaRetificacao and ExcluiVinc search by it across all generations.
    ''' </summary>
    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property


    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property


    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            mESTipoCategoria = Value
        End Set
    End Property


    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            mESTipoVinculo = Value
        End Set
    End Property


    Public Property DtInicioIntervGeracao() As Object
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtInicioIntervGeracao = Value
        End Set
    End Property


    Public Property DtFinalIntervGeracao() As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtFinalIntervGeracao = Value
        End Set
    End Property


    Public Property DtGeracao() As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(ByVal Value As Object)
            mDtGeracao = Value
        End Set
    End Property


    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property


    ''' <summary>
    ''' The queries treat 'S' and 'E' as exported states. BuscaRetificacao looks only at rows with
    ''' these values, and Exclui and ExcluiVinc skip them.
    ''' </summary>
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


    ''' <summary>
    ''' When the global gAbrirSomenteEvento is set and this value is not empty, MontaSet also
    ''' filters by it.
    ''' </summary>
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property


    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property

    '## CUSTOMIZAÇÃO >>>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean
        ' Looks for the newest row in the current environment (global gTipoAmbAtualeSocial) with
        ' the same company, worker key, ASO date and type that is marked 'S' or 'E' and has a
        ' return receipt. The search covers all generations and branches. It returns True and
        ' writes the receipt to pnrReciboRetorno only when that newest row is 'S'; otherwise it
        ' returns False and leaves the argument unchanged.
        On Error GoTo Aviso
        Dim sSQL As String
        Dim rssd As Recordset

        ' Monta where
        sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        ' Values are marked the way the rest of the class marks them: @ before Date values, %
        ' before numeric ones and $[...] around text, as the column notes in Salva pair them.
        sSQL = sSQL & " AND dtASO = @" & mdtASO
        sSQL = sSQL & " AND tpASO = %" & mtpASO
        sSQL = sSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        sSQL = sSQL & " AND nrReciboRetorno Is not Null"
        ' Skipped when mTipoBanco is 1. For other database types, rows whose receipt equals the
        ' $[@@] text are excluded as well.
        If mTipoBanco <> 1 Then
            sSQL = sSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' The newest generation comes first, so only the first record decides the result. Receipt
        ' order breaks ties between rows with the same date and time.
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            ' The statement exposed in CR_SQLGerado is executed only when CR_Traduz accepts the
            ' text. On rejection its message and the generated text are shown and nothing runs.
            If .CR_Traduz(sSQL, False) Then
                rssd = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                ' A rejected statement returns False, because the function result was never set.
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Limpeza
            End If
        End With

        If Not rssd.EOF Then
            ' Example: if the newest match has Exportado 'E' and an older one has 'S', the result
            ' is False, because only the first record is inspected.
            If rssd.Fields("Exportado").Value = "S" Then
                ' The query already requires a non-null receipt; this check still maps a null to
                ' an empty string.
                If IsNull6(rssd.Fields("nrReciboRetorno").Value) Then
                    pnrReciboRetorno = ""
                Else
                    ' The receipt reaches the caller through the ByRef argument only in the 'S'
                    ' case.
                    pnrReciboRetorno = rssd.Fields("nrReciboRetorno").Value
                End If
                BuscaRetificacao = True
            Else
                BuscaRetificacao = False
            End If
        Else
            BuscaRetificacao = False
        End If
' Reached on both success and failure, so the temporary recordset is closed and released either
' way.
Limpeza:
        FechaRecordset(rssd)
        rssd = Nothing
        Exit Function
Aviso:
        ' After reporting, execution resumes at Limpeza so the recordset is still closed. The
        ' result stays False unless it had already been set to True.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume Limpeza
        Resume
    End Function
    '<<< CUSTOMIZAÇÃO


    Public Property nrRecibo() As String
        Get
            ' Sent receipt of the row as stored; BuscaRetificacao works on nrReciboRetorno, not on
            ' this field.
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property


    Public Property tpAmb() As Short
        Get
            ' Environment stored in the row. BuscaRetificacao and ExcluiVinc compare the column
            ' with the global gTipoAmbAtualeSocial, not with this field.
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


    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String)
            mnomeTrab = Value
        End Set
    End Property


    Public Property dtASO() As Object
        Get
            ' Key column. Salva's UPDATE never changes it, because it appears only in the WHERE.
            dtASO = mdtASO
        End Get
        Set(ByVal Value As Object)
            mdtASO = Value
        End Set
    End Property


    Public Property tpASO() As Short
        Get
            ' Key column, written with the numeric % marker in every filter and never changed by
            ' the UPDATE.
            tpASO = mtpASO
        End Get
        Set(ByVal Value As Short)
            mtpASO = Value
        End Set
    End Property


    Public Property resultadoASO() As Short
        Get
            resultadoASO = mresultadoASO
        End Get
        Set(ByVal Value As Short)
            mresultadoASO = Value
        End Set
    End Property


    Public Property nisResponsavelMonit() As String
        Get
            nisResponsavelMonit = mnisResponsavelMonit
        End Get
        Set(ByVal Value As String)
            mnisResponsavelMonit = Value
        End Set
    End Property


    Public Property nrCRMRespMonit() As String
        Get
            nrCRMRespMonit = mnrCRMRespMonit
        End Get
        Set(ByVal Value As String)
            mnrCRMRespMonit = Value
        End Set
    End Property


    Public Property ufCRMRespMonit() As String
        Get
            ufCRMRespMonit = mufCRMRespMonit
        End Get
        Set(ByVal Value As String)
            mufCRMRespMonit = Value
        End Set
    End Property


    Public Property codCNESServSau() As String
        Get
            codCNESServSau = mcodCNESServSau
        End Get
        Set(ByVal Value As String)
            mcodCNESServSau = Value
        End Set
    End Property


    Public Property frmCttServSau() As String
        Get
            frmCttServSau = mfrmCttServSau
        End Get
        Set(ByVal Value As String)
            mfrmCttServSau = Value
        End Set
    End Property


    Public Property emailServSau() As String
        Get
            emailServSau = memailServSau
        End Get
        Set(ByVal Value As String)
            memailServSau = Value
        End Set
    End Property


    Public Property nomeMedico() As String
        Get
            nomeMedico = mnomeMedico
        End Get
        Set(ByVal Value As String)
            mnomeMedico = Value
        End Set
    End Property


    Public Property frmCttMedico() As String
        Get
            frmCttMedico = mfrmCttMedico
        End Get
        Set(ByVal Value As String)
            mfrmCttMedico = Value
        End Set
    End Property


    Public Property nrCRM() As String
        Get
            nrCRM = mnrCRM
        End Get
        Set(ByVal Value As String)
            mnrCRM = Value
        End Set
    End Property


    Public Property ufCRM() As String
        Get
            ufCRM = mufCRM
        End Get
        Set(ByVal Value As String)
            mufCRM = Value
        End Set
    End Property


    Public Property nrReciboRetorno() As String
        Get
            ' BuscaRetificacao reads this column from an earlier exported row rather than from
            ' this field.
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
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

    ' ### PROPRIEDADES GERAIS (PADRAO)

    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            mCnx = New Connection
            mCnx = Value
            ' Assigning a connection switches MontaSet to list mode. Callers that want one keyed
            ' row must set TotalSet to False after this property, not before.
            mTotalSet = True    'Carrega total
        End Set
    End Property


    Public ReadOnly Property Retorno() As Short
        Get
            ' Not cleared when an operation starts. BuscaChave and BuscaRetificacao never touch
            ' it, so after them it still holds the previous operation's status.
            Retorno = mRetorno
        End Get
    End Property


    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            ' False makes MontaSet add the remaining key columns and load at most the matching
            ' rows; True lists the whole generation.
            mTotalSet = Value
        End Set
    End Property


    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            ' Any value other than -1 lets MontaSet and BuscaChave run; the value 1 also changes
            ' BuscaRetificacao's receipt filter.
            mTipoBanco = Value
        End Set
    End Property


    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ' ### MÉTODOS
    Public Sub MontaSet()

        ' Opens mDset with either the row matching the seven key fields (TotalSet False) or every
        ' row of the generation and company (TotalSet True), then loads the first record into the
        ' fields. Retorno becomes 2 on a missing connection, a missing database type or any error,
        ' 1 when nothing matched, and 0 through sMoveDados when a record was loaded.
        On Error GoTo Aviso

        Dim sSQL As String

        sSQL = ""


        'Valida parametros
        If mCnx Is Nothing Then
            ' Validation failures report and set Retorno to 2 before any query runs, leaving a
            ' recordset from an earlier MontaSet open and in place.
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If


        ' Any recordset from a previous MontaSet is closed before the new one is opened, so only
        ' one result set is walked at a time.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New Recordset

        sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB"
        sSQL = sSQL & " WHERE "
        ' Generation date, time and company always restrict the query, even in list mode.
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' ABERTURA DO EVENTO SE EXISTE CHAVE
        If gAbrirSomenteEvento And midEvento <> "" Then
            sSQL = sSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If
        ' In single-row mode the remaining four key columns are added and no ORDER BY is used.
        If Not mTotalSet Then
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSQL = sSQL & " AND dtASO = @" & mdtASO
            sSQL = sSQL & " AND tpASO = %" & mtpASO

        Else
            ' List mode sorts by branch, then worker name, ASO date and type, which is the order
            ' LeProximo walks.
            sSQL = sSQL & " Order By NroFilial, nomeTrab, dtASO, tpASO ASC"
        End If


        With oSQL
            If .CR_Traduz(sSQL, False) Then
                ' The returned recordset replaces the empty one created above and becomes the one
                ' LeProximo advances.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result leaves mDset open and the fields unchanged, so the properties still hold
        ' the values used for the search.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets Retorno to 0 when the copy succeeds; it is the only place MontaSet
        ' reports success.
        sMoveDados()

        Exit Sub
Aviso:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    Public Function BuscaChave() As Boolean

        ' Checks whether a row with all seven current key values exists, without loading it. The
        ' answer is kept in mChaveExiste for Salva, and mBuscaChave records that the check ran.
        ' Both stay False when validation or the query fails, which makes a following Salva stop
        ' with error 1024.
        On Error GoTo Aviso

        Dim sSQL As String
        Dim rssd As Recordset

        sSQL = ""
        ' Cleared first, so an early exit leaves Salva blocked rather than relying on an earlier
        ' lookup.
        mBuscaChave = False
        BuscaChave = False

        'Valida parametros
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If


        ' Monta where
        sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND dtASO = @" & mdtASO
        sSQL = sSQL & " AND tpASO = %" & mtpASO

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                rssd = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Limpeza
            End If
        End With

        ' Only existence matters; no column of the found row is copied into the fields.
        If rssd.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Set only after the query succeeded. The CR_Traduz failure path jumps past it straight to
        ' Limpeza.
        mBuscaChave = True
Limpeza:
        FechaRecordset(rssd)
        rssd = Nothing
        Exit Function
Aviso:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Limpeza
    End Function

    Public Sub Salva(ByVal pModo As Short)
        ' Writes the fields to the database: pModo 1 inserts a new row, and any other value
        ' updates the row found by BuscaChave. The mode must match the lookup. pModo 1 with an
        ' existing key fails with error 15, another mode with no key fails with error 45, and
        ' calling without BuscaChave fails with error 1024. Each of these sets Retorno to 2 and
        ' writes nothing.
        On Error GoTo Aviso

        Dim sSQL As String
        Dim bInsert As Short

        sSQL = ""

        If Not mBuscaChave Then

            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2

            Exit Sub
        End If
        ' Example: BuscaChave returned False and pModo is 1, so bInsert becomes 1 and an INSERT
        ' follows. Had pModo been 2, the call would end with Retorno 2.
        If Not mChaveExiste Then
            If pModo = 1 Then
                bInsert = 1
            Else

                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)

                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                bInsert = 0
            Else

                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)

                mRetorno = 2
                Exit Sub
            End If
        End If

' Retry target. When the error handler gets vbRetry from oErr.CR_ExibeErros, the statement is
' rebuilt from here with the current field values and run again.
Grava:
        If bInsert = 1 Then
            ' The INSERT names 41 columns, and the VALUES part below must keep the same order and
            ' count.
            sSQL = "INSERT INTO ESO_MONIT_SAU_TRAB("
            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "NroFilial,"
            sSQL = sSQL & "cpfTrab,"
            sSQL = sSQL & "nisTrab,"
            sSQL = sSQL & "CodPessoa,"
            sSQL = sSQL & "chvIdentificacao,"
            sSQL = sSQL & "matricula,"
            sSQL = sSQL & "ESTipoCategoria,"
            sSQL = sSQL & "ESTipoVinculo,"
            sSQL = sSQL & "DtInicioIntervGeracao,"
            sSQL = sSQL & "DtFinalIntervGeracao,"
            sSQL = sSQL & "DtGeracao,"
            sSQL = sSQL & "IndExportacao,"
            sSQL = sSQL & "Exportado,"
            sSQL = sSQL & "Evento,"
            sSQL = sSQL & "idEvento,"
            sSQL = sSQL & "indRetificacao,"
            sSQL = sSQL & "nrRecibo,"
            sSQL = sSQL & "tpAmb,"
            sSQL = sSQL & "procEmi,"
            sSQL = sSQL & "verProc,"
            sSQL = sSQL & "tpInscricao,"
            sSQL = sSQL & "nrInscricao,"
            sSQL = sSQL & "nomeTrab,"
            sSQL = sSQL & "dtASO,"
            sSQL = sSQL & "tpASO,"
            sSQL = sSQL & "resultadoASO,"
            sSQL = sSQL & "nisResponsavelMonit,"
            sSQL = sSQL & "nrCRMRespMonit,"
            sSQL = sSQL & "ufCRMRespMonit,"
            sSQL = sSQL & "codCNESServSau,"
            sSQL = sSQL & "frmCttServSau,"
            sSQL = sSQL & "emailServSau,"
            sSQL = sSQL & "nomeMedico,"
            sSQL = sSQL & "frmCttMedico,"
            sSQL = sSQL & "nrCRM,"
            sSQL = sSQL & "ufCRM,"
            sSQL = sSQL & "nrReciboRetorno,"
            sSQL = sSQL & "ChaveAlteracao)"
            sSQL = sSQL & " VALUES ("
            'DataGeracao(Date) 
            If Trim(CStr(mDataGeracao)) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If
            'HoraGeracao(Char) 
            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            'CodEmpresa(Char) 
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            'NroFilial(SmallInt) 
            sSQL = sSQL & "%" & mNroFilial & ","
            'cpfTrab(Char) 
            sSQL = sSQL & "$[" & mcpfTrab & "],"
            'nisTrab(Char) 
            sSQL = sSQL & "$[" & mnisTrab & "],"
            'CodPessoa(Integer) 
            sSQL = sSQL & "%" & mCodPessoa & ","
            'chvIdentificacao(Char) 
            sSQL = sSQL & "$[" & mchvIdentificacao & "],"
            'matricula(Char) 
            sSQL = sSQL & "$[" & mmatricula & "],"
            'ESTipoCategoria(SmallInt) 
            sSQL = sSQL & "%" & mESTipoCategoria & ","
            'ESTipoVinculo(SmallInt) 
            sSQL = sSQL & "%" & mESTipoVinculo & ","
            'DtInicioIntervGeracao(Date) 
            If Trim(CStr(mDtInicioIntervGeracao)) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtInicioIntervGeracao & ","
            End If
            'DtFinalIntervGeracao(Date) 
            If Trim(CStr(mDtFinalIntervGeracao)) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtFinalIntervGeracao & ","
            End If
            'DtGeracao(Date) 
            If Trim(CStr(mDtGeracao)) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtGeracao & ","
            End If
            'IndExportacao(Char) 
            sSQL = sSQL & "$[" & mIndExportacao & "],"
            'Exportado(Char) 
            sSQL = sSQL & "$[" & mExportado & "],"
            'Evento(Char) 
            sSQL = sSQL & "$[" & mEvento & "],"
            'idEvento(Char) 
            sSQL = sSQL & "$[" & midEvento & "],"
            'indRetificacao(SmallInt) 
            sSQL = sSQL & "%" & mindRetificacao & ","
            'nrRecibo(Char) 
            sSQL = sSQL & "$[" & mnrRecibo & "],"
            'tpAmb(SmallInt) 
            sSQL = sSQL & "%" & mtpAmb & ","
            'procEmi(SmallInt) 
            sSQL = sSQL & "%" & mprocEmi & ","
            'verProc(Char) 
            sSQL = sSQL & "$[" & mverProc & "],"
            'tpInscricao(SmallInt) 
            sSQL = sSQL & "%" & mtpInscricao & ","
            'nrInscricao(Char) 
            sSQL = sSQL & "$[" & mnrInscricao & "],"
            'nomeTrab(Char) 
            sSQL = sSQL & "$[" & mnomeTrab & "],"
            'dtASO(Date) 
            If Trim(CStr(mdtASO)) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtASO & ","
            End If
            'tpASO(SmallInt) 
            sSQL = sSQL & "%" & mtpASO & ","
            'resultadoASO(SmallInt) 
            sSQL = sSQL & "%" & mresultadoASO & ","
            'nisResponsavelMonit(Char) 
            sSQL = sSQL & "$[" & mnisResponsavelMonit & "],"
            'nrCRMRespMonit(Char) 
            sSQL = sSQL & "$[" & mnrCRMRespMonit & "],"
            'ufCRMRespMonit(Char) 
            sSQL = sSQL & "$[" & mufCRMRespMonit & "],"
            'codCNESServSau(Char) 
            sSQL = sSQL & "$[" & mcodCNESServSau & "],"
            'frmCttServSau(Char) 
            sSQL = sSQL & "$[" & mfrmCttServSau & "],"
            'emailServSau(Char) 
            sSQL = sSQL & "$[" & memailServSau & "],"
            'nomeMedico(Char) 
            sSQL = sSQL & "$[" & mnomeMedico & "],"
            'frmCttMedico(Char) 
            sSQL = sSQL & "$[" & mfrmCttMedico & "],"
            'nrCRM(Char) 
            sSQL = sSQL & "$[" & mnrCRM & "],"
            'ufCRM(Char) 
            sSQL = sSQL & "$[" & mufCRM & "],"
            'nrReciboRetorno(Char) 
            sSQL = sSQL & "$[" & mnrReciboRetorno & "],"
            'ChaveAlteracao(Char) 
            sSQL = sSQL & "$[" & mChaveAlteracao & "])"

        Else
            ' The UPDATE sets every non-key column. The seven key columns appear only in the
            ' WHERE, so a row's key cannot be changed through Salva.
            sSQL = "UPDATE ESO_MONIT_SAU_TRAB SET "
            'cpfTrab(Char) 
            sSQL = sSQL & "cpfTrab =$[" & mcpfTrab & "],"
            'nisTrab(Char) 
            sSQL = sSQL & "nisTrab =$[" & mnisTrab & "],"
            'CodPessoa(Integer) 
            sSQL = sSQL & "CodPessoa = %" & mCodPessoa & ","
            'matricula(Char) 
            sSQL = sSQL & "matricula =$[" & mmatricula & "],"
            'ESTipoCategoria(SmallInt) 
            sSQL = sSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            'ESTipoVinculo(SmallInt) 
            sSQL = sSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            'DtInicioIntervGeracao(Date) 
            If IsDate6(mDtInicioIntervGeracao) = False Then
                sSQL = sSQL & "DtInicioIntervGeracao = NULL,"
            Else
                sSQL = sSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            'DtFinalIntervGeracao(Date) 
            If IsDate6(mDtFinalIntervGeracao) = False Then
                sSQL = sSQL & "DtFinalIntervGeracao = NULL,"
            Else
                sSQL = sSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            'DtGeracao(Date) 
            If IsDate6(mDtGeracao) = False Then
                sSQL = sSQL & "DtGeracao = NULL,"
            Else
                sSQL = sSQL & "DtGeracao = @" & mDtGeracao & ","
            End If
            'IndExportacao(Char) 
            sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
            'Exportado(Char) 
            sSQL = sSQL & "Exportado =$[" & mExportado & "],"
            'Evento(Char) 
            sSQL = sSQL & "Evento =$[" & mEvento & "],"
            'idEvento(Char) 
            sSQL = sSQL & "idEvento =$[" & midEvento & "],"
            'indRetificacao(SmallInt) 
            sSQL = sSQL & "indRetificacao = %" & mindRetificacao & ","
            'nrRecibo(Char) 
            sSQL = sSQL & "nrRecibo =$[" & mnrRecibo & "],"
            'tpAmb(SmallInt) 
            sSQL = sSQL & "tpAmb = %" & mtpAmb & ","
            'procEmi(SmallInt) 
            sSQL = sSQL & "procEmi = %" & mprocEmi & ","
            'verProc(Char) 
            sSQL = sSQL & "verProc =$[" & mverProc & "],"
            'tpInscricao(SmallInt) 
            sSQL = sSQL & "tpInscricao = %" & mtpInscricao & ","
            'nrInscricao(Char) 
            sSQL = sSQL & "nrInscricao =$[" & mnrInscricao & "],"
            'nomeTrab(Char) 
            sSQL = sSQL & "nomeTrab =$[" & mnomeTrab & "],"
            'resultadoASO(SmallInt) 
            sSQL = sSQL & "resultadoASO = %" & mresultadoASO & ","
            'nisResponsavelMonit(Char) 
            sSQL = sSQL & "nisResponsavelMonit =$[" & mnisResponsavelMonit & "],"
            'nrCRMRespMonit(Char) 
            sSQL = sSQL & "nrCRMRespMonit =$[" & mnrCRMRespMonit & "],"
            'ufCRMRespMonit(Char) 
            sSQL = sSQL & "ufCRMRespMonit =$[" & mufCRMRespMonit & "],"
            'codCNESServSau(Char) 
            sSQL = sSQL & "codCNESServSau =$[" & mcodCNESServSau & "],"
            'frmCttServSau(Char) 
            sSQL = sSQL & "frmCttServSau =$[" & mfrmCttServSau & "],"
            'emailServSau(Char) 
            sSQL = sSQL & "emailServSau =$[" & memailServSau & "],"
            'nomeMedico(Char) 
            sSQL = sSQL & "nomeMedico =$[" & mnomeMedico & "],"
            'frmCttMedico(Char) 
            sSQL = sSQL & "frmCttMedico =$[" & mfrmCttMedico & "],"
            'nrCRM(Char) 
            sSQL = sSQL & "nrCRM =$[" & mnrCRM & "],"
            'ufCRM(Char) 
            sSQL = sSQL & "ufCRM =$[" & mufCRM & "],"
            'nrReciboRetorno(Char) 
            sSQL = sSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
            'ChaveAlteracao(Char) 
            sSQL = sSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            'WHERE
            sSQL = sSQL & " WHERE "
            ' The WHERE uses the same seven columns as BuscaChave. The row updated is therefore
            ' the one whose existence was checked, as long as the key fields did not change
            ' between the two calls.
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSQL = sSQL & " AND dtASO = @" & mdtASO
            sSQL = sSQL & " AND tpASO = %" & mtpASO
        End If

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                ' Run without a recordset and without checking how many rows were affected, so
                ' Retorno 0 means the statement ran, not that a row changed.
                mCnx.Execute(.CR_SQLGerado)
            Else

                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2

                Exit Sub
            End If
        End With
        ' Reached only when the statement ran without raising an error.
        mRetorno = 0

Limpeza:

        Exit Sub
Aviso:
        ' Choosing retry in the error dialog jumps back to Grava; any other answer sets Retorno to
        ' 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then
            Resume Grava
        End If

        mRetorno = 2
        Resume Limpeza
    End Sub
    Private Sub sMoveDados()

        ' Copies the current record of mDset into every field, turning NULL into an empty string
        ' for text and date fields and into 0 for numeric ones. Example: a record with dtASO and
        ' tpASO both NULL leaves dtASO as an empty string and tpASO as 0. On a read or conversion
        ' error Retorno is 2, and the fields copied before the failing column already hold the new
        ' record's values.
        On Error GoTo Aviso

        ' Guards MontaSet and LeProximo against a missing or exhausted recordset by reporting
        ' Retorno 1.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        'DataGeracao(Date) 
        If IsNull6(mDset.Fields("DataGeracao").Value) Then
            ' The empty string is what Salva's INSERT later recognizes as NULL for this date.
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        'HoraGeracao(Char) 
        If IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        'CodEmpresa(Char) 
        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        'NroFilial(SmallInt) 
        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' Assigning the column to a Short field relies on implicit conversion under Option
            ' Strict Off. A value outside the Short range raises an error that Aviso reports with
            ' Retorno 2.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        'cpfTrab(Char) 
        If IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        'nisTrab(Char) 
        If IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If
        'CodPessoa(Integer) 
        If IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        'chvIdentificacao(Char) 
        If IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        'matricula(Char) 
        If IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
        'ESTipoCategoria(SmallInt) 
        If IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If
        'ESTipoVinculo(SmallInt) 
        If IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If
        'DtInicioIntervGeracao(Date) 
        If IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) Then
            mDtInicioIntervGeracao = ""
        Else
            mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
        End If
        'DtFinalIntervGeracao(Date) 
        If IsNull6(mDset.Fields("DtFinalIntervGeracao").Value) Then
            mDtFinalIntervGeracao = ""
        Else
            mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
        End If
        'DtGeracao(Date) 
        If IsNull6(mDset.Fields("DtGeracao").Value) Then
            mDtGeracao = ""
        Else
            mDtGeracao = mDset.Fields("DtGeracao").Value
        End If
        'IndExportacao(Char) 
        If IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        'Exportado(Char) 
        If IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        'Evento(Char) 
        If IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        'idEvento(Char) 
        If IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If
        'indRetificacao(SmallInt) 
        If IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        'nrRecibo(Char) 
        If IsNull6(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        'tpAmb(SmallInt) 
        If IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        'procEmi(SmallInt) 
        If IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        'verProc(Char) 
        If IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        'tpInscricao(SmallInt) 
        If IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        'nrInscricao(Char) 
        If IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        'nomeTrab(Char) 
        If IsNull6(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If
        'dtASO(Date) 
        If IsNull6(mDset.Fields("dtASO").Value) Then
            mdtASO = ""
        Else
            mdtASO = mDset.Fields("dtASO").Value
        End If
        'tpASO(SmallInt) 
        If IsNull6(mDset.Fields("tpASO").Value) Then
            mtpASO = 0
        Else
            mtpASO = mDset.Fields("tpASO").Value
        End If
        'resultadoASO(SmallInt) 
        If IsNull6(mDset.Fields("resultadoASO").Value) Then
            mresultadoASO = 0
        Else
            mresultadoASO = mDset.Fields("resultadoASO").Value
        End If
        'nisResponsavelMonit(Char) 
        If IsNull6(mDset.Fields("nisResponsavelMonit").Value) Then
            mnisResponsavelMonit = ""
        Else
            mnisResponsavelMonit = mDset.Fields("nisResponsavelMonit").Value
        End If
        'nrCRMRespMonit(Char) 
        If IsNull6(mDset.Fields("nrCRMRespMonit").Value) Then
            mnrCRMRespMonit = ""
        Else
            mnrCRMRespMonit = mDset.Fields("nrCRMRespMonit").Value
        End If
        'ufCRMRespMonit(Char) 
        If IsNull6(mDset.Fields("ufCRMRespMonit").Value) Then
            mufCRMRespMonit = ""
        Else
            mufCRMRespMonit = mDset.Fields("ufCRMRespMonit").Value
        End If
        'codCNESServSau(Char) 
        If IsNull6(mDset.Fields("codCNESServSau").Value) Then
            mcodCNESServSau = ""
        Else
            mcodCNESServSau = mDset.Fields("codCNESServSau").Value
        End If
        'frmCttServSau(Char) 
        If IsNull6(mDset.Fields("frmCttServSau").Value) Then
            mfrmCttServSau = ""
        Else
            mfrmCttServSau = mDset.Fields("frmCttServSau").Value
        End If
        'emailServSau(Char) 
        If IsNull6(mDset.Fields("emailServSau").Value) Then
            memailServSau = ""
        Else
            memailServSau = mDset.Fields("emailServSau").Value
        End If
        'nomeMedico(Char) 
        If IsNull6(mDset.Fields("nomeMedico").Value) Then
            mnomeMedico = ""
        Else
            mnomeMedico = mDset.Fields("nomeMedico").Value
        End If
        'frmCttMedico(Char) 
        If IsNull6(mDset.Fields("frmCttMedico").Value) Then
            mfrmCttMedico = ""
        Else
            mfrmCttMedico = mDset.Fields("frmCttMedico").Value
        End If
        'nrCRM(Char) 
        If IsNull6(mDset.Fields("nrCRM").Value) Then
            mnrCRM = ""
        Else
            mnrCRM = mDset.Fields("nrCRM").Value
        End If
        'ufCRM(Char) 
        If IsNull6(mDset.Fields("ufCRM").Value) Then
            mufCRM = ""
        Else
            mufCRM = mDset.Fields("ufCRM").Value
        End If
        'nrReciboRetorno(Char) 
        If IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If
        'ChaveAlteracao(Char) 
        If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        ' Retorno 0 signals that every column was copied.
        mRetorno = 0
        Exit Sub
Aviso:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    Public Sub Exclui()

        ' Deletes unexported rows of the current generation and company, together with their child
        ' rows in ESO_MONIT_SAU_TRAB_MONITBIO and ESO_MONIT_SAU_TRAB_EXAMES. With NroFilial 0 it
        ' deletes all of them; otherwise only the rows matching the full key. Rows marked 'S' or
        ' 'E' are never touched.
        On Error GoTo Aviso

        Dim sSQL As String
        Dim rsColecao As Recordset

        sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' A NULL Exportado counts as not exported. The explicit IS NULL test is needed because the
        ' inequality tests alone would leave those rows out.
        sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' Se informada a filial, apaga somente o registro informado
        If mNroFilial <> 0 Then
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSQL = sSQL & " AND dtASO = @" & mdtASO
            sSQL = sSQL & " AND tpASO = %" & mtpASO
        End If

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                rsColecao = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Each selected row is deleted by its own key values read from rsColecao, not from the
        ' fields, so the NroFilial 0 case covers every branch and worker.
        Do While Not rsColecao.EOF

            ' The parent row is deleted before its children. This method opens no transaction, so
            ' a failure part way leaves the earlier rows and their children already deleted.
            sSQL = "DELETE FROM ESO_MONIT_SAU_TRAB"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rsColecao.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rsColecao.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rsColecao.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND NroFilial = %" & rsColecao.Fields("NroFilial").Value
            sSQL = sSQL & " AND chvIdentificacao =$[" & rsColecao.Fields("chvIdentificacao").Value & "]"
            sSQL = sSQL & " AND dtASO = @" & rsColecao.Fields("dtASO").Value
            sSQL = sSQL & " AND tpASO = %" & rsColecao.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(sSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    ' On a translation failure the recordset is closed before returning, with
                    ' Retorno 2.
                    rsColecao.Close()
                    Exit Sub
                End If
            End With

            'DELETANDO OS FILHOS
            sSQL = "DELETE FROM ESO_MONIT_SAU_TRAB_MONITBIO"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rsColecao.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rsColecao.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rsColecao.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND NroFilial = %" & rsColecao.Fields("NroFilial").Value
            sSQL = sSQL & " AND chvIdentificacao =$[" & rsColecao.Fields("chvIdentificacao").Value & "]"
            sSQL = sSQL & " AND dtASO = @" & rsColecao.Fields("dtASO").Value
            sSQL = sSQL & " AND tpASO = %" & rsColecao.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(sSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    rsColecao.Close()
                    Exit Sub
                End If
            End With

            sSQL = "DELETE FROM ESO_MONIT_SAU_TRAB_EXAMES"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rsColecao.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rsColecao.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rsColecao.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND NroFilial = %" & rsColecao.Fields("NroFilial").Value
            sSQL = sSQL & " AND chvIdentificacao =$[" & rsColecao.Fields("chvIdentificacao").Value & "]"
            sSQL = sSQL & " AND dtASO = @" & rsColecao.Fields("dtASO").Value
            sSQL = sSQL & " AND tpASO = %" & rsColecao.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(sSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    rsColecao.Close()
                    Exit Sub
                End If
            End With

            rsColecao.MoveNext()
        Loop
        rsColecao.Close()

        mRetorno = 0
        Exit Sub
Aviso:

        ' Any runtime error lands here, and FechaRecordset closes the selection recordset that the
        ' normal path closes with rsColecao.Close.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)

        mRetorno = 2
        FechaRecordset(rsColecao)
    End Sub
    '====================================================================
    Public Sub ExcluiVinc()
        ' Deletes, with their children, every unexported row in the current environment (global
        ' gTipoAmbAtualeSocial) for this company, branch, worker key, ASO date and type,
        ' regardless of DataGeracao and HoraGeracao. Unlike Exclui, NroFilial is always part of
        ' the filter, so 0 matches only branch 0.
        On Error GoTo Aviso
        Dim sSQL As String
        Dim rsColecao As Recordset

        sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND dtASO = @" & mdtASO
        sSQL = sSQL & " AND tpASO = %" & mtpASO
        sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' Rows stored with a different tpAmb are kept even when every other column matches.
        sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                rsColecao = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Same delete sequence as Exclui: the parent row, then the MONITBIO children, then the
        ' EXAMES children, each matched by the selected row's own columns.
        Do While Not rsColecao.EOF

            sSQL = "DELETE FROM ESO_MONIT_SAU_TRAB"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rsColecao.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rsColecao.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rsColecao.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND NroFilial = %" & rsColecao.Fields("NroFilial").Value
            sSQL = sSQL & " AND chvIdentificacao =$[" & rsColecao.Fields("chvIdentificacao").Value & "]"
            sSQL = sSQL & " AND dtASO = @" & rsColecao.Fields("dtASO").Value
            sSQL = sSQL & " AND tpASO = %" & rsColecao.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(sSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    rsColecao.Close()
                    Exit Sub
                End If
            End With

            'DELETANDO OS FILHOS
            sSQL = "DELETE FROM ESO_MONIT_SAU_TRAB_MONITBIO"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rsColecao.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rsColecao.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rsColecao.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND NroFilial = %" & rsColecao.Fields("NroFilial").Value
            sSQL = sSQL & " AND chvIdentificacao =$[" & rsColecao.Fields("chvIdentificacao").Value & "]"
            sSQL = sSQL & " AND dtASO = @" & rsColecao.Fields("dtASO").Value
            sSQL = sSQL & " AND tpASO = %" & rsColecao.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(sSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    rsColecao.Close()
                    Exit Sub
                End If
            End With

            sSQL = "DELETE FROM ESO_MONIT_SAU_TRAB_EXAMES"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rsColecao.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rsColecao.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rsColecao.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND NroFilial = %" & rsColecao.Fields("NroFilial").Value
            sSQL = sSQL & " AND chvIdentificacao =$[" & rsColecao.Fields("chvIdentificacao").Value & "]"
            sSQL = sSQL & " AND dtASO = @" & rsColecao.Fields("dtASO").Value
            sSQL = sSQL & " AND tpASO = %" & rsColecao.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(sSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    rsColecao.Close()
                    Exit Sub
                End If
            End With

            rsColecao.MoveNext()
        Loop
        rsColecao.Close()

        mRetorno = 0
        Exit Sub
Aviso:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
        mRetorno = 2
        FechaRecordset(rsColecao)
        Exit Sub

    End Sub


    Public Sub LeProximo()

        ' Advances mDset and loads the next record, checking Err inline instead of jumping to a
        ' handler. An error from MoveNext gives Retorno 2. Reaching the end gives 1 and leaves the
        ' fields holding the last record. Otherwise sMoveDados sets 0, or 2 if it fails.
        On Error Resume Next

        ' With no recordset opened yet, the call reports 1 as if the end had been reached.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        mDset.MoveNext()
        ' Err must be read right after MoveNext, because On Error Resume Next otherwise lets
        ' execution continue past the failure.
        If Err.Number <> 0 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
            mRetorno = 2
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        ' Closes the open recordset and drops the connection reference. mCnx is set to Nothing but
        ' not closed here, so closing it stays with the code that supplied it.
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub
    ''' <summary>
    ''' Runs the empty initialize routine; every field starts from its declared default.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Both Dispose overloads end in the same cleanup, and SuppressFinalize follows because
        ' cleanup has already run.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Runs whatever the disposing flag says, and errors during cleanup are ignored because
        ' Class_Terminate_VB6 uses On Error Resume Next.
        Class_Terminate_VB6()
    End Sub

End Class
