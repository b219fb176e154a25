' Maps rows of the ESO_S2260_CONVTRABINTERM table to one in-memory record, kept in private fields
' behind pass-through properties, and reads, inserts, updates and deletes those rows over an ADODB
' connection. Every statement is built as text using $[...] around text values, % before numeric
' values and @ before date values. CR77Lib.oSQL.CR_Traduz rewrites that text into CR_SQLGerado,
' which runs on mCnx, and failures are reported through CR77Lib.oErr. Callers set BDConexao and
' BDClasse first. After that, either MontaSet loads rows and LeProximo walks them, or the key
' properties are filled, BuscaChave records whether the row exists, and Salva inserts or updates.
' The Sub methods leave their outcome in Retorno: 0 on success, 1 when no row is available and 2
' on failure.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.FuncoesGlobaisMigration
Imports VBLibrary

''' <summary>
''' The methods share state through fields. BuscaChave sets mChaveExiste and mBuscaChave, which only
''' Salva reads. MontaSet opens mDset, and sMoveDados and LeProximo move through it. Every key-based
''' statement reads its filter values from the same fields the properties expose, so whatever a
''' caller or sMoveDados last put there decides which row is hit.
''' </summary>
Friend Class o77ESOS2260CvTrInt
	Implements System.IDisposable
    Private Const ctObj As String = "o77ESOS2260CvTrInt" 'token para erro

    '% mChaveExiste: armazena se a chave buscada existe ou não na tabela
    Private mChaveExiste As Boolean
    '% mBuscaChave: armazena se existe busca válida de chave
    Private mBuscaChave As Boolean

    '% mcnx: conexao do DBO
    Private mCnx As Connection
    '% mdset: set de dados do objeto
    Private mDset As Recordset
    '% mRetorno: status do objeto
    Private mRetorno As Short
    '% mTotalSet: informa que serão buscados todos os items e não apenas um
    Private mTotalSet As Boolean
    '% mOrdemSet: armazena a ordem que será utilizada caso seja buscado todos os itens
    Private mOrdemSet As Short
    '% mTipoBanco: armazena o tipo de banco que está conectado
    Private mTipoBanco As Short

    '% DataGeracao: propriedade publica
    Private mDataGeracao As Object
    '% HoraGeracao: propriedade publica
    Private mHoraGeracao As String
    '% CodEmpresa: propriedade publica
    Private mCodEmpresa As String
    '% NroFilial: propriedade publica
    Private mNroFilial As Short
    '% cpfTrab: propriedade publica
    Private mcpfTrab As String
    '% nisTrab: propriedade publica
    Private mnisTrab As String
    '% CodPessoa: propriedade publica
    Private mCodPessoa As Integer
    '% chvIdentificacao: propriedade publica
    Private mchvIdentificacao As String
    '% matricula: propriedade publica
    Private mmatricula As String
    '% ESTipoCategoria: propriedade publica
    Private mESTipoCategoria As Short
    '% ESTipoVinculo: propriedade publica
    Private mESTipoVinculo As Short
    '% DtInicioIntervGeracao: propriedade publica
    Private mDtInicioIntervGeracao As Object
    '% DtFinalIntervGeracao: propriedade publica
    Private mDtFinalIntervGeracao As Object
    '% DtGeracao: propriedade publica
    Private mDtGeracao As Object
    '% IndExportacao: propriedade publica
    Private mIndExportacao As String
    '% Exportado: propriedade publica
    Private mExportado As String
    '% Evento: propriedade publica
    Private mEvento As String
    '% idEvento: propriedade publica
    Private midEvento As String
    '% indRetificacao: propriedade publica
    Private mindRetificacao As Short
    '% nrRecibo: propriedade publica
    Private mnrRecibo As String
    '% tpAmb: propriedade publica
    Private mtpAmb As Short
    '% procEmi: propriedade publica
    Private mprocEmi As Short
    '% verProc: propriedade publica
    Private mverProc As String
    '% tpInscricao: propriedade publica
    Private mtpInscricao As Short
    '% nrInscricao: propriedade publica
    Private mnrInscricao As String
    '% nomeTrab: propriedade publica
    Private mnomeTrab As String
    '% codConv: propriedade publica
    Private mcodConv As String
    '% DtInicio: propriedade publica
    Private mDtInicio As Object
    '% dtFim: propriedade publica
    Private mdtFim As Object
    '% DtPrevPgto: propriedade publica
    Private mDtPrevPgto As Object
    '% codHorContrat: propriedade publica
    Private mcodHorContrat As String
    '% dscJornada1: propriedade publica
    Private mdscJornada1 As String
    '% dscJornada2: propriedade publica
    Private mdscJornada2 As String
    '% dscJornada3: propriedade publica
    Private mdscJornada3 As String
    '% dscJornada4: propriedade publica
    Private mdscJornada4 As String
    '% LocalTrabindLocal: propriedade publica
    Private mLocalTrabindLocal As Short
    '% LocalTrabtpLograd: propriedade publica
    Private mLocalTrabtpLograd As String
    '% LocalTrabdscLograd: propriedade publica
    Private mLocalTrabdscLograd As String
    '% LocalTrabnrLograd: propriedade publica
    Private mLocalTrabnrLograd As String
    '% LocalTrabcomplem: propriedade publica
    Private mLocalTrabcomplem As String
    '% LocalTrabbairro: propriedade publica
    Private mLocalTrabbairro As String
    '% LocalTrabcep: propriedade publica
    Private mLocalTrabcep As String
    '% LocalTrabcodMunic: propriedade publica
    Private mLocalTrabcodMunic As String
    '% LocalTrabuf: propriedade publica
    Private mLocalTrabuf As String
    '% ChaveAlteracao: propriedade publica
    Private mChaveAlteracao As String
    '% nrReciboRetorno: propriedade publica
    Private mnrReciboRetorno As String

    ''' <summary>
    ''' DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao and codConv form the exact
    ''' filter used by BuscaChave and by the update in Salva. The value is an Object because
    ''' sMoveDados stores either the column's value or "" for a null column, and the builders append
    ''' it as is after the @ marker.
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
    ''' Compared and stored as text inside $[...], so a lookup matches only when this string equals
    ''' the stored value.
    ''' </summary>
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    ''' <summary>
    ''' A value of 0 has a special effect in Exclui. There the NroFilial, chvIdentificacao and
    ''' codConv conditions are dropped, and the delete widens to the whole generation of the
    ''' company.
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
    ''' Together with CodEmpresa and codConv, this is the only key used by
    ''' VerifExistenciaRecAnterior, BuscaRetificacao and ExcluiVinc. Those methods ignore the
    ''' generation date and time, so they see every generation of the same record.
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

    ''' <summary>
    ''' The date properties hold either a date or "". On insert, a value whose trimmed text is "" is
    ''' written as NULL. On update, any value IsDate6 rejects is written as NULL.
    ''' </summary>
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
    ''' The queries test for the values "S" and "E". Rows holding either value are never deleted by
    ''' Exclui or ExcluiVinc. VerifExistenciaRecAnterior considers both, while BuscaRetificacao
    ''' considers only "S".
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

    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property

    ''' <summary>
    ''' Salva writes this field, but VerifExistenciaRecAnterior and ExcluiVinc filter on
    ''' CR77LibWS_eSocial.gTipoAmbAtualeSocial instead. A row saved with another tpAmb is invisible
    ''' to them.
    ''' </summary>
    Public Property tpAmb() As Short
        Get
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

    ''' <summary>
    ''' Part of every key filter in the methods below, including both deletes.
    ''' </summary>
    Public Property CodConv() As String
        Get
            CodConv = mcodConv
        End Get
        Set(ByVal Value As String)
            mcodConv = Value
        End Set
    End Property

    Public Property DtInicio() As Object
        Get
            DtInicio = mDtInicio
        End Get
        Set(ByVal Value As Object)
            mDtInicio = Value
        End Set
    End Property

    Public Property dtFim() As Object
        Get
            dtFim = mdtFim
        End Get
        Set(ByVal Value As Object)
            mdtFim = Value
        End Set
    End Property

    Public Property DtPrevPgto() As Object
        Get
            DtPrevPgto = mDtPrevPgto
        End Get
        Set(ByVal Value As Object)
            mDtPrevPgto = Value
        End Set
    End Property

    Public Property CodHorContrat() As String
        Get
            CodHorContrat = mcodHorContrat
        End Get
        Set(ByVal Value As String)
            mcodHorContrat = Value
        End Set
    End Property

    Public Property DscJornada1() As String
        Get
            DscJornada1 = mdscJornada1
        End Get
        Set(ByVal Value As String)
            mdscJornada1 = Value
        End Set
    End Property

    Public Property DscJornada2() As String
        Get
            DscJornada2 = mdscJornada2
        End Get
        Set(ByVal Value As String)
            mdscJornada2 = Value
        End Set
    End Property

    Public Property DscJornada3() As String
        Get
            DscJornada3 = mdscJornada3
        End Get
        Set(ByVal Value As String)
            mdscJornada3 = Value
        End Set
    End Property

    Public Property DscJornada4() As String
        Get
            DscJornada4 = mdscJornada4
        End Get
        Set(ByVal Value As String)
            mdscJornada4 = Value
        End Set
    End Property

    Public Property LocalTrabindLocal() As Short
        Get
            LocalTrabindLocal = mLocalTrabindLocal
        End Get
        Set(ByVal Value As Short)
            mLocalTrabindLocal = Value
        End Set
    End Property

    Public Property LocalTrabtpLograd() As String
        Get
            LocalTrabtpLograd = mLocalTrabtpLograd
        End Get
        Set(ByVal Value As String)
            mLocalTrabtpLograd = Value
        End Set
    End Property

    Public Property LocalTrabdscLograd() As String
        Get
            LocalTrabdscLograd = mLocalTrabdscLograd
        End Get
        Set(ByVal Value As String)
            mLocalTrabdscLograd = Value
        End Set
    End Property

    Public Property LocalTrabnrLograd() As String
        Get
            LocalTrabnrLograd = mLocalTrabnrLograd
        End Get
        Set(ByVal Value As String)
            mLocalTrabnrLograd = Value
        End Set
    End Property

    Public Property LocalTrabcomplem() As String
        Get
            LocalTrabcomplem = mLocalTrabcomplem
        End Get
        Set(ByVal Value As String)
            mLocalTrabcomplem = Value
        End Set
    End Property

    Public Property LocalTrabbairro() As String
        Get
            LocalTrabbairro = mLocalTrabbairro
        End Get
        Set(ByVal Value As String)
            mLocalTrabbairro = Value
        End Set
    End Property

    Public Property LocalTrabcep() As String
        Get
            LocalTrabcep = mLocalTrabcep
        End Get
        Set(ByVal Value As String)
            mLocalTrabcep = Value
        End Set
    End Property

    Public Property LocalTrabcodMunic() As String
        Get
            LocalTrabcodMunic = mLocalTrabcodMunic
        End Get
        Set(ByVal Value As String)
            mLocalTrabcodMunic = Value
        End Set
    End Property

    Public Property LocalTrabuf() As String
        Get
            LocalTrabuf = mLocalTrabuf
        End Get
        Set(ByVal Value As String)
            mLocalTrabuf = Value
        End Set
    End Property

    ''' <summary>
    ''' Searches every generation for rows of this CodEmpresa, chvIdentificacao and codConv in the
    ''' current environment that have a receipt and Exportado "S" or "E". Only the newest such row
    ''' counts: when it is "S", the function returns True and its nrReciboRetorno comes back through
    ''' pnrReciboRetorno. Otherwise it returns False with an empty receipt.
    ''' </summary>
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
        ' Runtime errors jump to NOT_OK, which reports the error, forces False and resumes at the
        ' cleanup label so the recordset is still closed.
        On Error GoTo NOT_OK

        Dim sSql As String

        sSql = ""

        '--- verificação de BDs
        If IsNothing(mCnx) Then
            Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

            Dim iret As Short
            iret = softCtrl.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Return False
        End If
        ' -1 is the value New gives mTipoBanco. It changes only through BDClasse, so this branch
        ' means BDClasse was never set.
        If mTipoBanco = -1 Then
            Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

            Dim iret As Short
            iret = softCtrl.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Return False
        End If
        ' Cleared here so that every later exit, including a translation failure, hands back an
        ' empty receipt unless a matching "S" row is found.
        pnrReciboRetorno = ""

        sSql = "SELECT * FROM ESO_S2260_CONVTRABINTERM"
        sSql = sSql & " WHERE "

        sSql = sSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSql = sSql & " AND codConv =$[" & mcodConv & "]"
        ' "E" rows are included on purpose in the ordering below. A newer "E" row therefore hides
        ' any older "S" row.
        sSql = sSql & " AND (Exportado = $[S] OR Exportado = $[E])"
        ' The environment comes from the global CR77LibWS_eSocial.gTipoAmbAtualeSocial, not from
        ' this object's tpAmb.
        sSql = sSql & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        ' Null receipts are excluded for every database type. The extra comparison against $[@@]
        ' is added only when mTipoBanco is not 1.
        sSql = sSql & " AND nrReciboRetorno Is not Null"
        If mTipoBanco <> 1 Then
            sSql = sSql & " AND nrReciboRetorno <> $[@@]"
        End If
        ' Descending order puts the latest generation first. Rows with the same date and time are
        ' ranked by the higher receipt, and only that first row is read.
        sSql = sSql & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        Dim rs As Recordset
        With CR77Lib.oSQL
            ' If translation fails, the error shows the translator message plus the generated SQL,
            ' and control jumps to cleanup. The function result then stays at its default, False.
            If .CR_Traduz(sSql, False) = True Then
                rs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

                Dim iret As Short
                iret = softCtrl.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
                GoTo ASSINCRONIZADO
            End If
        End With
        ' Example: row A has an earlier DataGeracao, "S" and receipt R1, and row B has a later
        ' one, "E" and receipt R2. B sorts first, so the result is False with "" even though A
        ' holds a receipt. Only when the first row is "S" is True returned.
        If rs.EOF = False Then
            If rs.Fields("Exportado").Value = "S" Then
                ' Prefixing "" converts the field value to a string. The query has already
                ' excluded null receipts.
                pnrReciboRetorno = "" & rs.Fields("nrReciboRetorno").Value
                VerifExistenciaRecAnterior = True
            Else
                pnrReciboRetorno = ""
                VerifExistenciaRecAnterior = False
            End If
        Else
            pnrReciboRetorno = ""
            VerifExistenciaRecAnterior = False
        End If

' Reached by normal completion, by translation failure and by the error handler. Each path closes
' the local recordset here.
ASSINCRONIZADO:
        '-------------------------------------------------
        FechaRecordset(rs)
        rs = Nothing
        '-------------------------------------------------
        Exit Function
' The caption still names this method, so the shown message identifies where the failure happened.
NOT_OK:
        Dim oErro As CRErro80.CRErro = CR77Lib.oErr

        Dim iretErro As Short
        iretErro = oErro.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
        VerifExistenciaRecAnterior = False
        ' Resuming at the label clears the error state and runs the common cleanup before leaving.
        Resume ASSINCRONIZADO
    End Function

    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property

    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a connection also turns mTotalSet on. After setting BDConexao, MontaSet loads
    ''' every row of a generation unless TotalSet False is assigned afterwards, so the order of
    ''' these two assignments matters.
    ''' </summary>
    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            ' The new Connection is replaced on the next line, so mCnx ends up referring to the
            ' caller's connection. This class never opens or closes it.
            mCnx = New Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Set by MontaSet, sMoveDados, LeProximo, Salva, Exclui and ExcluiVinc. The value is 0 after
    ''' success, 1 when there is no set or no further row, and 2 on any reported failure. The
    ''' Boolean functions do not change it.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' False makes MontaSet add the chvIdentificacao and codConv conditions and load a single row.
    ''' It must be assigned after BDConexao, which forces the flag back to True.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Until this is assigned, mTipoBanco stays -1, and MontaSet, BuscaChave and
    ''' VerifExistenciaRecAnterior refuse to run. The value 1 removes the $[@@] receipt comparison
    ''' from both receipt lookups.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset over rows of one generation, identified by DataGeracao, HoraGeracao, CodEmpresa
    ''' and NroFilial, then copies the first row into the fields. LeProximo reads the following
    ''' rows. Because sMoveDados overwrites the key fields, later Salva or Exclui calls act on the
    ''' loaded row.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo NOT_OK

        Dim sSql As String

        sSql = ""

        '--- verificação de BDs
        If IsNothing(mCnx) Then
            Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

            Dim iret As Short
            iret = softCtrl.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            ' These early exits leave mDset as it was, so any set opened by an earlier call stays
            ' open and positioned.
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

            Dim iret As Short
            iret = softCtrl.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        '--- fim da verificação

        '--- montagem do statement
        FechaRecordset(mDset)
        mDset = Nothing
        ' This empty Recordset is replaced by the result of Execute when translation succeeds.
        mDset = New Recordset

        sSql = "SELECT * FROM ESO_S2260_CONVTRABINTERM"
        sSql = sSql & " WHERE "

        sSql = sSql & " DataGeracao = @" & mDataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND NroFilial = %" & mNroFilial
        ' gAbrirSomenteEvento is a global flag that narrows one call to the current idEvento and
        ' is then reset to False. When midEvento is "", the flag is neither applied nor reset, so
        ' it carries over to the next call.
        If gAbrirSomenteEvento And midEvento <> "" Then
            sSql = sSql & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' With mTotalSet False, exactly one key is selected and no ordering is needed. With True,
        ' every row of the generation is returned, ordered by nomeTrab and codConv, since
        ' NroFilial is already fixed by the filter.
        If mTotalSet = False Then
            sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSql = sSql & " AND codConv =$[" & mcodConv & "]"
        Else
            'devera ser tratado pela programação chamadora
            sSql = sSql & " Order By NroFilial, nomeTrab, codConv ASC"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

                Dim iret As Short
                iret = softCtrl.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        '--- fim

        '--- movimentação dos dados
        If mDset.EOF Then
            mRetorno = 1
        Else
            ' sMoveDados sets Retorno to 0 after a full copy, or to 2 if a column fails to
            ' convert.
            sMoveDados()
        End If
        '--- fim

        Exit Sub

' The handler reports the error, marks Retorno as 2 and lets the Sub end. mDset may be the fresh
' empty Recordset at this point.
NOT_OK:
        Dim oErro As CRErro80.CRErro = CR77Lib.oErr

        Dim iretErro As Short
        iretErro = oErro.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    '% BuscaChave: busca um item informando os parâmetros (busca exata) e cria um set com apenas aquele item
    Public Function BuscaChave() As Boolean
        On Error GoTo NOT_OK

        Dim sSql As String

        sSql = ""
        'inicializa as variáveis
        mBuscaChave = False
        ' Both flags are cleared first, so every early exit below leaves Salva blocked.
        BuscaChave = False
        '---

        '--- verificação de bancos
        If IsNothing(mCnx) Then
            Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

            Dim iret As Short
            iret = softCtrl.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

            Dim iret As Short
            iret = softCtrl.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        '--- fim

        '--- montagem do statement
        sSql = "SELECT * FROM ESO_S2260_CONVTRABINTERM"
        sSql = sSql & " WHERE "

        sSql = sSql & " DataGeracao = @" & mDataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND NroFilial = %" & mNroFilial
        sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSql = sSql & " AND codConv =$[" & mcodConv & "]"

        Dim rs As Recordset
        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) = True Then
                rs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

                Dim iret As Short
                iret = softCtrl.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' A translation failure skips the flag updates, so mBuscaChave stays False and the
                ' function returns False.
                GoTo ASSINCRONIZADO
            End If
        End With
        '--- fim

        '--- verificação da exitencia da chave
        If rs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        '--- fim

        'atualiza a variavel de busca valida
        mBuscaChave = True
        '---

ASSINCRONIZADO:
        '-------------------------------------------------
        FechaRecordset(rs)
        ' Cleanup shared by the normal path, a translation failure and the error handler.
        rs = Nothing
        '-------------------------------------------------

        Exit Function

' After an error, both the result and mBuscaChave are False, so Salva will not act on a
' half-finished search.
NOT_OK:
        Dim oErro As CRErro80.CRErro = CR77Lib.oErr

        Dim iretErro As Short
        iretErro = oErro.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        'abortou
        mBuscaChave = False
        BuscaChave = False
        Resume ASSINCRONIZADO
    End Function

    'busca chave sem DataGeracao e HoraGeracao
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean
        ' There is no connection or database-type check here. A missing connection raises at
        ' Execute, the handler reports it, and the function returns False.
        On Error GoTo NOT_OK

        Dim sSql As String

        '--- montagem do statement
        sSql = "SELECT * FROM ESO_S2260_CONVTRABINTERM"
        sSql = sSql & " WHERE "

        sSql = sSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSql = sSql & " AND codConv =$[" & mcodConv & "]"
        sSql = sSql & " AND Exportado = $[S]"
        sSql = sSql & " AND nrReciboRetorno Is not Null"
        ' An unset type (-1) also takes this branch, because only the value 1 skips the $[@@]
        ' comparison.
        If mTipoBanco <> 1 Then
            sSql = sSql & " AND nrReciboRetorno <> $[@@]"
        End If
        sSql = sSql & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        Dim rs As Recordset
        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) = True Then
                rs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

                Dim iret As Short
                iret = softCtrl.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo ASSINCRONIZADO
            End If
        End With
        '--- fim

        '--- verificação da exitencia da chave
        If rs.EOF = False Then
            ' The query already excludes null receipts, so in practice the receipt is copied.
            If IsNull6(rs.Fields("nrReciboRetorno").Value) Then
                pnrReciboRetorno = ""
            Else
                pnrReciboRetorno = rs.Fields("nrReciboRetorno").Value
            End If
            BuscaRetificacao = True
        Else
            ' pnrReciboRetorno is not cleared when nothing matches, so the caller's value survives
            ' a False result.
            BuscaRetificacao = False
        End If
        '--- fim

ASSINCRONIZADO:
        '-------------------------------------------------
        FechaRecordset(rs)
        rs = Nothing
        '-------------------------------------------------

        Exit Function

NOT_OK:
        Dim oErro As CRErro80.CRErro = CR77Lib.oErr

        Dim iretErro As Short
        iretErro = oErro.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        ' The handler resumes at cleanup, and the function result stays False.
        Resume ASSINCRONIZADO
        Resume
    End Function

    '% Salva: grava os dados na tabela
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo NOT_OK

        Dim sSql As String
        Dim modo As Short

        sSql = ""

        ' Salva never refreshes mBuscaChave or mChaveExiste. After an insert, mChaveExiste is
        ' still False, so an update attempt is refused until BuscaChave runs again.
        If mBuscaChave = False Then
            Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

            Dim iret As Short
            iret = softCtrl.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        'verifica se fará inserção ou atualização
        If mChaveExiste = False Then
            If pModo = 1 Then 'inclusão
                modo = 1
            Else 'alterar
                Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

                Dim iret As Short
                iret = softCtrl.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then 'inclusão
                Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

                Dim iret As Short
                iret = softCtrl.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else 'alterar
                modo = 0
            End If
        End If
        '---

MONTAGEM:
        '--- montagem do statement
        If modo = 1 Then 'inclusão
            ' Each value appended below follows the same order as this column list. Adding a
            ' column means changing both lists at the same position.
            sSql = "INSERT INTO ESO_S2260_CONVTRABINTERM("
            sSql = sSql & "DataGeracao,"
            sSql = sSql & "HoraGeracao,"
            sSql = sSql & "CodEmpresa,"
            sSql = sSql & "NroFilial,"
            sSql = sSql & "cpfTrab,"
            sSql = sSql & "nisTrab,"
            sSql = sSql & "CodPessoa,"
            sSql = sSql & "chvIdentificacao,"
            sSql = sSql & "matricula,"
            sSql = sSql & "ESTipoCategoria,"
            sSql = sSql & "ESTipoVinculo,"
            sSql = sSql & "DtInicioIntervGeracao,"
            sSql = sSql & "DtFinalIntervGeracao,"
            sSql = sSql & "DtGeracao,"
            sSql = sSql & "IndExportacao,"
            sSql = sSql & "Exportado,"
            sSql = sSql & "Evento,"
            sSql = sSql & "idEvento,"
            sSql = sSql & "indRetificacao,"
            sSql = sSql & "nrRecibo,"
            sSql = sSql & "tpAmb,"
            sSql = sSql & "procEmi,"
            sSql = sSql & "verProc,"
            sSql = sSql & "tpInscricao,"
            sSql = sSql & "nrInscricao,"
            sSql = sSql & "nomeTrab,"
            sSql = sSql & "codConv,"
            sSql = sSql & "dtInicio,"
            sSql = sSql & "dtFim,"
            sSql = sSql & "dtPrevPgto,"
            sSql = sSql & "codHorContrat,"
            sSql = sSql & "dscJornada1,"
            sSql = sSql & "dscJornada2,"
            sSql = sSql & "dscJornada3,"
            sSql = sSql & "dscJornada4,"
            sSql = sSql & "LocalTrabindLocal,"
            sSql = sSql & "LocalTrabtpLograd,"
            sSql = sSql & "LocalTrabdscLograd,"
            sSql = sSql & "LocalTrabnrLograd,"
            sSql = sSql & "LocalTrabcomplem,"
            sSql = sSql & "LocalTrabbairro,"
            sSql = sSql & "LocalTrabcep,"
            sSql = sSql & "LocalTrabcodMunic,"
            sSql = sSql & "LocalTrabuf,"
            sSql = sSql & "ChaveAlteracao,"
            sSql = sSql & "nrReciboRetorno)"
            sSql = sSql & " VALUES ("


            ' A date loaded from a null column holds "" after sMoveDados, so it is written back as
            ' NULL. Any other value is appended after @ exactly as it converts to text.
            If Trim$(mDataGeracao) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mDataGeracao & ","
            End If


            ' Text values are always wrapped in $[...], so an empty property is stored as an empty
            ' string rather than NULL.
            sSql = sSql & "$[" & mHoraGeracao & "],"


            sSql = sSql & "$[" & mCodEmpresa & "],"


            ' Numeric values follow % without quoting. Unset numeric properties are written as 0.
            sSql = sSql & "%" & mNroFilial & ","


            sSql = sSql & "$[" & mcpfTrab & "],"


            sSql = sSql & "$[" & mnisTrab & "],"


            sSql = sSql & "%" & mCodPessoa & ","


            sSql = sSql & "$[" & mchvIdentificacao & "],"


            sSql = sSql & "$[" & mmatricula & "],"


            sSql = sSql & "%" & mESTipoCategoria & ","


            sSql = sSql & "%" & mESTipoVinculo & ","

            If Trim$(mDtInicioIntervGeracao) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mDtInicioIntervGeracao & ","
            End If

            If Trim$(mDtFinalIntervGeracao) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mDtFinalIntervGeracao & ","
            End If

            If Trim$(mDtGeracao) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mDtGeracao & ","
            End If


            sSql = sSql & "$[" & mIndExportacao & "],"


            sSql = sSql & "$[" & mExportado & "],"


            sSql = sSql & "$[" & mEvento & "],"


            sSql = sSql & "$[" & midEvento & "],"


            sSql = sSql & "%" & mindRetificacao & ","


            sSql = sSql & "$[" & mnrRecibo & "],"


            sSql = sSql & "%" & mtpAmb & ","


            sSql = sSql & "%" & mprocEmi & ","


            sSql = sSql & "$[" & mverProc & "],"


            sSql = sSql & "%" & mtpInscricao & ","


            sSql = sSql & "$[" & mnrInscricao & "],"


            sSql = sSql & "$[" & mnomeTrab & "],"


            sSql = sSql & "$[" & mcodConv & "],"

            If Trim$(mDtInicio) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mDtInicio & ","
            End If

            If Trim$(mdtFim) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mdtFim & ","
            End If

            If Trim$(mDtPrevPgto) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mDtPrevPgto & ","
            End If


            sSql = sSql & "$[" & mcodHorContrat & "],"


            sSql = sSql & "$[" & mdscJornada1 & "],"


            sSql = sSql & "$[" & mdscJornada2 & "],"


            sSql = sSql & "$[" & mdscJornada3 & "],"


            sSql = sSql & "$[" & mdscJornada4 & "],"


            sSql = sSql & "%" & mLocalTrabindLocal & ","


            sSql = sSql & "$[" & mLocalTrabtpLograd & "],"


            sSql = sSql & "$[" & mLocalTrabdscLograd & "],"


            sSql = sSql & "$[" & mLocalTrabnrLograd & "],"


            sSql = sSql & "$[" & mLocalTrabcomplem & "],"


            sSql = sSql & "$[" & mLocalTrabbairro & "],"


            sSql = sSql & "$[" & mLocalTrabcep & "],"


            sSql = sSql & "$[" & mLocalTrabcodMunic & "],"


            sSql = sSql & "$[" & mLocalTrabuf & "],"


            sSql = sSql & "$[" & mChaveAlteracao & "],"


            ' The last value closes both the value list and the statement.
            sSql = sSql & "$[" & mnrReciboRetorno & "])"

        Else 'alterar

            ' The six key columns are absent from SET and appear only in the WHERE below, so an
            ' update can never move a row to another key.
            sSql = "UPDATE ESO_S2260_CONVTRABINTERM SET "


            sSql = sSql & "cpfTrab =$[" & mcpfTrab & "],"


            sSql = sSql & "nisTrab =$[" & mnisTrab & "],"


            sSql = sSql & "CodPessoa = %" & mCodPessoa & ","


            sSql = sSql & "matricula =$[" & mmatricula & "],"


            sSql = sSql & "ESTipoCategoria = %" & mESTipoCategoria & ","


            sSql = sSql & "ESTipoVinculo = %" & mESTipoVinculo & ","

            ' The update decides NULL with IsDate6 rather than the blank test used by the insert.
            ' A non-blank value that IsDate6 rejects becomes NULL here but would be appended after
            ' @ on insert.
            If IsDate6(mDtInicioIntervGeracao) = False Then
                sSql = sSql & "DtInicioIntervGeracao = NULL,"
            Else
                sSql = sSql & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If

            If IsDate6(mDtFinalIntervGeracao) = False Then
                sSql = sSql & "DtFinalIntervGeracao = NULL,"
            Else
                sSql = sSql & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If

            If IsDate6(mDtGeracao) = False Then
                sSql = sSql & "DtGeracao = NULL,"
            Else
                sSql = sSql & "DtGeracao = @" & mDtGeracao & ","
            End If


            sSql = sSql & "IndExportacao =$[" & mIndExportacao & "],"


            sSql = sSql & "Exportado =$[" & mExportado & "],"


            sSql = sSql & "Evento =$[" & mEvento & "],"


            sSql = sSql & "idEvento =$[" & midEvento & "],"


            sSql = sSql & "indRetificacao = %" & mindRetificacao & ","


            sSql = sSql & "nrRecibo =$[" & mnrRecibo & "],"


            sSql = sSql & "tpAmb = %" & mtpAmb & ","


            sSql = sSql & "procEmi = %" & mprocEmi & ","


            sSql = sSql & "verProc =$[" & mverProc & "],"


            sSql = sSql & "tpInscricao = %" & mtpInscricao & ","


            sSql = sSql & "nrInscricao =$[" & mnrInscricao & "],"


            sSql = sSql & "nomeTrab =$[" & mnomeTrab & "],"

            If IsDate6(mDtInicio) = False Then
                sSql = sSql & "dtInicio = NULL,"
            Else
                sSql = sSql & "dtInicio = @" & mDtInicio & ","
            End If

            If IsDate6(mdtFim) = False Then
                sSql = sSql & "dtFim = NULL,"
            Else
                sSql = sSql & "dtFim = @" & mdtFim & ","
            End If

            If IsDate6(mDtPrevPgto) = False Then
                sSql = sSql & "dtPrevPgto = NULL,"
            Else
                sSql = sSql & "dtPrevPgto = @" & mDtPrevPgto & ","
            End If


            sSql = sSql & "codHorContrat =$[" & mcodHorContrat & "],"


            sSql = sSql & "dscJornada1 =$[" & mdscJornada1 & "],"


            sSql = sSql & "dscJornada2 =$[" & mdscJornada2 & "],"


            sSql = sSql & "dscJornada3 =$[" & mdscJornada3 & "],"


            sSql = sSql & "dscJornada4 =$[" & mdscJornada4 & "],"


            sSql = sSql & "LocalTrabindLocal = %" & mLocalTrabindLocal & ","


            sSql = sSql & "LocalTrabtpLograd =$[" & mLocalTrabtpLograd & "],"


            sSql = sSql & "LocalTrabdscLograd =$[" & mLocalTrabdscLograd & "],"


            sSql = sSql & "LocalTrabnrLograd =$[" & mLocalTrabnrLograd & "],"


            sSql = sSql & "LocalTrabcomplem =$[" & mLocalTrabcomplem & "],"


            sSql = sSql & "LocalTrabbairro =$[" & mLocalTrabbairro & "],"


            sSql = sSql & "LocalTrabcep =$[" & mLocalTrabcep & "],"


            sSql = sSql & "LocalTrabcodMunic =$[" & mLocalTrabcodMunic & "],"


            sSql = sSql & "LocalTrabuf =$[" & mLocalTrabuf & "],"


            sSql = sSql & "ChaveAlteracao =$[" & mChaveAlteracao & "],"


            ' This is the last assignment, so it has no trailing comma before WHERE.
            sSql = sSql & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
            sSql = sSql & " WHERE "

            ' The same six conditions as BuscaChave, so the update targets exactly the row that
            ' search found.
            sSql = sSql & " DataGeracao = @" & mDataGeracao
            sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSql = sSql & " AND NroFilial = %" & mNroFilial
            sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSql = sSql & " AND codConv =$[" & mcodConv & "]"

        End If
        '--- fim da montagem 

        'apenas executa o statement
        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) = True Then
                ' The number of affected rows is not checked. Success here only means the
                ' statement ran.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

                Dim iret As Short
                iret = softCtrl.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        'executou a declaração

        'fim

        mRetorno = 0 'gOK

' Shared exit for success and for the handler's non-retry path. Salva holds no recordset, so there
' is nothing to close.
ASSINCRONIZADO:
        '-------------------------------------------------
        '-------------------------------------------------
        Exit Sub

' When CR_ExibeErros returns 4, the statement is rebuilt from the same modo and executed again.
' Any other return marks Retorno as 2 and leaves.
NOT_OK:
        Dim oErro As CRErro80.CRErro = CR77Lib.oErr

        Dim iretErro As Short
        iretErro = oErro.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)

        If iretErro = 4 Then
            Resume MONTAGEM
        End If

        mRetorno = 2
        Resume ASSINCRONIZADO
    End Sub


    '% MoveDados: descarrega os dados contidos no set para as variaveis de instancia
    Private Sub sMoveDados()
        On Error GoTo NOT_OK

        'caso o objeto esteja nulo ou o set esta em EOF sai da rotina com mRetorno = 1
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        '---

        'move os valores
        If IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            ' A non-null date is kept as the value the field returns, not converted to text. It
            ' only becomes text when a statement appends it after @.
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        If IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = "" & mDset.Fields("HoraGeracao").Value
        End If

        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = "" & mDset.Fields("CodEmpresa").Value
        End If

        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' Option Strict Off lets the field value convert to Short at run time. A value out of
            ' range raises an error that goes to NOT_OK.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = "" & mDset.Fields("cpfTrab").Value
        End If

        If IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = "" & mDset.Fields("nisTrab").Value
        End If

        If IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = "" & mDset.Fields("chvIdentificacao").Value
        End If

        If IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = "" & mDset.Fields("matricula").Value
        End If

        If IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If

        If IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If

        If IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) Then
            mDtInicioIntervGeracao = ""
        Else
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
            mIndExportacao = ""
        Else
            mIndExportacao = "" & mDset.Fields("IndExportacao").Value
        End If

        If IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = "" & mDset.Fields("Exportado").Value
        End If

        If IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = "" & mDset.Fields("Evento").Value
        End If

        If IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = "" & mDset.Fields("idEvento").Value
        End If

        If IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If

        If IsNull6(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = "" & mDset.Fields("nrRecibo").Value
        End If

        If IsNull6(mDset.Fields("tpAmb").Value) Then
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
            mverProc = ""
        Else
            mverProc = "" & mDset.Fields("verProc").Value
        End If

        If IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If

        If IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = "" & mDset.Fields("nrInscricao").Value
        End If

        If IsNull6(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = "" & mDset.Fields("nomeTrab").Value
        End If

        If IsNull6(mDset.Fields("CodConv").Value) Then
            mcodConv = ""
        Else
            mcodConv = "" & mDset.Fields("CodConv").Value
        End If

        If IsNull6(mDset.Fields("DtInicio").Value) Then
            mDtInicio = ""
        Else
            mDtInicio = mDset.Fields("DtInicio").Value
        End If

        If IsNull6(mDset.Fields("dtFim").Value) Then
            mdtFim = ""
        Else
            mdtFim = mDset.Fields("dtFim").Value
        End If

        If IsNull6(mDset.Fields("DtPrevPgto").Value) Then
            mDtPrevPgto = ""
        Else
            mDtPrevPgto = mDset.Fields("DtPrevPgto").Value
        End If

        If IsNull6(mDset.Fields("CodHorContrat").Value) Then
            mcodHorContrat = ""
        Else
            mcodHorContrat = "" & mDset.Fields("CodHorContrat").Value
        End If

        If IsNull6(mDset.Fields("DscJornada1").Value) Then
            mdscJornada1 = ""
        Else
            mdscJornada1 = "" & mDset.Fields("DscJornada1").Value
        End If

        If IsNull6(mDset.Fields("DscJornada2").Value) Then
            mdscJornada2 = ""
        Else
            mdscJornada2 = "" & mDset.Fields("DscJornada2").Value
        End If

        If IsNull6(mDset.Fields("DscJornada3").Value) Then
            mdscJornada3 = ""
        Else
            mdscJornada3 = "" & mDset.Fields("DscJornada3").Value
        End If

        If IsNull6(mDset.Fields("DscJornada4").Value) Then
            mdscJornada4 = ""
        Else
            mdscJornada4 = "" & mDset.Fields("DscJornada4").Value
        End If

        If IsNull6(mDset.Fields("LocalTrabindLocal").Value) Then
            mLocalTrabindLocal = 0
        Else
            mLocalTrabindLocal = mDset.Fields("LocalTrabindLocal").Value
        End If

        If IsNull6(mDset.Fields("LocalTrabtpLograd").Value) Then
            mLocalTrabtpLograd = ""
        Else
            mLocalTrabtpLograd = "" & mDset.Fields("LocalTrabtpLograd").Value
        End If

        If IsNull6(mDset.Fields("LocalTrabdscLograd").Value) Then
            mLocalTrabdscLograd = ""
        Else
            mLocalTrabdscLograd = "" & mDset.Fields("LocalTrabdscLograd").Value
        End If

        If IsNull6(mDset.Fields("LocalTrabnrLograd").Value) Then
            mLocalTrabnrLograd = ""
        Else
            mLocalTrabnrLograd = "" & mDset.Fields("LocalTrabnrLograd").Value
        End If

        If IsNull6(mDset.Fields("LocalTrabcomplem").Value) Then
            mLocalTrabcomplem = ""
        Else
            mLocalTrabcomplem = "" & mDset.Fields("LocalTrabcomplem").Value
        End If

        If IsNull6(mDset.Fields("LocalTrabbairro").Value) Then
            mLocalTrabbairro = ""
        Else
            mLocalTrabbairro = "" & mDset.Fields("LocalTrabbairro").Value
        End If

        If IsNull6(mDset.Fields("LocalTrabcep").Value) Then
            mLocalTrabcep = ""
        Else
            mLocalTrabcep = "" & mDset.Fields("LocalTrabcep").Value
        End If

        If IsNull6(mDset.Fields("LocalTrabcodMunic").Value) Then
            mLocalTrabcodMunic = ""
        Else
            mLocalTrabcodMunic = "" & mDset.Fields("LocalTrabcodMunic").Value
        End If

        If IsNull6(mDset.Fields("LocalTrabuf").Value) Then
            mLocalTrabuf = ""
        Else
            mLocalTrabuf = "" & mDset.Fields("LocalTrabuf").Value
        End If

        If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = "" & mDset.Fields("ChaveAlteracao").Value
        End If

        If IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = "" & mDset.Fields("nrReciboRetorno").Value
        End If

        ' 0 is set only after every column has been copied.
        mRetorno = 0 'gOK
        '---

        Exit Sub

' An error part way through leaves the fields copied so far updated and the rest holding the
' previous row's values, with Retorno 2.
NOT_OK:
        Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

        Dim iret As Short
        iret = softCtrl.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    '% Exclui: exclui um item específico da tabela
    Public Sub Exclui()
        On Error GoTo NOT_OK

        Dim sSql As String

        sSql = "DELETE FROM ESO_S2260_CONVTRABINTERM"
        sSql = sSql & " WHERE "

        sSql = sSql & " DataGeracao = @" & mDataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' The Is Null alternative is needed because a comparison with NULL is never true in SQL.
        ' Without it, rows whose Exportado is null would never be deleted.
        sSql = sSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' 0 means the filial was not given, so the per-record conditions are left out and the
        ' delete covers the whole generation.
        If mNroFilial <> 0 Then
            sSql = sSql & " AND NroFilial = %" & mNroFilial
            sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSql = sSql & " AND codConv =$[" & mcodConv & "]"
        End If

        'executa a remoção
        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) = True Then
                ' As in Salva, the result is not checked for the number of rows removed.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

                Dim iret As Short
                iret = softCtrl.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0 'gOK

        Exit Sub

NOT_OK:
        Dim oErro As CRErro80.CRErro = CR77Lib.oErr

        Dim iretErro As Short
        iretErro = oErro.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub


    ''' <summary>
    ''' Deletes every non-exported row of this CodEmpresa, NroFilial, chvIdentificacao and codConv
    ''' across all generations, but only within the environment from
    ''' CR77LibWS_eSocial.gTipoAmbAtualeSocial. DataGeracao and HoraGeracao are ignored. Its error
    ''' captions read "Exclui", so reported messages do not distinguish the two deletes.
    ''' </summary>
    Public Sub ExcluiVinc()
        On Error GoTo NOT_OK

        Dim sSql As String

        sSql = "DELETE FROM ESO_S2260_CONVTRABINTERM"
        sSql = sSql & " WHERE "


        sSql = sSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND NroFilial = %" & mNroFilial
        sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSql = sSql & " AND codConv =$[" & mcodConv & "]"
        ' Exported rows ("S" or "E") are kept in every generation. A null Exportado counts as not
        ' exported.
        sSql = sSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        sSql = sSql & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial


        'executa a remoção
        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) = True Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Dim softCtrl As CRErro80.CRErro = CR77Lib.oErr

                Dim iret As Short
                iret = softCtrl.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0 'gOK

        Exit Sub

NOT_OK:
        Dim oErro As CRErro80.CRErro = CR77Lib.oErr

        Dim iretErro As Short
        iretErro = oErro.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    '% LeProximo: move o ponteiro para o proximo registro com validações da leitura sequencial
    Public Sub LeProximo()
        On Error Resume Next

        'valida se o set está carregado
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        '---

        'move o ponteiro e valida
        mDset.MoveNext()
        ' At the end of the set the fields keep the last row's values, and Retorno becomes 1.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        '---

        'move os valores
        Me.sMoveDados()
        '---
    End Sub

    ''' <summary>
    ''' Called once at the end of New, and has no effect.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
    End Sub

    '% Class_Terminate_VB6: especifico do VB6 para finalização de variaveis utilizadas pelo VB6
    Private Sub Class_Terminate_VB6()
        'fecha todos os sets abertos.
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub


    ''' <summary>
    ''' Text fields start as "", so building a statement before any property is set produces empty
    ''' quoted values rather than failing on Nothing. Numeric fields default to 0. The date Objects
    ''' are left unset.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'inicialização das variáveis 
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        ' -1 marks the database type as unknown, and the queries refuse to run until BDClasse sets
        ' it.
        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        midEvento = ""
        mnrRecibo = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        mcodConv = ""
        mcodHorContrat = ""
        mdscJornada1 = ""
        mdscJornada2 = ""
        mdscJornada3 = ""
        mdscJornada4 = ""
        mLocalTrabtpLograd = ""
        mLocalTrabdscLograd = ""
        mLocalTrabnrLograd = ""
        mLocalTrabcomplem = ""
        mLocalTrabbairro = ""
        mLocalTrabcep = ""
        mLocalTrabcodMunic = ""
        mLocalTrabuf = ""
        mChaveAlteracao = ""
        mnrReciboRetorno = ""
        '---
        Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' Runs the same cleanup as Class_Terminate_VB6 through the overridable overload.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not examined, so the same cleanup runs whichever value is passed.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
