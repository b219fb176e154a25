' Reloads the form's list when the competence field changes, choosing the loader by mTipoEvento,
' and finds whether a person is on leave at a given date. It also lists the generation batches
' (date, time and branch) that share the batch of the worker record named by midEvento. All
' queries run on the shared BDConexao connection. The constructor builds the designer control
' arrays, and Dispose releases the form's components.
Imports ADODB
Imports VBLibrary
Imports CR77Lib.oLib
Imports CR77Lib.oErr
Imports CR77LibLogin.HSIS
Partial Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Event id read by sCarregaTelaId, so it must be set before that runs. Its quotes are doubled
    ''' before it goes into the SQL text.
    ''' </summary>
    Dim midEvento As String = ""
    '---------------------------------------------
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    '--------------------------------------------------------
    Private oFilial As New o76Filial
    Private oEsoS2100 As New o77ESOCadTrabalhador
    Private oEsoS2100Dep As New o77ESOCadTrabDEP
    Private oParGlo As New o77ParametroGlobalESocial
    Private oParFil As New o77ParametroFilialEsocial
    Private oGRPS As New oGRPS
    Private oHorar As New o76Horarios
    Private oHorarDia As New o76HorarioDia
    Private oDep As New o76Dependente
    Private oSauASO As New oSauASO
    Private oInstEns As New o77EsoInstEnsino
    Private oAgInt As New o77EsoAgIntegracao
    Private oExclEventos As New o77EsoExclEventos


    Private lsUsrPrivInd As String = ""


    Dim sTipoEmpresa As String = ""
    Dim sNrInEmpresa As String = ""


    '-- variável de controle

    Dim HoraChave As String = ""

    Dim sDescrAtiv As String = ""
    Dim sDescrFuncao As String = ""

    Dim sParam As String = ""

    Dim iIdentifAmbiente As String = ""

    Dim sNatJuridica As String = ""


    ''' <summary>
    ''' Types 2 and 4 both load the admission list, 3 and 8 call their own loaders, and any other
    ''' type leaves the list unchanged.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change

        If mTipoEvento = 2 Then
            Call sCarregaListaAdmissao()
        ElseIf mTipoEvento = 3 Then
            Call sCarregaListaTrabSemVinc()
        ElseIf mTipoEvento = 4 Then
            '-- alteracao
            Call sCarregaListaAdmissao()
        ElseIf mTipoEvento = 8 Then
            Call sCarregaListaSemVinc()
        End If
    End Sub

    ''' <summary>
    ''' Takes the newest matching leave whose type is flagged for integration and that is active on
    ''' pDataI. If there is none, it falls back to an active status '2' or '02' in SITUACAO_PESSOA
    ''' and returns code "15". Only the first row of either query is used.
    ''' </summary>
    Private Sub pSePessTemAfast(pCodPessoa As Integer, pDataI As Object, ByRef pDataAfastRetorno As Object,
                                ByRef pCodAfastRetorno As String)
        Dim sql As String = ""
        Dim rsAux As Recordset

        On Error GoTo error_Renamed

        ' Clearing both outputs first means a person with no match gets empty values back, not
        ' whatever the caller passed in.
        pCodAfastRetorno = ""
        pDataAfastRetorno = ""

        sql = " SELECT tafESCodESocial, hafDataInicioAfast "
        sql = sql & " From HIST_AFASTAMENTO, TIPO_AFASTAMENTO "
        sql = sql & " WHERE HIST_AFASTAMENTO.hafTipoAfastamento = TIPO_AFASTAMENTO.tafTipoAfastamento "
        sql = sql & " AND TIPO_AFASTAMENTO.tafESIntegraeSocial = 1"
        sql = sql & " AND hafCodPessoa = " & pCodPessoa
        sql = sql & " AND hafDataInicioAfast <=" & CR_FormatData(pDataI, BDClasse)
        ' The return date must be strictly later, so for pDataI of 10 March a leave returning on
        ' 10 March is not counted, while an open-ended one is.
        sql = sql & " AND (hafDataRetorno >" & CR_FormatData(pDataI, BDClasse)
        sql = sql & " OR hafDataRetorno is Null)"
        sql = sql & " ORDER BY hafDataInicioAfast DESC"

        rsAux = BDConexao.Execute(sql)

        If Not rsAux.EOF Then
            ' A start value that is not a date comes back as an empty string.
            pDataAfastRetorno = If(VB6Methods.IsDate6(rsAux.Fields("hafDataInicioAfast").Value), rsAux.Fields("hafDataInicioAfast").Value, "")
            pCodAfastRetorno = If(VB6VariantMethods.IsNull6(rsAux.Fields("tafESCodESocial").Value), "", rsAux.Fields("tafESCodESocial").Value)
        Else
            sql = "SELECT * FROM SITUACAO_PESSOA"
            sql = sql & " WHERE"
            sql = sql & " sitCodPessoa = " & pCodPessoa
            sql = sql & " AND (sitCodSituacao = '2' OR sitCodSituacao = '02')"
            sql = sql & " AND sitDataInicio <=" & CR_FormatData(pDataI, BDClasse)
            sql = sql & " AND (sitDataFim >" & CR_FormatData(pDataI, BDClasse)
            sql = sql & " OR sitDataFim is Null)"

            ' The first recordset is closed before the variable is reused for the fallback query.
            rsAux.Close()
            rsAux = Nothing
            rsAux = BDConexao.Execute(sql)

            If Not rsAux.EOF Then
                pDataAfastRetorno = rsAux.Fields("sitDatainicio").Value
                pCodAfastRetorno = "15"
            End If
        End If

' Shared exit for the normal path and for the error path, which reaches it through Resume after
' CR_TrataErros reports the error.
saidaPadrao:

        If rsAux IsNot Nothing Then
            rsAux.Close()
        End If
        rsAux = Nothing
        sql = ""

        Exit Sub

error_Renamed:
        CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Afastamento")
        Resume saidaPadrao
    End Sub

    ''' <summary>
    ''' Finds the worker row for midEvento, then lists each distinct date, time and branch that
    ''' shares its DataGeracao and HoraGeracao, so every branch in that batch appears once.
    ''' </summary>
    Private Sub sCarregaTelaId()

        Dim SqlAux As String
        Dim rsAux As Recordset
        Dim rsAux1 As Recordset

        SqlAux = ""
        SqlAux = SqlAux & " SELECT *"
        SqlAux = SqlAux & " FROM ESO_CAD_TRABALHADOR"
        SqlAux = SqlAux & " WHERE IdEvento = '" & Replace(midEvento & "", "'", "''") & "'"

        rsAux = BDConexao.Execute(SqlAux)

        If Not rsAux.EOF Then

            SqlAux = ""
            SqlAux = SqlAux & " SELECT distinct DataGeracao, HoraGeracao, NroFilial "
            SqlAux = SqlAux & " FROM ESO_CAD_TRABALHADOR"
            SqlAux = SqlAux & " WHERE DataGeracao = " & CR_FormatData(rsAux.Fields("DataGeracao").Value, BDClasse)
            SqlAux = SqlAux & " AND HoraGeracao = '" & Replace(rsAux.Fields("HoraGeracao").Value & "", "'", "''") & "'"

            rsAux1 = BDConexao.Execute(SqlAux)

            If Not rsAux1.EOF Then
                ' The list is cleared only when the batch query returns rows, so an empty result
                ' keeps the old entries.
                lstLista.Clear()

                With oEsoS2100
                    Do While Not rsAux1.EOF
                        ' Each entry reads "date - time - branch", and "000#" pads the branch
                        ' number, so branch 7 shows as "0007".
                        Call lstLista.AddItem(rsAux1.Fields("DataGeracao").Value & " - " & rsAux1.Fields("HoraGeracao").Value _
                                              & " - " & VB6Methods.Format6(rsAux1.Fields("NroFilial").Value, "000#"))
                        rsAux1.MoveNext()
                    Loop
                    ' Index 0 always exists here because the EOF check guaranteed at least one row
                    ' was added.
                    lstLista.Selected(0) = True
                End With

            End If
            ' rsAux1 is closed inside the outer If because it is opened only when the worker row
            ' exists.
            rsAux1.Close()
            rsAux1 = Nothing

        End If
        rsAux.Close()
        rsAux = Nothing
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'Esta chamada é requerida pelo Windows Form Designer.
        InitializeComponents()
        'Adicione qualquer inicialização após a chamada InitializeComponent().

    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Child components are released only on an explicit dispose, and the Finally block
            ' still runs the base Dispose if that step throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Exigido pelo Windows Form Designer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opRet = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opRet_000, opRet_001})
        cmdTodDes = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VB6ControlArray(Of VB6CheckedListBox)(New VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        txCampo = New VB6ControlArray(Of VB6TextBox)(New VB6TextBox() {txcampo_004, txcampo_000, txcampo_001, txcampo_003, txcampo_002})
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
