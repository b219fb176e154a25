' Windows form that lists establishment records in a grid and edits a set of identification
' fields, working through VB6-style control arrays. The constructor builds the txcampo, txeCampo,
' optAlteracao and Label1 arrays from individual controls, so every helper that indexes those
' arrays needs construction to have finished. sMontaGrid writes the header row of GridHeader.
' sLimpaCampos blanks the same field ranges that sBloqueiaCampos locks, and sDefineTamCampo limits
' the length of the four text fields that sBloqueiaCampos can leave editable. Unloading resets the
' event id and releases the company manager reference.
Partial Friend Class f77ESOS1005TabEstabelecimentos
    Inherits VBLibrary.VB6Form

    Private midEvento As String = ""
    Private oEsoS1005 As New o77ESOS1005Estabel
    Private lsUsrPrivInd As String = ""
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Private oParFil As New o77ParametroFilialEsocial
    Private oFilial As New o76Filial
    Private oGRPS As New oGRPS
    Private sTipoEmpresa As String = ""

    Private HtpInscEstab As String = ""
    Private HcodSuspAdmJudFap As String = ""
    Private HnrInscEntEduc6 As String = ""
    Private iIdentifAmbiente As String = ""
    Private sNatJuridica As String = ""

    'Exigido pelo Windows Form Designer

    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        Dim liCont As Short
        'Dados da Identificação
        For liCont = 0 To 9
            txcampo(liCont).Locked = True
        Next liCont

        For liCont = 17 To 20
            txcampo(liCont).Locked = True
        Next liCont

        For liCont = 0 To 3
            txeCampo(liCont).Enabled = Not pTipo
        Next liCont

        For liCont = 5 To 7
            txcampo(liCont).Locked = pTipo
        Next liCont

        txcampo(9).Locked = pTipo

    End Sub

    ''' <summary>
    ''' Fields 5–7 take one character and field 9 takes 40. These are the text fields that
    ''' sBloqueiaCampos unlocks when pTipo is False, so the limits cover the text fields the user
    ''' can type into.
    ''' </summary>
    Public Sub sDefineTamCampo()

        txcampo(5).MaxLength = 1 'Contribuição Patronal de Substituição de Obra
        txcampo(6).MaxLength = 1
        txcampo(7).MaxLength = 1

        txcampo(9).MaxLength = 40

    End Sub

    ''' <summary>
    ''' Clears the same index ranges that sBloqueiaCampos locks, 0–9 and 17–20, plus masked fields
    ''' 0–3.
    ''' </summary>
    Private Sub sLimpaCampos()
        Dim liCont As Short
        'Dados da Identificação
        For liCont = 0 To 9
            txcampo(liCont).Text = ""
        Next liCont

        For liCont = 17 To 20
            txcampo(liCont).Text = ""
        Next liCont

        For liCont = 0 To 3
            txeCampo(liCont).Text = ""
        Next liCont

        ' Resets optAlteracao to option 0 so a cleared form starts from the first choice.
        optAlteracao(0).Value = True
    End Sub

    Public Sub sMontaGrid()

        ' Clear empties the cells before the headers are rewritten, so the method can be called
        ' again to reset the grid.
        Call GridHeader.Clear()

        ' The row count follows the control's height at 230 units per row, rounded by CInt with
        ' banker's rounding. A height of 4600 gives 20 rows, and 4715 (20.5) also gives 20.
        GridHeader.Rows = CInt(GridHeader.Height / 230)

        ' Text writes to the cell at the current Row and Col, so each header is set by moving Col
        ' first, and row 0 holds the headers for columns 0 to 56. Cols is not set here, so the
        ' grid must already have at least 57 columns.
        GridHeader.Row = 0
        GridHeader.Col = 0
        GridHeader.Text = "Data"
        GridHeader.Col = 1
        GridHeader.Text = "Hora"
        GridHeader.Col = 2
        GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 3
        GridHeader.Text = "Nro.Filial"
        GridHeader.Col = 4
        GridHeader.Text = "Nome Filial"
        GridHeader.Col = 5
        GridHeader.Text = "Operação"
        GridHeader.Col = 6
        GridHeader.Text = "Selec."
        GridHeader.Col = 7
        GridHeader.Text = "Exportado"
        GridHeader.Col = 8
        GridHeader.Text = "Evento"
        GridHeader.Col = 9
        ' Columns 9, 13, 23, 24, 55 and 56 get empty headers.
        GridHeader.Text = ""
        GridHeader.Col = 10
        GridHeader.Text = "Id.Evento"

        GridHeader.Col = 11
        GridHeader.Text = "Id.Ambiente"

        GridHeader.Col = 12
        GridHeader.Text = "Proc.Emissão"

        GridHeader.Col = 13
        GridHeader.Text = ""
        GridHeader.Col = 14
        GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 15
        GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 16
        GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 17
        GridHeader.Text = "Início Validade"
        GridHeader.Col = 18
        GridHeader.Text = "Fim Validade"
        GridHeader.Col = 19
        GridHeader.Text = "Tipo Inscr.Estab."
        GridHeader.Col = 20
        GridHeader.Text = "Inscr.Estabelecimento"
        GridHeader.Col = 21
        GridHeader.Text = "Cód.GPS"
        GridHeader.Col = 22
        GridHeader.Text = "Denominação GPS"
        GridHeader.Col = 23
        GridHeader.Text = ""
        GridHeader.Col = 24
        GridHeader.Text = ""
        GridHeader.Col = 25
        GridHeader.Text = "CNAE Preponderante"
        GridHeader.Col = 26
        GridHeader.Text = "Alíq.RAT"
        GridHeader.Col = 27
        GridHeader.Text = "FAP"
        GridHeader.Col = 28
        GridHeader.Text = "Alíq.RAT Ajustada"
        GridHeader.Col = 29
        GridHeader.Text = "Id.Subst.C.Patr.Obra"
        GridHeader.Col = 30
        GridHeader.Text = "Tp.Proc.Adm.Jud.Rat"
        GridHeader.Col = 31
        GridHeader.Text = "Nr.Proc.Adm.Jud.Rat"
        GridHeader.Col = 32
        GridHeader.Text = "Cód.Susp.Adm.Jud.Rat"
        GridHeader.Col = 33
        GridHeader.Text = "Tp.Proc.Adm.Jud.Fap"
        GridHeader.Col = 34
        GridHeader.Text = "Nr.Proc.Adm.Jud.Fap"
        GridHeader.Col = 35
        GridHeader.Text = "Cód.Susp.Adm.Jud.Fap"
        GridHeader.Col = 36
        GridHeader.Text = "Op.Registro Ponto"
        GridHeader.Col = 37
        GridHeader.Text = "Ind.Cont.Aprendiz"
        GridHeader.Col = 38
        GridHeader.Text = "Nr.Proc.Info.Aprend."
        GridHeader.Col = 39
        GridHeader.Text = "Ind.Estab.Cont.Aprend."
        GridHeader.Col = 40
        GridHeader.Text = "Insc.Entidade Educ. A"
        GridHeader.Col = 41
        GridHeader.Text = "Insc.Entidade Educ. B"
        GridHeader.Col = 42
        GridHeader.Text = "Insc.Entidade Educ. C"
        GridHeader.Col = 43
        GridHeader.Text = "Insc.Entidade Educ. D"
        GridHeader.Col = 44
        GridHeader.Text = "Insc.Entidade Educ. E"
        GridHeader.Col = 45
        GridHeader.Text = "Insc.Entidade Educ. F"
        GridHeader.Col = 46
        GridHeader.Text = "Insc.Entidade Educ. G"
        GridHeader.Col = 47
        GridHeader.Text = "Insc.Entidade Educ. H"
        GridHeader.Col = 48
        GridHeader.Text = "Insc.Entidade Educ. I"
        GridHeader.Col = 49
        GridHeader.Text = "Insc.Entidade Educ. J"
        GridHeader.Col = 50
        GridHeader.Text = "Ind.Cont.PCD"
        GridHeader.Col = 51
        GridHeader.Text = "Nr.Proc.Cont.PCD"
        GridHeader.Col = 52
        GridHeader.Text = "Alt.In.Validade"
        GridHeader.Col = 53
        GridHeader.Text = "Alt.Fim Validade"
        GridHeader.Col = 54
        GridHeader.Text = "Nro. Recibo (Protocolo)"
        GridHeader.Col = 55
        GridHeader.Text = ""
        GridHeader.Col = 56
        GridHeader.Text = ""

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' oEmp is Public, so outside code that reads it after unload gets Nothing.
        midEvento = ""
        oEmp = Nothing
    End Sub

    ''' <summary>
    ''' The constructor must run InitializeComponents before any helper here is used, because
    ''' txcampo, txeCampo and optAlteracao are assigned only there, after InitializeComponent
    ''' creates the controls.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txcampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txcampo_020, txcampo_009, txcampo_005, txcampo_006, txcampo_007, txcampo_000, txcampo_001, txcampo_002, txcampo_003, txcampo_008, txcampo_018, txcampo_019, txcampo_017, txcampo_004})
        optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optAlteracao_000, optAlteracao_001})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {txeCampo_002, txeCampo_003, txeCampo_000, txeCampo_001})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_007, Label1_008, Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Dispose runs even if disposing the component container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
