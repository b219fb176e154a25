' Dialog that shows one field of a dictionary table, picked by the CRLibDicion globals, and marks
' the toolbar when the user edits it. Form_Load fills the type list and calls sBuscaCampo, which
' reads the record through oCampos and copies it into the controls. While the code fills controls
' itself, lfLoading is set so that the click and change handlers leave the toolbar alone. cbTabs
' is one picker that two paths fill: F2 in txTabChEst and the cmdPList button. lfModoCampo tells
' cbTabs_Click whether to append or replace the text. Every query reuses oCampos, so properties
' set by one query stay set for the next.
Imports VBLibrary
Friend Class DIC_CampoEdita
    Inherits VB6Form
    '-----------------------------------------------------------------------------------------------
    '   Mode 1 - Inclui Novo Campo
    '   Mode 2 - Edita Campo
    '-----------------------------------------------------------------------------------------------
    Private oCampos As oCampos = New oCampos()
    ''' <summary>
    ''' True when cbTabs lists the field names of the table in txTabChEst. False when it lists
    ''' "table.field" entries after F2.
    ''' </summary>
    Private lfModoCampo As Boolean
    Private liChEstrang As Short
    ''' <summary>
    ''' Raised while code fills controls, so that the Change and Click events this causes are not
    ''' taken as user edits.
    ''' </summary>
    Private lfLoading As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
        AddHandler CRTBAR1.Clicado, AddressOf CRTBAR1_Clicado
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' With txTabChEst "EMPRESA_DESCRITOR" and the choice "X" in field mode, the text becomes
    ''' "EMPRESA_DESCRITOR.X". Otherwise the choice replaces the text. The combo hides after one
    ''' choice.
    ''' </summary>
    Private Sub cbTabs_Click() Handles cbTabs.Click
        '-- Se foi escolhido algo no ComboBox do PickList
        If Not lfLoading Then
            If cbTabs.ListCount > 0 Then
                If lfModoCampo Then
                    txTabChEst.AppendText("." & cbTabs.Text)
                Else
                    txTabChEst.Text = cbTabs.Text
                End If
            End If
            cbTabs.Visible = False
        End If
    End Sub

    Private Sub chkChvEstrang_Click() Handles chkChvEstrang.Click
        If chkChvEstrang.Value = 1 Then
            txTabChEst.Enabled = True
            cmdPList.Enabled = True
        Else
            ' Clearing the text also raises txTabChEst_Change, which updates the toolbar outside
            ' loading.
            txTabChEst.Text = ""
            txTabChEst.Enabled = False
            cmdPList.Enabled = False
        End If
        If Not lfLoading Then
            ' Every edit handler sends this same toolbar pattern, and Form_Load sends a different
            ' one. The call is skipped during loading.
            CRTBAR1.CR_SetBarra("00011000")
        End If
    End Sub

    Private Sub ChkLista_Click() Handles ChkLista.Click
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("00011000")
        End If
    End Sub
    Private Sub chkObrigatorio_Click() Handles chkObrigatorio.Click
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("00011000")
        End If
    End Sub

    ''' <summary>
    ''' Only the exact text "EMPRESA_DESCRITOR" makes this open the field picker. Any other text
    ''' only goes through the PL1 table pick list.
    ''' </summary>
    Private Sub cmdPList_Click() Handles cmdPList.Click
        PL1.Tipo = 0
        PL1.Campo1 = "TabNome"
        PL1.Campo2 = "TabDescricao"
        PL1.Sql = "DCN_TABELA"
        PL1.Ativa()

        If txTabChEst.Text <> "" Then
            If txTabChEst.Text = "EMPRESA_DESCRITOR" Then
                cbTabs.Visible = True
                lfModoCampo = True
                cbTabs.Clear()
                lfLoading = True
                With oCampos
                    .TabNome = txTabChEst.Text
                    ' TotalSet True asks for every field of the table, unlike the single-record
                    ' read in sBuscaCampo.
                    .TotalSet = True
                    .MontaSet(False)
                    ' Rows are read until Retorno is nonzero.
                    While .Retorno = 0
                        cbTabs.AddItem(.Nome)
                        .LeProximo()
                    End While
                    If cbTabs.ListCount > 0 Then
                        ' No row is preselected, so the user's first choice raises a click that
                        ' passes through cbTabs_Click.
                        cbTabs.ListIndex = -1
                    End If
                End With
            End If
            ' This is reached only when the text is not empty.
            lfLoading = False
        End If
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Top = (VisualBasic6_Support.Screen6.Height - Me.Height) / 2
        Me.Left = (VisualBasic6_Support.Screen6.Width - Me.Width) / 2
        Dim i As Short
        CRTBAR1.CR_MostraTitulo(CRLibDicion.gfMostraTitulo)
        CRTBAR1.CR_SetBarra("00022000")
        CRLibDicion.gfAlterou = False
        If CRLibDicion.gfModo = 1 Then
            lblTitulo.Caption = "Inclui Campo na Tabela: " & CRLibDicion.gvNomeTabela
            txNroCampo.Enabled = True
        Else
            lblTitulo.Caption = "Edita Campo da Tabela: " & CRLibDicion.gvNomeTabela
            txNroCampo.Enabled = False
        End If
        With PL1
            .DBConexao = CRLibCnx.HDIC.Cnx
            .DBClasse = CRLibCnx.HDIC.BDTipo
        End With
        ' Thirteen type names at indexes 0 to 12. sBuscaCampo sets ListIndex to Tipo - 1, so type
        ' code 1 shows index 0.
        For i = 0 To 12
            Combo1.AddItem(CRLibDicion.vDbTpDado(i))
        Next
        txNroCampo.Text = CStr(CRLibDicion.giNroCampo)
        txNomeCampo.Text = CRLibDicion.gsCmpNome
        '
        sBuscaCampo()
        CRLibDicion.oAudit.CR_Registra("Manutenção de Campo da Tabela: " & CRLibDicion.gvNomeTabela & If(CRLibDicion.gfModo = 1, " (Inclui)", "(Edita)"))
    End Sub
    ''' <summary>
    ''' Reads one field, keyed by table, number and name, with TotalSet False. On success the stored
    ''' name is written back to the global. A blank description falls back to the name from its
    ''' fourth character, so "cd_Valor" gives "Valor".
    ''' </summary>
    Private Sub sBuscaCampo()
        On Error GoTo L1
        lfLoading = True
        With oCampos
            .BD = CRLibCnx.HDIC.Cnx
            .TabNome = CRLibDicion.gvNomeTabela
            .NroCampo = CRLibDicion.giNroCampo
            .Nome = CRLibDicion.gsCmpNome
            .TotalSet = False
            .MontaSet(False)
            If .Retorno = 0 Then
                CRLibDicion.gsCmpNome = .Nome
                If .Descricao = "" Then
                    txDescricao.Text = Mid(CRLibDicion.gsCmpNome, 4)
                Else
                    txDescricao.Text = .Descricao
                End If
                txObservacao.Text = .Observ
                Combo1.ListIndex = .Tipo - 1
                chkChvEstrang.Value = .ChaveEstrang
                txTabChEst.Text = .TabChvEstrang
                chkObrigatorio.Value = .Obrigatorio
                ChkLista.Value = .Lista
                txTamLayOut.Text = .TamLayOut
            Else
                CRLibDicion.gsCmpNome = ""
                ' When no record is found, the type list defaults to index 9, which is type code
                ' 10 under the Tipo - 1 mapping.
                Combo1.ListIndex = 9
                chkChvEstrang.Value = VBRUN.CheckBoxConstants.vbUnchecked
                chkObrigatorio.Value = VBRUN.CheckBoxConstants.vbUnchecked
                ChkLista.Value = VBRUN.CheckBoxConstants.vbUnchecked
            End If
        End With
        txNomeCampo.Text = CRLibDicion.gsCmpNome
        ' The size comes from the global, not from the record.
        txTamanho.Text = CRLibDicion.giCmpTam
L0:

        lfLoading = False
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' After the error is shown, control resumes at L0, so lfLoading is still cleared.
L1:
        CRLibDicion.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Busca Tabela", 0)
        Resume L0
    End Sub
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
        ' Puts the pick list's first return value into the foreign-table box.
        txTabChEst.Text = PL1.Retorno1
    End Sub
    Private Sub txObservacao_Change() Handles txObservacao.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("00011000")
        End If
    End Sub

    Private Sub txTamanho_Change() Handles txTamanho.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("00011000")
        End If
    End Sub
    
    Private Sub txTamLayOut_Change() Handles txTamLayOut.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("00011000")
        End If
    End Sub
    Private Sub txAlias_Change() Handles txAlias.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("00011000")
        End If
    End Sub

    Private Sub txDescricao_Change() Handles txDescricao.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("00011000")
        End If
    End Sub
    Private Sub txTabChEst_Change() Handles txTabChEst.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("00011000")
        End If
    End Sub

    ''' <summary>
    ''' Key code 113 is F2. It lists the "table.field" candidates that BuscaTabChEstr returns for
    ''' this field's number.
    ''' </summary>
    Private Sub txTabChEst_KeyDown(ByRef keycode As Short, ByRef Shift As Short) Handles txTabChEst.KeyDown
        '-- Se a tabela é uma Chave Estrangeira
        On Error Resume Next
        If keycode = 113 Then
            lfLoading = True
            lfModoCampo = False
            cbTabs.Visible = True
            cbTabs.Clear()
            With oCampos
                .TabNome = CRLibDicion.gvNomeTabela
                .BuscaTabChEstr(txNroCampo.Text)
                While .Retorno = 0
                    cbTabs.AddItem(.TabNome & "." & .Nome)
                    .LeProximo()
                End While
                '-- Seta o combo para o primeiro valor encontrado
                cbTabs.ListIndex = 0
            End With
            lfLoading = False
        End If
    End Sub
End Class
