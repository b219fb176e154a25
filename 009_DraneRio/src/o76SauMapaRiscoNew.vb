' Keeps one SAU_LOT_CARGO_RISCO row in private fields that act as both input and output. Callers
' fill the fields through properties before BuscaChave, Salva or Exclui, and sMoveDados overwrites
' them from whatever row the open recordset is on. For a single row, BuscaChave runs first and
' sets two flags; Salva reads them to choose between INSERT and UPDATE. Exclui deletes by the same
' seven key fields without a prior lookup. For a list, each MontaSet method closes any previous
' recordset, builds a joined SELECT from the key fields and the mode switches, keeps the result in
' mvarDset and loads its first row; LeProximo then steps through it. Because a loaded row replaces
' the key fields, a Salva or Exclui issued while walking a list acts on the row loaded last.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports CR77Lib.oLib
Imports CR77Lib.oErr

''' <summary>
''' Reads and writes rows of SAU_LOT_CARGO_RISCO, one risk per company, branch, lotação, cargo, risk
''' group, risk and registration date. The caller sets BD and TipoBanco first. Single rows are
''' handled with the key properties, BuscaChave, Salva and Exclui. Lists are opened with a MontaSet
''' method and walked with LeProximo, with Retorno reporting each step.
''' </summary>
Friend Class o76SauMapaRiscoNew
	Implements IDisposable



    ''' <summary>
    ''' Holds the answer of the last BuscaChave that completed: True when the exact seven-part key
    ''' was found. Salva reads it to pick INSERT or UPDATE, and to stop with 15 or 45 when the
    ''' requested mode does not fit. No other method writes it. If a key property changes
    ''' afterwards, it still describes the old key until BuscaChave runs again.
    ''' </summary>
    Private mvarChaveExiste As Boolean
    ''' <summary>
    ''' Gate for Salva. It becomes True after a BuscaChave whose query reached the database,
    ''' whatever the answer. It becomes False only when BuscaChave fails. Once set, it stays set
    ''' through any number of saves, list loads and key changes.
    ''' </summary>
    Private mvarBuscaChave As Boolean
    ''' <summary>
    ''' Connection received through BD. Every statement in the class runs on it, and the class never
    ''' creates or opens one. Only the MontaSet methods test it for Nothing before use. BuscaChave,
    ''' BuscaChaveMapa, Salva and Exclui call Execute on it inside their error handlers, so a
    ''' missing connection reaches them as an error.
    ''' </summary>
    Private mvarCn As ADODB.Connection
    ''' <summary>
    ''' The single list recordset. Each MontaSet method closes the previous one before replacing it,
    ''' sMoveDados reads the current row from it, and LeProximo advances it. MontaSet4 also holds
    ''' its one-row count result here for a moment. The single-row methods never touch it, so a list
    ''' keeps its position while BuscaChave, Salva or Exclui run on the loaded key.
    ''' </summary>
    Private mvarDset As ADODB.Recordset
    ''' <summary>
    ''' Status exposed through Retorno. The list methods, sMoveDados, LeProximo, Salva and Exclui
    ''' write it. BuscaChave and BuscaChaveMapa answer through their Boolean result only, so after
    ''' them Retorno still holds what the previous operation left.
    ''' </summary>
    Private mvarRetorno As Short
    ''' <summary>
    ''' Switches MontaSet, MontaSetCompl, MontaSet2 and MontaSet3 between the filtered query and the
    ''' total query. It starts False, but assigning BD sets it True. MontaSet4 never reads it.
    ''' </summary>
    Private mvarTotalSet As Boolean
    ''' <summary>
    ''' Switch for the cargo join and cargo-name ordering in MontaSet, MontaSetCompl, MontaSet2 and
    ''' MontaSet3. It starts at 0, which keeps the four-table query. MontaSet4 does not read it.
    ''' </summary>
    Private mvarOrdemSet As Short
    ''' <summary>
    ''' Database type passed to CR_FormatData and CR_FormatDataEdit whenever a date goes into SQL
    ''' text. Salva and Exclui do not test for -1 themselves. Salva runs only after a successful
    ''' BuscaChave, which does test it.
    ''' </summary>
    Private mvarTipoBanco As Short
    ''' <summary>
    ''' Starts at 0, so the non-total list modes filter by the exact risk until a caller sets
    ''' another value. A value once set stays in force for every later list call on the same object.
    ''' </summary>
    Private mvarExclExRsc As Short
    ''' <summary>
    ''' Starts at 0, so total-mode lists span every lotação until a caller sets it. Only the value 1
    ''' is compared, so any other value behaves like 0.
    ''' </summary>
    Private mvarHablLotSql As Short
    ''' <summary>
    ''' First of the seven key fields, company through registration date. These seven values form
    ''' the WHERE clause of BuscaChave, the UPDATE in Salva and both deletes in Exclui, and they are
    ''' the first seven INSERT columns. sMoveDados overwrites all seven with each loaded row.
    ''' </summary>
    Private mslrCodEmpresa As String
    ''' <summary>
    ''' Branch key part, written into SQL as a bare number. In BuscaChaveMapa a stored 0 covers
    ''' every branch. In MontaSet2 and MontaSet3, a field value of 0 can mean no branch filter,
    ''' depending on pCtrlFilial.
    ''' </summary>
    Private mslrNroFilial As Short

    ''' <summary>
    ''' Lotação key part. Besides filtering, every list query matches it against
    ''' LOTACAO.lotCodLotacao. A risk row whose lotação has no LOTACAO entry under the descriptor's
    ''' company therefore never appears in any list.
    ''' </summary>
    Private mslrCodLotacao As String
    ''' <summary>
    ''' Cargo key part, always quoted as text. In BuscaChaveMapa a stored '0' covers every cargo.
    ''' With OrdemSet 9 it is also matched to CES_CARGO.CodCargo.
    ''' </summary>
    Private mslrCodCargo As String
    ''' <summary>
    ''' Risk group and risk code together point to the SAU_CAD_RISCO entry. Every list query joins
    ''' on both columns, so a row whose pair is missing from the catalogue never appears in a list.
    ''' </summary>
    Private mslrCodGrupoRisco As Short
    Private mslrCodRisco As Short
    ''' <summary>
    ''' Registration date held as Object. It can hold a date read from the database, the empty
    ''' string sMoveDados uses for NULL, or whatever a caller assigns. No comparison here is done in
    ''' code: lookups pass it to CR_FormatData and the insert passes it to CR_FormatDataEdit.
    ''' </summary>
    Private mslrDataRegistro As Object
    Private mslrGerTipoExposicao As Short
    ''' <summary>
    ''' Double measurement fields. A NULL column loads as 0, so after a reload a stored 0 and a
    ''' missing value cannot be told apart.
    ''' </summary>
    Private mslrGerNiveisMedidos As Double
    Private mslrGerNiveisTolerados As Double
    ''' <summary>
    ''' Free-text fields. Salva puts each text field into SQL either through Replace, which doubles
    ''' single quotes, or through CR_fCheckTexto. The choice is fixed per column and is the same in
    ''' the INSERT and the UPDATE.
    ''' </summary>
    Private mslrGerDescricaoRisco As String
    Private mslrGerCausa As String
    ''' <summary>
    ''' Short flag and code fields. A NULL column loads as 0, and Salva writes each value as a bare
    ''' number with no quotes.
    ''' </summary>
    Private mslrGerRiscoEliminado As Short
    Private mslrGerObservacao As String
    Private mslrRuidoImpacto As Short
    Private mslrRuidoTempoMaxExp As String
    Private mslrCalorDescanso As Short
    Private mslrCalorAtividade As Short
    Private mslrCalorIBUTG As Double
    Private mslrCalorTG As Double
    Private mslrCalorTU As Double
    Private mslrQuimicoPPM As Double
    Private mslrQuimicoMgm As Double
    Private mslrAcidPotencial As Short
    ''' <summary>
    ''' Catalogue and lotação names. sMoveDados fills them from srsDenominacao and lotDenominacao of
    ''' the joined tables. Salva never writes them, which is why their properties have no setter.
    ''' </summary>
    Private mslrDenomRisco As String
    Private mslrLDenominacao As String
    ''' <summary>
    ''' Elimination date. MontaSet4 treats a NULL in this column as a risk still in force. The
    ''' insert stores NULL only for a blank value.
    ''' </summary>
    Private mslrGerDataEliminacaoRisco As Object
    Private mslrGerProtecaoEpiEpc As Short
    Private mslrGerIntensConcentracao As String
    Private mslrGerTecnicaUtilizada As String
    Private mslrGerRiscoIntPPP As Short
    Private mslrQuimicoSubsAtiva As String
    ''' <summary>
    ''' Numbered text columns, each stored and read separately. Adding another number means adding a
    ''' field, a property, a column and value in the INSERT, a SET item in the UPDATE and a read in
    ''' sMoveDados, all kept in step.
    ''' </summary>
    Private mslrGerDescricaoRisco1 As String
    Private mslrGerDescricaoRisco2 As String
    Private mslrGerDescricaoRisco3 As String
    Private mslrGerDescricaoRisco4 As String
    Private mslrGerDescricaoRisco5 As String
    Private mslrGerCausa1 As String
    Private mslrGerCausa2 As String
    Private mslrGerCausa3 As String
    Private mslrGerCausa4 As String
    Private mslrGerCausa5 As String
    Private mslrGerObservacao1 As String
    Private mslrGerObservacao2 As String
    Private mslrGerObservacao3 As String
    Private mslrGerObservacao4 As String
    Private mslrGerObservacao5 As String
    Private mslrGerRiscoIntASO As Short
    Private mslrRadDenominacao As String
    Private mslrRadTipo As Short
    Private mslrPressaoTempoExp As String
    Private mslrGerCausaEstresse As Short
    Private mslrGerCausaFadiga As Short
    Private mslrGerNecessIntervencao As Short
    Private mslrGerNecessAfastamento As Short
    Private mslrGerCaracteristicas1 As String
    Private mslrGerCaracteristicas2 As String
    Private mslrGerCaracteristicas3 As String
    Private mslrGerCaracteristicas4 As String
    Private mslrGerCaracteristicas5 As String
    Private mslrGerCaracteristicas6 As String
    Private mslrGerAvaliado As Short
    Private mslrGerNiveisMedidosMin As Double
    Private mslrGerNiveisMedidosMax As Double
    Private mslrGerGravidade As Short
    ''' <summary>
    ''' Agent code from the catalogue row, filled only by sMoveDados. MontaSet4 skips catalogue
    ''' entries where this column is NULL.
    ''' </summary>
    Private msrsCodAgente As String
    ''' <summary>
    ''' Monitoring start and end dates. They follow the same NULL handling as the elimination date
    ''' in both Salva statements and in sMoveDados.
    ''' </summary>
    Private mslrDtIniMonitoracao As Object
    Private mslrDtFimMonitoracao As Object
    Private mslrMonitBiologica As Short
    Private mslrGerEpiNaoUsado As Short
    Private mslrGerRiscoIntESocial As Short
    Private mslrGerLocalAmbiente As Short
    Private mslrGerCodGpsVinculada As Short
    ''' <summary>
    ''' Row count from MontaSet4's Count(*) query. It starts at 0 and no other method resets it, so
    ''' after another list call it still shows MontaSet4's last count.
    ''' </summary>
    Private mvarNrRegistros As Integer
    ''' <summary>
    ''' Catalogue codes read from srsCodAgenteInsPerPen, srsCodAgenteAposEsp and srsTipoAgente. They
    ''' arrive only with a list row and are never written by Salva.
    ''' </summary>
    Private msrsCodAgenteInsPer As String
    Private msrsCodAgenteApEsp As String
    Private msrsTipoAgente As Short
    ''' <summary>
    ''' Cold-exposure values: two Short flags and two Double measurements. The Doubles pass through
    ''' CR_DesformatVlr on save like the other measurements.
    ''' </summary>
    Private mslrFrioTrabCamFria As Short
    Private mslrFrioMovMerc As Short
    Private mslrFrioTempMaxExp As Double
    Private mslrFrioTempMinDesc As Double
    Private mslrGerDescrAmbiente1 As String
    Private mslrGerDescrAmbiente2 As String
    Private mslrGerDescrAmbiente3 As String
    Private mslrGerDescrAmbiente4 As String
    ''' <summary>
    ''' Three Short flags. In both Salva statements they sit between the fourth and the fifth
    ''' environment description, and each position must match its column.
    ''' </summary>
    Private mslrInsalubridade As Short
    Private mslrPericulosidade As Short
    Private mslrAposEspecial As Short
    Private mslrGerDescrAmbiente5 As String
    Private mslrGerDescrAmbiente6 As String
    Private mslrGerDescrAmbiente7 As String
    Private mslrGerDescrAmbiente8 As String
    Private mslrGerDescrAmbiente9 As String
    Private mslrGerDescrAmbiente10 As String
    Private mslrGerDescrAmbiente11 As String
    Private mslrGerDescrAmbiente12 As String
    Private mslrGerDescrAmbiente13 As String
    Private mslrGerDescrAmbiente14 As String
    Private mslrGerDescrAmbiente15 As String
    Private mslrGerDescrAmbiente16 As String
    Private mslrGerDescrAmbiente17 As String
    Private mslrGerDescrAmbiente18 As String
    Private mslrGerDescrAmbiente19 As String
    Private mslrGerDescrAmbiente20 As String
    Private mslrGerDescrAmbiente21 As String
    Private mslrGerDescrAmbiente22 As String
    Private mslrGerDescrAmbiente23 As String
    Private mslrGerDescrAmbiente24 As String
    ''' <summary>
    ''' Collective-protection hierarchy and the third-party type and number. The number is text and
    ''' is quoted with Replace in both statements, while the other two are bare numbers.
    ''' </summary>
    Private mslrHierarquiaMedProtColetiva As Short
    Private mslrPrestServTercTpInscr As Short
    Private mslrPrestServTercNrInscr As String
    ''' <summary>
    ''' Written last by both Salva statements. In the INSERT it closes the column list and the
    ''' VALUES list, and in the UPDATE it is the final SET item before WHERE.
    ''' </summary>
    Private mslrGerLimiteTolerancia As Double


    ''' <summary>
    ''' Every String field starts as "" so the SQL builders always have text to quote. Numeric
    ''' fields start at 0, and the date fields (Object) start as Nothing.
    ''' </summary>
    Public Sub New()

        ' Both lookup flags start False, so Salva refuses to run until BuscaChave has answered at
        ' least once.
        mvarChaveExiste = False
        mvarBuscaChave = False
        ' No connection or recordset exists yet. The MontaSet methods stop with Retorno 2 until BD
        ' is set, and Class_Terminate_VB6 finds nothing to close.
        mvarCn = Nothing
        mvarDset = Nothing
        ' -1 marks a database type that was never set. BuscaChave, BuscaChaveMapa and the MontaSet
        ' methods stop with a message until TipoBanco is assigned, because dates are formatted per
        ' database type.
        mvarTipoBanco = -1
        mslrCodEmpresa = ""
        mslrCodLotacao = ""
        mslrCodCargo = ""
        mslrGerDescricaoRisco = ""
        mslrGerCausa = ""
        mslrGerObservacao = ""
        mslrRuidoTempoMaxExp = ""
        mslrDenomRisco = ""
        mslrLDenominacao = ""
        mslrGerIntensConcentracao = ""
        mslrGerTecnicaUtilizada = ""
        mslrQuimicoSubsAtiva = ""
        mslrGerDescricaoRisco1 = ""
        mslrGerDescricaoRisco2 = ""
        mslrGerDescricaoRisco3 = ""
        mslrGerDescricaoRisco4 = ""
        mslrGerDescricaoRisco5 = ""
        mslrGerCausa1 = ""
        mslrGerCausa2 = ""
        mslrGerCausa3 = ""
        mslrGerCausa4 = ""
        mslrGerCausa5 = ""
        mslrGerObservacao1 = ""
        mslrGerObservacao2 = ""
        mslrGerObservacao3 = ""
        mslrGerObservacao4 = ""
        mslrGerObservacao5 = ""
        mslrRadDenominacao = ""
        mslrPressaoTempoExp = ""
        mslrGerCaracteristicas1 = ""
        mslrGerCaracteristicas2 = ""
        mslrGerCaracteristicas3 = ""
        mslrGerCaracteristicas4 = ""
        mslrGerCaracteristicas5 = ""
        mslrGerCaracteristicas6 = ""
        msrsCodAgente = ""
        msrsCodAgenteInsPer = ""
        msrsCodAgenteApEsp = ""
        mslrGerDescrAmbiente1 = ""
        mslrGerDescrAmbiente2 = ""
        mslrGerDescrAmbiente3 = ""
        mslrGerDescrAmbiente4 = ""
        mslrGerDescrAmbiente5 = ""
        mslrGerDescrAmbiente6 = ""
        mslrGerDescrAmbiente7 = ""
        mslrGerDescrAmbiente8 = ""
        mslrGerDescrAmbiente9 = ""
        mslrGerDescrAmbiente10 = ""
        mslrGerDescrAmbiente11 = ""
        mslrGerDescrAmbiente12 = ""
        mslrGerDescrAmbiente13 = ""
        mslrGerDescrAmbiente14 = ""
        mslrGerDescrAmbiente15 = ""
        mslrGerDescrAmbiente16 = ""
        mslrGerDescrAmbiente17 = ""
        mslrGerDescrAmbiente18 = ""
        mslrGerDescrAmbiente19 = ""
        mslrGerDescrAmbiente20 = ""
        mslrGerDescrAmbiente21 = ""
        mslrGerDescrAmbiente22 = ""
        mslrGerDescrAmbiente23 = ""
        mslrGerDescrAmbiente24 = ""
        mslrPrestServTercNrInscr = ""
        ' Class_Initialize_VB6 has no code, so construction does nothing beyond the field setup
        ' above.
        Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' The twenty-four GerDescrAmbiente properties store text unchanged. On save, numbers 1 to 4 go
    ''' through CR_fCheckTexto and numbers 5 to 24 through Replace.
    ''' </summary>
    Public Property GerDescrAmbiente20() As String
        Get
            GerDescrAmbiente20 = mslrGerDescrAmbiente20
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente20 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente21() As String
        Get
            GerDescrAmbiente21 = mslrGerDescrAmbiente21
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente21 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente22() As String
        Get
            GerDescrAmbiente22 = mslrGerDescrAmbiente22
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente22 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente23() As String
        Get
            GerDescrAmbiente23 = mslrGerDescrAmbiente23
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente23 = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only alias that sets the same field as PrestServTercNrInscr.
    ''' </summary>
    Public WriteOnly Property slrPrestServTercNrInscr() As String
        Set(ByVal Value As String)
            mslrPrestServTercNrInscr = Value
        End Set
    End Property

    Public Property GerDescrAmbiente24() As String
        Get
            GerDescrAmbiente24 = mslrGerDescrAmbiente24
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente24 = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-write form of the field that slrPrestServTercNrInscr also sets. Salva writes it as
    ''' quoted text with single quotes doubled.
    ''' </summary>
    Public Property PrestServTercNrInscr() As String
        Get
            PrestServTercNrInscr = mslrPrestServTercNrInscr
        End Get
        Set(ByVal Value As String)
            mslrPrestServTercNrInscr = Value
        End Set
    End Property

    Public Property GerDescrAmbiente5() As String
        Get
            GerDescrAmbiente5 = mslrGerDescrAmbiente5
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente5 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente6() As String
        Get
            GerDescrAmbiente6 = mslrGerDescrAmbiente6
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente6 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente7() As String
        Get
            GerDescrAmbiente7 = mslrGerDescrAmbiente7
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente7 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente8() As String
        Get
            GerDescrAmbiente8 = mslrGerDescrAmbiente8
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente8 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente9() As String
        Get
            GerDescrAmbiente9 = mslrGerDescrAmbiente9
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente9 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente10() As String
        Get
            GerDescrAmbiente10 = mslrGerDescrAmbiente10
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente10 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente11() As String
        Get
            GerDescrAmbiente11 = mslrGerDescrAmbiente11
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente11 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente12() As String
        Get
            GerDescrAmbiente12 = mslrGerDescrAmbiente12
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente12 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente13() As String
        Get
            GerDescrAmbiente13 = mslrGerDescrAmbiente13
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente13 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente14() As String
        Get
            GerDescrAmbiente14 = mslrGerDescrAmbiente14
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente14 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente15() As String
        Get
            GerDescrAmbiente15 = mslrGerDescrAmbiente15
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente15 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente16() As String
        Get
            GerDescrAmbiente16 = mslrGerDescrAmbiente16
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente16 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente17() As String
        Get
            GerDescrAmbiente17 = mslrGerDescrAmbiente17
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente17 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente18() As String
        Get
            GerDescrAmbiente18 = mslrGerDescrAmbiente18
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente18 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente19() As String
        Get
            GerDescrAmbiente19 = mslrGerDescrAmbiente19
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente19 = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled only from srsTipoAgente when a list row is loaded. It keeps its last value between
    ''' loads and is not changed by BuscaChave.
    ''' </summary>
    Public ReadOnly Property TipoAgente() As Short
        Get
            TipoAgente = msrsTipoAgente
        End Get
    End Property

    ''' <summary>
    ''' Only MontaSet4 fills this. Other list methods leave the previous value.
    ''' </summary>
    Public ReadOnly Property NrRegistros() As Double
        Get
            NrRegistros = mvarNrRegistros
        End Get
    End Property

    ''' <summary>
    ''' Accepts any Object. After a NULL column is loaded it holds an empty string, and the insert's
    ''' blank test turns that back into NULL, so a missing date stays missing through a load and a
    ''' save.
    ''' </summary>
    Public Property GerDataEliminacaoRisco() As Object
        Get
            GerDataEliminacaoRisco = mslrGerDataEliminacaoRisco
        End Get
        Set(ByVal Value As Object)
            mslrGerDataEliminacaoRisco = Value
        End Set
    End Property

    ''' <summary>
    ''' Start of monitoring. A loaded NULL becomes an empty string and is written back as NULL.
    ''' </summary>
    Public Property DtIniMonitoracao() As Object
        Get
            DtIniMonitoracao = mslrDtIniMonitoracao
        End Get
        Set(ByVal Value As Object)
            mslrDtIniMonitoracao = Value
        End Set
    End Property

    ''' <summary>
    ''' End of monitoring. It is stored on its own, with the same NULL handling as the start date.
    ''' </summary>
    Public Property DtFimMonitoracao() As Object
        Get
            DtFimMonitoracao = mslrDtFimMonitoracao
        End Get
        Set(ByVal Value As Object)
            mslrDtFimMonitoracao = Value
        End Set
    End Property

    Public Property GerProtecaoEpiEpc() As Short
        Get
            GerProtecaoEpiEpc = mslrGerProtecaoEpiEpc
        End Get
        Set(ByVal Value As Short)
            mslrGerProtecaoEpiEpc = Value
        End Set
    End Property

    Public Property MonitBiologica() As Short
        Get
            MonitBiologica = mslrMonitBiologica
        End Get
        Set(ByVal Value As Short)
            mslrMonitBiologica = Value
        End Set
    End Property

    ''' <summary>
    ''' Text written through CR_fCheckTexto in both Salva statements.
    ''' </summary>
    Public Property GerIntensConcentracao() As String
        Get
            GerIntensConcentracao = mslrGerIntensConcentracao
        End Get
        Set(ByVal Value As String)
            mslrGerIntensConcentracao = Value
        End Set
    End Property

    Public Property GerTecnicaUtilizada() As String
        Get
            GerTecnicaUtilizada = mslrGerTecnicaUtilizada
        End Get
        Set(ByVal Value As String)
            mslrGerTecnicaUtilizada = Value
        End Set
    End Property

    Public Property GerRiscoIntPPP() As Short
        Get
            GerRiscoIntPPP = mslrGerRiscoIntPPP
        End Get
        Set(ByVal Value As Short)
            mslrGerRiscoIntPPP = Value
        End Set
    End Property

    Public Property GerRiscoIntASO() As Short
        Get
            GerRiscoIntASO = mslrGerRiscoIntASO
        End Get
        Set(ByVal Value As Short)
            mslrGerRiscoIntASO = Value
        End Set
    End Property

    Public Property RadTipo() As Short
        Get
            RadTipo = mslrRadTipo
        End Get
        Set(ByVal Value As Short)
            mslrRadTipo = Value
        End Set
    End Property

    Public Property GerCausaEstresse() As Short
        Get
            GerCausaEstresse = mslrGerCausaEstresse
        End Get
        Set(ByVal Value As Short)
            mslrGerCausaEstresse = Value
        End Set
    End Property

    Public Property GerAvaliado() As Short
        Get
            GerAvaliado = mslrGerAvaliado
        End Get
        Set(ByVal Value As Short)
            mslrGerAvaliado = Value
        End Set
    End Property

    Public Property GerGravidade() As Short
        Get
            GerGravidade = mslrGerGravidade
        End Get
        Set(ByVal Value As Short)
            mslrGerGravidade = Value
        End Set
    End Property

    Public Property GerCausaFadiga() As Short
        Get
            GerCausaFadiga = mslrGerCausaFadiga
        End Get
        Set(ByVal Value As Short)
            mslrGerCausaFadiga = Value
        End Set
    End Property

    Public Property GerNecessIntervencao() As Short
        Get
            GerNecessIntervencao = mslrGerNecessIntervencao
        End Get
        Set(ByVal Value As Short)
            mslrGerNecessIntervencao = Value
        End Set
    End Property

    Public Property GerNecessAfastamento() As Short
        Get
            GerNecessAfastamento = mslrGerNecessAfastamento
        End Get
        Set(ByVal Value As Short)
            mslrGerNecessAfastamento = Value
        End Set
    End Property

    ''' <summary>
    ''' 1 limits total-mode lists to the lotação in CodLotacao.
    ''' </summary>
    Public WriteOnly Property HablLotSql() As Short
        Set(ByVal Value As Short)
            mvarHablLotSql = Value
        End Set
    End Property

    Public Property QuimicoSubsAtiva() As String
        Get
            QuimicoSubsAtiva = mslrQuimicoSubsAtiva
        End Get
        Set(ByVal Value As String)
            mslrQuimicoSubsAtiva = Value
        End Set
    End Property

    ''' <summary>
    ''' 0 keeps the exact risk filter in the non-total list modes; any other value drops it.
    ''' </summary>
    Public WriteOnly Property ExclExRsc() As Short
        Set(ByVal Value As Short)
            mvarExclExRsc = Value
        End Set
    End Property

    ''' <summary>
    ''' Read from LOTACAO.lotDenominacao, so it changes only when a MontaSet method or LeProximo
    ''' loads a row.
    ''' </summary>
    Public ReadOnly Property LDenominacao() As String
        Get
            LDenominacao = mslrLDenominacao
        End Get
    End Property

    ''' <summary>
    ''' Catalogue name from srsDenominacao, loaded with each list row and never saved.
    ''' </summary>
    Public ReadOnly Property DenomRisco() As String
        Get
            DenomRisco = mslrDenomRisco
        End Get
    End Property

    ''' <summary>
    ''' Agent code from srsCodAgente. MontaSet4 lists only rows where that column is not NULL, so
    ''' there it never comes from a NULL.
    ''' </summary>
    Public ReadOnly Property codAgente() As String
        Get
            codAgente = msrsCodAgente
        End Get
    End Property

    Public ReadOnly Property CodAgenteInsPer() As String
        Get
            CodAgenteInsPer = msrsCodAgenteInsPer
        End Get
    End Property

    Public ReadOnly Property CodAgenteApEsp() As String
        Get
            CodAgenteApEsp = msrsCodAgenteApEsp
        End Get
    End Property

    ''' <summary>
    ''' First key part and the first filter of every query here. Loading a list row overwrites it
    ''' with that row's company.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mslrCodEmpresa
        End Get
        Set(ByVal Value As String)
            mslrCodEmpresa = Value
        End Set
    End Property
    ''' <summary>
    ''' Branch key part. Any Short is accepted, and it is written into SQL as a bare number.
    ''' </summary>
    Public Property NroFilial() As Short
        Get
            NroFilial = mslrNroFilial
        End Get
        Set(ByVal Value As Short)
            mslrNroFilial = Value
        End Set
    End Property
    ''' <summary>
    ''' Lotação key part. In lists it is also matched to LOTACAO. In MontaSet2 and MontaSet3, a
    ''' blank value adds no condition on the first filtering pass.
    ''' </summary>
    Public Property CodLotacao() As String
        Get
            CodLotacao = mslrCodLotacao
        End Get
        Set(ByVal Value As String)
            mslrCodLotacao = Value
        End Set
    End Property
    Public Property CodCargo() As String
        Get
            CodCargo = mslrCodCargo
        End Get
        Set(ByVal Value As String)
            mslrCodCargo = Value
        End Set
    End Property


    ''' <summary>
    ''' Risk group key part. MontaSet2 filters on it in both modes.
    ''' </summary>
    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = mslrCodGrupoRisco
        End Get
        Set(ByVal Value As Short)
            mslrCodGrupoRisco = Value
        End Set
    End Property
    ''' <summary>
    ''' Risk key part. The non-total list modes filter on it only while ExclExRsc is 0.
    ''' </summary>
    Public Property CodRisco() As Short
        Get
            CodRisco = mslrCodRisco
        End Get
        Set(ByVal Value As Short)
            mslrCodRisco = Value
        End Set
    End Property
    ''' <summary>
    ''' Registration date key part. Every comparison passes it to CR_FormatData, and the insert
    ''' passes it to CR_FormatDataEdit.
    ''' </summary>
    Public Property DataRegistro() As Object
        Get
            DataRegistro = mslrDataRegistro
        End Get
        Set(ByVal Value As Object)
            mslrDataRegistro = Value
        End Set
    End Property

    Public Property GerTipoExposicao() As Short
        Get
            GerTipoExposicao = mslrGerTipoExposicao
        End Get
        Set(ByVal Value As Short)
            mslrGerTipoExposicao = Value
        End Set
    End Property

    Public Property GerNiveisMedidos() As Double
        Get
            GerNiveisMedidos = mslrGerNiveisMedidos
        End Get
        Set(ByVal Value As Double)
            mslrGerNiveisMedidos = Value
        End Set
    End Property

    Public Property GerNiveisMedidosMin() As Double
        Get
            GerNiveisMedidosMin = mslrGerNiveisMedidosMin
        End Get
        Set(ByVal Value As Double)
            mslrGerNiveisMedidosMin = Value
        End Set
    End Property

    Public Property GerNiveisMedidosMax() As Double
        Get
            GerNiveisMedidosMax = mslrGerNiveisMedidosMax
        End Get
        Set(ByVal Value As Double)
            mslrGerNiveisMedidosMax = Value
        End Set
    End Property

    Public Property GerNiveisTolerados() As Double
        Get
            GerNiveisTolerados = mslrGerNiveisTolerados
        End Get
        Set(ByVal Value As Double)
            mslrGerNiveisTolerados = Value
        End Set
    End Property

    Public Property GerDescrAmbiente1() As String
        Get
            GerDescrAmbiente1 = mslrGerDescrAmbiente1
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente1 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente2() As String
        Get
            GerDescrAmbiente2 = mslrGerDescrAmbiente2
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente2 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente3() As String
        Get
            GerDescrAmbiente3 = mslrGerDescrAmbiente3
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente3 = Value
        End Set
    End Property

    Public Property GerDescrAmbiente4() As String
        Get
            GerDescrAmbiente4 = mslrGerDescrAmbiente4
        End Get
        Set(ByVal Value As String)
            mslrGerDescrAmbiente4 = Value
        End Set
    End Property

    Public Property GerDescricaoRisco() As String
        Get
            GerDescricaoRisco = mslrGerDescricaoRisco
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco = Value
        End Set
    End Property

    Public Property GerDescricaoRisco1() As String
        Get
            GerDescricaoRisco1 = mslrGerDescricaoRisco1
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco1 = Value
        End Set
    End Property
    Public Property GerDescricaoRisco2() As String
        Get
            GerDescricaoRisco2 = mslrGerDescricaoRisco2
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco2 = Value
        End Set
    End Property
    Public Property GerDescricaoRisco3() As String
        Get
            GerDescricaoRisco3 = mslrGerDescricaoRisco3
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco3 = Value
        End Set
    End Property
    Public Property GerDescricaoRisco4() As String
        Get
            GerDescricaoRisco4 = mslrGerDescricaoRisco4
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco4 = Value
        End Set
    End Property
    Public Property GerDescricaoRisco5() As String
        Get
            GerDescricaoRisco5 = mslrGerDescricaoRisco5
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco5 = Value
        End Set
    End Property

    Public Property GerCausa() As String
        Get
            GerCausa = mslrGerCausa
        End Get
        Set(ByVal Value As String)
            mslrGerCausa = Value
        End Set
    End Property

    Public Property GerCausa1() As String
        Get
            GerCausa1 = mslrGerCausa1
        End Get
        Set(ByVal Value As String)
            mslrGerCausa1 = Value
        End Set
    End Property
    Public Property GerCausa2() As String
        Get
            GerCausa2 = mslrGerCausa2
        End Get
        Set(ByVal Value As String)
            mslrGerCausa2 = Value
        End Set
    End Property
    Public Property GerCausa3() As String
        Get
            GerCausa3 = mslrGerCausa3
        End Get
        Set(ByVal Value As String)
            mslrGerCausa3 = Value
        End Set
    End Property

    Public Property GerCausa4() As String
        Get
            GerCausa4 = mslrGerCausa4
        End Get
        Set(ByVal Value As String)
            mslrGerCausa4 = Value
        End Set
    End Property

    Public Property GerCausa5() As String
        Get
            GerCausa5 = mslrGerCausa5
        End Get
        Set(ByVal Value As String)
            mslrGerCausa5 = Value
        End Set
    End Property

    Public Property GerRiscoEliminado() As Short
        Get
            GerRiscoEliminado = mslrGerRiscoEliminado
        End Get
        Set(ByVal Value As Short)
            mslrGerRiscoEliminado = Value
        End Set
    End Property

    Public Property GerObservacao() As String
        Get
            GerObservacao = mslrGerObservacao
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao = Value
        End Set
    End Property

    Public Property GerObservacao1() As String
        Get
            GerObservacao1 = mslrGerObservacao1
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao1 = Value
        End Set
    End Property

    Public Property GerCaracteristicas1() As String
        Get
            GerCaracteristicas1 = mslrGerCaracteristicas1
        End Get
        Set(ByVal Value As String)
            mslrGerCaracteristicas1 = Value
        End Set
    End Property
    Public Property GerCaracteristicas2() As String
        Get
            GerCaracteristicas2 = mslrGerCaracteristicas2
        End Get
        Set(ByVal Value As String)
            mslrGerCaracteristicas2 = Value
        End Set
    End Property
    Public Property GerCaracteristicas3() As String
        Get
            GerCaracteristicas3 = mslrGerCaracteristicas3
        End Get
        Set(ByVal Value As String)
            mslrGerCaracteristicas3 = Value
        End Set
    End Property
    Public Property GerCaracteristicas4() As String
        Get
            GerCaracteristicas4 = mslrGerCaracteristicas4
        End Get
        Set(ByVal Value As String)
            mslrGerCaracteristicas4 = Value
        End Set
    End Property
    Public Property GerCaracteristicas5() As String
        Get
            GerCaracteristicas5 = mslrGerCaracteristicas5
        End Get
        Set(ByVal Value As String)
            mslrGerCaracteristicas5 = Value
        End Set
    End Property
    Public Property GerCaracteristicas6() As String
        Get
            GerCaracteristicas6 = mslrGerCaracteristicas6
        End Get
        Set(ByVal Value As String)
            mslrGerCaracteristicas6 = Value
        End Set
    End Property

    Public Property RadDenominacao() As String
        Get
            RadDenominacao = mslrRadDenominacao
        End Get
        Set(ByVal Value As String)
            mslrRadDenominacao = Value
        End Set
    End Property


    Public Property GerObservacao2() As String
        Get
            GerObservacao2 = mslrGerObservacao2
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao2 = Value
        End Set
    End Property
    Public Property GerObservacao3() As String
        Get
            GerObservacao3 = mslrGerObservacao3
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao3 = Value
        End Set
    End Property
    Public Property GerObservacao4() As String
        Get
            GerObservacao4 = mslrGerObservacao4
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao4 = Value
        End Set
    End Property
    Public Property GerObservacao5() As String
        Get
            GerObservacao5 = mslrGerObservacao5
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao5 = Value
        End Set
    End Property
    Public Property RuidoImpacto() As Short
        Get
            RuidoImpacto = mslrRuidoImpacto
        End Get
        Set(ByVal Value As Short)
            mslrRuidoImpacto = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposure time held as text, not a number, and quoted with Replace in both Salva statements.
    ''' </summary>
    Public Property RuidoTempoMaxExp() As String
        Get
            RuidoTempoMaxExp = mslrRuidoTempoMaxExp
        End Get
        Set(ByVal Value As String)
            mslrRuidoTempoMaxExp = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposure time held as text, quoted with Replace in both Salva statements like
    ''' RuidoTempoMaxExp.
    ''' </summary>
    Public Property PressaoTempoExp() As String
        Get
            PressaoTempoExp = mslrPressaoTempoExp
        End Get
        Set(ByVal Value As String)
            mslrPressaoTempoExp = Value
        End Set
    End Property

    Public Property CalorDescanso() As Short
        Get
            CalorDescanso = mslrCalorDescanso
        End Get
        Set(ByVal Value As Short)
            mslrCalorDescanso = Value
        End Set
    End Property

    Public Property FrioTrabCamFria() As Short
        Get
            FrioTrabCamFria = mslrFrioTrabCamFria
        End Get
        Set(ByVal Value As Short)
            mslrFrioTrabCamFria = Value
        End Set
    End Property

    Public Property FrioMovMerc() As Short
        Get
            FrioMovMerc = mslrFrioMovMerc
        End Get
        Set(ByVal Value As Short)
            mslrFrioMovMerc = Value
        End Set
    End Property

    Public Property FrioTempMaxExp() As Double
        Get
            FrioTempMaxExp = mslrFrioTempMaxExp
        End Get
        Set(ByVal Value As Double)
            mslrFrioTempMaxExp = Value
        End Set
    End Property

    Public Property FrioTempMinDesc() As Double
        Get
            FrioTempMinDesc = mslrFrioTempMinDesc
        End Get
        Set(ByVal Value As Double)
            mslrFrioTempMinDesc = Value
        End Set
    End Property

    Public Property GerLimiteTolerancia() As Double
        Get
            GerLimiteTolerancia = mslrGerLimiteTolerancia
        End Get
        Set(ByVal Value As Double)
            mslrGerLimiteTolerancia = Value
        End Set
    End Property

    Public Property CalorAtividade() As Short
        Get
            CalorAtividade = mslrCalorAtividade
        End Get
        Set(ByVal Value As Short)
            mslrCalorAtividade = Value
        End Set
    End Property

    Public Property Insalubridade() As Short
        Get
            Insalubridade = mslrInsalubridade
        End Get
        Set(ByVal Value As Short)
            mslrInsalubridade = Value
        End Set
    End Property

    Public Property HierarquiaMedProtColetiva() As Short
        Get
            HierarquiaMedProtColetiva = mslrHierarquiaMedProtColetiva
        End Get
        Set(ByVal Value As Short)
            mslrHierarquiaMedProtColetiva = Value
        End Set
    End Property

    Public Property PrestServTercTpInscr() As Short
        Get
            PrestServTercTpInscr = mslrPrestServTercTpInscr
        End Get
        Set(ByVal Value As Short)
            mslrPrestServTercTpInscr = Value
        End Set
    End Property

    Public Property Periculosidade() As Short
        Get
            Periculosidade = mslrPericulosidade
        End Get
        Set(ByVal Value As Short)
            mslrPericulosidade = Value
        End Set
    End Property

    Public Property AposEspecial() As Short
        Get
            AposEspecial = mslrAposEspecial
        End Get
        Set(ByVal Value As Short)
            mslrAposEspecial = Value
        End Set
    End Property


    ''' <summary>
    ''' The three heat readings are Doubles that go through CR_DesformatVlr on save and
    ''' CR_fFormataValor on load.
    ''' </summary>
    Public Property CalorIBUTG() As Double
        Get
            CalorIBUTG = mslrCalorIBUTG
        End Get
        Set(ByVal Value As Double)
            mslrCalorIBUTG = Value
        End Set
    End Property
    Public Property CalorTG() As Double
        Get
            CalorTG = mslrCalorTG
        End Get
        Set(ByVal Value As Double)
            mslrCalorTG = Value
        End Set
    End Property
    Public Property CalorTU() As Double
        Get
            CalorTU = mslrCalorTU
        End Get
        Set(ByVal Value As Double)
            mslrCalorTU = Value
        End Set
    End Property

    Public Property QuimicoPPM() As Double
        Get
            QuimicoPPM = mslrQuimicoPPM
        End Get
        Set(ByVal Value As Double)
            mslrQuimicoPPM = Value
        End Set
    End Property
    Public Property QuimicoMgm() As Double
        Get
            QuimicoMgm = mslrQuimicoMgm
        End Get
        Set(ByVal Value As Double)
            mslrQuimicoMgm = Value
        End Set
    End Property

    Public Property AcidPotencial() As Short
        Get
            AcidPotencial = mslrAcidPotencial
        End Get
        Set(ByVal Value As Short)
            mslrAcidPotencial = Value
        End Set
    End Property

    Public Property GerEpiNaoUsado() As Short
        Get
            GerEpiNaoUsado = mslrGerEpiNaoUsado
        End Get
        Set(ByVal Value As Short)
            mslrGerEpiNaoUsado = Value
        End Set
    End Property

    ''' <summary>
    ''' MontaSet4 lists only rows where this column is neither NULL nor 1. The property itself
    ''' accepts any Short.
    ''' </summary>
    Public Property GerRiscoIntESocial() As Short
        Get
            GerRiscoIntESocial = mslrGerRiscoIntESocial
        End Get
        Set(ByVal Value As Short)
            mslrGerRiscoIntESocial = Value
        End Set
    End Property

    Public Property GerLocalAmbiente() As Short
        Get
            GerLocalAmbiente = mslrGerLocalAmbiente
        End Get
        Set(ByVal Value As Short)
            mslrGerLocalAmbiente = Value
        End Set
    End Property


    Public Property GerCodGpsVinculada() As Short
        Get
            GerCodGpsVinculada = mslrGerCodGpsVinculada
        End Get
        Set(ByVal Value As Short)
            mslrGerCodGpsVinculada = Value
        End Set
    End Property

    Public Property BD() As ADODB.Connection
        Get
            ' Returns the caller's connection object as it was given.
            BD = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            mvarCn = Value
            ' Assigning a connection also switches on total mode, so the MontaSet methods list a
            ' whole company instead of one key. A caller that wants a filtered list must set
            ' TotalSet = False after setting BD, not before, or this line turns total mode back
            ' on.
            mvarTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Result of the last operation: 0 success, 1 no row or end of set, 2 error or missing setup.
    ''' Salva adds 15 for a duplicate key on insert and 45 for an update of a missing key.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            ' The value stays until another operation writes it, so read it right after the call
            ' it belongs to.
            Retorno = mvarRetorno
        End Get
    End Property

    ''' <summary>
    ''' Write-only, so the mode in force cannot be read back. It lasts across list calls until it is
    ''' set again or BD is assigned.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Any value other than -1 passes the checks in BuscaChave, BuscaChaveMapa and the MontaSet
    ''' methods. The value itself is interpreted only by CR_FormatData and CR_FormatDataEdit.
    ''' </summary>
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the value 9 is checked. It adds the cargo table join and sorts by cargo name.
    ''' </summary>
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mvarOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks up the exact seven-part key: company, branch, lotação, cargo, risk group, risk and
    ''' registration date. Returns True when a row exists. It records the answer in mvarChaveExiste
    ''' and marks the lookup as done, which Salva needs. When TipoBanco was never set it returns
    ''' False and leaves both flags as they were.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        Dim mvarSQL As String

        mvarSQL = ""

        ' Unlike the MontaSet methods, this early exit does not set Retorno, and the function
        ' returns its default of False.
        If mvarTipoBanco = -1 Then
            MsgBox6("oClasse:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
            Exit Function
        End If

        ' From here on any error, including a call on a missing connection, goes to
        ' BuscaChave_error.
        On Error GoTo BuscaChave_error

        ' Only EOF is tested on the result. No column is copied into the fields, so this lookup
        ' does not load a found row's stored values.
        mvarSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO"
        mvarSQL = mvarSQL & " WHERE "
        ' Single quotes in codes are doubled so that a quote inside a value cannot end the SQL
        ' literal.
        mvarSQL = mvarSQL & " slrCodEmpresa ='" & Replace(mslrCodEmpresa, "'", "''") & "'"
        ' Numeric key parts are concatenated as bare numbers without quotes. The text key parts
        ' are quoted with doubled single quotes.
        mvarSQL = mvarSQL & " AND slrNroFilial = " & mslrNroFilial
        mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
        mvarSQL = mvarSQL & " AND slrCodCargo = '" & Replace(mslrCodCargo, "'", "''") & "'"
        mvarSQL = mvarSQL & " AND slrCodGrupoRisco = " & mslrCodGrupoRisco
        mvarSQL = mvarSQL & " AND slrCodRisco = " & mslrCodRisco
        ' The registration date is part of the key. It is compared through CR_FormatData for the
        ' selected database type, so the same date must be stored and looked up in the same form.
        mvarSQL = mvarSQL & " AND slrDataRegistro = " & CR_FormatData(mslrDataRegistro, mvarTipoBanco)

        Dim rBuffer As ADODB.Recordset

        rBuffer = mvarCn.Execute(mvarSQL, , 0)

        ' Example: when all seven values equal those of a stored row, the recordset has that row,
        ' EOF is False, and both BuscaChave and mvarChaveExiste become True.
        If rBuffer.EOF Then
            mvarChaveExiste = False
            BuscaChave = False
        Else
            mvarChaveExiste = True
            BuscaChave = True
        End If
        ' Set on both branches above, because Salva needs to know only that the question was
        ' answered, not what the answer was.
        mvarBuscaChave = True

BuscaChave_exit:
        ' When Execute fails, the handler resumes here with rBuffer still Nothing. Without this
        ' check, Close would be called on Nothing.
        If Not rBuffer Is Nothing Then
            rBuffer.Close()
        End If

        rBuffer = Nothing

        Exit Function

BuscaChave_error:
        ' The error number, text and method name go to CR_TrataErros before the flags are reset.
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")
        ' A failed lookup clears the flag, so a following Salva refuses to run instead of acting
        ' on a stale answer.
        mvarBuscaChave = False
        BuscaChave = False
        Resume BuscaChave_exit

    End Function

    ''' <summary>
    ''' Looser check than BuscaChave. Branch 0 and cargo '0' count as rows that cover every branch
    ''' and every cargo, and risk and date are ignored. For example, branch 3 and cargo 'A' match
    ''' rows with branch 3 or 0 and cargo 'A' or '0'. It sets neither flag, so it cannot stand in
    ''' for BuscaChave before Salva.
    ''' </summary>
    Public Function BuscaChaveMapa() As Boolean
        Dim mvarSQL As String

        mvarSQL = ""

        ' Same early exit as BuscaChave: the result is False and Retorno is left alone.
        If mvarTipoBanco = -1 Then
            MsgBox6("oClasse:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChaveMapa")
            Exit Function
        End If

        On Error GoTo BuscaChaveMapa_error

        mvarSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO"
        mvarSQL &= " WHERE "
        mvarSQL &= " slrCodEmpresa ='" & Replace(mslrCodEmpresa, "'", "''") & "'"
        ' The parentheses keep each OR inside its own condition. Without them, AND binds first,
        ' and a branch-0 row with this lotação and cargo from any company would match.
        mvarSQL &= " AND (slrNroFilial = " & mslrNroFilial & " OR slrNroFilial = 0)"
        mvarSQL &= " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
        ' Cargo uses the same pattern. The catch-all '0' is compared as text, because slrCodCargo
        ' is quoted everywhere in this class.
        mvarSQL &= " AND (slrCodCargo = '" & Replace(mslrCodCargo, "'", "''") & "' OR slrCodCargo = '0')"

        Dim rBuffer As ADODB.Recordset

        ' As in BuscaChave, only EOF is tested and nothing is loaded into the fields.
        rBuffer = mvarCn.Execute(mvarSQL, , 0)

        If rBuffer.EOF Then
            BuscaChaveMapa = False
        Else
            BuscaChaveMapa = True
        End If

BuscaChaveMapa_exit:

        If Not rBuffer Is Nothing Then
            rBuffer.Close()
        End If

        rBuffer = Nothing
        Exit Function

BuscaChaveMapa_error:
        ' An error is reported through CR_TrataErros and the result is False, the same answer as
        ' finding no row.
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChaveMapa")

        BuscaChaveMapa = False

        Resume BuscaChaveMapa_exit

    End Function

    ''' <summary>
    ''' Saves the current field values. pModo 1 means insert; any other value means update. The
    ''' method relies on the flags from the last BuscaChave. Retorno ends as 2 when BuscaChave was
    ''' never run or the SQL fails, 45 when an update is asked for a key that does not exist, 15
    ''' when an insert is asked for a key that already exists, and 0 on success.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim mvarSQL As String
        Dim mvarModo As Short

        mvarSQL = ""

        ' mvarBuscaChave is never cleared after a save. A second Salva therefore reuses the
        ' earlier existence check. Run BuscaChave again after changing any key field or after an
        ' insert, or the wrong branch is taken.
        If Not mvarBuscaChave Then
            MsgBox6("oClasse:Método BuscaChave não executado!", MsgBoxStyle.Critical, "Método: Salva")
            ' A missing BuscaChave is reported with the same code 2 used for a database error.
            mvarRetorno = 2
            Exit Sub
        End If

        ' The handler is armed only after the flag check, so the refusal above shows its message
        ' but never calls CR_TrataErros.
        On Error GoTo Salva_error

        'Verifica se o registro já existe
        '---------------------------------
        If Not mvarChaveExiste Then
            ' Example: BuscaChave found no row and pModo is 1, so mvarModo becomes 1 and the
            ' INSERT is built. With pModo 2 the same lookup ends at 45 and nothing reaches the
            ' database.
            If pModo = 1 Then
                mvarModo = 1
            Else
                mvarRetorno = 45
                Exit Sub
            End If
        Else
            ' Example: BuscaChave found the row. pModo 1 stops at 15, while any other pModo sets
            ' mvarModo to 0 and builds the UPDATE.
            If pModo = 1 Then
                '-- Registro já existe
                mvarRetorno = 15
                Exit Sub
            Else
                mvarModo = 0
            End If
        End If

        '-- Inclui registro
        '----------------
        If mvarModo = 1 Then

            ' The column list and the VALUES list below are matched by position only. A new column
            ' must be added at the same position in both lists, or values land in the wrong
            ' columns or the counts stop matching.
            mvarSQL = "INSERT INTO SAU_LOT_CARGO_RISCO("
            ' The first seven columns are the key, in the same order as the WHERE clause of
            ' BuscaChave.
            mvarSQL = mvarSQL & "slrCodEmpresa,"
            mvarSQL = mvarSQL & "slrNroFilial,"
            mvarSQL = mvarSQL & "slrCodLotacao,"
            mvarSQL = mvarSQL & "slrCodCargo,"
            mvarSQL = mvarSQL & "slrCodGrupoRisco,"
            mvarSQL = mvarSQL & "slrCodRisco,"
            mvarSQL = mvarSQL & "slrDataRegistro,"
            mvarSQL = mvarSQL & "slrGerTipoExposicao,"
            mvarSQL = mvarSQL & "slrGerNiveisMedidos,"
            mvarSQL = mvarSQL & "slrGerNiveisTolerados,"
            mvarSQL = mvarSQL & "slrGerDescricaoRisco,"
            mvarSQL = mvarSQL & "slrGerCausa,"
            mvarSQL = mvarSQL & "slrGerRiscoEliminado,"
            mvarSQL = mvarSQL & "slrGerObservacao,"
            mvarSQL = mvarSQL & "slrRuidoImpacto,"
            mvarSQL = mvarSQL & "slrRuidoTempoMaxExp,"
            mvarSQL = mvarSQL & "slrCalorDescanso,"
            mvarSQL = mvarSQL & "slrCalorAtividade,"
            mvarSQL = mvarSQL & "slrCalorIBUTG,"
            mvarSQL = mvarSQL & "slrCalorTG,"
            mvarSQL = mvarSQL & "slrCalorTU,"
            mvarSQL = mvarSQL & "slrQuimicoPPM,"
            mvarSQL = mvarSQL & "slrQuimicoMgm,"
            mvarSQL = mvarSQL & "slrAcidPotencial,"
            mvarSQL = mvarSQL & "slrGerDataEliminacaoRisco,"
            mvarSQL = mvarSQL & "slrGerProtecaoEpiEpc,"
            mvarSQL = mvarSQL & "slrGerIntensConcentracao,"
            mvarSQL = mvarSQL & "slrGerTecnicaUtilizada,"
            mvarSQL = mvarSQL & "slrGerRiscoIntPPP,"
            mvarSQL = mvarSQL & "slrQuimicoSubsAtiva,"
            mvarSQL = mvarSQL & "slrGerDescricaoRisco1,"
            mvarSQL = mvarSQL & "slrGerDescricaoRisco2,"
            mvarSQL = mvarSQL & "slrGerDescricaoRisco3,"
            mvarSQL = mvarSQL & "slrGerDescricaoRisco4,"
            mvarSQL = mvarSQL & "slrGerDescricaoRisco5,"
            mvarSQL = mvarSQL & "slrGerCausa1,"
            mvarSQL = mvarSQL & "slrGerCausa2,"
            mvarSQL = mvarSQL & "slrGerCausa3,"
            mvarSQL = mvarSQL & "slrGerCausa4,"
            mvarSQL = mvarSQL & "slrGerCausa5,"
            mvarSQL = mvarSQL & "slrGerObservacao1,"
            mvarSQL = mvarSQL & "slrGerObservacao2,"
            mvarSQL = mvarSQL & "slrGerObservacao3,"
            mvarSQL = mvarSQL & "slrGerObservacao4,"
            mvarSQL = mvarSQL & "slrGerObservacao5,"
            mvarSQL = mvarSQL & "slrGerRiscoIntASO,"
            mvarSQL = mvarSQL & "slrRadDenominacao,"
            mvarSQL = mvarSQL & "slrRadTipo,"
            mvarSQL = mvarSQL & "slrPressaoTempoExp,"
            mvarSQL = mvarSQL & "slrGerCausaEstresse,"
            mvarSQL = mvarSQL & "slrGerCausaFadiga,"
            mvarSQL = mvarSQL & "slrGerNecessIntervencao,"
            mvarSQL = mvarSQL & "slrGerNecessAfastamento,"
            mvarSQL = mvarSQL & "slrGerCaracteristicas1,"
            mvarSQL = mvarSQL & "slrGerCaracteristicas2,"
            mvarSQL = mvarSQL & "slrGerCaracteristicas3,"
            mvarSQL = mvarSQL & "slrGerCaracteristicas4,"
            mvarSQL = mvarSQL & "slrGerCaracteristicas5,"
            mvarSQL = mvarSQL & "slrGerCaracteristicas6,"
            mvarSQL = mvarSQL & "slrGerAvaliado,"
            mvarSQL = mvarSQL & "slrGerNiveisMedidosMin,"
            mvarSQL = mvarSQL & "slrGerNiveisMedidosMax,"
            mvarSQL = mvarSQL & "slrGerGravidade,"
            mvarSQL = mvarSQL & "slrMonitBiologica,"
            mvarSQL = mvarSQL & "slrDtIniMonitoracao,"
            mvarSQL = mvarSQL & "slrDtFimMonitoracao,"
            mvarSQL = mvarSQL & "slrGerEpiNaoUsado,"
            mvarSQL = mvarSQL & "slrGerRiscoIntESocial,"
            mvarSQL = mvarSQL & "slrGerLocalAmbiente,"
            mvarSQL = mvarSQL & "slrGerCodGpsVinculada,"
            mvarSQL = mvarSQL & "slrFrioTrabCamFria,"
            mvarSQL = mvarSQL & "slrFrioMovMerc,"
            mvarSQL = mvarSQL & "slrFrioTempMaxExp,"
            mvarSQL = mvarSQL & "slrFrioTempMinDesc,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente1,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente2,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente3,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente4,"
            mvarSQL = mvarSQL & "slrInsalubridade,"
            mvarSQL = mvarSQL & "slrPericulosidade,"
            mvarSQL = mvarSQL & "slrAposEspecial,"

            mvarSQL = mvarSQL & "slrGerDescrAmbiente5,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente6,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente7,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente8,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente9,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente10,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente11,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente12,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente13,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente14,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente15,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente16,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente17,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente18,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente19,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente20,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente21,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente22,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente23,"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente24,"

            mvarSQL = mvarSQL & "slrHierarquiaMedProtColetiva,"
            mvarSQL = mvarSQL & "slrPrestServTercTpInscr,"
            mvarSQL = mvarSQL & "slrPrestServTercNrInscr,"
            mvarSQL = mvarSQL & "slrGerLimiteTolerancia)"

            mvarSQL = mvarSQL & " VALUES ("
            mvarSQL = mvarSQL & "'" & Replace(mslrCodEmpresa, "'", "''") & "',"
            ' Numbers are joined with the & operator, which turns each Short into its text form.
            mvarSQL = mvarSQL & mslrNroFilial & ","
            ' Lotação is the only key value passed through CR_fCheckTexto here. BuscaChave, the
            ' UPDATE's WHERE and Exclui quote it with Replace, so a later exact lookup finds this
            ' row only when both give the same text.
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrCodLotacao) & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrCodCargo, "'", "''") & "',"
            mvarSQL = mvarSQL & mslrCodGrupoRisco & ","
            mvarSQL = mvarSQL & mslrCodRisco & ","

            ' A blank key date is written as NULL. An exact-date lookup will not match that row
            ' afterwards.
            If Trim(mslrDataRegistro) = "" Then
                mvarSQL = mvarSQL + "NULL,"
            Else
                ' Dates are written with CR_FormatDataEdit, while every key comparison in the
                ' class uses CR_FormatData.
                mvarSQL = mvarSQL & CR_FormatDataEdit(mslrDataRegistro, mvarTipoBanco, "") & ","
            End If

            mvarSQL = mvarSQL & mslrGerTipoExposicao & ","
            ' Each Double passes through CR_DesformatVlr before it enters the SQL text, here and
            ' in the UPDATE.
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrGerNiveisMedidos) & ","
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrGerNiveisTolerados) & ","
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerDescricaoRisco) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCausa) & "',"
            mvarSQL = mvarSQL & mslrGerRiscoEliminado & ","
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerObservacao) & "',"
            mvarSQL = mvarSQL & mslrRuidoImpacto & ","
            mvarSQL = mvarSQL & "'" & Replace(mslrRuidoTempoMaxExp, "'", "''") & "',"
            mvarSQL = mvarSQL & mslrCalorDescanso & ","
            mvarSQL = mvarSQL & mslrCalorAtividade & ","
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrCalorIBUTG) & ","
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrCalorTG) & ","
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrCalorTU) & ","
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrQuimicoPPM) & ","
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrQuimicoMgm) & ","
            mvarSQL = mvarSQL & mslrAcidPotencial & ","

            ' A blank elimination date is stored as NULL, which MontaSet4 later treats as a risk
            ' never eliminated.
            If Trim(mslrGerDataEliminacaoRisco) = "" Then
                mvarSQL = mvarSQL + "NULL,"
            Else
                mvarSQL = mvarSQL & CR_FormatDataEdit(mslrGerDataEliminacaoRisco, mvarTipoBanco, "") & ","
            End If

            mvarSQL = mvarSQL & mslrGerProtecaoEpiEpc & ","
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerIntensConcentracao) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerTecnicaUtilizada) & "',"
            mvarSQL = mvarSQL & mslrGerRiscoIntPPP & ","
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrQuimicoSubsAtiva) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerDescricaoRisco1) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerDescricaoRisco2) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerDescricaoRisco3) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerDescricaoRisco4) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerDescricaoRisco5) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCausa1) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCausa2) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCausa3) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCausa4) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCausa5) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerObservacao1) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerObservacao2) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerObservacao3) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerObservacao4) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerObservacao5) & "',"
            mvarSQL = mvarSQL & mslrGerRiscoIntASO & ","
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrRadDenominacao) & "',"
            mvarSQL = mvarSQL & mslrRadTipo & ","
            mvarSQL = mvarSQL & "'" & Replace(mslrPressaoTempoExp, "'", "''") & "',"
            mvarSQL = mvarSQL & mslrGerCausaEstresse & ","
            mvarSQL = mvarSQL & mslrGerCausaFadiga & ","
            mvarSQL = mvarSQL & mslrGerNecessIntervencao & ","
            mvarSQL = mvarSQL & mslrGerNecessAfastamento & ","
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCaracteristicas1) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCaracteristicas2) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCaracteristicas3) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCaracteristicas4) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCaracteristicas5) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerCaracteristicas6) & "',"
            mvarSQL = mvarSQL & mslrGerAvaliado & ","
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrGerNiveisMedidosMin) & ","
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrGerNiveisMedidosMax) & ","
            mvarSQL = mvarSQL & mslrGerGravidade & ","
            mvarSQL = mvarSQL & mslrMonitBiologica & ","

            ' Both monitoring dates follow the same rule: a blank value becomes NULL, and anything
            ' else goes to CR_FormatDataEdit.
            If Trim(mslrDtIniMonitoracao) = "" Then
                mvarSQL = mvarSQL + "NULL,"
            Else
                mvarSQL = mvarSQL & CR_FormatDataEdit(mslrDtIniMonitoracao, mvarTipoBanco, "") & ","
            End If

            If Trim(mslrDtFimMonitoracao) = "" Then
                mvarSQL = mvarSQL + "NULL,"
            Else
                mvarSQL = mvarSQL & CR_FormatDataEdit(mslrDtFimMonitoracao, mvarTipoBanco, "") & ","
            End If

            mvarSQL = mvarSQL & mslrGerEpiNaoUsado & ","
            mvarSQL = mvarSQL & mslrGerRiscoIntESocial & ","
            mvarSQL = mvarSQL & mslrGerLocalAmbiente & ","
            mvarSQL = mvarSQL & mslrGerCodGpsVinculada & ","
            mvarSQL = mvarSQL & mslrFrioTrabCamFria & ","

            mvarSQL = mvarSQL & mslrFrioMovMerc & ","
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrFrioTempMaxExp) & ","
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrFrioTempMinDesc) & ","

            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerDescrAmbiente1) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerDescrAmbiente2) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerDescrAmbiente3) & "',"
            mvarSQL = mvarSQL & "'" & CR_fCheckTexto(mslrGerDescrAmbiente4) & "',"

            ' These three Shorts sit between the fourth and fifth environment descriptions, the
            ' same position they hold in the column list.
            mvarSQL = mvarSQL & mslrInsalubridade & ","
            mvarSQL = mvarSQL & mslrPericulosidade & ","
            mvarSQL = mvarSQL & mslrAposEspecial & ","

            ' From the fifth description onward, text is quoted with Replace instead of going
            ' through CR_fCheckTexto.
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente5, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente6, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente7, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente8, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente9, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente10, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente11, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente12, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente13, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente14, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente15, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente16, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente17, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente18, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente19, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente20, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente21, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente22, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente23, "'", "''") & "',"
            mvarSQL = mvarSQL & "'" & Replace(mslrGerDescrAmbiente24, "'", "''") & "',"
            mvarSQL = mvarSQL & mslrHierarquiaMedProtColetiva & ","
            mvarSQL = mvarSQL & mslrPrestServTercTpInscr & ","
            mvarSQL = mvarSQL & "'" & Replace(mslrPrestServTercNrInscr, "'", "''") & "',"
            ' The last value closes the VALUES list with a parenthesis instead of a comma.
            mvarSQL = mvarSQL & CR_DesformatVlr(mslrGerLimiteTolerancia) & ")"

        Else

            ' Key columns are not in the SET list; they only appear in the WHERE clause. Changing
            ' a key property and then updating writes to the row that matches the new key, not the
            ' row that was loaded.
            mvarSQL = "UPDATE SAU_LOT_CARGO_RISCO SET "
            ' SET starts at the first non-key column and follows the INSERT's column order. That
            ' keeps the two lists easy to compare when a column is added.
            mvarSQL = mvarSQL & "slrGerTipoExposicao = " & mslrGerTipoExposicao & ","
            mvarSQL = mvarSQL & "slrGerNiveisMedidos = " & CR_DesformatVlr(mslrGerNiveisMedidos) & ","
            mvarSQL = mvarSQL & "slrGerNiveisTolerados = " & CR_DesformatVlr(mslrGerNiveisTolerados) & ","
            mvarSQL = mvarSQL & "slrGerDescricaoRisco ='" & CR_fCheckTexto(mslrGerDescricaoRisco) & "',"
            mvarSQL = mvarSQL & "slrGerCausa ='" & CR_fCheckTexto(mslrGerCausa) & "',"
            mvarSQL = mvarSQL & "slrGerRiscoEliminado = " & mslrGerRiscoEliminado & ","
            mvarSQL = mvarSQL & "slrGerObservacao ='" & CR_fCheckTexto(mslrGerObservacao) & "',"
            mvarSQL = mvarSQL & "slrRuidoImpacto = " & mslrRuidoImpacto & ","
            mvarSQL = mvarSQL & "slrRuidoTempoMaxExp ='" & Replace(mslrRuidoTempoMaxExp, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrCalorDescanso = " & mslrCalorDescanso & ","
            mvarSQL = mvarSQL & "slrCalorAtividade = " & mslrCalorAtividade & ","
            mvarSQL = mvarSQL & "slrCalorIBUTG = " & CR_DesformatVlr(mslrCalorIBUTG) & ","
            mvarSQL = mvarSQL & "slrCalorTG = " & CR_DesformatVlr(mslrCalorTG) & ","
            mvarSQL = mvarSQL & "slrCalorTU = " & CR_DesformatVlr(mslrCalorTU) & ","
            mvarSQL = mvarSQL & "slrQuimicoPPM = " & CR_DesformatVlr(mslrQuimicoPPM) & ","
            mvarSQL = mvarSQL & "slrQuimicoMgm = " & CR_DesformatVlr(mslrQuimicoMgm) & ","
            mvarSQL = mvarSQL & "slrAcidPotencial = " & mslrAcidPotencial & ","

            ' On update, any value IsDate6 rejects is stored as NULL. The insert branch only turns
            ' a blank value into NULL and passes everything else to CR_FormatDataEdit.
            If Not IsDate6(mslrGerDataEliminacaoRisco) Then
                mvarSQL = mvarSQL & "slrGerDataEliminacaoRisco = NULL,"
            Else
                mvarSQL = mvarSQL & "slrGerDataEliminacaoRisco = " & CR_FormatDataEdit(mslrGerDataEliminacaoRisco, mvarTipoBanco, "") & ","
            End If

            mvarSQL = mvarSQL & "slrGerProtecaoEpiEpc = " & mslrGerProtecaoEpiEpc & ","
            mvarSQL = mvarSQL & "slrGerIntensConcentracao ='" & CR_fCheckTexto(mslrGerIntensConcentracao) & "',"
            mvarSQL = mvarSQL & "slrGerTecnicaUtilizada ='" & CR_fCheckTexto(mslrGerTecnicaUtilizada) & "',"
            mvarSQL = mvarSQL & "slrGerRiscoIntPPP = " & mslrGerRiscoIntPPP & ","
            mvarSQL = mvarSQL & "slrQuimicoSubsAtiva ='" & CR_fCheckTexto(mslrQuimicoSubsAtiva) & "',"
            mvarSQL = mvarSQL & "slrGerDescricaoRisco1 ='" & CR_fCheckTexto(mslrGerDescricaoRisco1) & "',"
            mvarSQL = mvarSQL & "slrGerDescricaoRisco2 ='" & CR_fCheckTexto(mslrGerDescricaoRisco2) & "',"
            mvarSQL = mvarSQL & "slrGerDescricaoRisco3 ='" & CR_fCheckTexto(mslrGerDescricaoRisco3) & "',"
            mvarSQL = mvarSQL & "slrGerDescricaoRisco4 ='" & CR_fCheckTexto(mslrGerDescricaoRisco4) & "',"
            mvarSQL = mvarSQL & "slrGerDescricaoRisco5 ='" & CR_fCheckTexto(mslrGerDescricaoRisco5) & "',"
            mvarSQL = mvarSQL & "slrGerCausa1 ='" & CR_fCheckTexto(mslrGerCausa1) & "',"
            mvarSQL = mvarSQL & "slrGerCausa2 ='" & CR_fCheckTexto(mslrGerCausa2) & "',"
            mvarSQL = mvarSQL & "slrGerCausa3 ='" & CR_fCheckTexto(mslrGerCausa3) & "',"
            mvarSQL = mvarSQL & "slrGerCausa4 ='" & CR_fCheckTexto(mslrGerCausa4) & "',"
            mvarSQL = mvarSQL & "slrGerCausa5 ='" & CR_fCheckTexto(mslrGerCausa5) & "',"
            mvarSQL = mvarSQL & "slrGerObservacao1 ='" & CR_fCheckTexto(mslrGerObservacao1) & "',"
            mvarSQL = mvarSQL & "slrGerObservacao2 ='" & CR_fCheckTexto(mslrGerObservacao2) & "',"
            mvarSQL = mvarSQL & "slrGerObservacao3 ='" & CR_fCheckTexto(mslrGerObservacao3) & "',"
            mvarSQL = mvarSQL & "slrGerObservacao4 ='" & CR_fCheckTexto(mslrGerObservacao4) & "',"
            mvarSQL = mvarSQL & "slrGerObservacao5 ='" & CR_fCheckTexto(mslrGerObservacao5) & "',"
            mvarSQL = mvarSQL & "slrGerRiscoIntASO = " & mslrGerRiscoIntASO & ","
            mvarSQL = mvarSQL & "slrRadDenominacao ='" & CR_fCheckTexto(mslrRadDenominacao) & "',"
            mvarSQL = mvarSQL & "slrRadTipo = " & mslrRadTipo & ","
            mvarSQL = mvarSQL & "slrPressaoTempoExp ='" & Replace(mslrPressaoTempoExp, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerCausaEstresse = " & mslrGerCausaEstresse & ","
            mvarSQL = mvarSQL & "slrGerCausaFadiga = " & mslrGerCausaFadiga & ","
            mvarSQL = mvarSQL & "slrGerNecessIntervencao = " & mslrGerNecessIntervencao & ","
            mvarSQL = mvarSQL & "slrGerNecessAfastamento = " & mslrGerNecessAfastamento & ","
            mvarSQL = mvarSQL & "slrGerCaracteristicas1 ='" & CR_fCheckTexto(mslrGerCaracteristicas1) & "',"
            mvarSQL = mvarSQL & "slrGerCaracteristicas2 ='" & CR_fCheckTexto(mslrGerCaracteristicas2) & "',"
            mvarSQL = mvarSQL & "slrGerCaracteristicas3 ='" & CR_fCheckTexto(mslrGerCaracteristicas3) & "',"
            mvarSQL = mvarSQL & "slrGerCaracteristicas4 ='" & CR_fCheckTexto(mslrGerCaracteristicas4) & "',"
            mvarSQL = mvarSQL & "slrGerCaracteristicas5 ='" & CR_fCheckTexto(mslrGerCaracteristicas5) & "',"
            mvarSQL = mvarSQL & "slrGerCaracteristicas6 ='" & CR_fCheckTexto(mslrGerCaracteristicas6) & "',"
            mvarSQL = mvarSQL & "slrGerAvaliado = " & mslrGerAvaliado & ","
            mvarSQL = mvarSQL & "slrGerNiveisMedidosMin = " & CR_DesformatVlr(mslrGerNiveisMedidosMin) & ","
            mvarSQL = mvarSQL & "slrGerNiveisMedidosMax = " & CR_DesformatVlr(mslrGerNiveisMedidosMax) & ","
            mvarSQL = mvarSQL & "slrGerGravidade = " & mslrGerGravidade & ","
            mvarSQL = mvarSQL & "slrMonitBiologica = " & mslrMonitBiologica & ","

            ' The monitoring dates use the same IsDate6 test as the elimination date above.
            If Not IsDate6(mslrDtIniMonitoracao) Then
                mvarSQL = mvarSQL & "slrDtIniMonitoracao = NULL,"
            Else
                mvarSQL = mvarSQL & "slrDtIniMonitoracao = " & CR_FormatDataEdit(mslrDtIniMonitoracao, mvarTipoBanco, "") & ","
            End If

            If Not IsDate6(mslrDtFimMonitoracao) Then
                mvarSQL = mvarSQL & "slrDtFimMonitoracao = NULL,"
            Else
                mvarSQL = mvarSQL & "slrDtFimMonitoracao = " & CR_FormatDataEdit(mslrDtFimMonitoracao, mvarTipoBanco, "") & ","
            End If

            mvarSQL = mvarSQL & "slrGerEpiNaoUsado = " & mslrGerEpiNaoUsado & ","
            mvarSQL = mvarSQL & "slrGerRiscoIntESocial = " & mslrGerRiscoIntESocial & ","
            mvarSQL = mvarSQL & "slrGerLocalAmbiente = " & mslrGerLocalAmbiente & ","
            mvarSQL = mvarSQL & "slrGerCodGpsVinculada = " & mslrGerCodGpsVinculada & ","
            mvarSQL = mvarSQL & "slrFrioTrabCamFria = " & mslrFrioTrabCamFria & ","
            mvarSQL = mvarSQL & "slrFrioMovMerc = " & mslrFrioMovMerc & ","
            mvarSQL = mvarSQL & "slrFrioTempMaxExp = " & CR_DesformatVlr(mslrFrioTempMaxExp) & ","
            mvarSQL = mvarSQL & "slrFrioTempMinDesc = " & CR_DesformatVlr(mslrFrioTempMinDesc) & ","

            mvarSQL = mvarSQL & "slrGerDescrAmbiente1 ='" & CR_fCheckTexto(mslrGerDescrAmbiente1) & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente2 ='" & CR_fCheckTexto(mslrGerDescrAmbiente2) & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente3 ='" & CR_fCheckTexto(mslrGerDescrAmbiente3) & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente4 ='" & CR_fCheckTexto(mslrGerDescrAmbiente4) & "',"

            mvarSQL = mvarSQL & "slrInsalubridade = " & mslrInsalubridade & ","
            mvarSQL = mvarSQL & "slrPericulosidade = " & mslrPericulosidade & ","
            mvarSQL = mvarSQL & "slrAposEspecial = " & mslrAposEspecial & ","

            mvarSQL = mvarSQL & "slrGerDescrAmbiente5 ='" & Replace(mslrGerDescrAmbiente5, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente6 ='" & Replace(mslrGerDescrAmbiente6, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente7 ='" & Replace(mslrGerDescrAmbiente7, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente8 ='" & Replace(mslrGerDescrAmbiente8, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente9 ='" & Replace(mslrGerDescrAmbiente9, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente10 ='" & Replace(mslrGerDescrAmbiente10, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente11 ='" & Replace(mslrGerDescrAmbiente11, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente12 ='" & Replace(mslrGerDescrAmbiente12, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente13 ='" & Replace(mslrGerDescrAmbiente13, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente14 ='" & Replace(mslrGerDescrAmbiente14, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente15 ='" & Replace(mslrGerDescrAmbiente15, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente16 ='" & Replace(mslrGerDescrAmbiente16, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente17 ='" & Replace(mslrGerDescrAmbiente17, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente18 ='" & Replace(mslrGerDescrAmbiente18, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente19 ='" & Replace(mslrGerDescrAmbiente19, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente20 ='" & Replace(mslrGerDescrAmbiente20, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente21 ='" & Replace(mslrGerDescrAmbiente21, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente22 ='" & Replace(mslrGerDescrAmbiente22, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente23 ='" & Replace(mslrGerDescrAmbiente23, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrGerDescrAmbiente24 ='" & Replace(mslrGerDescrAmbiente24, "'", "''") & "',"
            mvarSQL = mvarSQL & "slrHierarquiaMedProtColetiva = " & mslrHierarquiaMedProtColetiva & ","
            mvarSQL = mvarSQL & "slrPrestServTercTpInscr = " & mslrPrestServTercTpInscr & ","
            mvarSQL = mvarSQL & "slrPrestServTercNrInscr ='" & Replace(mslrPrestServTercNrInscr, "'", "''") & "',"
            ' This is the last SET item, so it has no trailing comma before WHERE.
            mvarSQL = mvarSQL & "slrGerLimiteTolerancia = " & CR_DesformatVlr(mslrGerLimiteTolerancia)

            ' The seven conditions are the same as in BuscaChave, so the row changed is the one
            ' the lookup found, as long as no key field changed in between.
            mvarSQL = mvarSQL & " WHERE "
            mvarSQL = mvarSQL & " slrCodEmpresa ='" & Replace(mslrCodEmpresa, "'", "''") & "'"
            mvarSQL = mvarSQL & " AND slrNroFilial = " & mslrNroFilial
            mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
            mvarSQL = mvarSQL & " AND slrCodCargo ='" & Replace(mslrCodCargo, "'", "''") & "'"
            mvarSQL = mvarSQL & " AND slrCodGrupoRisco = " & mslrCodGrupoRisco
            mvarSQL = mvarSQL & " AND slrCodRisco = " & mslrCodRisco
            mvarSQL = mvarSQL & " AND slrDataRegistro = " & CR_FormatData(mslrDataRegistro, mvarTipoBanco)

        End If

        '-- Executa o SQL
        mvarCn.Execute(mvarSQL)

        ' 0 is set only after Execute returns. Any failure goes through the handler and leaves 2.
        mvarRetorno = 0

Salva_exit:
        Exit Sub

Salva_error:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        ' Any failure while building or running the statement ends here with Retorno 2.
        mvarRetorno = 2
        Resume Salva_exit

    End Sub

    ''' <summary>
    ''' Lists the company's risks that overlap a period. A risk qualifies when it was registered on
    ''' or before pDtDataFinal and was either never eliminated or eliminated on or after
    ''' pDtDataInicial. It first counts the rows into NrRegistros and then opens the rows
    ''' themselves, loading the first one into the fields.
    ''' </summary>
    Public Sub MontaSet4(ByVal pEmpLotac As Object, ByVal pEmpExMed As Object, ByVal pDtDataInicial As Object, ByVal pDtDataFinal As Object)

        Dim mvarSQLp As String

        mvarSQLp = ""

        ' Both setup checks set Retorno 2 before any recordset is touched, so a list opened
        ' earlier stays open and keeps its position.
        If mvarCn Is Nothing Then
            MsgBox6("oSauMapRisco:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            MsgBox6("oSauMapRisco:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet4")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo MontaSet4_error

        ' Closing first means a LeProximo loop over an earlier list cannot go on once this method
        ' starts.
        If Not mvarDset Is Nothing Then

            mvarDset.Close()
            mvarDset = Nothing

        End If

        ' The four tables are listed with commas and joined only by the equality conditions that
        ' follow, so every join is an inner join.
        mvarSQLp = " FROM SAU_LOT_CARGO_RISCO, SAU_CAD_RISCO,"
        mvarSQLp = mvarSQLp & " LOTACAO,EMPRESA_DESCRITOR"

        mvarSQLp = mvarSQLp & " WHERE slrCodEmpresa ='" & Replace(mslrCodEmpresa, "'", "''") & "'"
        mvarSQLp = mvarSQLp & " AND dcrCodEmpresa = slrCodEmpresa"
        ' The catalogue and the lotação table are looked up under the companies named in the
        ' descriptor row, not under the risk row's own company.
        mvarSQLp = mvarSQLp & " AND srsCodEmpresa = dcrCodEmpExMed"
        mvarSQLp = mvarSQLp & " AND slrCodGrupoRisco = srsCodGrupoRisco"
        mvarSQLp = mvarSQLp & " AND slrCodRisco = srsCodRisco"
        mvarSQLp = mvarSQLp & " AND slrCodLotacao = lotCodLotacao"
        mvarSQLp = mvarSQLp & " AND lotCodEmpresa = dcrCodEmpLotac"
        ' Rows whose slrGerRiscoIntESocial is NULL or 1 never appear in this list. Rows whose
        ' catalogue entry has no agent code are left out as well.
        mvarSQLp = mvarSQLp & " AND not slrGerRiscoIntESocial is Null AND slrGerRiscoIntESocial <> 1"
        mvarSQLp = mvarSQLp & " AND not srsCodAgente is Null"

        ' The end date is inclusive: a risk registered exactly on pDtDataFinal is listed.
        mvarSQLp = mvarSQLp & " AND slrDataRegistro <= " & CR_FormatData(pDtDataFinal, mvarTipoBanco)

        ' Worked example for a period from day 1 to day 30. A risk registered on day 25 and
        ' eliminated on day 2 is included. One eliminated on day 0 is left out. One registered on
        ' day 31 is left out by the line above.
        mvarSQLp = mvarSQLp & " AND (slrGerDataEliminacaoRisco >=" & CR_FormatData(pDtDataInicial, mvarTipoBanco)
        ' The parentheses keep the NULL alternative inside the period test. Without them, any row
        ' with no elimination date would match whatever its company or dates.
        mvarSQLp = mvarSQLp & " OR slrGerDataEliminacaoRisco is Null)"

        ' The count runs on exactly the same FROM and WHERE text as the data query, so NrRegistros
        ' matches the rows returned. mvarDset holds the one-row count result until it is closed
        ' before the data query.
        mvarDset = mvarCn.Execute("SELECT Count(*) AS NrReg" & mvarSQLp, , 0)

        ' A Count(*) query without grouping returns one row, so the else branch only guards
        ' against an empty result.
        If Not mvarDset.EOF Then
            ' The count goes into an Integer, and NrRegistros exposes it as a Double.
            mvarNrRegistros = mvarDset.Fields("NrReg").Value
        Else
            mvarNrRegistros = 0
        End If

        mvarDset.Close()
        mvarDset = Nothing

        ' The same FROM and WHERE text is reused, with SELECT * placed in front and the ordering
        ' appended after it.
        mvarSQLp = "SELECT * " & mvarSQLp

        ' Ordered by risk first and then by location, so each risk's occurrences across branches,
        ' lotações and cargos come together, oldest registration first.
        mvarSQLp = mvarSQLp & " ORDER BY slrCodGrupoRisco, slrCodRisco ASC, slrDataRegistro ASC,"
        mvarSQLp = mvarSQLp & " slrNroFilial, slrCodLotacao, slrCodCargo ASC"

        mvarDset = mvarCn.Execute(mvarSQLp, , 0)

        ' With no rows Retorno is 1, but NrRegistros still holds the count, which is 0 in that
        ' case.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' Loads the first row. Retorno becomes 0, or 2 if a column cannot be read.
        Call sMoveDados()

MontaSet4_exit:
        Exit Sub

MontaSet4_error:
        ' The full SQL text is appended to the error message so the failing statement can be seen.
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet4 SQl.: " & mvarSQLp)
        ' mvarDset is not closed here. The next MontaSet call or Dispose closes whatever it holds.
        mvarRetorno = 2
        GoTo MontaSet4_exit

    End Sub

    ''' <summary>
    ''' Copies the current recordset row into the fields. A NULL becomes "" for text and dates and 0
    ''' for numbers. It reads columns from the joined catalogue and lotação tables (lotDenominacao,
    ''' srsDenominacao, srsCodAgente and others), so it only works on a recordset opened by a
    ''' MontaSet method. If any column is missing or fails to convert, Retorno is 2 and the fields
    ''' read before that column already hold the new row while the rest keep the old one.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo sMoveDados_error

        ' Nothing or EOF returns 1 without changing any field, so the previous row's values stay
        ' readable.
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' Every column follows the same pattern: IsNull6 first, then an implicit conversion of the
        ' value to the field's type. Example: a NULL slrNroFilial loads as 0, and a stored 7 loads
        ' as 7.
        If IsNull6(mvarDset.Fields("slrCodEmpresa").Value) Then
            mslrCodEmpresa = ""
        Else
            mslrCodEmpresa = mvarDset.Fields("slrCodEmpresa").Value
        End If
        If IsNull6(mvarDset.Fields("slrNroFilial").Value) Then
            mslrNroFilial = 0
        Else
            ' The value is converted to Short. A value outside the Short range raises an error,
            ' which ends the load with Retorno 2.
            mslrNroFilial = mvarDset.Fields("slrNroFilial").Value
        End If

        ' The key fields are loaded first, so a later BuscaChave, Salva or Exclui works on this
        ' row's key.
        If IsNull6(mvarDset.Fields("slrCodLotacao").Value) Then
            mslrCodLotacao = ""
        Else
            mslrCodLotacao = mvarDset.Fields("slrCodLotacao").Value
        End If
        If IsNull6(mvarDset.Fields("slrCodCargo").Value) Then
            mslrCodCargo = ""
        Else
            mslrCodCargo = mvarDset.Fields("slrCodCargo").Value
        End If
        If IsNull6(mvarDset.Fields("slrCodGrupoRisco").Value) Then
            mslrCodGrupoRisco = 0
        Else
            mslrCodGrupoRisco = mvarDset.Fields("slrCodGrupoRisco").Value
        End If
        If IsNull6(mvarDset.Fields("slrCodRisco").Value) Then
            mslrCodRisco = 0
        Else
            mslrCodRisco = mvarDset.Fields("slrCodRisco").Value
        End If
        If IsNull6(mvarDset.Fields("slrDataRegistro").Value) Then
            ' A NULL date comes back as "". On insert, Salva's blank test turns that back into
            ' NULL.
            mslrDataRegistro = ""
        Else
            mslrDataRegistro = mvarDset.Fields("slrDataRegistro").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerTipoExposicao").Value) Then
            mslrGerTipoExposicao = 0
        Else
            mslrGerTipoExposicao = mvarDset.Fields("slrGerTipoExposicao").Value
        End If

        If IsNull6(mvarDset.Fields("slrGerNiveisMedidos").Value) Then
            mslrGerNiveisMedidos = 0
        Else
            ' Measured values are read through CR_fFormataValor. On the way in, Salva writes the
            ' same Double fields through CR_DesformatVlr, so both sides change together.
            mslrGerNiveisMedidos = CR_fFormataValor(mvarDset.Fields("slrGerNiveisMedidos").Value)
        End If
        If IsNull6(mvarDset.Fields("slrGerNiveisTolerados").Value) Then
            mslrGerNiveisTolerados = 0
        Else
            mslrGerNiveisTolerados = CR_fFormataValor(mvarDset.Fields("slrGerNiveisTolerados").Value)
        End If
        If IsNull6(mvarDset.Fields("slrGerDescricaoRisco").Value) Then
            mslrGerDescricaoRisco = ""
        Else
            mslrGerDescricaoRisco = mvarDset.Fields("slrGerDescricaoRisco").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCausa").Value) Then
            mslrGerCausa = ""
        Else
            mslrGerCausa = mvarDset.Fields("slrGerCausa").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerRiscoEliminado").Value) Then
            mslrGerRiscoEliminado = 0
        Else
            mslrGerRiscoEliminado = mvarDset.Fields("slrGerRiscoEliminado").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerObservacao").Value) Then
            mslrGerObservacao = ""
        Else
            mslrGerObservacao = mvarDset.Fields("slrGerObservacao").Value
        End If
        If IsNull6(mvarDset.Fields("slrRuidoImpacto").Value) Then
            mslrRuidoImpacto = 0
        Else
            mslrRuidoImpacto = mvarDset.Fields("slrRuidoImpacto").Value
        End If

        If IsNull6(mvarDset.Fields("slrRuidoTempoMaxExp").Value) Then
            mslrRuidoTempoMaxExp = ""
        Else
            mslrRuidoTempoMaxExp = mvarDset.Fields("slrRuidoTempoMaxExp").Value
        End If

        If IsNull6(mvarDset.Fields("slrCalorDescanso").Value) Then
            mslrCalorDescanso = 0
        Else
            mslrCalorDescanso = mvarDset.Fields("slrCalorDescanso").Value
        End If
        If IsNull6(mvarDset.Fields("slrCalorAtividade").Value) Then
            mslrCalorAtividade = 0
        Else
            mslrCalorAtividade = mvarDset.Fields("slrCalorAtividade").Value
        End If
        If IsNull6(mvarDset.Fields("slrCalorIBUTG").Value) Then
            mslrCalorIBUTG = 0
        Else
            mslrCalorIBUTG = CR_fFormataValor(mvarDset.Fields("slrCalorIBUTG").Value)
        End If
        If IsNull6(mvarDset.Fields("slrCalorTG").Value) Then
            mslrCalorTG = 0
        Else
            mslrCalorTG = CR_fFormataValor(mvarDset.Fields("slrCalorTG").Value)
        End If
        If IsNull6(mvarDset.Fields("slrCalorTU").Value) Then
            mslrCalorTU = 0
        Else
            mslrCalorTU = CR_fFormataValor(mvarDset.Fields("slrCalorTU").Value)
        End If
        If IsNull6(mvarDset.Fields("slrQuimicoPPM").Value) Then
            mslrQuimicoPPM = 0
        Else
            mslrQuimicoPPM = CR_fFormataValor(mvarDset.Fields("slrQuimicoPPM").Value)
        End If
        If IsNull6(mvarDset.Fields("slrQuimicoMgm").Value) Then
            mslrQuimicoMgm = 0
        Else
            mslrQuimicoMgm = CR_fFormataValor(mvarDset.Fields("slrQuimicoMgm").Value)
        End If
        If IsNull6(mvarDset.Fields("slrAcidPotencial").Value) Then
            mslrAcidPotencial = 0
        Else
            mslrAcidPotencial = mvarDset.Fields("slrAcidPotencial").Value
        End If
        ' lotDenominacao exists only through the LOTACAO join, so a recordset without that join
        ' fails at this read.
        If IsNull6(mvarDset.Fields("lotDenominacao").Value) Then
            mslrLDenominacao = ""
        Else
            mslrLDenominacao = mvarDset.Fields("lotDenominacao").Value
        End If
        ' srsDenominacao comes from the SAU_CAD_RISCO join through the group and risk codes.
        If IsNull6(mvarDset.Fields("srsDenominacao").Value) Then
            mslrDenomRisco = ""
        Else
            mslrDenomRisco = mvarDset.Fields("srsDenominacao").Value
        End If
        ' A NULL elimination date becomes an empty string, and the insert's blank test turns that
        ' back into NULL.
        If IsNull6(mvarDset.Fields("slrGerDataEliminacaoRisco").Value) Then
            mslrGerDataEliminacaoRisco = ""
        Else
            mslrGerDataEliminacaoRisco = mvarDset.Fields("slrGerDataEliminacaoRisco").Value
        End If

        If IsNull6(mvarDset.Fields("slrGerProtecaoEpiEpc").Value) Then
            mslrGerProtecaoEpiEpc = 0
        Else
            mslrGerProtecaoEpiEpc = mvarDset.Fields("slrGerProtecaoEpiEpc").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerIntensConcentracao").Value) Then
            mslrGerIntensConcentracao = ""
        Else
            mslrGerIntensConcentracao = mvarDset.Fields("slrGerIntensConcentracao").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerTecnicaUtilizada").Value) Then
            mslrGerTecnicaUtilizada = ""
        Else
            mslrGerTecnicaUtilizada = mvarDset.Fields("slrGerTecnicaUtilizada").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerRiscoIntPPP").Value) Then
            mslrGerRiscoIntPPP = 0
        Else
            mslrGerRiscoIntPPP = mvarDset.Fields("slrGerRiscoIntPPP").Value
        End If

        If IsNull6(mvarDset.Fields("slrQuimicoSubsAtiva").Value) Then
            mslrQuimicoSubsAtiva = ""
        Else
            mslrQuimicoSubsAtiva = mvarDset.Fields("slrQuimicoSubsAtiva").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescricaoRisco1").Value) Then
            mslrGerDescricaoRisco1 = ""
        Else
            mslrGerDescricaoRisco1 = mvarDset.Fields("slrGerDescricaoRisco1").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescricaoRisco2").Value) Then
            mslrGerDescricaoRisco2 = ""
        Else
            mslrGerDescricaoRisco2 = mvarDset.Fields("slrGerDescricaoRisco2").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescricaoRisco3").Value) Then
            mslrGerDescricaoRisco3 = ""
        Else
            mslrGerDescricaoRisco3 = mvarDset.Fields("slrGerDescricaoRisco3").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescricaoRisco4").Value) Then
            mslrGerDescricaoRisco4 = ""
        Else
            mslrGerDescricaoRisco4 = mvarDset.Fields("slrGerDescricaoRisco4").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescricaoRisco5").Value) Then
            mslrGerDescricaoRisco5 = ""
        Else
            mslrGerDescricaoRisco5 = mvarDset.Fields("slrGerDescricaoRisco5").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCausa1").Value) Then
            mslrGerCausa1 = ""
        Else
            mslrGerCausa1 = mvarDset.Fields("slrGerCausa1").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCausa2").Value) Then
            mslrGerCausa2 = ""
        Else
            mslrGerCausa2 = mvarDset.Fields("slrGerCausa2").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCausa3").Value) Then
            mslrGerCausa3 = ""
        Else
            mslrGerCausa3 = mvarDset.Fields("slrGerCausa3").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCausa4").Value) Then
            mslrGerCausa4 = ""
        Else
            mslrGerCausa4 = mvarDset.Fields("slrGerCausa4").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCausa5").Value) Then
            mslrGerCausa5 = ""
        Else
            mslrGerCausa5 = mvarDset.Fields("slrGerCausa5").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerObservacao1").Value) Then
            mslrGerObservacao1 = ""
        Else
            mslrGerObservacao1 = mvarDset.Fields("slrGerObservacao1").Value
        End If

        If IsNull6(mvarDset.Fields("slrGerObservacao2").Value) Then
            mslrGerObservacao2 = ""
        Else
            mslrGerObservacao2 = mvarDset.Fields("slrGerObservacao2").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerObservacao3").Value) Then
            mslrGerObservacao3 = ""
        Else
            mslrGerObservacao3 = mvarDset.Fields("slrGerObservacao3").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerObservacao4").Value) Then
            mslrGerObservacao4 = ""
        Else
            mslrGerObservacao4 = mvarDset.Fields("slrGerObservacao4").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerObservacao5").Value) Then
            mslrGerObservacao5 = ""
        Else
            mslrGerObservacao5 = mvarDset.Fields("slrGerObservacao5").Value
        End If

        If IsNull6(mvarDset.Fields("slrGerRiscoIntASO").Value) Then
            mslrGerRiscoIntASO = 0
        Else
            mslrGerRiscoIntASO = mvarDset.Fields("slrGerRiscoIntASO").Value
        End If
        If IsNull6(mvarDset.Fields("slrRadDenominacao").Value) Then
            mslrRadDenominacao = ""
        Else
            mslrRadDenominacao = mvarDset.Fields("slrRadDenominacao").Value
        End If
        If IsNull6(mvarDset.Fields("slrRadTipo").Value) Then
            mslrRadTipo = 0
        Else
            mslrRadTipo = mvarDset.Fields("slrRadTipo").Value
        End If
        If IsNull6(mvarDset.Fields("slrPressaoTempoExp").Value) Then
            mslrPressaoTempoExp = ""
        Else
            mslrPressaoTempoExp = mvarDset.Fields("slrPressaoTempoExp").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCausaEstresse").Value) Then
            mslrGerCausaEstresse = 0
        Else
            mslrGerCausaEstresse = mvarDset.Fields("slrGerCausaEstresse").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCausaFadiga").Value) Then
            mslrGerCausaFadiga = 0
        Else
            mslrGerCausaFadiga = mvarDset.Fields("slrGerCausaFadiga").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerNecessIntervencao").Value) Then
            mslrGerNecessIntervencao = 0
        Else
            mslrGerNecessIntervencao = mvarDset.Fields("slrGerNecessIntervencao").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerNecessAfastamento").Value) Then
            mslrGerNecessAfastamento = 0
        Else
            mslrGerNecessAfastamento = mvarDset.Fields("slrGerNecessAfastamento").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCaracteristicas1").Value) Then
            mslrGerCaracteristicas1 = ""
        Else
            mslrGerCaracteristicas1 = mvarDset.Fields("slrGerCaracteristicas1").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCaracteristicas2").Value) Then
            mslrGerCaracteristicas2 = ""
        Else
            mslrGerCaracteristicas2 = mvarDset.Fields("slrGerCaracteristicas2").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCaracteristicas3").Value) Then
            mslrGerCaracteristicas3 = ""
        Else
            mslrGerCaracteristicas3 = mvarDset.Fields("slrGerCaracteristicas3").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCaracteristicas4").Value) Then
            mslrGerCaracteristicas4 = ""
        Else
            mslrGerCaracteristicas4 = mvarDset.Fields("slrGerCaracteristicas4").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCaracteristicas5").Value) Then
            mslrGerCaracteristicas5 = ""
        Else
            mslrGerCaracteristicas5 = mvarDset.Fields("slrGerCaracteristicas5").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerCaracteristicas6").Value) Then
            mslrGerCaracteristicas6 = ""
        Else
            mslrGerCaracteristicas6 = mvarDset.Fields("slrGerCaracteristicas6").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerAvaliado").Value) Then
            mslrGerAvaliado = 0
        Else
            mslrGerAvaliado = mvarDset.Fields("slrGerAvaliado").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerNiveisMedidosMin").Value) Then
            mslrGerNiveisMedidosMin = 0
        Else
            mslrGerNiveisMedidosMin = CR_fFormataValor(mvarDset.Fields("slrGerNiveisMedidosMin").Value)
        End If
        If IsNull6(mvarDset.Fields("slrGerNiveisMedidosMax").Value) Then
            mslrGerNiveisMedidosMax = 0
        Else
            mslrGerNiveisMedidosMax = CR_fFormataValor(mvarDset.Fields("slrGerNiveisMedidosMax").Value)
        End If
        If IsNull6(mvarDset.Fields("slrGerGravidade").Value) Then
            mslrGerGravidade = 0
        Else
            mslrGerGravidade = mvarDset.Fields("slrGerGravidade").Value
        End If
        ' srsCodAgente is a catalogue column. MontaSet4 requires it to be non-NULL.
        If IsNull6(mvarDset.Fields("srsCodAgente").Value) Then
            msrsCodAgente = ""
        Else
            msrsCodAgente = mvarDset.Fields("srsCodAgente").Value
        End If

        If IsNull6(mvarDset.Fields("slrMonitBiologica").Value) Then
            mslrMonitBiologica = 0
        Else
            mslrMonitBiologica = mvarDset.Fields("slrMonitBiologica").Value
        End If
        ' The monitoring dates get the same empty-string treatment as the other dates.
        If IsNull6(mvarDset.Fields("slrDtIniMonitoracao").Value) Then
            mslrDtIniMonitoracao = ""
        Else
            mslrDtIniMonitoracao = mvarDset.Fields("slrDtIniMonitoracao").Value
        End If
        If IsNull6(mvarDset.Fields("slrDtFimMonitoracao").Value) Then
            mslrDtFimMonitoracao = ""
        Else
            mslrDtFimMonitoracao = mvarDset.Fields("slrDtFimMonitoracao").Value
        End If

        If IsNull6(mvarDset.Fields("slrGerEpiNaoUsado").Value) Then
            mslrGerEpiNaoUsado = 0
        Else
            mslrGerEpiNaoUsado = mvarDset.Fields("slrGerEpiNaoUsado").Value
        End If
        ' A NULL here loads as 0, the same as a stored 0, although MontaSet4's filter keeps the
        ' two apart.
        If IsNull6(mvarDset.Fields("slrGerRiscoIntESocial").Value) Then
            mslrGerRiscoIntESocial = 0
        Else
            mslrGerRiscoIntESocial = mvarDset.Fields("slrGerRiscoIntESocial").Value
        End If

        If IsNull6(mvarDset.Fields("slrGerLocalAmbiente").Value) Then
            mslrGerLocalAmbiente = 0
        Else
            mslrGerLocalAmbiente = mvarDset.Fields("slrGerLocalAmbiente").Value
        End If

        If IsNull6(mvarDset.Fields("slrGerCodGpsVinculada").Value) Then
            mslrGerCodGpsVinculada = 0
        Else
            mslrGerCodGpsVinculada = mvarDset.Fields("slrGerCodGpsVinculada").Value
        End If

        ' The column name differs from the field name: srsCodAgenteInsPerPen feeds
        ' CodAgenteInsPer, and srsCodAgenteAposEsp feeds CodAgenteApEsp.
        If IsNull6(mvarDset.Fields("srsCodAgenteInsPerPen").Value) Then
            msrsCodAgenteInsPer = ""
        Else
            msrsCodAgenteInsPer = mvarDset.Fields("srsCodAgenteInsPerPen").Value
        End If
        If IsNull6(mvarDset.Fields("srsCodAgenteAposEsp").Value) Then
            msrsCodAgenteApEsp = ""
        Else
            msrsCodAgenteApEsp = mvarDset.Fields("srsCodAgenteAposEsp").Value
        End If
        ' The agent type is a Short from the catalogue and is exposed only through the read-only
        ' TipoAgente.
        If IsNull6(mvarDset.Fields("srsTipoAgente").Value) Then
            msrsTipoAgente = 0
        Else
            msrsTipoAgente = mvarDset.Fields("srsTipoAgente").Value
        End If

        If IsNull6(mvarDset.Fields("slrFrioTrabCamFria").Value) Then
            mslrFrioTrabCamFria = 0
        Else
            mslrFrioTrabCamFria = mvarDset.Fields("slrFrioTrabCamFria").Value
        End If
        If IsNull6(mvarDset.Fields("slrFrioMovMerc").Value) Then
            mslrFrioMovMerc = 0
        Else
            mslrFrioMovMerc = mvarDset.Fields("slrFrioMovMerc").Value
        End If
        If IsNull6(mvarDset.Fields("slrFrioTempMaxExp").Value) Then
            mslrFrioTempMaxExp = 0
        Else
            mslrFrioTempMaxExp = CR_fFormataValor(mvarDset.Fields("slrFrioTempMaxExp").Value)
        End If
        If IsNull6(mvarDset.Fields("slrFrioTempMinDesc").Value) Then
            mslrFrioTempMinDesc = 0
        Else
            mslrFrioTempMinDesc = CR_fFormataValor(mvarDset.Fields("slrFrioTempMinDesc").Value)
        End If

        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente1").Value) Then
            mslrGerDescrAmbiente1 = ""
        Else
            mslrGerDescrAmbiente1 = mvarDset.Fields("slrGerDescrAmbiente1").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente2").Value) Then
            mslrGerDescrAmbiente2 = ""
        Else
            mslrGerDescrAmbiente2 = mvarDset.Fields("slrGerDescrAmbiente2").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente3").Value) Then
            mslrGerDescrAmbiente3 = ""
        Else
            mslrGerDescrAmbiente3 = mvarDset.Fields("slrGerDescrAmbiente3").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente4").Value) Then
            mslrGerDescrAmbiente4 = ""
        Else
            mslrGerDescrAmbiente4 = mvarDset.Fields("slrGerDescrAmbiente4").Value
        End If

        If IsNull6(mvarDset.Fields("slrInsalubridade").Value) Then
            mslrInsalubridade = 0
        Else
            mslrInsalubridade = mvarDset.Fields("slrInsalubridade").Value
        End If
        If IsNull6(mvarDset.Fields("slrPericulosidade").Value) Then
            mslrPericulosidade = 0
        Else
            mslrPericulosidade = mvarDset.Fields("slrPericulosidade").Value
        End If
        If IsNull6(mvarDset.Fields("slrAposEspecial").Value) Then
            mslrAposEspecial = 0
        Else
            mslrAposEspecial = mvarDset.Fields("slrAposEspecial").Value
        End If

        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente5").Value) Then
            mslrGerDescrAmbiente5 = ""
        Else
            mslrGerDescrAmbiente5 = mvarDset.Fields("slrGerDescrAmbiente5").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente6").Value) Then
            mslrGerDescrAmbiente6 = ""
        Else
            mslrGerDescrAmbiente6 = mvarDset.Fields("slrGerDescrAmbiente6").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente7").Value) Then
            mslrGerDescrAmbiente7 = ""
        Else
            mslrGerDescrAmbiente7 = mvarDset.Fields("slrGerDescrAmbiente7").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente8").Value) Then
            mslrGerDescrAmbiente8 = ""
        Else
            mslrGerDescrAmbiente8 = mvarDset.Fields("slrGerDescrAmbiente8").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente9").Value) Then
            mslrGerDescrAmbiente9 = ""
        Else
            mslrGerDescrAmbiente9 = mvarDset.Fields("slrGerDescrAmbiente9").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente10").Value) Then
            mslrGerDescrAmbiente10 = ""
        Else
            mslrGerDescrAmbiente10 = mvarDset.Fields("slrGerDescrAmbiente10").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente11").Value) Then
            mslrGerDescrAmbiente11 = ""
        Else
            mslrGerDescrAmbiente11 = mvarDset.Fields("slrGerDescrAmbiente11").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente12").Value) Then
            mslrGerDescrAmbiente12 = ""
        Else
            mslrGerDescrAmbiente12 = mvarDset.Fields("slrGerDescrAmbiente12").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente13").Value) Then
            mslrGerDescrAmbiente13 = ""
        Else
            mslrGerDescrAmbiente13 = mvarDset.Fields("slrGerDescrAmbiente13").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente14").Value) Then
            mslrGerDescrAmbiente14 = ""
        Else
            mslrGerDescrAmbiente14 = mvarDset.Fields("slrGerDescrAmbiente14").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente15").Value) Then
            mslrGerDescrAmbiente15 = ""
        Else
            mslrGerDescrAmbiente15 = mvarDset.Fields("slrGerDescrAmbiente15").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente16").Value) Then
            mslrGerDescrAmbiente16 = ""
        Else
            mslrGerDescrAmbiente16 = mvarDset.Fields("slrGerDescrAmbiente16").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente17").Value) Then
            mslrGerDescrAmbiente17 = ""
        Else
            mslrGerDescrAmbiente17 = mvarDset.Fields("slrGerDescrAmbiente17").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente18").Value) Then
            mslrGerDescrAmbiente18 = ""
        Else
            mslrGerDescrAmbiente18 = mvarDset.Fields("slrGerDescrAmbiente18").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente19").Value) Then
            mslrGerDescrAmbiente19 = ""
        Else
            mslrGerDescrAmbiente19 = mvarDset.Fields("slrGerDescrAmbiente19").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente20").Value) Then
            mslrGerDescrAmbiente20 = ""
        Else
            mslrGerDescrAmbiente20 = mvarDset.Fields("slrGerDescrAmbiente20").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente21").Value) Then
            mslrGerDescrAmbiente21 = ""
        Else
            mslrGerDescrAmbiente21 = mvarDset.Fields("slrGerDescrAmbiente21").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente22").Value) Then
            mslrGerDescrAmbiente22 = ""
        Else
            mslrGerDescrAmbiente22 = mvarDset.Fields("slrGerDescrAmbiente22").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente23").Value) Then
            mslrGerDescrAmbiente23 = ""
        Else
            mslrGerDescrAmbiente23 = mvarDset.Fields("slrGerDescrAmbiente23").Value
        End If
        If IsNull6(mvarDset.Fields("slrGerDescrAmbiente24").Value) Then
            mslrGerDescrAmbiente24 = ""
        Else
            mslrGerDescrAmbiente24 = mvarDset.Fields("slrGerDescrAmbiente24").Value
        End If

        ' The last four columns are read in the same order Salva writes them.
        If IsNull6(mvarDset.Fields("slrHierarquiaMedProtColetiva").Value) Then
            mslrHierarquiaMedProtColetiva = 0
        Else
            mslrHierarquiaMedProtColetiva = mvarDset.Fields("slrHierarquiaMedProtColetiva").Value
        End If
        If IsNull6(mvarDset.Fields("slrPrestServTercTpInscr").Value) Then
            mslrPrestServTercTpInscr = 0
        Else
            mslrPrestServTercTpInscr = mvarDset.Fields("slrPrestServTercTpInscr").Value
        End If
        If IsNull6(mvarDset.Fields("slrPrestServTercNrInscr").Value) Then
            mslrPrestServTercNrInscr = ""
        Else
            mslrPrestServTercNrInscr = mvarDset.Fields("slrPrestServTercNrInscr").Value
        End If

        If IsNull6(mvarDset.Fields("slrGerLimiteTolerancia").Value) Then
            mslrGerLimiteTolerancia = 0
        Else
            mslrGerLimiteTolerancia = CR_fFormataValor(mvarDset.Fields("slrGerLimiteTolerancia").Value)
        End If

        ' 0 is set only after every column above has been read without error.
        mvarRetorno = 0

sMoveDados_exit:
        Exit Sub

sMoveDados_error:
        ' The name passed to CR_TrataErros here is MoveDados.
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2
        GoTo sMoveDados_exit

    End Sub

    ''' <summary>
    ''' Deletes the risk row by its full key, then the equipment rows that carry the same seven key
    ''' values. The two deletes run separately. If the second one fails, the risk row is already
    ''' gone and Retorno is 2.
    ''' </summary>
    Public Sub Exclui()

        Dim mvarSQL As String

        mvarSQL = ""

        ' Unlike Salva, deleting needs no prior BuscaChave. It uses whatever key values the fields
        ' hold, including those of a row just loaded from a list.
        On Error GoTo Exclui_error

        ' A key that matches no row deletes nothing, and the method still ends with Retorno 0.
        mvarSQL = "DELETE FROM SAU_LOT_CARGO_RISCO"
        mvarSQL = mvarSQL & " WHERE "
        mvarSQL = mvarSQL & " slrCodEmpresa ='" & Replace(mslrCodEmpresa, "'", "''") & "'"
        mvarSQL = mvarSQL & " AND slrNroFilial = " & mslrNroFilial
        mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
        mvarSQL = mvarSQL & " AND slrCodCargo = '" & Replace(mslrCodCargo, "'", "''") & "'"
        mvarSQL = mvarSQL & " AND slrCodGrupoRisco = " & mslrCodGrupoRisco
        mvarSQL = mvarSQL & " AND slrCodRisco = " & mslrCodRisco
        ' The date goes through CR_FormatData as in BuscaChave, so the same formatting that finds
        ' the row also deletes it.
        mvarSQL = mvarSQL & " AND slrDataRegistro = " & CR_FormatData(mslrDataRegistro, mvarTipoBanco)

        '-- Executa o SQL
        mvarCn.Execute(mvarSQL)

        '-- Exclui equipamentos do risco
        mvarSQL = "DELETE FROM SAU_LOT_CARGO_RISCO_EQUIP"
        ' The equipment table carries the same seven key parts under the sre prefix. They are
        ' filled from the same fields in the same order.
        mvarSQL = mvarSQL & " WHERE "
        mvarSQL = mvarSQL & " sreCodEmpresa ='" & Replace(mslrCodEmpresa, "'", "''") & "'"
        mvarSQL = mvarSQL & " AND sreNroFilial = " & mslrNroFilial
        mvarSQL = mvarSQL & " AND sreCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
        mvarSQL = mvarSQL & " AND sreCodCargo = '" & Replace(mslrCodCargo, "'", "''") & "'"
        mvarSQL = mvarSQL & " AND sreCodGrupoRisco = " & mslrCodGrupoRisco
        mvarSQL = mvarSQL & " AND sreCodRisco = " & mslrCodRisco
        mvarSQL = mvarSQL & " AND sreDataRegistro = " & CR_FormatData(mslrDataRegistro, mvarTipoBanco)

        '-- Executa o SQL
        mvarCn.Execute(mvarSQL)

        ' Set only after both deletes have run.
        mvarRetorno = 0

Exclui_exit:
        Exit Sub

Exclui_error:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2
        GoTo Exclui_exit

    End Sub

    ''' <summary>
    ''' Moves to the next row and loads it. On Error Resume Next means a failing MoveNext is not
    ''' reported here. Retorno 1 marks the end of the set, or no set at all. Otherwise sMoveDados
    ''' leaves 0 or 2, so callers loop while Retorno is 0.
    ''' </summary>
    Public Sub LeProximo()

        On Error Resume Next

        ' With no open list there is nothing to advance, so 1 is returned just as at the end of a
        ' set.
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' Example: on the last row, MoveNext reaches EOF and Retorno becomes 1. A further call
        ' tries MoveNext at EOF; that error is ignored, EOF is still True, and Retorno is 1 again.
        mvarDset.MoveNext()

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' Loads the new row, and its status replaces the earlier one.
        Call sMoveDados()

    End Sub

    ''' <summary>
    ''' Runs at the end of New and holds no code.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes only the recordset this object opened. The connection given through BD belongs to the
    ''' caller and stays open. Errors are ignored, so calling this again after a close does no harm.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        If Not mvarDset Is Nothing Then
            mvarDset.Close()
        End If
        ' Clearing the field makes a repeated call skip the Close.
        mvarDset = Nothing

    End Sub

    ''' <summary>
    ''' Opens a list of risks for the company, joined to the risk catalogue, the lotação and the
    ''' company descriptor, and loads the first row. Without total mode it filters by branch,
    ''' lotação and cargo. When ExclExRsc is 0 it also filters by risk group, risk and date, giving
    ''' at most one row. Otherwise it lists every risk of that job with the newest date first for
    ''' each risk. In total mode it lists every row of the company, limited to one lotação when
    ''' HablLotSql is 1.
    ''' </summary>
    Public Sub MontaSet(ByVal pEmpLotac As Object, ByVal pEmpExMed As Object)

        Dim mvarSQL As String

        mvarSQL = ""

        If mvarCn Is Nothing Then
            MsgBox6("oSauMapRisco:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            MsgBox6("oSauMapRisco:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo MontaSet_error

        ' The previous list is closed before any SQL is built. If the new query then fails, no
        ' list stays open and LeProximo returns 1.
        If Not mvarDset Is Nothing Then

            mvarDset.Close()
            mvarDset = Nothing

        End If

        ' OrdemSet 9 is the only value that changes the query. It adds CES_CARGO so rows can be
        ' ordered by cargo name; the cargo is matched through the company in dcrCodEmpCargo.
        If mvarOrdemSet = 9 Then
            mvarSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO, SAU_CAD_RISCO,LOTACAO,EMPRESA_DESCRITOR, CES_CARGO"
        Else
            mvarSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO, SAU_CAD_RISCO,LOTACAO,EMPRESA_DESCRITOR"
        End If

        mvarSQL = mvarSQL & " WHERE "
        ' Every list starts with the company filter, and every other condition is added with AND.
        mvarSQL = mvarSQL & " slrCodEmpresa ='" & Replace(mslrCodEmpresa, "'", "''") & "'"

        mvarSQL = mvarSQL & " AND dcrCodEmpresa = slrCodEmpresa"
        ' EMPRESA_DESCRITOR maps the company to the companies that own the risk catalogue
        ' (dcrCodEmpExMed) and the lotação table (dcrCodEmpLotac). A row with no catalogue entry
        ' or no lotação is left out of every list built this way.
        mvarSQL = mvarSQL & " AND srsCodEmpresa = dcrCodEmpExMed"
        mvarSQL = mvarSQL & " AND slrCodGrupoRisco = srsCodGrupoRisco"
        mvarSQL = mvarSQL & " AND slrCodRisco = srsCodRisco"
        mvarSQL = mvarSQL & " AND slrCodLotacao = lotCodLotacao"
        mvarSQL = mvarSQL & " AND lotCodEmpresa = dcrCodEmpLotac"

        ' Inner join, so rows whose cargo has no CES_CARGO entry for the descriptor's company drop
        ' out when OrdemSet is 9.
        If mvarOrdemSet = 9 Then
            mvarSQL = mvarSQL & " AND slrCodCargo = CES_CARGO.CodCargo"
            mvarSQL = mvarSQL & " AND CES_CARGO.CodEmpresa = dcrCodEmpCargo"
        End If

        ' Outside total mode, branch, lotação and cargo are compared exactly, with no catch-all
        ' value for 0 or blank.
        If Not mvarTotalSet Then
            mvarSQL = mvarSQL & " AND slrNroFilial = " & mslrNroFilial
            mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
            mvarSQL = mvarSQL & " AND slrCodCargo ='" & Replace(mslrCodCargo, "'", "''") & "'"
            If mvarExclExRsc = 0 Then
                mvarSQL = mvarSQL & " AND slrCodGrupoRisco = " & mslrCodGrupoRisco
                mvarSQL = mvarSQL & " AND slrCodRisco = " & mslrCodRisco
                mvarSQL = mvarSQL & " AND slrDataRegistro = " & CR_FormatData(mslrDataRegistro, mvarTipoBanco)
            Else
                ' ORDER BY is appended straight after the filters, so no further AND condition can
                ' be added after this point in this branch.
                mvarSQL = mvarSQL & " ORDER BY slrCodGrupoRisco,"
                ' Example: two records of risk 5 dated day 3 and day 9 come back as day 9 first,
                ' so the first row of each risk is its newest registration.
                mvarSQL = mvarSQL & " slrCodRisco ASC, slrDataRegistro DESC"
            End If
        Else
            ' Total mode otherwise ignores branch, lotação and cargo. This is the only key filter
            ' it can add.
            If mvarHablLotSql = 1 Then
                mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
            End If
            If mvarOrdemSet = 9 Then
                ' With OrdemSet 9 the cargo name sorts before the cargo code, so within each
                ' lotação cargos come in name order.
                mvarSQL = mvarSQL & " ORDER BY slrNroFilial, slrCodLotacao, CES_CARGO.Denominacao, slrCodCargo, slrCodGrupoRisco,"
            Else
                mvarSQL = mvarSQL & " ORDER BY slrNroFilial, slrCodLotacao, slrCodCargo, slrCodGrupoRisco,"
            End If
            ' Both orderings end with risk ascending and newest date first, as in the filtered
            ' branch.
            mvarSQL = mvarSQL & " slrCodRisco ASC, slrDataRegistro DESC"
        End If

        ' The recordset stays open in mvarDset until the next list call or Dispose.
        mvarDset = mvarCn.Execute(mvarSQL, , 0)

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

MontaSet_exit:
        Exit Sub

MontaSet_error:
        ' The label in the message reads MontaSet0, followed by the SQL text.
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet0 SQl.: " & mvarSQL)
        mvarRetorno = 2
        GoTo MontaSet_exit

    End Sub

    ''' <summary>
    ''' Like MontaSet, but branch and lotação are always filtered, in both modes. Without total mode
    ''' no ORDER BY is added, so row order is left to the database.
    ''' </summary>
    Public Sub MontaSetCompl(ByVal pEmpLotac As Object, ByVal pEmpExMed As Object)

        Dim mvarSQL As String

        mvarSQL = ""

        ' The same two setup checks as MontaSet, with the same Retorno 2.
        If mvarCn Is Nothing Then
            MsgBox6("oSauMapRisco:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            MsgBox6("oSauMapRisco:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo MontaSetC_error

        If Not mvarDset Is Nothing Then

            mvarDset.Close()
            mvarDset = Nothing

        End If

        ' The table list and the joins are the same as in MontaSet, including the CES_CARGO join
        ' for OrdemSet 9.
        If mvarOrdemSet = 9 Then
            mvarSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO, SAU_CAD_RISCO,LOTACAO,EMPRESA_DESCRITOR, CES_CARGO"
        Else
            mvarSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO, SAU_CAD_RISCO,LOTACAO,EMPRESA_DESCRITOR"
        End If

        mvarSQL = mvarSQL & " WHERE "
        mvarSQL = mvarSQL & " slrCodEmpresa ='" & Replace(mslrCodEmpresa, "'", "''") & "'"

        mvarSQL = mvarSQL & " AND dcrCodEmpresa = slrCodEmpresa"
        mvarSQL = mvarSQL & " AND srsCodEmpresa = dcrCodEmpExMed"
        mvarSQL = mvarSQL & " AND slrCodGrupoRisco = srsCodGrupoRisco"
        mvarSQL = mvarSQL & " AND slrCodRisco = srsCodRisco"
        mvarSQL = mvarSQL & " AND slrCodLotacao = lotCodLotacao"
        mvarSQL = mvarSQL & " AND lotCodEmpresa = dcrCodEmpLotac"

        If mvarOrdemSet = 9 Then
            mvarSQL = mvarSQL & " AND slrCodCargo = CES_CARGO.CodCargo"
            mvarSQL = mvarSQL & " AND CES_CARGO.CodEmpresa = dcrCodEmpCargo"
        End If

        ' These two filters are added before the mode is checked, so even total mode stays within
        ' one branch and one lotação.
        mvarSQL = mvarSQL & " AND slrNroFilial = " & mslrNroFilial
        mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"

        ' Only total mode adds an ORDER BY. The filtered mode adds no cargo or risk condition, so
        ' it lists every cargo and risk of that branch and lotação.
        If mvarTotalSet Then
            If mvarHablLotSql = 1 Then
                mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
            End If
            If mvarOrdemSet = 9 Then
                mvarSQL = mvarSQL & " ORDER BY slrNroFilial, slrCodLotacao, CES_CARGO.Denominacao, slrCodCargo, slrCodGrupoRisco,"
            Else
                mvarSQL = mvarSQL & " ORDER BY slrNroFilial, slrCodLotacao, slrCodCargo, slrCodGrupoRisco,"
            End If
            mvarSQL = mvarSQL & " slrCodRisco ASC, slrDataRegistro DESC"
        End If
        mvarDset = mvarCn.Execute(mvarSQL, , 0)

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

MontaSetC_exit:
        Exit Sub

MontaSetC_error:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSetCompl SQl.: " & mvarSQL)
        mvarRetorno = 2
        GoTo MontaSetC_exit

    End Sub

    ''' <summary>
    ''' Filters by the key fields already set on the object. Blank lotação or cargo means any value
    ''' on the first pass. The risk group is always filtered. Ordering ignores the registration
    ''' date.
    ''' </summary>
    Public Sub MontaSet2(ByVal pCodLotac As String, ByVal pCodcargo As String, ByVal pCodFilial As Short, ByVal pCodGrupo As Short, ByVal pCodRisco As Short, ByVal pDataRegistro As Object, Optional ByVal pCtrlFilial As Boolean = False)

        Dim mvarSQL As String

        mvarSQL = ""

        If mvarCn Is Nothing Then
            MsgBox6("oSauMapRisco:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            MsgBox6("oSauMapRisco:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo MontaSet2_error

        If Not mvarDset Is Nothing Then

            mvarDset.Close()
            mvarDset = Nothing

        End If

        If mvarOrdemSet = 9 Then
            mvarSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO, SAU_CAD_RISCO,LOTACAO,EMPRESA_DESCRITOR, CES_CARGO"
        Else
            mvarSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO, SAU_CAD_RISCO,LOTACAO,EMPRESA_DESCRITOR"
        End If

        mvarSQL = mvarSQL & " WHERE "
        mvarSQL = mvarSQL & " slrCodEmpresa ='" & Replace(mslrCodEmpresa, "'", "''") & "'"

        mvarSQL = mvarSQL & " AND dcrCodEmpresa = slrCodEmpresa"
        mvarSQL = mvarSQL & " AND srsCodEmpresa = dcrCodEmpExMed"
        mvarSQL = mvarSQL & " AND slrCodGrupoRisco = srsCodGrupoRisco"
        mvarSQL = mvarSQL & " AND slrCodRisco = srsCodRisco"
        mvarSQL = mvarSQL & " AND slrCodLotacao = lotCodLotacao"
        mvarSQL = mvarSQL & " AND lotCodEmpresa = dcrCodEmpLotac"

        If mvarOrdemSet = 9 Then
            mvarSQL = mvarSQL & " AND slrCodCargo = CES_CARGO.CodCargo"
            mvarSQL = mvarSQL & " AND CES_CARGO.CodEmpresa = dcrCodEmpCargo"
        End If

        ' pCtrlFilial decides what branch 0 means. With False, branch 0 adds no branch filter, so
        ' every branch is listed. With True, branch 0 selects only rows stored with branch 0. A
        ' negative branch never filters.
        If pCtrlFilial Then
            If Val(mslrNroFilial) > -1 Then
                mvarSQL = mvarSQL & " AND slrNroFilial = " & mslrNroFilial
            End If
        Else
            If Val(mslrNroFilial) > 0 Then
                mvarSQL = mvarSQL & " AND slrNroFilial = " & mslrNroFilial
            End If
        End If

        ' A blank lotação or cargo adds no condition here. Example: lotação 'A' with a blank cargo
        ' filters on lotação only.
        If mslrCodLotacao <> "" Then
            mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
        End If
        If mslrCodCargo <> "" Then
            mvarSQL = mvarSQL & " AND slrCodCargo = '" & Replace(mslrCodCargo, "'", "''") & "'"
        End If

        ' The group filter is added in both modes, so a group of 0 lists only rows stored with
        ' group 0.
        mvarSQL = mvarSQL & " AND slrCodGrupoRisco = " & mslrCodGrupoRisco
        ' Outside total mode lotação, cargo and branch are filtered exactly again. A blank lotação
        ' here then matches only rows with an empty lotação, whatever the optional filters above
        ' did. ExclExRsc 0 narrows to one risk code but keeps every registration date. No ORDER BY
        ' is added in this branch.
        If Not mvarTotalSet Then
            mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
            mvarSQL = mvarSQL & " AND slrCodCargo = '" & Replace(mslrCodCargo, "'", "''") & "'"
            mvarSQL = mvarSQL & " AND slrNroFilial = " & mslrNroFilial
            If mvarExclExRsc = 0 Then
                mvarSQL = mvarSQL & " AND slrCodRisco =" & mslrCodRisco
            End If
        Else
            If mvarHablLotSql = 1 Then
                mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
            End If
            ' The total-mode order has no group or date key. Rows sharing branch, lotação, cargo
            ' and risk but differing in group or date come in whatever order the database returns.
            If mvarOrdemSet = 9 Then
                mvarSQL = mvarSQL & " ORDER BY slrNroFilial, slrCodLotacao, CES_CARGO.Denominacao,slrCodCargo, slrCodRisco ASC"
            Else
                mvarSQL = mvarSQL & " ORDER BY slrNroFilial, slrCodLotacao, slrCodCargo, slrCodRisco ASC"
            End If
        End If

        mvarDset = mvarCn.Execute(mvarSQL, , 0)

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

MontaSet2_exit:
        Exit Sub

MontaSet2_error:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet2 SQl.: " & mvarSQL)
        mvarRetorno = 2
        GoTo MontaSet2_exit

    End Sub

    ''' <summary>
    ''' Same filters as MontaSet2 without the risk group. Outside total mode the branch is not
    ''' filtered again. ExclExRsc 0 filters by risk code alone, so equal risk codes from different
    ''' groups all match.
    ''' </summary>
    Public Sub MontaSet3(ByVal pEmpLotac As Object, ByVal pEmpExMed As Object, Optional ByVal pCtrlFilial As Boolean = False)

        Dim mvarSQL As String

        mvarSQL = ""

        If mvarCn Is Nothing Then
            MsgBox6("oSauMapRisco:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            MsgBox6("oSauMapRisco:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo MontaSet3_error

        If Not mvarDset Is Nothing Then

            mvarDset.Close()
            mvarDset = Nothing

        End If

        If mvarOrdemSet = 9 Then
            mvarSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO, SAU_CAD_RISCO,LOTACAO,EMPRESA_DESCRITOR, CES_CARGO"
        Else
            mvarSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO, SAU_CAD_RISCO,LOTACAO,EMPRESA_DESCRITOR"
        End If

        mvarSQL = mvarSQL & " WHERE "
        mvarSQL = mvarSQL & " slrCodEmpresa ='" & Replace(mslrCodEmpresa, "'", "''") & "'"

        mvarSQL = mvarSQL & " AND dcrCodEmpresa = slrCodEmpresa"
        mvarSQL = mvarSQL & " AND srsCodEmpresa = dcrCodEmpExMed"
        mvarSQL = mvarSQL & " AND slrCodGrupoRisco = srsCodGrupoRisco"
        mvarSQL = mvarSQL & " AND slrCodRisco = srsCodRisco"
        mvarSQL = mvarSQL & " AND slrCodLotacao = lotCodLotacao"
        mvarSQL = mvarSQL & " AND lotCodEmpresa = dcrCodEmpLotac"

        If mvarOrdemSet = 9 Then
            mvarSQL = mvarSQL & " AND slrCodCargo = CES_CARGO.CodCargo"
            mvarSQL = mvarSQL & " AND CES_CARGO.CodEmpresa = dcrCodEmpCargo"
        End If

        ' Branch handling matches MontaSet2: with pCtrlFilial True, any branch of 0 or more is
        ' filtered; with False, only a branch above 0.
        If pCtrlFilial Then
            If Val(mslrNroFilial) > -1 Then
                mvarSQL = mvarSQL & " AND slrNroFilial = " & mslrNroFilial
            End If
        Else
            If Val(mslrNroFilial) > 0 Then
                mvarSQL = mvarSQL & " AND slrNroFilial = " & mslrNroFilial
            End If
        End If

        ' A blank lotação or cargo adds no condition on this first pass.
        If mslrCodLotacao <> "" Then
            mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
        End If
        If mslrCodCargo <> "" Then
            mvarSQL = mvarSQL & " AND slrCodCargo = '" & Replace(mslrCodCargo, "'", "''") & "'"
        End If

        ' Outside total mode, a blank lotação or cargo is filtered exactly here, so it matches
        ' only rows where that column is empty.
        If Not mvarTotalSet Then
            mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
            mvarSQL = mvarSQL & " AND slrCodCargo = '" & Replace(mslrCodCargo, "'", "''") & "'"
            If mvarExclExRsc = 0 Then
                mvarSQL = mvarSQL & " AND slrCodRisco =" & mslrCodRisco
            End If
        Else
            ' Total mode keeps the filters above, adds the lotação filter when HablLotSql is 1,
            ' and uses the same ordering as MontaSet.
            If mvarHablLotSql = 1 Then
                mvarSQL = mvarSQL & " AND slrCodLotacao ='" & Replace(mslrCodLotacao, "'", "''") & "'"
            End If

            If mvarOrdemSet = 9 Then
                mvarSQL = mvarSQL & " ORDER BY slrNroFilial, slrCodLotacao, CES_CARGO.Denominacao, slrCodCargo, slrCodGrupoRisco,"
            Else
                mvarSQL = mvarSQL & " ORDER BY slrNroFilial, slrCodLotacao, slrCodCargo, slrCodGrupoRisco,"
            End If
            mvarSQL = mvarSQL & " slrCodRisco ASC, slrDataRegistro DESC"

        End If

        mvarDset = mvarCn.Execute(mvarSQL, , 0)

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

MontaSet3_exit:
        Exit Sub

MontaSet3_error:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet3 SQl.: " & mvarSQL)
        mvarRetorno = 2
        GoTo MontaSet3_exit

    End Sub

    ''' <summary>
    ''' Closes the open list through Dispose(True). A caller that walks lists should dispose the
    ''' object when done, so the recordset does not stay open.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not used; both paths only close the recordset.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
