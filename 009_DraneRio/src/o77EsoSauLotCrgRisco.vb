' Maps rows of ESO_SAU_LOT_CARGO_RISCO onto private fields exposed through properties, and reads,
' inserts, updates and deletes those rows over an ADO connection that the caller supplies. A row
' is keyed by company, environment code, risk group and risk code. The caller assigns BDConexao
' and BDClasse first. MontaSet then queries the table joined to SAU_CAD_RISCO and loads the first
' row through sMoveDados, and LeProximo walks the remaining rows. To write, the caller fills the
' properties, calls BuscaChave or BuscaChaveAmb so that the existence flags are set, and then
' calls Salva, whose mode must match whether the key exists. Every SQL text is built in a
' placeholder notation and translated by oSQL.CR_Traduz before it runs, and Retorno holds the
' outcome: 0 for success, 1 for no row, 2 for an error.
Imports VBLibrary

Friend Class o77EsoSauLotCrgRisco
    Implements IDisposable

    Private Const ctObj As String = "o77EsoSauLotCrgRisco"

    ''' <summary>
    ''' True when the last BuscaChave or BuscaChaveAmb found at least one matching row. Salva uses
    ''' it to choose between INSERT and UPDATE and to reject a mode that does not fit.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Set only when a key lookup ran through to its end. Salva refuses to run with error 1024
    ''' while it is False, so a lookup must come before every save. A failed SQL translation or a
    ''' runtime error during the lookup leaves it False.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection supplied through BDConexao, on which every query and command runs. MontaSet,
    ''' BuscaChave and BuscaChaveAmb stop with error 1002 while it is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo. sMoveDados copies its current row
    ''' into the fields below.
    ''' </summary>
    Private mDSet As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Result of the last MontaSet, LeProximo, Salva or Exclui: 0 means success, 1 means no row or
    ''' end of the set, 2 means an error or a refused call.
    ''' </summary>
    Private mRetorno As Short

    ''' <summary>
    ''' When True, MontaSet returns every risk row of the environment, ordered by environment and
    ''' factor code. When False, it narrows the query to the current risk group and risk. The
    ''' BDConexao setter turns this on, so TotalSet must be written after the connection to get a
    ''' single-risk query.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Stays -1 until BDClasse is written. MontaSet and both key lookups refuse to run, with error
    ''' 1020, while it is still -1.
    ''' </summary>
    Private mTipoBanco As Short = -1

    ''' <summary>
    ''' Key and detail values of the current row. Property setters or sMoveDados fill them, and
    ''' every SQL builder in the class reads them directly.
    ''' </summary>
    Private memrCodEmpresa As String = ""
    Private memrNroFilial As Short
    Private memrCodLotacao As String = ""
    Private memrCodCargo As String = ""
    Private memrCodAmbiente As String = ""
    Private memrLocalAmbiente As Short
    Private memrDescrAmbiente0 As String = ""
    Private memrDescrAmbiente1 As String = ""
    Private memrDescrAmbiente2 As String = ""
    Private memrDescrAmbiente3 As String = ""
    Private memrTpInscr As Short
    Private memrNrInscr As String = ""
    Private memrCodGrupoRisco As Short
    Private memrCodRisco As Short
    ''' <summary>
    ''' Holds either a value read from the database or an empty string when the column was NULL.
    ''' Being an Object, it accepts whatever a caller assigns, and Salva decides between a date and
    ''' NULL when writing.
    ''' </summary>
    Private memrDataRegistro As Object
    Private memrCodFtRiscoAmb As String = ""
    Private memrUtilizaEPC As Short
    Private memrCodFtRiscoInsPer As String = ""
    Private memrCodFtRiscoApEsp As String = ""
    Private memrDataEliminacaoRisco As Object

    ''' <summary>
    ''' Registration date captured by BuscaChave from the existing row. Salva's UPDATE compares it
    ''' with the new value so that the earlier of the two is written.
    ''' </summary>
    Private mHemrDataRegistro As Object
    ''' <summary>
    ''' Elimination date consulted by Salva's UPDATE. BuscaChave resets it to an empty string at the
    ''' start of each lookup.
    ''' </summary>
    Private mHemrDataEliminacaoRisco As Object

    ''' <summary>
    ''' Denomination copied from SAU_CAD_RISCO by sMoveDados. It is only filled after MontaSet,
    ''' because the key lookups read ESO_SAU_LOT_CARGO_RISCO alone.
    ''' </summary>
    Private msrsDenominacaoRisco As String = ""
    Private memrIntConc As String = ""
    Private memrTecMedicao As String = ""
    Private memrUtilizaEPI As Short

    ''' <summary>
    ''' sMoveDados reads these Orig fields from the row, and the INSERT writes them out. The UPDATE
    ''' fills the matching columns from the current key values instead.
    ''' </summary>
    Private memrCodEmpresaOrig As String = ""
    Private memrNroFilialOrig As Short
    Private memrCodLotacaoOrig As String = ""
    Private memrCodCargoOrig As String = ""
    Private memrCodGrupoRiscoOrig As Short
    Private memrCodRiscoOrig As Short
    Private memrDataRegistroOrig As Object
    ''' <summary>
    ''' Loaded from the srsCodAgenteInsPerPen column of SAU_CAD_RISCO, not from a column whose name
    ''' matches the field.
    ''' </summary>
    Private msrsGrandezaMedRisco As String = ""
    Private memrDescrAmbiente4 As String = ""
    Private memrDescrAmbiente5 As String = ""
    Private memrDescrAmbiente6 As String = ""
    Private memrDescrAmbiente7 As String = ""
    Private memrDescrAmbiente8 As String = ""
    Private memrDescrAmbiente9 As String = ""
    Private memrDescrAmbiente10 As String = ""
    Private memrDescrAmbiente11 As String = ""
    Private memrDescrAmbiente12 As String = ""
    Private memrDescrAmbiente13 As String = ""
    Private memrDescrAmbiente14 As String = ""
    Private memrDescrAmbiente15 As String = ""
    Private memrDescrAmbiente16 As String = ""
    Private memrDescrAmbiente17 As String = ""
    Private memrDescrAmbiente18 As String = ""
    Private memrDescrAmbiente19 As String = ""
    Private memrDescrAmbiente20 As String = ""
    Private memrDescrAmbiente21 As String = ""
    Private memrDescrAmbiente22 As String = ""
    Private memrDescrAmbiente23 As String = ""
    Private memrHierarquiaMedProtColetiva As Short
    ''' <summary>
    ''' Evaluation type and unit come from SAU_CAD_RISCO through the join in MontaSet. They are
    ''' never written back, which is why their properties are read-only.
    ''' </summary>
    Private memrTpAval As Short
    Private memrUnMed As Short
    Private memrInsalubridade As Short
    Private memrPericulosidade As Short
    Private memrAposentEsp As Short
    ''' <summary>
    ''' Written with the # marker in Salva. A NULL column is read back as 0.
    ''' </summary>
    Private memrGerLimiteTolerancia As Double
    Private memrcodLotacaoAmbiente As String = ""
    Private memrIntConcVlrDbl As Double
    Private memrEficaciaEpc As String = ""

    ''' <summary>
    ''' Text form of the concentration. IntConcVlrDbl holds a numeric form, and Salva writes both
    ''' into separate columns with no conversion between them.
    ''' </summary>
    Public Property IntConc() As String
        Get
            IntConc = memrIntConc
        End Get
        Set(ByVal vNewValue As String)
            memrIntConc = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Filled only by sMoveDados from srsDenominacao, so it is empty until MontaSet or LeProximo
    ''' has loaded a row.
    ''' </summary>
    Public ReadOnly Property DenominacaoRisco() As String
        Get
            DenominacaoRisco = msrsDenominacaoRisco
        End Get
    End Property

    ''' <summary>
    ''' Exposes the srsCodAgenteInsPerPen value of the catalogue row joined in MontaSet. It is empty
    ''' when that column is NULL.
    ''' </summary>
    Public ReadOnly Property GrandezaMedRisco() As String
        Get
            GrandezaMedRisco = msrsGrandezaMedRisco
        End Get
    End Property
    ''' <summary>
    ''' First key column. Every query, the UPDATE filter and Exclui use it, so it must be set before
    ''' any database call.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = memrCodEmpresa
        End Get
        Set(ByVal vNewValue As String)
            memrCodEmpresa = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Written by both INSERT and UPDATE. The UPDATE also copies it into emrNroFilialOrig.
    ''' </summary>
    Public Property NroFilial() As Short
        Get
            NroFilial = memrNroFilial
        End Get
        Set(ByVal vNewValue As Short)
            memrNroFilial = vNewValue
        End Set
    End Property

    Public Property CodLotacao() As String
        Get
            CodLotacao = memrCodLotacao
        End Get
        Set(ByVal vNewValue As String)
            memrCodLotacao = vNewValue
        End Set
    End Property

    Public Property CodCargo() As String
        Get
            CodCargo = memrCodCargo
        End Get
        Set(ByVal vNewValue As String)
            memrCodCargo = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Key column used by MontaSet, both lookups and the UPDATE filter. sMoveDados overwrites it
    ''' with the value from each row read, so after a walk it holds the last row's environment.
    ''' </summary>
    Public Property CodAmbiente() As String
        Get
            CodAmbiente = memrCodAmbiente
        End Get
        Set(ByVal vNewValue As String)
            memrCodAmbiente = vNewValue
        End Set
    End Property

    Public Property LocalAmbiente() As Short
        Get
            LocalAmbiente = memrLocalAmbiente
        End Get
        Set(ByVal vNewValue As Short)
            memrLocalAmbiente = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' One of twenty-four description slots, numbered 0 to 23. Each maps to its own column and is
    ''' sent inside $[ ] on every insert and update, even when empty.
    ''' </summary>
    Public Property DescrAmbiente0() As String
        Get
            DescrAmbiente0 = memrDescrAmbiente0
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente0 = vNewValue
        End Set
    End Property

    Public Property DescrAmbiente4() As String
        Get
            DescrAmbiente4 = memrDescrAmbiente4
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente4 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente5() As String
        Get
            DescrAmbiente5 = memrDescrAmbiente5
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente5 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente6() As String
        Get
            DescrAmbiente6 = memrDescrAmbiente6
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente6 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente7() As String
        Get
            DescrAmbiente7 = memrDescrAmbiente7
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente7 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente8() As String
        Get
            DescrAmbiente8 = memrDescrAmbiente8
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente8 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente9() As String
        Get
            DescrAmbiente9 = memrDescrAmbiente9
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente9 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente10() As String
        Get
            DescrAmbiente10 = memrDescrAmbiente10
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente10 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente11() As String
        Get
            DescrAmbiente11 = memrDescrAmbiente11
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente11 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente12() As String
        Get
            DescrAmbiente12 = memrDescrAmbiente12
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente12 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente13() As String
        Get
            DescrAmbiente13 = memrDescrAmbiente13
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente13 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente14() As String
        Get
            DescrAmbiente14 = memrDescrAmbiente14
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente14 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente15() As String
        Get
            DescrAmbiente15 = memrDescrAmbiente15
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente15 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente16() As String
        Get
            DescrAmbiente16 = memrDescrAmbiente16
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente16 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente17() As String
        Get
            DescrAmbiente17 = memrDescrAmbiente17
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente17 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente18() As String
        Get
            DescrAmbiente18 = memrDescrAmbiente18
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente18 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente19() As String
        Get
            DescrAmbiente19 = memrDescrAmbiente19
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente19 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente20() As String
        Get
            DescrAmbiente20 = memrDescrAmbiente20
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente20 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente21() As String
        Get
            DescrAmbiente21 = memrDescrAmbiente21
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente21 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente22() As String
        Get
            DescrAmbiente22 = memrDescrAmbiente22
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente22 = vNewValue
        End Set
    End Property


    Public Property DescrAmbiente23() As String
        Get
            DescrAmbiente23 = memrDescrAmbiente23
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente23 = vNewValue
        End Set
    End Property

    Public Property DescrAmbiente1() As String
        Get
            DescrAmbiente1 = memrDescrAmbiente1
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente1 = vNewValue
        End Set
    End Property

    Public Property DescrAmbiente2() As String
        Get
            DescrAmbiente2 = memrDescrAmbiente2
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente2 = vNewValue
        End Set
    End Property

    Public Property DescrAmbiente3() As String
        Get
            DescrAmbiente3 = memrDescrAmbiente3
        End Get
        Set(ByVal vNewValue As String)
            memrDescrAmbiente3 = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Short inscription type. It is read back as 0 when NULL and written with the % marker.
    ''' </summary>
    Public Property TpInscr() As Short
        Get
            TpInscr = memrTpInscr
        End Get
        Set(ByVal vNewValue As Short)
            memrTpInscr = vNewValue
        End Set
    End Property

    Public Property NrInscr() As String
        Get
            NrInscr = memrNrInscr
        End Get
        Set(ByVal vNewValue As String)
            memrNrInscr = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Together with CodRisco it completes the four-part key. MontaSet filters on it only when
    ''' mTotalSet is False, and the UPDATE uses it in the WHERE clause, never in SET.
    ''' </summary>
    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = memrCodGrupoRisco
        End Get
        Set(ByVal vNewValue As Short)
            memrCodGrupoRisco = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' These Short flags are read back as 0 when their column is NULL, and Salva writes them with
    ''' the % marker.
    ''' </summary>
    Public Property Insalubridade() As Short
        Get
            Insalubridade = memrInsalubridade
        End Get
        Set(ByVal vNewValue As Short)
            memrInsalubridade = vNewValue
        End Set
    End Property

    Public Property Periculosidade() As Short
        Get
            Periculosidade = memrPericulosidade
        End Get
        Set(ByVal vNewValue As Short)
            memrPericulosidade = vNewValue
        End Set
    End Property

    Public Property AposentEsp() As Short
        Get
            AposentEsp = memrAposentEsp
        End Get
        Set(ByVal vNewValue As Short)
            memrAposentEsp = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Double value read back as 0.0 when NULL and written with the # marker on both insert and
    ''' update.
    ''' </summary>
    Public Property GerLimiteTolerancia() As Double
        Get
            GerLimiteTolerancia = memrGerLimiteTolerancia
        End Get
        Set(ByVal vNewValue As Double)
            memrGerLimiteTolerancia = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The lower-case c matches the column name emrcodLotacaoAmbiente used in the SQL and in
    ''' sMoveDados.
    ''' </summary>
    Public Property codLotacaoAmbiente() As String
        Get
            codLotacaoAmbiente = memrcodLotacaoAmbiente
        End Get
        Set(ByVal vNewValue As String)
            memrcodLotacaoAmbiente = vNewValue
        End Set

    End Property

    Public Property eficaciaEpc() As String
        Get
            eficaciaEpc = memrEficaciaEpc
        End Get
        Set(ByVal vNewValue As String)
            memrEficaciaEpc = vNewValue
        End Set
    End Property

    Public Property IntConcVlrDbl() As Double
        Get
            IntConcVlrDbl = Me.memrIntConcVlrDbl
        End Get
        Set(ByVal vNewValue As Double)
            Me.memrIntConcVlrDbl = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' Last key part. MontaSet, BuscaChave and the UPDATE filter use it, and the UPDATE also copies
    ''' it into emrCodRiscoOrig.
    ''' </summary>
    Public Property CodRisco() As Short
        Get
            CodRisco = memrCodRisco
        End Get
        Set(ByVal vNewValue As Short)
            memrCodRisco = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' TpAval and UnMed are filled by sMoveDados from srsTpAval and srsUnMed, so they stay 0 until
    ''' a joined row is loaded.
    ''' </summary>
    Public ReadOnly Property TpAval() As Short
        Get
            TpAval = Me.memrTpAval
        End Get
    End Property

    Public ReadOnly Property UnMed() As Short
        Get
            UnMed = Me.memrUnMed
        End Get
    End Property


    ''' <summary>
    ''' On UPDATE, Salva treats anything IsDate6 rejects as NULL. Salva may also replace this value
    ''' with the earlier stored date before writing it.
    ''' </summary>
    Public Property DataRegistro() As Object
        Get
            DataRegistro = memrDataRegistro
        End Get
        Set(ByVal vNewValue As Object)
            memrDataRegistro = vNewValue
        End Set
    End Property

    Public Property CodFtRiscoAmb() As String
        Get
            CodFtRiscoAmb = memrCodFtRiscoAmb
        End Get
        Set(ByVal vNewValue As String)
            memrCodFtRiscoAmb = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Short flag written with the % marker and read back as 0 when NULL.
    ''' </summary>
    Public Property UtilizaEPC() As Short
        Get
            UtilizaEPC = memrUtilizaEPC
        End Get
        Set(ByVal vNewValue As Short)
            memrUtilizaEPC = vNewValue
        End Set
    End Property

    Public Property HierarquiaMedProtColetiva() As Short
        Get
            HierarquiaMedProtColetiva = memrHierarquiaMedProtColetiva
        End Get
        Set(ByVal vNewValue As Short)
            memrHierarquiaMedProtColetiva = vNewValue
        End Set
    End Property


    Public Property CodFtRiscoInsPer() As String
        Get
            CodFtRiscoInsPer = memrCodFtRiscoInsPer
        End Get
        Set(ByVal vNewValue As String)
            memrCodFtRiscoInsPer = vNewValue
        End Set
    End Property

    Public Property CodFtRiscoApEsp() As String
        Get
            CodFtRiscoApEsp = memrCodFtRiscoApEsp
        End Get
        Set(ByVal vNewValue As String)
            memrCodFtRiscoApEsp = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' On UPDATE, Salva may replace this value with the stored elimination date, either when this
    ''' one is not a date or when the stored one is later.
    ''' </summary>
    Public Property DataEliminacaoRisco() As Object
        Get
            DataEliminacaoRisco = memrDataEliminacaoRisco
        End Get
        Set(ByVal vNewValue As Object)
            memrDataEliminacaoRisco = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Assigning a connection also sets mTotalSet to True. The next MontaSet therefore lists the
    ''' whole environment unless TotalSet is written False afterwards.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal vNewValue As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = vNewValue
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' 0 on success, 1 when no row is available, 2 after a refused call or an error. It is not
    ''' reset at the start of every method, so read it right after the call it reports on.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Write this after BDConexao. The connection setter overwrites the flag with True.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal vNewValue As Boolean)
            mTotalSet = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Any value other than -1 satisfies the database-type checks in MontaSet and the lookups.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal vNewValue As Short)
            mTipoBanco = vNewValue
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal vNewValue As Short)
            mOrdemSet = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Opens mDSet with the risk rows of the current company and environment, joined to their
    ''' SAU_CAD_RISCO entry, and loads the first row into the fields. pEmpExMed is matched against
    ''' srsCodEmpresa in the catalogue and can differ from CodEmpresa. Retorno ends as 1 when
    ''' nothing matches and 2 on a missing prerequisite, translation failure or runtime error.
    ''' Otherwise it takes the value sMoveDados leaves.
    ''' </summary>
    Public Sub MontaSet(ByVal pEmpExMed As String)

        On Error GoTo L0

        Dim sSQL As String

        ' Both prerequisite checks run before the old recordset is touched. A refused call leaves
        ' the previous set and fields as they were.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2 : Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2 : Exit Sub
        End If

        ' Any previous set is closed and replaced, so MontaSet restarts the walk done by
        ' LeProximo.
        FechaRecordset(mDSet)
        mDSet = Nothing
        mDSet = New ADODB.Recordset

        ' The comma join is restricted below by equal group and risk codes, so each result row
        ' carries its catalogue columns. In the notation CR_Traduz translates, $[ ] wraps text
        ' values and % precedes numbers.
        sSQL = "SELECT * FROM ESO_SAU_LOT_CARGO_RISCO, SAU_CAD_RISCO"
        sSQL = sSQL & " WHERE "

        sSQL = sSQL & " emrCodEmpresa =$[" & memrCodEmpresa & "]"
        sSQL = sSQL & " AND srsCodEmpresa = $[" & pEmpExMed & "]"

        sSQL = sSQL & " AND srsCodGrupoRisco =  emrCodGrupoRisco"
        sSQL = sSQL & " AND srsCodRisco =  emrCodRisco"

        sSQL = sSQL & " AND emrCodAmbiente =$[" & memrCodAmbiente & "]"

        ' Example: with mTotalSet False, group 3 and risk 7, the filter adds emrCodGrupoRisco = %3
        ' AND emrCodRisco = %7. With mTotalSet True these conditions are left out and the ORDER BY
        ' is appended instead.
        If Not mTotalSet Then
            sSQL = sSQL & " AND emrCodGrupoRisco = %" & memrCodGrupoRisco
            sSQL = sSQL & " AND emrCodRisco = %" & memrCodRisco
        Else
            sSQL = sSQL & " ORDER BY emrCodAmbiente, emrCodFtRiscoAmb ASC"
        End If

        ' CR_Traduz reports success as a Boolean and leaves the translated statement in
        ' CR_SQLGerado, which is the text that runs. On failure, its message and the generated
        ' text are passed to the error display.
        If Not oSQL.CR_Traduz(sSQL, False) Then
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2 : Exit Sub
        End If
        mDSet = mCnx.Execute(oSQL.CR_SQLGerado, , 0)

        ' On an empty result, Retorno is set to 1 and the fields keep their previous values.
        If mDSet.EOF Then mRetorno = 1 : Exit Sub

        ' sMoveDados sets Retorno to 0, or to 2 if a column cannot be read or converted.
        Call sMoveDados()

        Exit Sub
' Runtime errors anywhere above, including in Execute, end here with Retorno 2. mDSet may then
' hold a fresh, unopened recordset.
L0:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Checks whether a row with the full key (company, environment, risk group, risk) exists and
    ''' sets mChaveExiste to match. It also marks mBuscaChave so that Salva may run. It returns True
    ''' only when a row was found. A translation failure or runtime error returns False and leaves
    ''' mBuscaChave False.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo L2
        Dim rsTMP As ADODB.Recordset
        Dim sSQL As String
        mBuscaChave = False
        BuscaChave = False

        ' An early exit here skips the L1 cleanup, which is harmless because no recordset has been
        ' opened yet.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' Both stored dates are cleared first, so values from an earlier lookup cannot leak into
        ' the next UPDATE.
        mHemrDataRegistro = ""
        mHemrDataEliminacaoRisco = ""

        sSQL = "SELECT * FROM ESO_SAU_LOT_CARGO_RISCO"
        sSQL = sSQL & " WHERE "

        sSQL = sSQL & " emrCodEmpresa =$[" & memrCodEmpresa & "]"

        sSQL = sSQL & " AND emrCodAmbiente =$[" & memrCodAmbiente & "]"

        sSQL = sSQL & " AND emrCodGrupoRisco = %" & memrCodGrupoRisco
        sSQL = sSQL & " AND emrCodRisco = %" & memrCodRisco


        If Not oSQL.CR_Traduz(sSQL, False) Then
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            GoTo L1
        End If
        ' The result is used only to test for a row and read one date, so a temporary recordset is
        ' used and mDSet stays untouched.
        rsTMP = mCnx.Execute(oSQL.CR_SQLGerado, , 0)

        If rsTMP.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
            ' Captures the stored registration date so that Salva's UPDATE can keep the earlier of
            ' the stored and new dates.
            If Not VB6VariantMethods.IsNull6(rsTMP.Fields("emrDataRegistro").Value) Then mHemrDataRegistro = rsTMP.Fields("emrDataRegistro").Value
        End If

        mBuscaChave = True
' Shared exit, reached after success, after a translation failure through GoTo, and after a
' runtime error through Resume. FechaRecordset is called on the temporary recordset on each path
' that got past the checks.
L1:
        FechaRecordset(rsTMP)
        rsTMP = Nothing
        Exit Function
' Runtime errors are reported, the lookup is marked incomplete and control resumes at L1 for
' cleanup.
L2:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume L1
    End Function

    ''' <summary>
    ''' Works like BuscaChave but matches only company and environment, so it reports whether the
    ''' environment has any risk rows at all. It sets the same mChaveExiste and mBuscaChave flags,
    ''' so a following Salva treats the key as existing when any risk of the environment exists. It
    ''' does not touch the stored dates, and its error messages carry the BuscaChave label.
    ''' </summary>
    Public Function BuscaChaveAmb() As Boolean

        On Error GoTo L2
        Dim rsTMP As ADODB.Recordset
        Dim sSQL As String
        mBuscaChave = False
        BuscaChaveAmb = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        sSQL = "SELECT * FROM ESO_SAU_LOT_CARGO_RISCO"
        sSQL = sSQL & " WHERE "

        sSQL = sSQL & " emrCodEmpresa =$[" & memrCodEmpresa & "]"

        sSQL = sSQL & " AND emrCodAmbiente =$[" & memrCodAmbiente & "]"


        If Not oSQL.CR_Traduz(sSQL, False) Then
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            GoTo L1
        End If
        rsTMP = mCnx.Execute(oSQL.CR_SQLGerado, , 0)

        ' The outcome depends only on whether the first fetch is at EOF. No field of the found row
        ' is read.
        If rsTMP.EOF Then
            mChaveExiste = False
            BuscaChaveAmb = False
        Else
            mChaveExiste = True
            BuscaChaveAmb = True
        End If

        mBuscaChave = True
' Shared exit for success, translation failure and runtime errors. The recordset reference is
' released here.
L1:
        rsTMP = Nothing
        Exit Function
L2:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChaveAmb = False
        Resume L1
    End Function

    ''' <summary>
    ''' Writes the current field values: pModo 1 inserts a new row, and any other value updates the
    ''' row with the same key. A preceding BuscaChave or BuscaChaveAmb is required. Key absent with
    ''' mode 1 inserts; absent with another mode fails with error 45; present with mode 1 fails with
    ''' error 15; present with another mode updates. Retorno ends as 0 after execution and 2 on any
    ''' refusal or failure.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo L3
        Dim sSQL As String
        Dim nTipoSQL As Short

        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2 : Exit Sub
        End If

        If Not mChaveExiste Then
            If pModo = 1 Then
                nTipoSQL = 1
            Else
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2 : Exit Sub
            End If
        Else
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2 : Exit Sub
            Else
                nTipoSQL = 0
            End If
        End If
' Retry point. The error handler resumes here when the error display returns 4, which rebuilds the
' statement and executes it again.
L1:
        ' The column list and the VALUES list must stay in the same order. Each value uses the
        ' marker for its type: $[ ] for text, % for Short, @ for dates, # for Double.
        If nTipoSQL = 1 Then 'INCLUI
            sSQL = "INSERT INTO ESO_SAU_LOT_CARGO_RISCO("
            sSQL = sSQL & "emrCodEmpresa,"
            sSQL = sSQL & "emrNroFilial,"
            sSQL = sSQL & "emrCodLotacao,"
            sSQL = sSQL & "emrCodCargo,"
            sSQL = sSQL & "emrCodAmbiente,"
            sSQL = sSQL & "emrLocalAmbiente,"
            sSQL = sSQL & "emrDescrAmbiente0,"
            sSQL = sSQL & "emrDescrAmbiente1,"
            sSQL = sSQL & "emrDescrAmbiente2,"
            sSQL = sSQL & "emrDescrAmbiente3,"
            sSQL = sSQL & "emrTpInscr,"
            sSQL = sSQL & "emrNrInscr,"
            sSQL = sSQL & "emrCodGrupoRisco,"
            sSQL = sSQL & "emrCodRisco,"
            sSQL = sSQL & "emrDataRegistro,"
            sSQL = sSQL & "emrCodFtRiscoAmb,"
            sSQL = sSQL & "emrUtilizaEPC,"
            sSQL = sSQL & "emrIntConc,"
            sSQL = sSQL & "emrTecMedicao,"
            sSQL = sSQL & "emrUtilizaEPI,"
            sSQL = sSQL & "emrCodFtRiscoInsPer,"
            sSQL = sSQL & "emrCodFtRiscoApEsp,"
            sSQL = sSQL & "emrDataEliminacaoRisco,"
            sSQL = sSQL & "emrCodEmpresaOrig,"
            sSQL = sSQL & "emrNroFilialOrig,"
            sSQL = sSQL & "emrCodLotacaoOrig,"
            sSQL = sSQL & "emrCodCargoOrig,"
            sSQL = sSQL & "emrCodGrupoRiscoOrig,"
            sSQL = sSQL & "emrCodRiscoOrig,"
            sSQL = sSQL & "emrDataRegistroOrig,"
            sSQL = sSQL & "emrDescrAmbiente4,"
            sSQL = sSQL & "emrDescrAmbiente5,"
            sSQL = sSQL & "emrDescrAmbiente6,"
            sSQL = sSQL & "emrDescrAmbiente7,"
            sSQL = sSQL & "emrDescrAmbiente8,"
            sSQL = sSQL & "emrDescrAmbiente9,"
            sSQL = sSQL & "emrDescrAmbiente10,"
            sSQL = sSQL & "emrDescrAmbiente11,"
            sSQL = sSQL & "emrDescrAmbiente12,"
            sSQL = sSQL & "emrDescrAmbiente13,"
            sSQL = sSQL & "emrDescrAmbiente14,"
            sSQL = sSQL & "emrDescrAmbiente15,"
            sSQL = sSQL & "emrDescrAmbiente16,"
            sSQL = sSQL & "emrDescrAmbiente17,"
            sSQL = sSQL & "emrDescrAmbiente18,"
            sSQL = sSQL & "emrDescrAmbiente19,"
            sSQL = sSQL & "emrDescrAmbiente20,"
            sSQL = sSQL & "emrDescrAmbiente21,"
            sSQL = sSQL & "emrDescrAmbiente22,"
            sSQL = sSQL & "emrDescrAmbiente23, emrHierarquiaMedProtColetiva, emrInsalubridade, emrPericulosidade, emrAposentEsp,"
            sSQL = sSQL & "emrGerLimiteTolerancia, emrcodLotacaoAmbiente, emrEficaciaEpc, emrIntConcVlrDbl)"
            sSQL = sSQL & " VALUES ("
            sSQL = sSQL & "$[" & memrCodEmpresa & "],"
            sSQL = sSQL & "%" & memrNroFilial & ","
            sSQL = sSQL & "$[" & memrCodLotacao & "],"
            sSQL = sSQL & "$[" & memrCodCargo & "],"
            sSQL = sSQL & "$[" & memrCodAmbiente & "],"
            sSQL = sSQL & "%" & memrLocalAmbiente & ","
            sSQL = sSQL & "$[" & memrDescrAmbiente0 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente1 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente2 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente3 & "],"
            sSQL = sSQL & "%" & memrTpInscr & ","
            sSQL = sSQL & "$[" & memrNrInscr & "],"
            sSQL = sSQL & "%" & memrCodGrupoRisco & ","
            sSQL = sSQL & "%" & memrCodRisco & ","
            ' A date whose trimmed text is empty becomes a literal NULL. Any other value is passed
            ' after the @ marker for CR_Traduz to format.
            If Trim(memrDataRegistro) = "" Then
                sSQL = sSQL & "NULL" & ","
            Else
                sSQL = sSQL & "@" & memrDataRegistro & ","
            End If
            sSQL = sSQL & "$[" & memrCodFtRiscoAmb & "],"
            sSQL = sSQL & "%" & memrUtilizaEPC & ","
            sSQL = sSQL & "$[" & memrIntConc & "],"
            sSQL = sSQL & "$[" & memrTecMedicao & "],"
            sSQL = sSQL & "%" & memrUtilizaEPI & ","

            sSQL = sSQL & "$[" & memrCodFtRiscoInsPer & "],"
            sSQL = sSQL & "$[" & memrCodFtRiscoApEsp & "],"
            ' Same rule for the elimination date. No comparison with stored values happens on
            ' insert, because no row exists yet.
            If Trim(memrDataEliminacaoRisco) = "" Then
                sSQL = sSQL & "NULL" & ","
            Else
                sSQL = sSQL & "@" & memrDataEliminacaoRisco & ","
            End If

            sSQL = sSQL & "$[" & memrCodEmpresaOrig & "],"
            sSQL = sSQL & "%" & memrNroFilialOrig & ","
            sSQL = sSQL & "$[" & memrCodLotacaoOrig & "],"
            sSQL = sSQL & "$[" & memrCodCargoOrig & "],"
            sSQL = sSQL & "%" & memrCodGrupoRisco & ","
            sSQL = sSQL & "%" & memrCodRiscoOrig & ","
            If Trim(memrDataRegistroOrig) = "" Then
                sSQL = sSQL & "NULL" & ","
            Else
                sSQL = sSQL & "@" & memrDataRegistroOrig & ","
            End If
            sSQL = sSQL & "$[" & memrDescrAmbiente4 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente5 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente6 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente7 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente8 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente9 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente10 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente11 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente12 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente13 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente14 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente15 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente16 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente17 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente18 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente19 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente20 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente21 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente22 & "],"
            sSQL = sSQL & "$[" & memrDescrAmbiente23 & "],"
            sSQL = sSQL & "%" & memrHierarquiaMedProtColetiva & ","
            sSQL = sSQL & "%" & memrInsalubridade & ","
            sSQL = sSQL & "%" & memrPericulosidade & ","
            sSQL = sSQL & "%" & memrAposentEsp & ","
            sSQL = sSQL & "#" & memrGerLimiteTolerancia & ","
            sSQL = sSQL & "$[" & memrcodLotacaoAmbiente & "],"
            sSQL = sSQL & "$[" & memrEficaciaEpc & "],"
            sSQL = sSQL & "#" & Me.memrIntConcVlrDbl & ")"

        Else
            ' The key columns company, environment, group and risk are not in the SET list. They
            ' appear only in the WHERE clause, so an update cannot move a row to another key.
            sSQL = "UPDATE ESO_SAU_LOT_CARGO_RISCO SET "
            sSQL = sSQL & "emrNroFilial = %" & memrNroFilial & ","
            sSQL = sSQL & "emrCodLotacao =$[" & memrCodLotacao & "],"
            sSQL = sSQL & "emrCodCargo =$[" & memrCodCargo & "],"
            sSQL = sSQL & "emrLocalAmbiente = %" & memrLocalAmbiente & ","
            sSQL = sSQL & "emrDescrAmbiente0 =$[" & memrDescrAmbiente0 & "],"
            sSQL = sSQL & "emrDescrAmbiente1 =$[" & memrDescrAmbiente1 & "],"
            sSQL = sSQL & "emrDescrAmbiente2 =$[" & memrDescrAmbiente2 & "],"
            sSQL = sSQL & "emrDescrAmbiente3 =$[" & memrDescrAmbiente3 & "],"
            sSQL = sSQL & "emrTpInscr = %" & memrTpInscr & ","
            sSQL = sSQL & "emrNrInscr =$[" & memrNrInscr & "],"
            ' Keeps the earliest registration date. Both dates are formatted as yyyy/mm/dd, so
            ' string comparison follows calendar order, and when the stored date sorts before the
            ' new one it replaces it. If the stored value is not a date, the new value is used
            ' unchanged.
            If VB6Methods.IsDate6(mHemrDataRegistro) AndAlso VB6Methods.Format6(mHemrDataRegistro, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(memrDataRegistro, "yyyy/mm/dd", 0, 0) Then
                memrDataRegistro = mHemrDataRegistro
            End If

            ' Anything IsDate6 rejects, including the empty string sMoveDados leaves for NULL, is
            ' written as NULL.
            If Not VB6Methods.IsDate6(memrDataRegistro) Then
                sSQL = sSQL & "emrDataRegistro = NULL,"
            Else
                sSQL = sSQL & "emrDataRegistro = @" & memrDataRegistro & ","
            End If
            sSQL = sSQL & "emrCodFtRiscoAmb =$[" & memrCodFtRiscoAmb & "],"
            sSQL = sSQL & "emrUtilizaEPC = %" & memrUtilizaEPC & ","
            sSQL = sSQL & "emrIntConc =$[" & memrIntConc & "],"
            sSQL = sSQL & "emrTecMedicao =$[" & memrTecMedicao & "],"
            sSQL = sSQL & "emrUtilizaEPI = %" & memrUtilizaEPI & ","

            sSQL = sSQL & "emrCodFtRiscoInsPer =$[" & memrCodFtRiscoInsPer & "],"
            sSQL = sSQL & "emrCodFtRiscoApEsp =$[" & memrCodFtRiscoApEsp & "],"
            ' A stored elimination date fills in a missing new one. When both are dates, the later
            ' one wins by the same yyyy/mm/dd comparison, so the written value is never earlier
            ' than a stored date.
            If VB6Methods.IsDate6(mHemrDataEliminacaoRisco) And Not VB6Methods.IsDate6(memrDataEliminacaoRisco) Then
                memrDataEliminacaoRisco = mHemrDataEliminacaoRisco
            End If
            If VB6Methods.IsDate6(mHemrDataEliminacaoRisco) And VB6Methods.IsDate6(memrDataEliminacaoRisco) Then
                If VB6Methods.Format6(mHemrDataEliminacaoRisco, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(memrDataEliminacaoRisco, "yyyy/mm/dd", 0, 0) Then
                    memrDataEliminacaoRisco = mHemrDataEliminacaoRisco
                End If
            End If

            If VB6Methods.IsDate6(memrDataEliminacaoRisco) Then
                sSQL = sSQL & "emrDataEliminacaoRisco = @" & memrDataEliminacaoRisco & ","
            Else
                sSQL = sSQL & "emrDataEliminacaoRisco = NULL,"
            End If

            ' The Orig columns are rewritten from the current company, branch, allocation, group,
            ' risk and resolved registration date. Only emrCodCargoOrig takes its value from
            ' CodCargoOrig.
            sSQL = sSQL & "emrCodEmpresaOrig =$[" & memrCodEmpresa & "],"
            sSQL = sSQL & "emrNroFilialOrig = %" & memrNroFilial & ","
            sSQL = sSQL & "emrCodLotacaoOrig =$[" & memrCodLotacao & "],"
            sSQL = sSQL & "emrCodCargoOrig =$[" & memrCodCargoOrig & "],"
            sSQL = sSQL & "emrCodGrupoRiscoOrig = %" & memrCodGrupoRisco & ","
            sSQL = sSQL & "emrCodRiscoOrig = %" & memrCodRisco & ","
            ' Uses the registration date after the earlier-date rule above has run, so the Orig
            ' column matches emrDataRegistro in the same statement.
            If VB6Methods.IsDate6(memrDataRegistro) Then
                sSQL = sSQL & "emrDataRegistroOrig = @" & memrDataRegistro & ","
            Else
                sSQL = sSQL & "emrDataRegistroOrig = NULL,"
            End If


            sSQL = sSQL & "emrDescrAmbiente4 =$[" & memrDescrAmbiente4 & "],"
            sSQL = sSQL & "emrDescrAmbiente5 =$[" & memrDescrAmbiente5 & "],"
            sSQL = sSQL & "emrDescrAmbiente6 =$[" & memrDescrAmbiente6 & "],"
            sSQL = sSQL & "emrDescrAmbiente7 =$[" & memrDescrAmbiente7 & "],"
            sSQL = sSQL & "emrDescrAmbiente8 =$[" & memrDescrAmbiente8 & "],"
            sSQL = sSQL & "emrDescrAmbiente9 =$[" & memrDescrAmbiente9 & "],"
            sSQL = sSQL & "emrDescrAmbiente10 =$[" & memrDescrAmbiente10 & "],"
            sSQL = sSQL & "emrDescrAmbiente11 =$[" & memrDescrAmbiente11 & "],"
            sSQL = sSQL & "emrDescrAmbiente12 =$[" & memrDescrAmbiente12 & "],"
            sSQL = sSQL & "emrDescrAmbiente13 =$[" & memrDescrAmbiente13 & "],"
            sSQL = sSQL & "emrDescrAmbiente14 =$[" & memrDescrAmbiente14 & "],"
            sSQL = sSQL & "emrDescrAmbiente15 =$[" & memrDescrAmbiente15 & "],"
            sSQL = sSQL & "emrDescrAmbiente16 =$[" & memrDescrAmbiente16 & "],"
            sSQL = sSQL & "emrDescrAmbiente17 =$[" & memrDescrAmbiente17 & "],"
            sSQL = sSQL & "emrDescrAmbiente18 =$[" & memrDescrAmbiente18 & "],"
            sSQL = sSQL & "emrDescrAmbiente19 =$[" & memrDescrAmbiente19 & "],"
            sSQL = sSQL & "emrDescrAmbiente20 =$[" & memrDescrAmbiente20 & "],"
            sSQL = sSQL & "emrDescrAmbiente21 =$[" & memrDescrAmbiente21 & "],"
            sSQL = sSQL & "emrDescrAmbiente22 =$[" & memrDescrAmbiente22 & "],"
            sSQL = sSQL & "emrDescrAmbiente23 =$[" & memrDescrAmbiente23 & "],"
            sSQL = sSQL & "emrHierarquiaMedProtColetiva = %" & memrHierarquiaMedProtColetiva & ","
            sSQL = sSQL & "emrInsalubridade = %" & memrInsalubridade & ","
            sSQL = sSQL & "emrPericulosidade = %" & memrPericulosidade & ","
            sSQL = sSQL & "emrAposentEsp = %" & memrAposentEsp & ","
            sSQL = sSQL & "emrGerLimiteTolerancia = #" & memrGerLimiteTolerancia & ","
            sSQL = sSQL & "emrcodLotacaoAmbiente = $[" & Me.memrcodLotacaoAmbiente & "],"
            sSQL = sSQL & "emrEficaciaEpc = $[" & Me.memrEficaciaEpc & "],"
            ' The last SET item has no trailing comma because the WHERE clause follows.
            sSQL = sSQL & "emrIntConcVlrDbl = #" & Me.memrIntConcVlrDbl & ""

            ' Filters by the same four-part key as BuscaChave, so it targets the row whose
            ' existence that lookup confirmed.
            sSQL = sSQL & " WHERE "

            sSQL = sSQL & " emrCodEmpresa =$[" & memrCodEmpresa & "]"

            sSQL = sSQL & " AND emrCodAmbiente =$[" & memrCodAmbiente & "]"

            sSQL = sSQL & " AND emrCodGrupoRisco = %" & memrCodGrupoRisco
            sSQL = sSQL & " AND emrCodRisco = %" & memrCodRisco

        End If

        If Not oSQL.CR_Traduz(sSQL, False) Then
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If
        ' The command returns no rows. Retorno becomes 0 only if it raises no error.
        Call mCnx.Execute(oSQL.CR_SQLGerado, , -1)

        mRetorno = 0
L2:
        Exit Sub
' The return value of CR_ExibeErros decides the path: 4 resumes at L1 to retry, and anything else
' sets Retorno to 2 and leaves through L2.
L3:
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then Resume L1
        mRetorno = 2
        Resume L2
    End Sub

    ''' <summary>
    ''' Copies the current mDSet row into the fields, turning each NULL into an empty string for
    ''' text and dates or zero for numbers, so the properties never expose a database null. It also
    ''' reads catalogue columns (srsDenominacao, srsCodAgenteInsPerPen, srsTpAval, srsUnMed) that
    ''' exist only in MontaSet's join, so it must run on that recordset. It sets Retorno to 0, to 1
    ''' without a current row, or to 2 if a column is missing or fails to convert.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo L0

        ' Guards callers when no set is open or the walk has passed the last row.
        If mDSet Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDSet.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Each block follows the same pattern: test with IsNull6, then assign either the default
        ' or the value, which VB converts to the field's type.
        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodEmpresa").Value) Then
            memrCodEmpresa = ""
        Else
            memrCodEmpresa = mDSet.Fields("emrCodEmpresa").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrNroFilial").Value) Then
            memrNroFilial = 0
        Else
            memrNroFilial = mDSet.Fields("emrNroFilial").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodLotacao").Value) Then
            memrCodLotacao = ""
        Else
            memrCodLotacao = mDSet.Fields("emrCodLotacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodCargo").Value) Then
            memrCodCargo = ""
        Else
            memrCodCargo = mDSet.Fields("emrCodCargo").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodAmbiente").Value) Then
            memrCodAmbiente = ""
        Else
            memrCodAmbiente = mDSet.Fields("emrCodAmbiente").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrLocalAmbiente").Value) Then
            memrLocalAmbiente = 0
        Else
            memrLocalAmbiente = mDSet.Fields("emrLocalAmbiente").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente0").Value) Then
            memrDescrAmbiente0 = ""
        Else
            memrDescrAmbiente0 = mDSet.Fields("emrDescrAmbiente0").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente1").Value) Then
            memrDescrAmbiente1 = ""
        Else
            memrDescrAmbiente1 = mDSet.Fields("emrDescrAmbiente1").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente2").Value) Then
            memrDescrAmbiente2 = ""
        Else
            memrDescrAmbiente2 = mDSet.Fields("emrDescrAmbiente2").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente3").Value) Then
            memrDescrAmbiente3 = ""
        Else
            memrDescrAmbiente3 = mDSet.Fields("emrDescrAmbiente3").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrTpInscr").Value) Then
            memrTpInscr = 0
        Else
            memrTpInscr = mDSet.Fields("emrTpInscr").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrNrInscr").Value) Then
            memrNrInscr = ""
        Else
            memrNrInscr = mDSet.Fields("emrNrInscr").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodGrupoRisco").Value) Then
            memrCodGrupoRisco = 0
        Else
            memrCodGrupoRisco = mDSet.Fields("emrCodGrupoRisco").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodRisco").Value) Then
            memrCodRisco = 0
        Else
            memrCodRisco = mDSet.Fields("emrCodRisco").Value
        End If

        ' A NULL date becomes an empty string, which Salva later writes back as NULL.
        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDataRegistro").Value) Then
            memrDataRegistro = ""
        Else
            memrDataRegistro = mDSet.Fields("emrDataRegistro").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodFtRiscoAmb").Value) Then
            memrCodFtRiscoAmb = ""
        Else
            memrCodFtRiscoAmb = mDSet.Fields("emrCodFtRiscoAmb").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrUtilizaEPC").Value) Then
            memrUtilizaEPC = 0
        Else
            memrUtilizaEPC = mDSet.Fields("emrUtilizaEPC").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrIntConc").Value) Then
            memrIntConc = ""
        Else
            memrIntConc = mDSet.Fields("emrIntConc").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrTecMedicao").Value) Then
            memrTecMedicao = ""
        Else
            memrTecMedicao = mDSet.Fields("emrTecMedicao").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrUtilizaEPI").Value) Then
            memrUtilizaEPI = 0
        Else
            memrUtilizaEPI = mDSet.Fields("emrUtilizaEPI").Value
        End If


        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodFtRiscoInsPer").Value) Then
            memrCodFtRiscoInsPer = ""
        Else
            memrCodFtRiscoInsPer = mDSet.Fields("emrCodFtRiscoInsPer").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodFtRiscoApEsp").Value) Then
            memrCodFtRiscoApEsp = ""
        Else
            memrCodFtRiscoApEsp = mDSet.Fields("emrCodFtRiscoApEsp").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDataEliminacaoRisco").Value) Then
            memrDataEliminacaoRisco = ""
        Else
            memrDataEliminacaoRisco = mDSet.Fields("emrDataEliminacaoRisco").Value
        End If

        ' Catalogue values. They are read-only on this class and never written by Salva.
        If VB6VariantMethods.IsNull6(mDSet.Fields("srsDenominacao").Value) Then
            Me.msrsDenominacaoRisco = ""
        Else
            Me.msrsDenominacaoRisco = mDSet.Fields("srsDenominacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("srsCodAgenteInsPerPen").Value) Then
            Me.msrsGrandezaMedRisco = ""
        Else
            Me.msrsGrandezaMedRisco = mDSet.Fields("srsCodAgenteInsPerPen").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodEmpresaOrig").Value) Then
            memrCodEmpresaOrig = ""
        Else
            memrCodEmpresaOrig = mDSet.Fields("emrCodEmpresaOrig").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrNroFilialOrig").Value) Then
            memrNroFilialOrig = 0
        Else
            memrNroFilialOrig = mDSet.Fields("emrNroFilialOrig").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodLotacaoOrig").Value) Then
            memrCodLotacaoOrig = ""
        Else
            memrCodLotacaoOrig = mDSet.Fields("emrCodLotacaoOrig").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodCargoOrig").Value) Then
            memrCodCargoOrig = ""
        Else
            memrCodCargoOrig = mDSet.Fields("emrCodCargoOrig").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodGrupoRiscoOrig").Value) Then
            memrCodGrupoRiscoOrig = 0
        Else
            memrCodGrupoRiscoOrig = mDSet.Fields("emrCodGrupoRiscoOrig").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrCodRiscoOrig").Value) Then
            memrCodRiscoOrig = 0
        Else
            memrCodRiscoOrig = mDSet.Fields("emrCodRiscoOrig").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDataRegistroOrig").Value) Then
            memrDataRegistroOrig = ""
        Else
            memrDataRegistroOrig = mDSet.Fields("emrDataRegistroOrig").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente4").Value) Then
            memrDescrAmbiente4 = ""
        Else
            memrDescrAmbiente4 = mDSet.Fields("emrDescrAmbiente4").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente5").Value) Then
            memrDescrAmbiente5 = ""
        Else
            memrDescrAmbiente5 = mDSet.Fields("emrDescrAmbiente5").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente6").Value) Then
            memrDescrAmbiente6 = ""
        Else
            memrDescrAmbiente6 = mDSet.Fields("emrDescrAmbiente6").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente7").Value) Then
            memrDescrAmbiente7 = ""
        Else
            memrDescrAmbiente7 = mDSet.Fields("emrDescrAmbiente7").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente8").Value) Then
            memrDescrAmbiente8 = ""
        Else
            memrDescrAmbiente8 = mDSet.Fields("emrDescrAmbiente8").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente9").Value) Then
            memrDescrAmbiente9 = ""
        Else
            memrDescrAmbiente9 = mDSet.Fields("emrDescrAmbiente9").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente10").Value) Then
            memrDescrAmbiente10 = ""
        Else
            memrDescrAmbiente10 = mDSet.Fields("emrDescrAmbiente10").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente11").Value) Then
            memrDescrAmbiente11 = ""
        Else
            memrDescrAmbiente11 = mDSet.Fields("emrDescrAmbiente11").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente12").Value) Then
            memrDescrAmbiente12 = ""
        Else
            memrDescrAmbiente12 = mDSet.Fields("emrDescrAmbiente12").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente13").Value) Then
            memrDescrAmbiente13 = ""
        Else
            memrDescrAmbiente13 = mDSet.Fields("emrDescrAmbiente13").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente14").Value) Then
            memrDescrAmbiente14 = ""
        Else
            memrDescrAmbiente14 = mDSet.Fields("emrDescrAmbiente14").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente15").Value) Then
            memrDescrAmbiente15 = ""
        Else
            memrDescrAmbiente15 = mDSet.Fields("emrDescrAmbiente15").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente16").Value) Then
            memrDescrAmbiente16 = ""
        Else
            memrDescrAmbiente16 = mDSet.Fields("emrDescrAmbiente16").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente17").Value) Then
            memrDescrAmbiente17 = ""
        Else
            memrDescrAmbiente17 = mDSet.Fields("emrDescrAmbiente17").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente18").Value) Then
            memrDescrAmbiente18 = ""
        Else
            memrDescrAmbiente18 = mDSet.Fields("emrDescrAmbiente18").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente19").Value) Then
            memrDescrAmbiente19 = ""
        Else
            memrDescrAmbiente19 = mDSet.Fields("emrDescrAmbiente19").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente20").Value) Then
            memrDescrAmbiente20 = ""
        Else
            memrDescrAmbiente20 = mDSet.Fields("emrDescrAmbiente20").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente21").Value) Then
            memrDescrAmbiente21 = ""
        Else
            memrDescrAmbiente21 = mDSet.Fields("emrDescrAmbiente21").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente22").Value) Then
            memrDescrAmbiente22 = ""
        Else
            memrDescrAmbiente22 = mDSet.Fields("emrDescrAmbiente22").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrDescrAmbiente23").Value) Then
            memrDescrAmbiente23 = ""
        Else
            memrDescrAmbiente23 = mDSet.Fields("emrDescrAmbiente23").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrHierarquiaMedProtColetiva").Value) Then
            memrHierarquiaMedProtColetiva = 0
        Else
            memrHierarquiaMedProtColetiva = mDSet.Fields("emrHierarquiaMedProtColetiva").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("srsTpAval").Value) Then
            memrTpAval = 0
        Else
            memrTpAval = mDSet.Fields("srsTpAval").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("srsUnMed").Value) Then
            memrUnMed = 0
        Else
            memrUnMed = mDSet.Fields("srsUnMed").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrInsalubridade").Value) Then
            memrInsalubridade = 0
        Else
            memrInsalubridade = mDSet.Fields("emrInsalubridade").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrPericulosidade").Value) Then
            memrPericulosidade = 0
        Else
            memrPericulosidade = mDSet.Fields("emrPericulosidade").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrAposentEsp").Value) Then
            memrAposentEsp = 0
        Else
            memrAposentEsp = mDSet.Fields("emrAposentEsp").Value
        End If

        ' Double columns default to 0.0, which Salva then writes back as 0 rather than NULL.
        If VB6VariantMethods.IsNull6(mDSet.Fields("emrGerLimiteTolerancia").Value) Then
            memrGerLimiteTolerancia = 0.0
        Else
            memrGerLimiteTolerancia = mDSet.Fields("emrGerLimiteTolerancia").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrcodLotacaoAmbiente").Value) Then
            memrcodLotacaoAmbiente = ""
        Else
            memrcodLotacaoAmbiente = mDSet.Fields("emrcodLotacaoAmbiente").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrEficaciaEpc").Value) Then
            memrEficaciaEpc = ""
        Else
            memrEficaciaEpc = mDSet.Fields("emrEficaciaEpc").Value
        End If

        If VB6VariantMethods.IsNull6(mDSet.Fields("emrIntConcVlrDbl").Value) Then
            Me.memrIntConcVlrDbl = 0.0
        Else
            Me.memrIntConcVlrDbl = mDSet.Fields("emrIntConcVlrDbl").Value
        End If

        ' Reached only when every column was copied. A failure midway leaves the earlier fields
        ' holding the new row and the later ones holding the previous row.
        mRetorno = 0

        Exit Sub
L0:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Like UtilizaEPI, it is read and written only through the full-row paths: sMoveDados, INSERT
    ''' and UPDATE.
    ''' </summary>
    Public Property tecMedicao() As String
        Get
            tecMedicao = memrTecMedicao
        End Get
        Set(ByVal vNewValue As String)
            memrTecMedicao = vNewValue
        End Set
    End Property

    Public Property UtilizaEPI() As Short
        Get
            UtilizaEPI = memrUtilizaEPI
        End Get
        Set(ByVal vNewValue As Short)
            memrUtilizaEPI = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Deletes from ESO_SAU_LOT_CARGO_RISCO and then from ESO_SAU_LOT_CARGO_RISCO_EPI, translating
    ''' and executing each statement in turn. The two run as separate commands, so a translation
    ''' failure or error on the second leaves the first delete already executed, with Retorno 2.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo L0

        Dim sSQL As String

        sSQL = "DELETE FROM ESO_SAU_LOT_CARGO_RISCO"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " emrCodEmpresa =$[" & memrCodEmpresa & "]"

        If Not oSQL.CR_Traduz(sSQL, False) Then
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If


        Call mCnx.Execute(oSQL.CR_SQLGerado, , -1)

        ' The EPI table uses the eme prefix for its columns.
        sSQL = "DELETE FROM ESO_SAU_LOT_CARGO_RISCO_EPI"
        sSQL = sSQL & " WHERE "


        sSQL = sSQL & " emeCodEmpresa =$[" & memrCodEmpresa & "]"

        If Not oSQL.CR_Traduz(sSQL, False) Then
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If


        Call mCnx.Execute(oSQL.CR_SQLGerado, , -1)

        ' Success is reported only after both commands ran.
        mRetorno = 0

        Exit Sub
L0:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

     
    ''' <summary>
    ''' Advances mDSet and loads the next row. Retorno becomes 1 when no set is open or the end is
    ''' reached, and otherwise sMoveDados sets it.
    ''' </summary>
    Public Sub LeProximo()

        ' With errors resumed, a failing MoveNext is skipped and the EOF test that follows decides
        ' the result.
        On Error Resume Next

        If mDSet Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' Call MontaSet first. Its first row is already loaded, so each call here moves one step
        ' past the row currently in the fields.
        Call mDSet.MoveNext()

        If mDSet.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        Call Me.sMoveDados()

    End Sub


    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Only drops this object's references to the recordset and the connection. The connection
    ''' object itself was supplied by the caller through BDConexao.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        mDSet = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Read by sMoveDados and written by the INSERT. The UPDATE in Salva ignores it and stores
    ''' CodEmpresa in emrCodEmpresaOrig.
    ''' </summary>
    Public Property CodEmpresaOrig() As String
        Get
            CodEmpresaOrig = memrCodEmpresaOrig
        End Get
        Set(ByVal vNewValue As String)
            memrCodEmpresaOrig = vNewValue
        End Set
    End Property


    Public Property NroFilialOrig() As Short
        Get
            NroFilialOrig = memrNroFilialOrig
        End Get
        Set(ByVal vNewValue As Short)
            memrNroFilialOrig = vNewValue
        End Set
    End Property

    Public Property codLotacaoOrig() As String
        Get
            codLotacaoOrig = memrCodLotacaoOrig
        End Get
        Set(ByVal vNewValue As String)
            memrCodLotacaoOrig = vNewValue
        End Set
    End Property

    Public Property CodCargoOrig() As String
        Get
            CodCargoOrig = memrCodCargoOrig
        End Get
        Set(ByVal vNewValue As String)
            memrCodCargoOrig = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Read by sMoveDados. Neither the INSERT nor the UPDATE sends this property; both write the
    ''' current CodGrupoRisco to that column.
    ''' </summary>
    Public Property CodGrupoRiscoOrig() As Short
        Get
            CodGrupoRiscoOrig = memrCodGrupoRiscoOrig
        End Get
        Set(ByVal vNewValue As Short)
            memrCodGrupoRiscoOrig = vNewValue
        End Set
    End Property


    Public Property CodRiscoOrig() As Short
        Get
            CodRiscoOrig = memrCodRiscoOrig
        End Get
        Set(ByVal vNewValue As Short)
            memrCodRiscoOrig = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The INSERT writes NULL when this value is blank. The UPDATE overwrites emrDataRegistroOrig
    ''' with the resolved DataRegistro instead.
    ''' </summary>
    Public Property DataRegistroOrig() As Object
        Get
            DataRegistroOrig = memrDataRegistroOrig
        End Get
        Set(ByVal vNewValue As Object)
            memrDataRegistroOrig = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Construction runs Class_Initialize_VB6, which has an empty body, so all state starts from
    ''' the field initialisers.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Releases the field references through Class_Terminate_VB6. After disposal, LeProximo finds
    ''' no set and returns 1, and MontaSet fails with error 1002 until a new connection is assigned.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing argument is ignored, so the same cleanup runs however this method is reached.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
