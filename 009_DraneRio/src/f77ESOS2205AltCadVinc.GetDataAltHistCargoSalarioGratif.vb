#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports DraneRio.CR77Lib
Imports DraneRio.CR77LibLogin
Imports VB3 = DraneRio.CR77LibLoginREL
Imports System.Xml.Serialization
Imports HASSINAXML
Imports HGERAXML
Imports System.Runtime.InteropServices
Imports VBLibrary

#End Region

Partial Friend Class f77ESOS2205AltCadVinc
    Inherits VBLibrary.VB6Form

    Dim midEvento As String = ""

    '--------------------------------------------------
    'Declaracao dos objetos que serao utilizados
    Private oEsoS2100 As New o77ESOCadTrabalhador
    Private oEsoS2100Dep As New o77ESOCadTrabDEP
    Private oExclEventos As New o77EsoExclEventos
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Private oParFil As New o77ParametroFilialEsocial
    Private oParGlo As New o77ParametroGlobalESocial
    Private oFilial As New o76Filial
    Private oGRPS As New oGRPS
    Private oHorar As New o76Horarios
    Private oHorarDia As New o76HorarioDia
    Private oDep As New o76Dependente
    Private oSauASO As New oSauASO
    Private oInstEns As New o77EsoInstEnsino
    Private oAgInt As New o77EsoAgIntegracao
    '--------------------------------------------------

    'identificador do tipo da empresa
    Dim sTipoEmpresa As String = "", sNrInEmpresa As String = "", lsUsrPrivInd As String = ""
    Dim HoraChave As String = ""
    Dim sParam As String = ""
    Dim iIdentifAmbiente As String = ""
    Dim sNatJuridica As String = ""

    'Exigido pelo Windows Form Designer

    ''' <summary>
    ''' Finds the latest salary or bonus change for one person from the first of pPeriodoBusca's
    ''' month up to pPeriodoBusca itself. Results come back through the ByRef arguments.
    ''' </summary>
    Public Function fGetDataAltHistCargoSalarioGratif(ByRef pCodPessoa As Integer, ByRef pPeriodoBusca As Object, ByRef pDataRetorno As Object, ByRef pMotivoRetorno As String, ByRef pTipoHist As Short, Optional ByRef pCadCodRAIS As Integer = 0) As Object
        Dim SQL As String = ""
        Dim RS As ADODB.Recordset
        Dim dataBusca As Object = Nothing
        Dim excErro As Exception = Nothing

        'ESQUELETO PRA PEGAR DATA DE ULTIMA MOVIMENTACAO DE CARGO, SALARIO OU GRATIFICACAO
        '------------------------------------------------------------------------------------------------
        'PERIODO DE BUSCA DEVE ser o periodo atual primeiro dia  de movimentacao da folha.
        'O intervalo para pegar as alteracoes serah de 1 ano pra tras.
        'exemplo - estamos fazendo uma analise de datas validas a retornar para alteracao da data de adminissao
        'de uma pessoa, esta pessoa foi contratada em 18/02/2007 com o cargo nivel3 cargo enfermeiro.
        'para o periodo das movimentacoes e folha de marco 2009, qual a data deveria ser retornada?

        On Error GoTo TrataErro

        'zerando a variavel pCadCodRAIS
        pCadCodRAIS = 0

        '01 do mes corrente
        dataBusca = "01/" & VB.Right(VB6Methods.Format6(pPeriodoBusca, "dd/mm/yyyy", 0, 0), 7)

        'PEGANDO A PRIMEIRO ASSUNTO DOS HISTORICOS DE CARGO (CADASTRO GERAL) SALARIO OU GRATIFICACAO
        SQL = " SELECT * FROM"

        'tipo de historico
        SQL = SQL & " MATRICULA_EXTERNA, HSTSALAR,"
        ' 0 reads the salary history, 1 the bonus history, and any other value falls back to the
        ' salary history.
        If pTipoHist = 0 Then
            SQL = SQL & " RGL_HISTORICO_SALARIAL"
        ElseIf pTipoHist = 1 Then
            SQL = SQL & " RGL_HISTORICO_GRATIFICACAO"
        Else
            SQL = SQL & " RGL_HISTORICO_SALARIAL"
        End If

        SQL = SQL & " WHERE mteCodPessoa = " & pCodPessoa
        SQL = SQL & " AND mteCodPessoa = codPessoa"
        SQL = SQL & " AND codMotivo = cadCodDetAssunto"
        ' The range is inclusive at both ends. For example, pPeriodoBusca 18/03/2009 gives
        ' 01/03/2009 through 18/03/2009.
        SQL = SQL & " AND DataAlteracao >= " & CR_FormatData(dataBusca, BDClasse)
        SQL = SQL & " AND DataAlteracao <= " & CR_FormatData(pPeriodoBusca, BDClasse)

        ' Newest first, because only the first row is read.
        SQL = SQL & " ORDER BY DataAlteracao DESC"
        RS = BDConexao.Execute(SQL)

        ' When no change falls in the range, the date and reason come back as empty strings and
        ' the code as 0. Callers should test for "" rather than Nothing.
        If Not RS.EOF Then

            'pegando a data de retorno
            pDataRetorno = If(VB6VariantMethods.IsNull6(RS.Fields("DataAlteracao").Value), "", VB6Methods.Format6(RS.Fields("DataAlteracao").Value, "dd/mm/yyyy", 0, 0))
            pMotivoRetorno = If(VB6VariantMethods.IsNull6(RS.Fields("cadDenominacao").Value), "", RS.Fields("cadDenominacao").Value)
            ' A null statistics code is returned as 0, the same as when no row is found.
            pCadCodRAIS = If(VB6VariantMethods.IsNull6(RS.Fields("cadCodRAIS").Value), 0, RS.Fields("cadCodRAIS").Value)
        Else
            pCadCodRAIS = 0

            pDataRetorno = ""
            pMotivoRetorno = ""
        End If


' Both the normal path and any error reach this point. An error is raised again to the caller
' after the recordset is closed.
TrataErro:
        If VB.Err.Number <> 0 Then excErro = VB.Err.GetException()
        ' RS is still Nothing if the failure happened before Execute returned.
        If Not RS Is Nothing Then
            RS.Close()
        End If
        RS = Nothing
        SQL = ""
        If excErro IsNot Nothing Then Throw excErro
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opAlter = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opAlter_002, opAlter_001, opAlter_000})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_003, cmdTodDes_002, cmdTodDes_001, cmdTodDes_000})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_003, cmdTodSel_002, cmdTodSel_001, cmdTodSel_000})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_003, lstDados_002, lstDados_001, lstDados_000})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txcampo_002, txcampo_003, txcampo_001, txcampo_000, txcampo_004})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs even if components.Dispose throws, so the base form is always released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
