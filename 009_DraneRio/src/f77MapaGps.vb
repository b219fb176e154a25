' Shows the company's GPS map as a three-level tree (branch, then lotação, then GPS code) and runs
' inclusion, deletion and printing from the toolbar. sCarregaMapGps rebuilds the whole tree from
' oGpsMapa when the form loads, after an inclusion and after a successful deletion, and stores
' each node's keys in its Tag. Clicking a GPS node parses that Tag into the shared P_Mp* variables
' and enables the delete button. The EXCLUI branch then deletes the record those variables name.
' Form_Load gives oGpsMapa its database connection before the first load.
Partial Friend Class f77MapaGps
    Inherits VBLibrary.VB6Form

    'Cria instancia da classe de negocios
    Private oGpsMapa As New o77GpsMapa

    'Estruturas Públicas para Campos de Tela
    Dim lfLoading As Boolean

    ' Classe de Relatórios Gerenciais
    Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Clears the tree and refills it in a single pass over the records. Each record adds a GPS
    ''' leaf. A branch or lotação node is added only when its value differs from the previous
    ''' record's.
    ''' </summary>
    Private Sub sCarregaMapGps()

        On Error GoTo Trata_Erro

        Dim lf1, lfC1 As String
        Dim lNodX As VBLibrary.VB6Node
        Dim lfC2 As String
        Dim lfC3 As String
        Dim liNroFilialAux As Short
        Dim lfCodLotaAux As String

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        With Me.TWMpGps
            .Nodes.Clear()
            .Style = VBLibrary.MSComctlLib.TreeStyleConstants.tvwTreelinesPlusMinusPictureText
            .Indentation = 2.0#
            .LabelEdit = VBLibrary.MSComctlLib.LabelEditConstants.tvwManual
            .ImageList = MDIObteLorial.ImageList1
            ' Every branch node is added under the key "Root".
            lNodX = .Nodes.Add(, VBLibrary.MSComctlLib.TreeRelationshipConstants.tvwNext, "Root", "Mapa de GPS")
            lNodX.Image = 8
            lNodX.Expanded = True
        End With

        With oGpsMapa
            .CodEmpresa = HSIS.CodEmpresa
            .TotalSet = True
            .MontaSet()

            liNroFilialAux = 0
            lfCodLotaAux = ""

            ' Change detection only compares each record with the one before it. Branch and
            ' lotação nodes therefore appear once only when records arrive grouped by them.
            ' Otherwise Nodes.Add gets a repeated key, and the resulting error ends the load
            ' through Trata_Erro.
            While .Retorno = 0
                ' On a new branch, its first lotação is added here too. lfCodLotaAux is then
                ' updated, so the check below does not add that lotação a second time.
                If .NroFilial <> liNroFilialAux Then

                    lNodX = TWMpGps.Nodes.Add("Root", VBLibrary.MSComctlLib.TreeRelationshipConstants.tvwChild, "F" & .NroFilial, .NroFilial & " - " & oModObj.CR_fGetNomeFilial(.NroFilial))
                    lNodX.Image = 5
                    lNodX.Tag = "F" & .NroFilial
                    lNodX.Expanded = True

                    liNroFilialAux = .NroFilial

                    lfC1 = "F" & .NroFilial
                    lfC2 = lfC1 & "@" & .CodLotacao

                    lNodX = TWMpGps.Nodes.Add(lfC1, VBLibrary.MSComctlLib.TreeRelationshipConstants.tvwChild, lfC2, .CodLotacao &
                                          " - " & Trim(.LDenominacao))

                    lNodX.Tag = "@" & .CodLotacao & "#" & .NroFilial
                    lNodX.Image = 9
                    lNodX.Expanded = True

                    lfCodLotaAux = .CodLotacao
                End If

                If .CodLotacao <> lfCodLotaAux Then
                    lfC1 = "F" & .NroFilial
                    lfC2 = lfC1 & "@" & .CodLotacao

                    lNodX = TWMpGps.Nodes.Add(lfC1, VBLibrary.MSComctlLib.TreeRelationshipConstants.tvwChild, lfC2, .CodLotacao & " - " & Trim(.LDenominacao))
                    lNodX.Tag = "@" & .CodLotacao & "#" & .NroFilial
                    lNodX.Image = 9
                    lNodX.Expanded = True

                    lfCodLotaAux = .CodLotacao
                End If

                ' At this point lfC1 always holds the current record's branch key, because it is
                ' reassigned whenever the branch changes.
                lf1 = lfC1 & "@" & .CodLotacao 'Lotacao
                lfC3 = lf1 & "+" & .codGPS

                lNodX = TWMpGps.Nodes.Add(lf1, VBLibrary.MSComctlLib.TreeRelationshipConstants.tvwChild, lfC3, .codGPS & "" & "  -  " & .DenomGPS)
                ' The Tag packs the keys between separators. For example, GPS 12 in lotação L01 of
                ' branch 3 named Norte gives "*GPS+12@L01#3%Norte". TWMpGps_NodeClick splits this
                ' format.
                lNodX.Tag = "*" & "GPS" & "+" & .codGPS & "@" & .CodLotacao & "#" & .NroFilial & "%" & .DenomGPS
                lNodX.Image = 8
                lNodX.Expanded = True

                .LeProximo()
            End While
        End With

        If Me.TWMpGps.Nodes.Count > 1 Then
            ' In insertion order, item 4 is the first GPS leaf: root, first branch, its first
            ' lotação, then its first GPS.
            Me.TWMpGps.SelectedItem = Me.TWMpGps.Nodes.Item(4)
        End If
        If lfLoading = False Then
            Me.TWMpGps.SetFocus()
        End If

Sai_Rotina:

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        Dim lS As Short = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exibição da Tela", 0)

        Resume Sai_Rotina
        Resume

    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "INCLUI"
                If Not CR_f76ChecaUsrPriv(P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.ePrvInclusao, 0) Then
                    Exit Sub
                End If
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                ' The edit form reads P_MpModoAbre. Being modal, it must close before the tree is
                ' reloaded.
                P_MpModoAbre = 0

                f77MapaGpsEdita.Show(VBLibrary.VBRUN.FormShowConstants.vbModal)
                VBLibrary.VB6Methods.DoEvents6()
                Call sCarregaMapGps()

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            Case "EDITA"

            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv(P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.ePrvExclusao, 0) Then
                    Exit Sub
                End If

                ' The button is disabled before the confirmation, so after a cancel it stays off
                ' until a GPS node is clicked again.
                Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.tbExclui, CRToolBar80.crEnumTBBotaoStatus.ebtnDesabled)

                ' Only a return of 6 goes on to the deletion.
                If oErr.CR_Msg(12, 292, "Confirmação") <> 6 Then
                    Exit Sub
                End If
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                ' The keys come from the last GPS node clicked, as parsed in TWMpGps_NodeClick.
                With oGpsMapa
                    .CodEmpresa = HSIS.CodEmpresa
                    .NroFilial = P_MpNroFilial
                    .CodLotacao = P_MpCodLotacao
                    .codGPS = P_MpCodGPS

                    .Exclui()

                    ' A nonzero Retorno skips both the audit entry and the tree reload.
                    If .Retorno <> 0 Then
                        GoTo Sai_Rotina
                    End If
                End With

                ' The audit line records the slash-joined company, branch, lotação and GPS keys of
                ' the deleted record.
                oAudit.CR_Registra("Mapa GPS" & "/Exclui/Empresa/Filial/Lotação/GPS.: " & HSIS.CodEmpresa & "/" & P_MpNroFilial & "/" & P_MpCodLotacao & "/" & P_MpCodGPS)

                Call sCarregaMapGps()

            Case "IMPRIME"
                If Not CR_f76ChecaUsrPriv(P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.ePrvImpressao, 0) Then
                    Exit Sub
                End If

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                ' Shown modeless, so this handler goes on without waiting for the print form to
                ' close.
                f77MapaGpsImprime.Show(0)

                VBLibrary.VB6Methods.DoEvents6()

                Me.Refresh()

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select

Sai_Rotina:

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        Dim lS As Short = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Sai_Rotina

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CType(FMDI, VBLibrary.VB6Form).Icon
        CR_s76CenterForm(Me)

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("1222201")

        'Seta Conexao com o Banco de Dados
        With oGpsMapa
            ' The connection has to be set before sCarregaMapGps runs below, because that method
            ' queries through oGpsMapa.
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        Call sCarregaMapGps()

        'Inicia CRRelMgr e configura dimessões da matriz
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        Call CR_s77SetRPreviewDim(Report1, Me.Caption)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    Private Sub TWMpGps_NodeClick(ByVal Node As VBLibrary.VB6Node) Handles TWMpGps.NodeClick
        On Error Resume Next           ' aguarda RECORDCHANGE

        Dim liP1, liP2 As Short

        ' Only GPS leaves have tags starting with "*". Branch tags ("F3") and lotação tags
        ' ("@L01#3") leave delete disabled.
        If Strings.Left(Node.Tag, 1) <> "*" Then
            Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.tbExclui, CRToolBar80.crEnumTBBotaoStatus.ebtnDesabled)
        Else
            If Strings.Left(Node.Tag, 1) = "*" Then
                liP1 = 1
                ' Each key lies between two separators. For "*GPS+12@L01#3%Norte", "+" is at 5 and
                ' "@" at 8, giving Mid(tag, 6, 2) = "12". Then "#" at 12 gives "L01", "%" at 14
                ' gives "3", and the rest from 15 is "Norte".
                liP2 = InStr(2, Node.Tag, "+")
                liP1 = liP2
                liP2 = InStr(2, Node.Tag, "@")
                P_MpCodGPS = Mid(Node.Tag, liP1 + 1, liP2 - 1 - liP1)
                liP1 = liP2
                liP2 = InStr(2, Node.Tag, "#")
                P_MpCodLotacao = Mid(Node.Tag, liP1 + 1, liP2 - 1 - liP1)
                liP1 = liP2
                liP2 = InStr(2, Node.Tag, "%")
                P_MpNroFilial = Mid(Node.Tag, liP1 + 1, liP2 - 1 - liP1)
                liP1 = liP2
                P_MpDenomGPS = Mid(Node.Tag, liP1 + 1)
                Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.tbExclui, CRToolBar80.crEnumTBBotaoStatus.ebtnEnabled)
            End If
        End If

    End Sub

End Class
