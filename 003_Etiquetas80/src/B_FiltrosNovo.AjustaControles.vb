' Builds the filter tabs of a form from the pFiltros array. For each visible filter it adds a tab
' and loads a new copy of the form's frame, label, list, two buttons and checkbox at the next
' control-array index, all sized to the tab strip's client area. A Select Case on the filter's
' data kind then relabels the checkbox, resizes the list, or moves the form's single shared
' frames, grid and masked fields into that tab's frame. It returns, through three ByRef arguments,
' where the folha, banco and rubrica filters sit in pFiltros. Errors go to oErr.CR_TrataErros,
' which decides whether to resume or leave.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports CR77Lib
Imports VBLibrary, VBLibrary.VB6Collection, VBLibrary.VB6Constants, VBLibrary.VB6Environment, VBLibrary.VB6Information
Imports Microsoft.VisualBasic.CompilerServices

Partial Module B_FiltrosNovo
    Public Sub sAjustaControles(ByRef pFrm As Object,
                                ByRef pFiltros() As TEstruturaFiltros,
                                ByRef rIdxFolha As Short,
                                ByRef rIdxBanco As Short,
                                ByRef rIdxRubri As Short)
        ' Any runtime error jumps to Sai. From there, a handler result of 5 resumes at the
        ' statement after the one that failed, so the layout can end up partly done.
        On Error GoTo Sai
        Dim No As Short
        Dim n As Short

        'Limpando as abas
        Call pFrm.TabStrip1.Tabs.Clear()
        ' A value of -1 means no such visible filter exists. The three outputs keep -1 when the
        ' matching kind is missing or hidden.
        rIdxFolha = -1
        rIdxBanco = -1
        rIdxRubri = -1

        'Criando as abas na ordem definida pelo usuário
        For n = 1 To VB6ArrayMethods.UBound6(pFiltros, 1)
            ' Hidden filters get no tab, no controls and no increment of No, so each loaded
            ' control index matches its tab's position.
            If pFiltros(n).Visivel Then
                Call pFrm.TabStrip1.Tabs.Add(, , pFiltros(n).Guia)

                If pFiltros(n).Dados = Tipos.DadosRubrica Then rIdxRubri = n

                ' No starts at 0, so the first visible filter loads control copies at index 1.
                No = No + 1
                With pFrm.TabStrip1
                    VB6Methods.Load6(pFrm.fraDados(No))
                    With pFrm.fraDados(No)
                        .Visible = True
                        .Caption = ""
                    End With
                    ' Inside the With on TabStrip1, the Client values belong to the tab strip. The
                    ' frame covers the tab's client area, and every later offset is measured from
                    ' this frame's size.
                    Call pFrm.fraDados(No).Move(.ClientLeft, .ClientTop, .ClientWidth, .ClientHeight)

                    VB6Methods.Load6(pFrm.lblDados(No))
                    With pFrm.lblDados(No)
                        .Container = pFrm.fraDados(No)
                        .Visible = True
                        .Top = 300
                        .Left = 120
                        .Caption = pFiltros(n).Label
                    End With

                    VB6Methods.Load6(pFrm.lstDados(No))
                    With pFrm.lstDados(No)
                        .Container = pFrm.fraDados(No)
                        .Visible = True
                        .Top = 600
                        .Left = 120
                        ' The list runs from Top 600 and is 1100 shorter than the frame. For a
                        ' frame 4000 high, the list is 2900 high and ends at 3500, leaving the
                        ' bottom row free for the buttons and checkbox.
                        .Height = pFrm.fraDados(No).Height - 1100
                        .Width = pFrm.fraDados(No).Width - 240
                    End With

                    VB6Methods.Load6(pFrm.cmdTodSel(No))
                    With pFrm.cmdTodSel(No)
                        .Container = pFrm.fraDados(No)
                        .Visible = True
                        ' The buttons sit 120 above the frame's bottom edge. cmdTodSel takes the
                        ' bottom-right corner, 120 in from the right.
                        .Top = pFrm.fraDados(No).Height - (.Height + 120)
                        .Left = pFrm.fraDados(No).Width - (.Width + 120)
                    End With

                    VB6Methods.Load6(pFrm.cmdTodDes(No))
                    With pFrm.cmdTodDes(No)
                        .Container = pFrm.fraDados(No)
                        .Visible = True
                        .Top = pFrm.fraDados(No).Height - (.Height + 120)
                        ' cmdTodDes depends on cmdTodSel already being placed, and sits 120 to its
                        ' left. With a frame 9000 wide and buttons 1200 wide, cmdTodSel.Left is
                        ' 7680 and cmdTodDes.Left is 6360.
                        .Left = pFrm.cmdTodSel(No).Left - (.Width + 120)
                    End With

                    VB6Methods.Load6(pFrm.chkHabilitado(No))
                    With pFrm.chkHabilitado(No)
                        .Container = pFrm.fraDados(No)
                        ' CShort turns True into -1 and False into 0. Under Option Strict Off, the
                        ' late-bound Visible treats any nonzero value as True.
                        .Visible = CShort(pFiltros(n).Habilitado)
                        .Top = pFrm.fraDados(No).Height - (.Height + 120)
                        .Left = 120
                        ' The caption stays empty for kinds that the Select below does not
                        ' relabel. The listed kinds set a caption and check the box with value 1.
                        .Caption = ""
                    End With

                    Select Case pFiltros(n).Dados
                        Case Tipos.LotaçãoCAD
                            With pFrm.chkHabilitado(No)
                                .Caption = "Visualiza Lotações desabilitadas"
                                .value = 1
                            End With

                        Case Tipos.CargoCAD
                            With pFrm.chkHabilitado(No)
                                .Caption = "Visualiza Cargos desabilitados"
                                .value = 1
                            End With

                        Case Tipos.GPSCAD
                            With pFrm.chkHabilitado(No)
                                .Caption = "Visualiza GPS desabilitadas"
                                .value = 1
                            End With

                        ' The bank controls fraGrupoBancario, fraDadosEmpresa and fraTipoBanco are
                        ' single controls, not arrays. They are moved into this tab's frame, so if
                        ' several bank filters are visible, the last one processed holds them.
                        Case Tipos.CAD_GrupoBanco 'Bancos
                            rIdxBanco = n
                            If pFiltros(n).Grupo Then
                                With pFrm.fraGrupoBancario
                                    .Container = pFrm.fraDados(No)
                                    .Visible = True
                                    .BorderStyle = 0
                                    .Top = 140
                                    .Left = 2250
                                End With
                            End If

                            ' The list is cut to the frame height minus 1700. That leaves room for
                            ' the checkbox at height minus 1100 and the bottom row of frames.
                            With pFrm.lstDados(No)
                                .Container = pFrm.fraDados(No)
                                .Visible = True
                                .Top = 600
                                .Left = 120
                                .Height = pFrm.fraDados(No).Height - 1700
                                .Width = pFrm.fraDados(No).Width - 240
                            End With

                            Select Case CType(pFrm, Control).Name
                                ' These forms match the empty Case and get no fraDadosEmpresa in
                                ' the tab. Every other form shows it when the filter has Grupo
                                ' set.
                                Case "frmGeraCNAB240", "frmGeraCNAB240New", "frmGeraITAU240", "frmGeraBradesco200", "frmCadastroDY00001992"
                                Case Else
                                    If pFiltros(n).Grupo Then
                                        With pFrm.fraDadosEmpresa
                                            .Container = pFrm.fraDados(No)
                                            .Visible = True
                                            .Top = pFrm.fraDados(No).Height - (.Height + 120)
                                            .Left = 120
                                        End With
                                    End If
                            End Select

                            With pFrm.fraTipoBanco
                                .Container = pFrm.fraDados(No)
                                .Visible = True
                                .Top = pFrm.fraDados(No).Height - (.Height + 120)
                                .Left = 6600
                                ' Each run of the layout resets the bank type to its first option.
                                pFrm.optTipoBanco(0).value = True
                            End With

                            With pFrm.chkHabilitado(No)
                                .Container = pFrm.fraDados(No)
                                ' The checkbox moves up above the bottom row and right-aligns 3200
                                ' from the frame's right edge, away from fraTipoBanco at Left
                                ' 6600.
                                .Top = pFrm.fraDados(No).Height - 1100
                                .Left = pFrm.fraDados(No).Width - 3200
                                .Caption = "Visualiza Bancos desabilitados"
                                .value = 1
                            End With

                        Case Tipos.CAD_GrupoFolha
                            'Folhas
                            rIdxFolha = n

                            ' The folha tab has no list: the copy loaded above is unloaded again,
                            ' and msfFolha fills its place.
                            VB6Methods.Unload6(pFrm.lstDados(No))

                            Select Case CType(pFrm, Control).Name
                                ' This form uses two competency fields with Label1 between them,
                                ' placed left to right after the label. With the label at Left 120
                                ' and Width 1000, field 0 starts at 1195. With a field width of
                                ' 900, Label1 starts at 2145.
                                Case "frmDY00002285"
                                    With pFrm.mskCompetencia(0)
                                        .Container = pFrm.fraDados(No)
                                        .Visible = True
                                        .Top = 240
                                        .Left = pFrm.lblDados(No).Left + pFrm.lblDados(No).Width + 75
                                    End With

                                    With pFrm.Label1
                                        .Container = pFrm.fraDados(No)
                                        .Visible = True
                                        .Top = 280
                                        .Left = pFrm.lblDados(No).Left + pFrm.lblDados(No).Width + 75 + (pFrm.mskCompetencia(0).Width + 50)
                                    End With

                                    With pFrm.mskCompetencia(1)
                                        .Container = pFrm.fraDados(No)
                                        .Visible = True
                                        .Top = 240
                                        .Left = pFrm.lblDados(No).Left + pFrm.lblDados(No).Width + 75 + (pFrm.mskCompetencia(0).Width + pFrm.Label1.Width + 90)
                                    End With

                                Case Else
                                    ' On every other form mskCompetencia is used as one control,
                                    ' not indexed.
                                    With pFrm.mskCompetencia
                                        .Container = pFrm.fraDados(No)
                                        .Visible = True
                                        .Top = 240
                                        .Left = pFrm.lblDados(No).Left + pFrm.lblDados(No).Width + 75
                                    End With

                            End Select

                            'Montar o MSHFlexGrid para o Container pai
                            With pFrm.msfFolha
                                .Container = pFrm.fraDados(No)
                                .Visible = True
                                .Top = 600
                                .Left = 120
                                .Height = pFrm.fraDados(No).Height - 1200
                                .Width = pFrm.fraDados(No).Width - 240
                            End With

                            ' sMontaGridFolha is called only after the grid has been moved into
                            ' the tab's frame and sized.
                            Call sMontaGridFolha(pFrm.msfFolha)

                        Case Tipos.DadosRubrica
                            rIdxRubri = n
                            With pFrm.fraGrupoRubrica
                                .Container = pFrm.fraDados(No)
                                ' The rubric group frame and lblTexto show only when the filter
                                ' has Grupo set. Without it the caption is empty too.
                                .Visible = CShort(pFiltros(n).Grupo)
                                .BorderStyle = 0
                                .Top = 140
                                .Left = 2700
                            End With

                            'lblTexto
                            With pFrm.lblTexto
                                .Container = pFrm.fraDados(No)
                                .Visible = CShort(pFiltros(n).Grupo)
                                .Top = pFrm.fraDados(No).Height - (.Height + 120)
                                .Left = 120
                                .Caption = If(pFiltros(n).Grupo, "Lista somente Subgrupos cujas as rubricas vinculadas estejam " & "presentes na Ficha Financeira, conforme Grupo de Rubrica informado.", "")
                            End With

                            With pFrm.chkHabilitado(No)
                                .Caption = "Visualiza Rubricas desabilitadas"
                                .value = 1
                            End With

                        Case Tipos.DadosFuncionarios
                            With pFrm.lstDados(No)
                                ' The employee list ends 1300 above the frame's bottom edge,
                                ' leaving room for fraOrdemEmissao in the bottom row.
                                .Height = pFrm.fraDados(No).Height - 1300
                            End With

                            With pFrm.chkHabilitado(No)
                                .Caption = "Visualiza Demitidos"
                                .value = 1
                                ' Visible is set again straight from Habilitado. Left 3000 moves
                                ' the checkbox right of the order frame placed below.
                                .Visible = pFiltros(n).Habilitado
                                .Left = 3000
                            End With

                            With pFrm.fraOrdemEmissao
                                .Container = pFrm.fraDados(No)
                                .Top = pFrm.fraDados(No).Height - (.Height + 120)
                                .Left = 120
                            End With

                            Select Case CType(pFrm, Control).Name
                                ' These forms start with the checkbox unchecked. They share the
                                ' first order option with frmInterOdonto, which hides the checkbox
                                ' instead.
                                Case "frm15351", "frmArqGrcBnf"
                                    'Campo Selecionar
                                    pFrm.chkHabilitado(No).value = 0
                                    'Opção
                                    pFrm.optOrdem(0).value = True

                                Case "frmInterOdonto"
                                    pFrm.chkHabilitado(No).Visible = False
                                    'Opção
                                    pFrm.optOrdem(0).value = True

                            End Select

                        Case Tipos.DadosGrupoCentroCusto
                            With pFrm.chkHabilitado(No)
                                .Caption = "Visualiza Centro de Custos desabilitados"
                                .value = 1
                            End With

                        Case Tipos.Dados_Beneficios
                            With pFrm.chkHabilitado(No)
                                .Caption = "Visualiza Benefícios desabilitados"
                                .value = 1
                            End With

                        ' mskCompetencia and lblTexto are shared with the folha and rubrica cases.
                        ' Whichever matching tab comes last in pFiltros takes them.
                        Case Tipos.Competencia
                            With pFrm.mskCompetencia
                                .Container = pFrm.fraDados(No)
                                .Visible = True
                                .Top = pFrm.fraDados(No).Height - (.Height + 120)
                                .Left = 1200
                            End With

                            With pFrm.lblTexto
                                .Container = pFrm.fraDados(No)
                                .Caption = "Ano/Mês Ref."
                                .Visible = True
                                .Top = pFrm.fraDados(No).Height - (.Height + 120)
                                .Left = 120
                            End With

                        ' For these kinds the tab keeps only the generic controls loaded above.
                        Case Tipos.Escolas
                            'nada a fazer

                        Case Tipos.Instituicoes
                            'nada a fazer

                    End Select
                End With
            End If
        Next n

' Both the normal end and a handler result other than 5 reach this label and leave the procedure.
Fim:
        Exit Sub

Sai:
        ' The handler receives the error number, its message and a text naming this procedure and
        ' the failing location. Its return value chooses the path.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "sAjustaControles - Linha: " & Erl)
            Case 5  ' Continuar
                Resume Next
        End Select
        Resume Fim
    End Sub

End Module
