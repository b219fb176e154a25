' Re-saves, as one batch, every eSocial S1040 record that shares a given generation date and time,
' using the operation and validity dates typed on the form. The stored date and time are parsed,
' normalised and placed into a query that oSQL translates before it runs. Each row found is loaded
' into oEsoS1040, overwritten and saved. One audit entry is then written, and the form's list and
' fields are refreshed. The designer section builds the control arrays whose indices that routine
' reads.
Imports ADODB
Imports System.Math
Imports CR77Lib.fGlobal
Imports CR77Lib.cComp
Imports CR77Lib.fComboList
Imports VBLibrary
Imports VBLibrary.ModuleMethods
Imports CR77Formulario.DadosFormulario
Imports CR77Relatorio.FuncoesRelatorio
Imports CRDAL.Funcoes
Imports CR77Lib

Partial Friend Class f77ESOS1040TabFuncaoCC
    Inherits VBLibrary.VB6Form

    '┌───────────────────────────────────────────────────────────────────────┐
    '│ Instanciação: 1 para cada evento do complexo                          │
    '└───────────────────────────────────────────────────────────────────────┘
    Private midEvento As String = "" 'variável local que armazena o id do evento

    '┌───────────────────────────────────────────────────────────────────────┐
    '│ Classes do evento                                                     │
    '└───────────────────────────────────────────────────────────────────────┘
    Private oEsoS1040 As New o77ESOS1040FuncaoCC
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Private oParFil As New o77ParametroFilialEsocial
    Private oFilial As New o76Filial

    'Tabelas auxiliares
    Private oGratVal As New o76TabGratValores

    '┌───────────────────────────────────────────────────────────────────────┐
    '│ Variáveis do formulário                                               │
    '└───────────────────────────────────────────────────────────────────────┘
    Private lsUsrPrivInd As String = ""
    Private sTipoEmpresa As String = ""

    Private HdescFuncao As String = ""
    Private HcodCBO As String = ""

    'Exigido pelo Windows Form Designer

    Private Function fSalvaColetivoEventosTabela(ByRef DataGeracao As String, ByRef HoraGeracao As String) As Object
        Dim lsSQL As String = ""
        Dim rsTemp As Recordset
        ' Taken once before the loop, so every row saved in this batch gets the same new
        ' generation date and time.
        Dim Dat_Atualizacao As Date = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        Dim Hor_Atualizacao As String = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        Dim sTexDescricao As String = ""
        Dim dtDataGeracao As Date
        Dim dtHoraGeracao As Date

        ' If either string fails to parse, the function returns Nothing before any query runs.
        If Not Date.TryParse(DataGeracao, dtDataGeracao) OrElse Not Date.TryParse(HoraGeracao, dtHoraGeracao) Then
            Exit Function
        End If

        '┌───────────────────────────────────────────────────────────────────────
        '│ Resgata o Evento principal para o Trabalhador
        '└───────────────────────────────────────────────────────────────────────
        lsSQL = lsSQL & " SELECT * FROM ESO_S1040_TAB_FUNCAOCC"
        ' The date and time are re-formatted from the parsed values, so the SQL always carries
        ' fixed dd/mm/yyyy and hh:mm:ss text. The @ and $[ ] markers must pass through
        ' oSQL.CR_Traduz before the statement is executed.
        lsSQL = lsSQL & " WHERE DataGeracao = @" & VB6Methods.Format6(dtDataGeracao, "dd/mm/yyyy", 0, 0)
        lsSQL = lsSQL & " AND HoraGeracao = $[" & VB6Methods.Format6(dtHoraGeracao, "hh:mm:ss", 0, 0) & "]"

        ' If translation fails, the error is shown with the generated SQL, and the function exits
        ' before rsTemp is assigned.
        If oSQL.CR_Traduz(lsSQL, False) Then
            rsTemp = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Function
        End If

        If rsTemp.EOF = False Then '//achou
            With oEsoS1040
                ' Only the first row's Operacao is compared. When it already equals txcampo(5),
                ' nothing is saved or audited, but the list is still reloaded and the fields
                ' cleared.
                If rsTemp.Fields("Operacao").Value <> txcampo(5).Text Then
                    Do While rsTemp.EOF = False
                        ' The row's id lets MontaSetID load that record before its fields are
                        ' overwritten. The id is then replaced by the one CR_f77GetIdEvento
                        ' derives from tpInscricao, nrInscricao and the row's Evento, before
                        ' Salva(1) runs.
                        .idEvento = rsTemp.Fields("idEvento").Value
                        .MontaSetID()
                        .DataGeracao = Dat_Atualizacao
                        .HoraGeracao = Hor_Atualizacao
                        .nroRecibo = ""
                        .Exportado = ""
                        .Operacao = txcampo(5).Text

                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(rsTemp.Fields("Evento").Value))
                        .Salva(1)

                        rsTemp.MoveNext()
                    Loop
                    ' The text is built after the loop, so it reflects the values left by the last
                    ' row saved. Each date is appended only when it is non-empty. For example,
                    ' with only dtIniValidade filled, it ends "Operação: <op> dtIniValidade:
                    ' <value>".
                    sTexDescricao = ""
                    sTexDescricao = sTexDescricao & "S1040 "
                    sTexDescricao = sTexDescricao & "Alteração Coletiva "
                    sTexDescricao = sTexDescricao & (.DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao)
                    If .dtIniValidade <> "" Then
                        sTexDescricao = sTexDescricao & " dtIniValidade: " & .dtIniValidade
                    End If
                    If .dtFimValidade <> "" Then
                        sTexDescricao = sTexDescricao & " dtFimValidade: " & .dtFimValidade
                    End If
                    If .dtIniNovaValidadeAlt <> "" Then
                        sTexDescricao = sTexDescricao & " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
                    End If
                    If .dtFimNovaValidadeAlt <> "" Then
                        sTexDescricao = sTexDescricao & " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt
                    End If
                    'ENVIO PARA TRILHA DE AUDITORIA
                    oAudit.CR_Registra(sTexDescricao)
                End If
            End With
            sCarregaLista()
            sLimpaCampos()
        End If
        ' Reached only when the query ran, because both early exits return before rsTemp exists.
        rsTemp.Close()

    End Function

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' The listing order in InitializeComponents fixes the array indices. For example, txcampo(5)
    ''' is txcampo_003, the operation field the save routine reads, and txeCampo(0) to (3) are
    ''' txeCampo_000 to _003.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() { _
            Label1_000, _
            Label1_007, _
            Label1_008})
        txcampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() { _
            txcampo_013, _
            txcampo_012, _
            txcampo_000, _
            txcampo_001, _
            txcampo_002, _
            txcampo_003, _
            txcampo_008, _
            txcampo_009, _
            txcampo_011, _
            txcampo_010, _
            txcampo_004, _
            txcampo_014, _
            txcampo_005, _
            txcampo_006, _
            txcampo_007})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() { _
            txeCampo_000, _
            txeCampo_001, _
            txeCampo_002, _
            txeCampo_003})
        optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optAlteracao_001, optAlteracao_000})
        MyBase.ObjectIsInitializing = False
    End Sub
#End Region

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if releasing components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
