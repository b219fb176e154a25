' Maps rows of table ESO_S1270_CAD_TRAB_AVUL_NP onto one object, with one private field and one
' property per column. It reads, inserts, updates and deletes those rows through SQL text written
' with type markers ($[ ] text, % integer, @ date, # double). oSql.CR_Traduz turns that text into
' oSql.CR_SQLGerado, which the ADO connection then runs. A caller sets BDConexao and BDClasse and
' fills the key properties. It then either calls MontaSet and LeProximo to walk matching rows into
' the properties, or calls BuscaChave and then Salva, which chooses insert or update from the
' flags BuscaChave leaves.
Option Strict Off
Option Explicit On

Imports VBLibrary

''' <summary>
''' Implements IDisposable so that Dispose can close the recordset MontaSet leaves open for
''' LeProximo; the connection itself comes from the caller through BDConexao.
''' </summary>
Friend Class o77EsoS1270TrabAvlNP
    Implements System.IDisposable

'===============================================================================
'    CLASSE          :   o77EsoS1270TrabAvlNP
'===============================================================================
'
'  Descrição: S1270_CAD_TRAB_AVUL_NP
'
'------------------------------------------------------------------------------------
'  Documentação
'------------------------------------------------------------------------------------
'
' ESO_S1270_CAD_TRAB_AVUL_NP.TXT
'
'  IMPORTANTE:
'  -----------
'  Na tabela de banco de dados só podem conter campos dos seguintes tipos:
'          Text
'          Integer ou LongInteger
'          Single ou Double
'          Date
'
'-------------------------------------------------------------------------------------
'VRCAST_CLASSE_FIM

#Region "Alteracoes"
'-------------------------------------------------------------------------------------------
' ALTERACOES
'-------------------------------------------------------------------------------------------

#End Region
    Private Const ctObj As String = "o77Eso1270TrabAvulNP"
    '------------------------------------------------------------------------------
    ' Declaracao dos campos da tabela:  ESO_S1270_CAD_TRAB_AVUL_NP
    '
    ' Não apague a linha acima: VRCAST_CAMPOS_INICIO
    '------------------------------------------------------------------------------

    'VRCAST_CAMPOS_FIM

    Private mChaveExiste As Boolean ' TRUE quando existe uma linha na tabela
    ''' <summary>
    ''' Set True only at the end of a BuscaChave whose query ran. Salva refuses to run (error 1024,
    ''' Retorno 2) while it is False. Together with mChaveExiste it decides between insert and
    ''' update.
    ''' </summary>
    Private mBuscaChave As Boolean ' TRUE se mascara do Select, para evitar inconsistencia

    ''' <summary>
    ''' MontaSet, BuscaChave and VerifExistenciaRecAnterior test this for Nothing and report error
    ''' 1002. Salva reaches it only after a BuscaChave that already passed that test.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Result set shared by MontaSet, sMoveDados and LeProximo: MontaSet replaces it, sMoveDados
    ''' copies its current row into the fields, LeProximo advances it, and Class_Terminate_VB6
    ''' closes it.
    ''' </summary>
    Private mDset As ADODB.Recordset

    ''' <summary>
    ''' Written only by MontaSet, Salva, Exclui, sMoveDados and LeProximo. BuscaChave and
    ''' VerifExistenciaRecAnterior leave it as it was, so callers use their Boolean results instead.
    ''' </summary>
    Private mRetorno As Short ' 0 ok/ 1 nao enc / 2 erro / 3 integridade

    ''' <summary>
    ''' Starts False as a field default, but assigning BDConexao sets it True. When True, MontaSet
    ''' returns every row for the generation date, hour, company and competência, and BuscaChave
    ''' ignores contractor and lotação. When False, both add those columns to the filter, and
    ''' MontaSet also adds NroFilial.
    ''' </summary>
    Private mTotalSet As Boolean ' TRUE se o Set deve ser total
    Private mOrdemSet As Short ' ordem a seguir no MontaSet

    ''' <summary>
    ''' The -1 set in New marks it as unset, and the three query methods stop with error 1020 while
    ''' it stays so. Only the value 1 changes any SQL, in VerifExistenciaRecAnterior.
    ''' </summary>
    Private mTipoBanco As Short ' 1-SQL Server, 2-Oracle, 3-Access
    '------------------------------------------------------------------------------
    ' Declaracao das variaveis internas para armazenar as propriedades dos campos
    ' Não apague a linha abaixo: VRCAST_VARS_INTERNAS
    '------------------------------------------------------------------------------
    Private mDataGeracao As Object
    ''' <summary>
    ''' Together with DataGeracao, CodEmpresa and Competencia, this forms the part of the key used
    ''' by every WHERE clause in the class.
    ''' </summary>
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private midEvento As String
    Private mindRetificacao As Short
    Private mnrRecibo As String 'DESNORMAL
    Private mindApuracao As Short     'FIXO_PRIVATE
    Private mperApuracao As String   'FIXO_PRIVATE
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String   '__PRIVATE
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mtpInscContr As Short
    Private mnrInscContr As String
    Private mcodLotacaoContr As String
    Private mvrBcCp00 As Double
    Private mvrBcCp15 As Double
    Private mvrBcCp20 As Double
    Private mvrBcCp25 As Double
    Private mvrBcCp13 As Double
    Private mvrBcFgts As Double
    Private mvrDescCP As Double
    Private mnrReciboRetorno As String

    '------------------------------------------------------------------------------
    ' PROPRIEDADES:
    ' Nao apague a linha abaixo: VRCAST_PROPS_VARS_INT
    '------------------------------------------------------------------------------
    'VRCAST_PROPS_VARS_INT - não apague esta linha

    Public Property codLotacaoContr() As String
        Get
            codLotacaoContr = mcodLotacaoContr
        End Get
        Set(ByVal Value As String)
            mcodLotacaoContr = Value
        End Set
    End Property


    Public Property vrBcCp00() As Double
        Get
            vrBcCp00 = mvrBcCp00
        End Get
        Set(ByVal Value As Double)
            mvrBcCp00 = Value
        End Set
    End Property


    Public Property vrBcCp15() As Double
        Get
            vrBcCp15 = mvrBcCp15
        End Get
        Set(ByVal Value As Double)
            mvrBcCp15 = Value
        End Set
    End Property


    Public Property vrBcCp20() As Double
        Get
            vrBcCp20 = mvrBcCp20
        End Get
        Set(ByVal Value As Double)
            mvrBcCp20 = Value
        End Set
    End Property


    Public Property vrBcCp25() As Double
        Get
            vrBcCp25 = mvrBcCp25
        End Get
        Set(ByVal Value As Double)
            mvrBcCp25 = Value
        End Set
    End Property


    Public Property vrBcCp13() As Double
        Get
            vrBcCp13 = mvrBcCp13
        End Get
        Set(ByVal Value As Double)
            mvrBcCp13 = Value
        End Set
    End Property


    Public Property vrBcFgts() As Double
        Get
            vrBcFgts = mvrBcFgts
        End Get
        Set(ByVal Value As Double)
            mvrBcFgts = Value
        End Set
    End Property


    ''' <summary>
    ''' Declared as Object because sMoveDados stores either the column value or an empty string for
    ''' Null. Its text form is appended after the @ marker in every WHERE clause, and Salva writes
    ''' NULL instead when it trims to empty.
    ''' </summary>
    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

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

    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    ''' <summary>
    ''' Always part of the match in BuscaChave, in Salva's update and in Exclui; MontaSet uses it
    ''' only when total set is off.
    ''' </summary>
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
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
    ''' S and E mark a row as exported. Exclui never deletes such a row, and
    ''' VerifExistenciaRecAnterior considers only such rows, returning a receipt only when the
    ''' newest one is S.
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

    ''' <summary>
    ''' Written by both the insert and the update in Salva, so unlike nrReciboRetorno it can change
    ''' on an existing row.
    ''' </summary>
    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property

    Public Property indApuracao() As Short
        Get
            indApuracao = mindApuracao
        End Get
        Set(ByVal Value As Short)
            mindApuracao = Value
        End Set
    End Property

    Public Property perApuracao() As String
        Get
            perApuracao = mperApuracao
        End Get
        Set(ByVal Value As String)
            mperApuracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Salva stores this value in the row, but VerifExistenciaRecAnterior filters on the global
    ''' gTipoAmbAtualeSocial rather than on this property.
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

    ''' <summary>
    ''' Together with nrInscContr and codLotacaoContr, this narrows MontaSet and BuscaChave when
    ''' total set is off, and MontaSet orders its rows by it and nrInscContr.
    ''' </summary>
    Public Property tpInscContr() As Short
        Get
            tpInscContr = mtpInscContr
        End Get
        Set(ByVal Value As Short)
            mtpInscContr = Value
        End Set
    End Property

    Public Property nrInscContr() As String
        Get
            nrInscContr = mnrInscContr
        End Get
        Set(ByVal Value As String)
            mnrInscContr = Value
        End Set
    End Property

    Public Property vrDescCP() As Double
        Get
            vrDescCP = mvrDescCP
        End Get
        Set(ByVal Value As Double)
            mvrDescCP = Value
        End Set
    End Property


    ''' <summary>
    ''' Written only by Salva's insert; the update leaves the stored value unchanged.
    ''' VerifExistenciaRecAnterior reads it back from the newest exported row.
    ''' </summary>
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property



    '------------------------------------------------------------------------------
    ' PROPRIEDADE EXTRA
    ' Prop Externa->Interna   SÓ É PERMITIDO UM SET
    '------------------------------------------------------------------------------
    Public Property BDConexao() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection also switches total set on. A caller that wants the narrowed
            ' filters must therefore write TotalSet = False after BDConexao, not before.
            mTotalSet = True
        End Set

        Get
            BDConexao = mCnx
        End Get
    End Property

    ''' <summary>
    ''' 0 after a successful load, save or delete; 1 when MontaSet or LeProximo find no row; 2 for
    ''' any reported error.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Finds the newest exported row (Exportado S or E) for the current CodEmpresa and Competencia
    ''' in the environment held by gTipoAmbAtualeSocial. It returns True, with that row's
    ''' nrReciboRetorno in the parameter, only when the newest row is S. Example: an E row dated D2
    ''' and an S row dated D1, where D2 is later, sort D2 first, so the result is False with an
    ''' empty receipt even though an older S row exists.
    ''' </summary>
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean

        On Error GoTo ErrorHandler
        Dim mSQL As String

        ' On either of these early exits the function returns False without clearing
        ' pnrReciboRetorno, because the reset comes after them.
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", vbCritical, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", vbCritical, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If

        pnrReciboRetorno = ""
        VerifExistenciaRecAnterior = False

        mSQL = "SELECT * FROM ESO_S1270_CAD_TRAB_AVUL_NP"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND Competencia = %" & mCompetencia
        mSQL = mSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        mSQL = mSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        mSQL = mSQL & " AND nrReciboRetorno Is not Null"
        ' Type 1 adds nothing here. Every other type also excludes rows whose receipt equals the
        ' literal inside the marker, on top of the Is not Null test.
        If mTipoBanco = 1 Then
        Else
            mSQL = mSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' Descending order puts the latest generation first. Only that first row is inspected, so
        ' rows tied on date and hour are decided by the larger receipt.
        mSQL = mSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        Dim rsADO As ADODB.Recordset

        ' If translation fails, the error is reported with the translator's message and the
        ' generated text, and the function leaves through Sai still returning False.
        If oSql.CR_Traduz(mSQL, False) = True Then
            rsADO = mCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical, "Método: VerifExistenciaRecAnteerior", 0)
            GoTo Sai
        End If

        If rsADO.EOF Then
            'Nada a fazer
        Else
            ' A newest row marked E gives False even when older S rows exist, because no further
            ' rows are read.
            If rsADO.Fields("Exportado").Value = "S" Then
                pnrReciboRetorno = "" & rsADO.Fields("nrReciboRetorno").Value
                VerifExistenciaRecAnterior = True
            End If
        End If

Sai:

        FechaRecordset(rsADO)
        rsADO = Nothing

        Exit Function
        '-----------------------------------------------------------------------
ErrorHandler:

        ' An error after the reset returns False with the parameter left as it stood, and Resume
        ' Sai still releases the recordset.
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: VerifExistenciaRecAnteerior", 0)
        VerifExistenciaRecAnterior = False

        Resume Sai

    End Function



    '------------------------------------------------------------------------------
    ' PROPRIEDADE ESPECIAL: Total Set
    ' TRUE   -> No SET todos os dados sao transferidos ds -> objeto
    ' FALSE  -> No SET apenas as propridades da chave sao transferidos
    '------------------------------------------------------------------------------
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    '------------------------------------------------------------------------------
    ' PROPRIEDADE ESPECIAL: BDClasse
    ' Determina o tipo de Banco a ser usado: SQL / ORACLE / ACCESS
    '------------------------------------------------------------------------------
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    '------------------------------------------------------------------------------
    ' PROPRIEDADE ESPECIAL:OrdemSet
    ' Determina a ordem em que o Set é feito
    '------------------------------------------------------------------------------
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    '-------------------------------------------------------------------------------
    ' Metodo:    MontaSet
    ' Objetivo:  Montar o Set com todos os dados da tabela
    '-------------------------------------------------------------------------------
    Public Sub MontaSet()
        ' Runs the filtered SELECT into mDset and, if a row comes back, copies the first one into
        ' the properties through sMoveDados, which sets Retorno to 0. An empty result sets 1 and
        ' leaves the properties unchanged. Callers then loop with LeProximo while Retorno is 0.
        On Error GoTo ErrorHandler
        Dim mSQL As String

        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Closes any set left by an earlier MontaSet before the new query replaces it, so the
        ' object holds only one result set at a time.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        mSQL = "SELECT * FROM ESO_S1270_CAD_TRAB_AVUL_NP"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND Competencia = %" & mCompetencia
        ' The global flag restricts this one load to the current idEvento and is cleared once
        ' used. With an empty idEvento it is neither applied nor cleared, so it carries over to
        ' the next call.
        If gAbrirSomenteEvento = True Then
            If Me.midEvento <> "" Then
                mSQL = mSQL & " AND Idevento =$[" & Me.midEvento & "]"
                gAbrirSomenteEvento = False
            End If
        End If
        ' Example: with total set off and NroFilial 2, only rows of branch 2 that have the same
        ' contractor and lotação are returned.
        If mTotalSet = False Then
            mSQL = mSQL & " AND NroFilial = %" & mNroFilial
            mSQL = mSQL & " AND tpInscContr = %" & mtpInscContr
            mSQL = mSQL & " AND nrInscContr =$[" & mnrInscContr & "]"
            mSQL = mSQL & " AND codLotacaoContr =$[" & mcodLotacaoContr & "]"
        End If
        mSQL = mSQL & " ORDER BY tpInscContr, nrInscContr ASC"

        If oSql.CR_Traduz(mSQL, False) = True Then
            mDset = mCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' MontaSet never sets 0 itself; success is reported by sMoveDados after it copies the row.
        If mDset.EOF Then
            mRetorno = 1 ' não achou a linha
        Else
            sMoveDados()
        End If

        Exit Sub
        '-----------------------------------------------------------------------
ErrorHandler:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    '------------------------------------------------------------------------------
    ' Metodo:    BuscaChave
    ' Objetivo:  Buscar a chave da tabela para ver se uma linha ja existe na tabela
    '            utiliza  sempre todas as propriedades que formam a chave
    ' Parâmetros de entrada: Todos os valores que compuseram a chave:
    ' Parâmetros de saída:   Nenhum
    ' Retorno:   Verdadeiro -> ja existe uma linha com a chave buscada
    '            FALSO -> nao existe uma linha com a chave buscada
    '
    '------------------------------------------------------------------------------
    Public Function BuscaChave() As Boolean
        On Error GoTo ErrorHandler
        Dim mSQL As String

        ' Both flags are cleared first, so a failed or aborted search makes Salva refuse rather
        ' than act on an earlier search's answer.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        mSQL = "SELECT * FROM ESO_S1270_CAD_TRAB_AVUL_NP"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND Competencia = %" & mCompetencia
        ' NroFilial is always part of this match, unlike in MontaSet. With total set on,
        ' contractor and lotação are left out, so several rows may match, but the answer is still
        ' only found or not found.
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        If mTotalSet = False Then
            mSQL = mSQL & " AND tpInscContr = %" & mtpInscContr
            mSQL = mSQL & " AND nrInscContr =$[" & mnrInscContr & "]"
            mSQL = mSQL & " AND CodLotacaoContr =$[" & mcodLotacaoContr & "]"
        End If

        Dim rsADO As ADODB.Recordset

        If oSql.CR_Traduz(mSQL, False) = True Then
            rsADO = mCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
            GoTo Sai
        End If

        If rsADO.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only when the query ran; the translation-failure path jumps past this line and
        ' leaves mBuscaChave False.
        mBuscaChave = True

Sai:

        FechaRecordset(rsADO)
        rsADO = Nothing

        Exit Function
        '-----------------------------------------------------------------------
ErrorHandler:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Sai
    End Function

    '-----------------------------------------------------------------------
    ' Metodos: Salva
    '
    ' Objetivo: Salva os dados da classe no banco.
    '           Sempre verifica a existencia previa de uma copia
    '           Nao salva os relacionamentos - SQL fixo com referencias
    '
    ' Parâmetros de entrada: Modo      1-Novo   2-Altera
    ' Parâmetros de saída:   Nenhum
    '-----------------------------------------------------------------------
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Salva_Erro
        Dim mSQL As String

        ' Only a completed BuscaChave on this object allows saving. Salva does not clear the flags
        ' it left, so a second Salva without a new search reuses the same decision.
        If mBuscaChave = False Then
            oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        Dim mModoExec As Short

        ' No row with pModo 1 inserts; no row with any other mode reports error 45; an existing
        ' row with any mode other than 1 updates; an existing row with pModo 1 reports error 15.
        ' Example: BuscaChave found the row and Salva(2) is called, so mModoExec becomes 0 and the
        ' UPDATE is built.
        If mChaveExiste = False Then
            If pModo = 1 Then
                mModoExec = 1
            Else
                oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                mModoExec = 0
            Else
                oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If

Salva_Monta:
        If mModoExec = 1 Then
            mSQL = "INSERT INTO ESO_S1270_CAD_TRAB_AVUL_NP("
            mSQL = mSQL & "DataGeracao,"
            mSQL = mSQL & "HoraGeracao,"
            mSQL = mSQL & "CodEmpresa,"
            mSQL = mSQL & "Competencia,"
            mSQL = mSQL & "NroFilial,"
            mSQL = mSQL & "IndExportacao,"
            mSQL = mSQL & "Exportado,"
            mSQL = mSQL & "Evento,"
            mSQL = mSQL & "idEvento,"
            mSQL = mSQL & "indRetificacao,"
            mSQL = mSQL & "nrRecibo,"
            mSQL = mSQL & "indApuracao,"
            mSQL = mSQL & "perApuracao,"
            mSQL = mSQL & "tpAmb,"
            mSQL = mSQL & "procEmi,"
            mSQL = mSQL & "verProc,"
            mSQL = mSQL & "tpInscricao,"
            mSQL = mSQL & "nrInscricao,"
            mSQL = mSQL & "tpInscContr,"
            mSQL = mSQL & "nrInscContr,"
            mSQL = mSQL & "codLotacaoContr,"
            mSQL = mSQL & "vrBcCp00,"
            mSQL = mSQL & "vrBcCp15,"
            mSQL = mSQL & "vrBcCp20,"
            mSQL = mSQL & "vrBcCp25,"
            mSQL = mSQL & "vrBcCp13,"
            mSQL = mSQL & "vrBcFgts,"
            mSQL = mSQL & "vrDescCP,"
            mSQL = mSQL & "nrReciboRetorno)"
            mSQL = mSQL & " VALUES ("

            ' A blank generation date, which sMoveDados stores for a Null column, is written as
            ' NULL instead of an @ value.
            If Trim(mDataGeracao) = "" Then
                mSQL = mSQL & "NULL,"
            Else
                mSQL = mSQL & "@" & mDataGeracao & ","
            End If
            mSQL = mSQL & "$[" & mHoraGeracao & "],"
            mSQL = mSQL & "$[" & mCodEmpresa & "],"
            mSQL = mSQL & "%" & mCompetencia & ","
            mSQL = mSQL & "%" & mNroFilial & ","
            mSQL = mSQL & "$[" & mIndExportacao & "],"
            mSQL = mSQL & "$[" & mExportado & "],"
            mSQL = mSQL & "$[" & mEvento & "],"
            mSQL = mSQL & "$[" & midEvento & "],"
            mSQL = mSQL & "%" & mindRetificacao & ","
            mSQL = mSQL & "$[" & mnrRecibo & "],"
            mSQL = mSQL & "%" & mindApuracao & ","
            mSQL = mSQL & "$[" & mperApuracao & "],"
            mSQL = mSQL & "%" & mtpAmb & ","
            mSQL = mSQL & "%" & mprocEmi & ","
            mSQL = mSQL & "$[" & mverProc & "],"
            mSQL = mSQL & "%" & mtpInscricao & ","
            mSQL = mSQL & "$[" & mnrInscricao & "],"
            mSQL = mSQL & "%" & mtpInscContr & ","
            mSQL = mSQL & "$[" & mnrInscContr & "],"
            mSQL = mSQL & "$[" & mcodLotacaoContr & "],"
            ' The value list must stay in the same order as the column list above, so adding a
            ' column means adding it in both places.
            mSQL = mSQL & "#" & mvrBcCp00 & ","
            mSQL = mSQL & "#" & mvrBcCp15 & ","
            mSQL = mSQL & "#" & mvrBcCp20 & ","
            mSQL = mSQL & "#" & mvrBcCp25 & ","
            mSQL = mSQL & "#" & mvrBcCp13 & ","
            mSQL = mSQL & "#" & mvrBcFgts & ","
            mSQL = mSQL & "#" & mvrDescCP & ","
            mSQL = mSQL & "$[" & Me.mnrReciboRetorno & "])"

        Else
            ' The update rewrites only the two export columns, indRetificacao and nrRecibo; all
            ' other stored columns keep their values. Its WHERE clause uses five columns, so every
            ' row sharing them is updated, whatever its contractor or lotação.
            mSQL = "UPDATE ESO_S1270_CAD_TRAB_AVUL_NP SET "
            mSQL = mSQL & "IndExportacao =$[" & mIndExportacao & "],"
            mSQL = mSQL & "Exportado =$[" & mExportado & "],"
            mSQL = mSQL & "indRetificacao = %" & mindRetificacao & ","
            mSQL = mSQL & "nrRecibo =$[" & mnrRecibo & "]"
            mSQL = mSQL & " WHERE "
            mSQL = mSQL & " DataGeracao = @" & mDataGeracao
            mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            mSQL = mSQL & " AND Competencia = %" & mCompetencia
            mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        End If


        If oSql.CR_Traduz(mSQL, False) = True Then
            mCnx.Execute(oSql.CR_SQLGerado)
        Else
            oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If

        mRetorno = 0 ' OK

Salva_Saida:
        Exit Sub
Salva_Erro:
        ' When the error routine returns 4, control resumes at Salva_Monta, so the statement is
        ' rebuilt from the current fields and run again. Any other return ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = 4 Then
            Resume Salva_Monta
        End If
        mRetorno = 2
        Resume Salva_Saida


    End Sub

    '-----------------------------------------------------------------------
    ' Metodo:  MoveDados
    ' Função:  Move os dados de mDSET para as propriedades
    ' Entrada: um set pode já estar pré armazenado em outras operações (Collection)
    '-----------------------------------------------------------------------
    Private Sub sMoveDados()
        ' Copies the current row of mDset into every field, turning Null into an empty string for
        ' text and date fields and into zero for numeric ones. Retorno becomes 0 only after the
        ' last column. An error part way through, such as a missing column or a value too large
        ' for a Short field, leaves the earlier fields updated and sets 2.
        On Error GoTo ErrorHandler

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) = True Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) = True Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) = True Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) = True Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) = True Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) = True Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) = True Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) = True Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) = True Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("indRetificacao").Value) = True Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrRecibo").Value) = True Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indApuracao").Value) = True Then
            mindApuracao = 0
        Else
            mindApuracao = mDset.Fields("indApuracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("perApuracao").Value) = True Then
            mperApuracao = ""
        Else
            mperApuracao = mDset.Fields("perApuracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) = True Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) = True Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) = True Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) = True Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) = True Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscContr").Value) = True Then
            mtpInscContr = 0
        Else
            mtpInscContr = mDset.Fields("tpInscContr").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscContr").Value) = True Then
            mnrInscContr = ""
        Else
            mnrInscContr = mDset.Fields("nrInscContr").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("codLotacaoContr").Value) = True Then
            mcodLotacaoContr = ""
        Else
            mcodLotacaoContr = mDset.Fields("codLotacaoContr").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vrBcCp00").Value) = True Then
            mvrBcCp00 = 0#
        Else
            ' Double columns pass through oLib.CR_fFormataValor before the conversion to Double.
            mvrBcCp00 = CType(oLib.CR_fFormataValor(mDset.Fields("vrBcCp00").Value), Double)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vrBcCp15").Value) = True Then
            mvrBcCp15 = 0#
        Else
            mvrBcCp15 = CType(oLib.CR_fFormataValor(mDset.Fields("vrBcCp15").Value), Double)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vrBcCp20").Value) = True Then
            mvrBcCp20 = 0#
        Else
            mvrBcCp20 = CType(oLib.CR_fFormataValor(mDset.Fields("vrBcCp20").Value), Double)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vrBcCp25").Value) = True Then
            mvrBcCp25 = 0#
        Else
            mvrBcCp25 = CType(oLib.CR_fFormataValor(mDset.Fields("vrBcCp25").Value), Double)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vrBcCp13").Value) = True Then
            mvrBcCp13 = 0#
        Else
            mvrBcCp13 = CType(oLib.CR_fFormataValor(mDset.Fields("vrBcCp13").Value), Double)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vrBcFgts").Value) = True Then
            mvrBcFgts = 0#
        Else
            mvrBcFgts = CType(oLib.CR_fFormataValor(mDset.Fields("vrBcFgts").Value), Double)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vrDescCP").Value) = True Then
            mvrDescCP = 0#
        Else
            mvrDescCP = CType(oLib.CR_fFormataValor(mDset.Fields("vrDescCP").Value), Double)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) = True Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If
        mRetorno = 0

        Exit Sub

ErrorHandler:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
    End Sub


    '-----------------------------------------------------------------------
    ' Metodo:  Exclui
    ' Função:  Exclui um registro
    ' Entrada: -
    ' Saída:  mRetorno: 0-OK, 2-erro
    '-----------------------------------------------------------------------
    Public Sub Exclui()
        ' Deletes by the same five columns that Salva's update uses, but only rows whose Exportado
        ' is Null or is neither S nor E. Example: a matching row with Exportado S stays in the
        ' table and Retorno is still 0, since the number of affected rows is not checked.
        On Error GoTo ErrorHandler

        Dim mSQL As String

        mSQL = "DELETE FROM ESO_S1270_CAD_TRAB_AVUL_NP"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND Competencia = %" & mCompetencia
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        If oSql.CR_Traduz(mSQL, False) = True Then
            mCnx.Execute(oSql.CR_SQLGerado)
        Else
            oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        mRetorno = 0 'Ok

        Exit Sub
        '-----------------------------------------------------------------------
ErrorHandler:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    '-------------------------------------------------------------------------------
    ' Metodo:    LeProximo
    ' Objetivo:  Determina o proximo elemento do set após um Montaset
    '-------------------------------------------------------------------------------
    Public Sub LeProximo()
        ' An error raised here, for example by MoveNext, is skipped and the EOF test still runs. A
        ' call before any MontaSet gives Retorno 1.
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1 'fim da lista
            Else
                sMoveDados()
            End If
        End If
    End Sub



    Private Sub Class_Initialize_VB6()
        'Inicializacao da Classe
    End Sub

    ''' <summary>
    ''' Closes the recordset this object opened. The connection reference is only dropped, because
    ''' it came from the caller and is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub
    '
    ' VRCAST: PROPS_EXTRAS
    '
    '
    ' VRCAST: FUNCOES_PRIVADAS
    '
    '
    ' Class de Inicialização
    ' Inicializa propriedades com valores default
    Public Sub New()
        MyBase.New()

        ' The -1 set below is the unset marker the query methods test. Numeric fields stay zero
        ' and mDataGeracao stays Nothing until they are set or loaded.
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1 ' não inicializado

        'Valores padrão das variáveis
        'VRCAST_CLASS_INITIALIZE_ANT


        'C «_EnumProps_Start»Classe De Inicializacao
        mHoraGeracao = ""
        mCodEmpresa = ""
        mIndExportacao = "" 'PODE_NULL
        mExportado = "" 'PODE_NULL
        mEvento = ""
        midEvento = ""
        mnrRecibo = ""  'PODE_NULL   'DESNORMAL
        mperApuracao = "" 'PODE_NULL    'FIXO_PRIVATE
        mverProc = ""  'PODE_NULL    '__PRIVATE
        mnrInscricao = ""  'PODE_NULL
        mnrInscContr = "" 'PODE_NULL
        mcodLotacaoContr = ""  'PODE_NULL
        mnrReciboRetorno = "" 'PODE_NULL

        'Valores padrão das variáveis
        'VRCAST_CLASS_INITIALIZE

        Class_Initialize_VB6()

    End Sub

    '------------------------------------------------------------------------------
    ' DESTRUIDORA DA CLASSE
    '------------------------------------------------------------------------------
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Runs the same cleanup as termination. The disposing flag is not examined, so a repeated
        ' call simply repeats the cleanup, with errors ignored.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub


End Class
