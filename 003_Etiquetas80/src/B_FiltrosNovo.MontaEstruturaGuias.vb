' Builds the list of filter tabs a given form should show, then builds that form's FROM clause.
' fMontaEstruturaGuias first fills the module-level vFiltros with 25 fixed filter definitions,
' indexed by Dados. For some of them the Empresa flag and the label depend on CR77Lib company
' settings. A Select Case on pFrm.Name then marks which tabs are visible and sets their relative
' Ordem, and a few Cases adjust other fields. After that, shared rules tie Rubrica, Situação and
' Colaborador to whether Folha is shown. The filters are sorted by Ordem, the visible ones are
' copied out with Ordem renumbered from 1, and the FROM builder chosen by pUsaCRSql runs before
' the array is returned. vFiltros, bUsaCrSql and bUsaSisEFL are rewritten on every call, so they
' always reflect the most recent form that was set up.
Partial Module B_FiltrosNovo

#Region " Estrutura de Filtros "

    ''' <summary>
    ''' Builds the filter tabs for pFrm. It fills the module-level vFiltros, chooses visibility and
    ''' order by pFrm.Name, and returns only the visible tabs, sorted. It also builds the FROM
    ''' clause as a side effect. pUsaCRSql selects sMontaFROMCrSql instead of sMontaFROM.
    ''' </summary>
    Public Function fMontaEstruturaGuias( _
        ByRef pFrm As VBLibrary.VB6Form, _
        Optional ByRef pUsaCRSql As Boolean = False _
    ) As TEstruturaFiltros()

        ' Every runtime error after this point jumps to TrataErro, including failures inside the
        ' CR77Lib and VBLibrary calls. The handler's result then decides whether the function
        ' skips the failing step or leaves.
        On Error GoTo TrataErro

        ' Stays unallocated until the copy-out loop finds the first visible filter. Its index 0 is
        ' never filled, which matches the 1-based layout of vFiltros.
        Dim vRetorno() As TEstruturaFiltros
        ' Counts visible filters during the copy-out. It starts at 0, so the first visible filter
        ' lands at index 1 with Ordem 1. Its final value is both the upper bound of vRetorno and
        ' the number of tabs returned.
        Dim iqtde_filtros As Short
        Dim i As Short
        Dim j As Short
        Dim bEFLTemp As Boolean
        ' Holds True when a full sort pass made no swap, not when a swap happened. It is set False
        ' before the loop so that the first pass always runs.
        Dim bTrocou As Boolean
        Dim sTexto As String = ""
        ' These eight String locals are scratch space for the swap in the sort loop and carry
        ' nothing from one swap to the next.
        Dim sEmpresa As String = ""
        Dim sDados As String = ""
        Dim sGrupo As String = ""
        Dim sHabilitado As String = ""
        Dim sGuia As String = ""
        Dim sLabel As String = ""
        Dim sOrdem As String = ""
        Dim sVisivel As String = ""
        ' Starts False on each call. Only the Cases for frmGeraPedidoBnf, frmCRM0000703,
        ' frmCRM0000966, frmDY00001528, frmDY00001509, frmDY00001985, frmDY00001677 and
        ' frmDY00002285 set it True.
        Dim bGrafico As Boolean


        ' Module-level state. bUsaCrSql picks the FROM builder at the end of this call. bUsaSisEFL
        ' is reset to True on every call, so only the screens that clear it below run with it
        ' False.
        bUsaCrSql = pUsaCRSql
        bUsaSisEFL = True
        ' The option text, not the call's return value, decides bEFLTemp, because the If below
        ' always overwrites it. Only "1" or "2", after trimming, show the Time tab (15) on the
        ' screens that ask for it.
        bEFLTemp = CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 13, sTexto)
        If Trim(sTexto) = "1" Or Trim(sTexto) = "2" Then
            bEFLTemp = True
        Else
            bEFLTemp = False
        End If

        ' This value of i only sizes the first ReDim. The sort and copy-out loops reuse i as an
        ' index, so 21 has no meaning after this point.
        i = 21


        ' The bound of 22 is cut to 1 straight away. The array then grows one slot per filter, so
        ' its final upper bound (25) comes from the last ReDim Preserve. Index 0 is never used.
        ' Each index equals that filter's Dados, and the Case blocks and the rules below address
        ' filters by that index, so a new filter belongs at the end.
        ReDim vFiltros(i + 1)
        ' The first ReDim has no Preserve, so every entry left by an earlier call is discarded and
        ' all fields restart at their defaults. Only what this call assigns, Ordem included,
        ' reaches the sort.
        ReDim Preserve vFiltros(1)
        ' Empresa, Filial, Tipo de Pessoa, Situação, Folha and every filter from 13 to 25 except
        ' Benefício start with Habilitado False. No Case switches Habilitado on; the Cases and the
        ' shared rules only switch it off, for Benefício, Colaborador and Rubrica.
        vFiltros(1).Empresa = False
        vFiltros(1).Dados = 1
        vFiltros(1).Grupo = False
        vFiltros(1).Habilitado = False
        vFiltros(1).Guia = "Empresa"
        vFiltros(1).Label = "Empresa - Denominação"


        ReDim Preserve vFiltros(2)
        ' Filial, GPS and Folha always carry Empresa True. For Lotação, Cargo, Centro de Custo,
        ' Fornecedor, Benefício and Plano, a CR77Lib setting decides it instead.
        vFiltros(2).Empresa = True
        vFiltros(2).Dados = 2
        vFiltros(2).Grupo = False
        vFiltros(2).Habilitado = False
        vFiltros(2).Guia = "Filial"
        vFiltros(2).Label = "Empresa - Filial - Denominação"


        ReDim Preserve vFiltros(3)
        ' Empresa and Label use the same test, so the label shows the company column exactly when
        ' the flag is set. The same pairing holds for Cargo, Centro de Custo, Benefício and Plano.
        vFiltros(3).Empresa = CR77Lib.P_EmpLotac <> "000"
        vFiltros(3).Dados = 3
        vFiltros(3).Grupo = False
        vFiltros(3).Habilitado = True
        vFiltros(3).Guia = "Lotação"
        vFiltros(3).Label = If(CR77Lib.P_EmpLotac <> "000", "Empresa - Lotação - Denominação", "Lotação - Denominação")

        ReDim Preserve vFiltros(4)
        vFiltros(4).Empresa = CR77Lib.P_EmpCargo <> "000"
        vFiltros(4).Dados = 4
        vFiltros(4).Grupo = False
        vFiltros(4).Habilitado = True
        vFiltros(4).Guia = "Cargo"
        vFiltros(4).Label = If(CR77Lib.P_EmpCargo <> "000", "Empresa - Cargo - Denominação", "Cargo - Denominação")

        ReDim Preserve vFiltros(5)
        vFiltros(5).Empresa = True
        vFiltros(5).Dados = 5
        vFiltros(5).Grupo = False
        vFiltros(5).Habilitado = True
        vFiltros(5).Guia = "GPS"
        vFiltros(5).Label = "Empresa - GPS - Denominação"

        ReDim Preserve vFiltros(6)
        vFiltros(6).Empresa = False
        vFiltros(6).Dados = 6
        vFiltros(6).Grupo = False
        vFiltros(6).Habilitado = False
        vFiltros(6).Guia = "Tipo de Pessoa"
        vFiltros(6).Label = "Tipo de Pessoa - Denominação"

        ReDim Preserve vFiltros(7)
        vFiltros(7).Empresa = False
        vFiltros(7).Dados = 7
        vFiltros(7).Grupo = False
        vFiltros(7).Habilitado = False
        vFiltros(7).Guia = "Situação"
        vFiltros(7).Label = "Situação - Denominação"

        ReDim Preserve vFiltros(8)
        vFiltros(8).Empresa = False
        vFiltros(8).Dados = 8
        ' Banco is the only filter created with Grupo True. Rubrica becomes a group tab only
        ' later, through the bGrafico rule after the Select.
        vFiltros(8).Grupo = True
        vFiltros(8).Habilitado = True
        vFiltros(8).Guia = "Banco"
        vFiltros(8).Label = "Banco - Denominação"

        ReDim Preserve vFiltros(9)
        vFiltros(9).Empresa = True
        vFiltros(9).Dados = 9
        vFiltros(9).Grupo = False
        vFiltros(9).Habilitado = False
        vFiltros(9).Guia = "Folha"
        ' Unlike the code-and-denomination filters, Folha's label is "Ano/Mês Ref.". Its
        ' visibility also drives the shared rules after the Select for Rubrica and Situação.
        vFiltros(9).Label = "Ano/Mês Ref."

        ReDim Preserve vFiltros(10)
        vFiltros(10).Empresa = False
        vFiltros(10).Dados = 10
        vFiltros(10).Grupo = False
        vFiltros(10).Habilitado = True
        vFiltros(10).Guia = "Rubrica"
        ' Rubrica is never returned without Folha, because the rule after the Select hides it
        ' whenever filter 9 is hidden. A Case that shows 10 must therefore also show 9.
        vFiltros(10).Label = "Rubrica - Denominação"

        ReDim Preserve vFiltros(11)
        vFiltros(11).Empresa = False
        vFiltros(11).Dados = 11
        vFiltros(11).Grupo = False
        vFiltros(11).Habilitado = True
        vFiltros(11).Guia = "Colaborador"
        ' Colaborador is made visible by every Case except frmCRM0000618 and frmCRM0000703. It
        ' loses Habilitado only in the frmCRM0000824 Case or through the Situação rule.
        vFiltros(11).Label = "Empresa - Filial - Matrícula - Nome - Situação"

        ReDim Preserve vFiltros(12)
        vFiltros(12).Empresa = CR77Lib.P_EmpCCusto <> "000"
        vFiltros(12).Dados = 12
        vFiltros(12).Grupo = False
        vFiltros(12).Habilitado = True
        vFiltros(12).Guia = "Centro de Custo"
        vFiltros(12).Label = If(CR77Lib.P_EmpCCusto <> "000", "Empresa - Centro de Custo - Denominação", "Centro de Custo - Denominação")

        ReDim Preserve vFiltros(13)
        vFiltros(13).Empresa = False
        vFiltros(13).Dados = 13
        vFiltros(13).Grupo = False
        vFiltros(13).Habilitado = False
        vFiltros(13).Guia = "Código de Recebimento"
        vFiltros(13).Label = "Código - Denominação"

        ReDim Preserve vFiltros(14)
        vFiltros(14).Empresa = False
        vFiltros(14).Dados = 14
        vFiltros(14).Grupo = False
        vFiltros(14).Habilitado = False
        vFiltros(14).Guia = "Mão de Obra"
        vFiltros(14).Label = "Código - Denominação"

        ReDim Preserve vFiltros(15)
        vFiltros(15).Empresa = False
        vFiltros(15).Dados = 15
        vFiltros(15).Grupo = False
        vFiltros(15).Habilitado = False
        vFiltros(15).Guia = "Time"
        vFiltros(15).Label = "Código - Denominação"

        ReDim Preserve vFiltros(16)
        vFiltros(16).Empresa = False
        vFiltros(16).Dados = 16
        vFiltros(16).Grupo = False
        vFiltros(16).Habilitado = False
        vFiltros(16).Guia = "Tipo de Dependente"
        vFiltros(16).Label = "Código - Denominação"

        ReDim Preserve vFiltros(17)
        vFiltros(17).Empresa = False
        vFiltros(17).Dados = 17
        vFiltros(17).Grupo = False
        vFiltros(17).Habilitado = False
        vFiltros(17).Guia = "Tipo de Beneficiário"
        vFiltros(17).Label = "Código - Denominação"

        ReDim Preserve vFiltros(18)
        vFiltros(18).Empresa = False
        vFiltros(18).Dados = 18
        vFiltros(18).Grupo = False
        vFiltros(18).Habilitado = False
        vFiltros(18).Guia = "Tipo de Benefício"
        vFiltros(18).Label = "Código - Denominação"

        ReDim Preserve vFiltros(19)
        vFiltros(19).Empresa = CR77Lib.P_EmpPrest <> "000"
        vFiltros(19).Dados = 19
        vFiltros(19).Grupo = False
        vFiltros(19).Habilitado = False
        vFiltros(19).Guia = "Fornecedor"
        vFiltros(19).Label = If(CR77Lib.P_EmpPrest <> "000", "Empresa - Fornecedor - Denominação", "Fornecedor - Denominação")

        ReDim Preserve vFiltros(20)
        vFiltros(20).Empresa = CR77Lib.P_EmpBenef <> "000"
        vFiltros(20).Dados = 20
        vFiltros(20).Grupo = False
        vFiltros(20).Habilitado = True
        vFiltros(20).Guia = "Benefício"
        vFiltros(20).Label = If(CR77Lib.P_EmpBenef <> "000", "Empresa - Benefício - Denominação", "Benefício - Denominação")

        ReDim Preserve vFiltros(21)
        ' Plano reads P_EmpBenef, the same setting as Benefício, so the two tabs always agree on
        ' whether the company column is present.
        vFiltros(21).Empresa = CR77Lib.P_EmpBenef <> "000"
        vFiltros(21).Dados = 21
        vFiltros(21).Grupo = False
        vFiltros(21).Habilitado = False
        vFiltros(21).Guia = "Plano"
        vFiltros(21).Label = If(CR77Lib.P_EmpBenef <> "000", "Empresa - Benefício - Plano - Denominação", "Benefício - Plano - Denominação")


        ReDim Preserve vFiltros(22)
        vFiltros(22).Empresa = False
        vFiltros(22).Dados = 22
        vFiltros(22).Grupo = False
        vFiltros(22).Habilitado = False
        ' This filter has the same Guia text as filter 18 but is a separate filter with Dados 22.
        ' f77BaixadaRelatorio shows 18 and frmGeraPedidoBnf shows 22, so Dados, not Guia,
        ' identifies which one a screen gets.
        vFiltros(22).Guia = "Tipo de Benefício"
        vFiltros(22).Label = "Código - Denominação"

        ReDim Preserve vFiltros(23)
        vFiltros(23).Empresa = False
        vFiltros(23).Dados = 23
        vFiltros(23).Grupo = False
        vFiltros(23).Habilitado = False
        vFiltros(23).Guia = "Tipo de Folha"
        vFiltros(23).Label = "Código - Denominação"

        ReDim Preserve vFiltros(24)
        vFiltros(24).Empresa = False
        vFiltros(24).Dados = 24
        vFiltros(24).Grupo = False
        vFiltros(24).Habilitado = False
        vFiltros(24).Guia = "Código Alteração Salarial"
        vFiltros(24).Label = "Código - Denominação"

        ReDim Preserve vFiltros(25)
        vFiltros(25).Empresa = False
        vFiltros(25).Dados = 25
        vFiltros(25).Grupo = False
        vFiltros(25).Habilitado = False
        vFiltros(25).Guia = "Sindicato"
        ' The sort and copy-out loops take their range from UBound6. A filter appended after this
        ' one is therefore covered by both loops without any other change.
        vFiltros(25).Label = "Código - Denominação"

        ' Every filter starts hidden, so each Case only switches on its own tabs. A form name with
        ' no Case ends with nothing visible.
        vFiltros(1).Visivel = False
        vFiltros(2).Visivel = False
        vFiltros(3).Visivel = False
        vFiltros(4).Visivel = False
        vFiltros(5).Visivel = False
        vFiltros(6).Visivel = False
        vFiltros(7).Visivel = False
        vFiltros(8).Visivel = False
        vFiltros(9).Visivel = False
        vFiltros(10).Visivel = False
        vFiltros(11).Visivel = False
        vFiltros(12).Visivel = False
        vFiltros(13).Visivel = False
        vFiltros(14).Visivel = False
        vFiltros(15).Visivel = False
        vFiltros(16).Visivel = False
        vFiltros(17).Visivel = False
        vFiltros(18).Visivel = False
        vFiltros(19).Visivel = False
        vFiltros(20).Visivel = False
        vFiltros(21).Visivel = False
        vFiltros(22).Visivel = False
        vFiltros(23).Visivel = False
        vFiltros(24).Visivel = False
        vFiltros(25).Visivel = False
        ' pFrm.Name is compared against the listed strings. Several Cases list more than one form,
        ' and those forms share a single setup.
        Select Case pFrm.Name
            Case "f77ExpColaboradores", "f77ExpDependentes"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(5).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(7).Visivel = True
                ' Folha stays hidden on both of these screens, so Situação remains visible and the
                ' rule after the Select returns Colaborador disabled.
                vFiltros(11).Visivel = True
                vFiltros(12).Visivel = True
                vFiltros(13).Visivel = True
                vFiltros(14).Visivel = True
                ' When bEFLTemp is False, the Time tab stays hidden but keeps Ordem 7, and the
                ' copy-out closes the gap. On f77ExpColaboradores, Código de Recebimento then
                ' becomes tab 7, and the screen returns 11 tabs instead of 12.
                vFiltros(15).Visivel = bEFLTemp
                ' The dependents screen adds tabs 16 and 17 at Ordem 8 and 9, which pushes the
                ' remaining tabs down by two.
                If pFrm.Name = "f77ExpDependentes" Then
                    vFiltros(16).Visivel = True
                    vFiltros(17).Visivel = True
                End If

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(6).Ordem = 3
                vFiltros(3).Ordem = 4
                vFiltros(12).Ordem = 5
                vFiltros(5).Ordem = 6
                vFiltros(15).Ordem = 7
                If pFrm.Name = "f77ExpDependentes" Then
                    vFiltros(16).Ordem = 8
                    vFiltros(17).Ordem = 9
                    vFiltros(13).Ordem = 10
                    vFiltros(14).Ordem = 11
                    vFiltros(4).Ordem = 12
                    vFiltros(7).Ordem = 13
                    vFiltros(11).Ordem = 14
                Else
                    vFiltros(13).Ordem = 8
                    vFiltros(14).Ordem = 9
                    vFiltros(4).Ordem = 10
                    vFiltros(7).Ordem = 11
                    vFiltros(11).Ordem = 12
                End If

            ' Like the export screens, this one shows Situação without Folha, so Colaborador is
            ' returned disabled. It yields 10 tabs and uses filter 18, not 22, for Tipo de
            ' Benefício.
            Case "f77BaixadaRelatorio"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(5).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(7).Visivel = True
                vFiltros(11).Visivel = True
                vFiltros(14).Visivel = True
                vFiltros(18).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(6).Ordem = 3
                vFiltros(3).Ordem = 4
                vFiltros(5).Ordem = 5
                vFiltros(18).Ordem = 6
                vFiltros(14).Ordem = 7
                vFiltros(4).Ordem = 8
                vFiltros(7).Ordem = 9
                vFiltros(11).Ordem = 10

            ' Seven tabs. Situação is shown and Folha is hidden, so Colaborador comes back
            ' disabled.
            Case "f77RelSalMat"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(7).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(6).Ordem = 3
                vFiltros(3).Ordem = 4
                vFiltros(4).Ordem = 5
                vFiltros(7).Ordem = 6
                vFiltros(11).Ordem = 7

            Case "frmGeraCadastroBnf"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(1).Ordem = 2
                vFiltros(2).Ordem = 3
                vFiltros(3).Ordem = 4
                vFiltros(6).Ordem = 5
                vFiltros(4).Ordem = 6
                vFiltros(5).Ordem = 7
                vFiltros(12).Ordem = 8
                vFiltros(8).Ordem = 9
                vFiltros(11).Ordem = 12

            ' With Tipo de Benefício at Ordem 1, this Case returns 6 tabs in the order 22, 1, 2,
            ' 3, 9, 11, renumbered 1 to 6. The Ordem values given to hidden filters 6, 4, 5, 12
            ' and 8 are dropped.
            Case "frmGeraPedidoBnf"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(9).Visivel = True
                vFiltros(11).Visivel = True
                vFiltros(22).Visivel = True

                vFiltros(22).Ordem = 1
                vFiltros(1).Ordem = 2
                vFiltros(2).Ordem = 3
                vFiltros(3).Ordem = 4
                vFiltros(6).Ordem = 5
                vFiltros(4).Ordem = 6
                vFiltros(5).Ordem = 7
                vFiltros(12).Ordem = 8
                vFiltros(8).Ordem = 9
                vFiltros(9).Ordem = 10
                vFiltros(11).Ordem = 12

                bGrafico = True

            ' Shows only Folha and Colaborador. Because Folha is visible, the rule after the
            ' Select keeps Situação hidden and leaves Colaborador enabled.
            Case "frmDBA000416", "frmBRR16375"
                vFiltros(9).Visivel = True
                vFiltros(11).Visivel = True
                vFiltros(9).Ordem = 1
                vFiltros(11).Ordem = 2

            ' The largest Case: 17 tabs, or 16 when bEFLTemp hides Time. Folha stays hidden, so
            ' Situação is kept and Colaborador is returned disabled. Fornecedor and Plano are
            ' shown with Habilitado False, as they were created.
            Case "f77ExpBnfColDep"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(5).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(7).Visivel = True
                vFiltros(11).Visivel = True
                vFiltros(12).Visivel = True
                vFiltros(13).Visivel = True
                vFiltros(14).Visivel = True
                vFiltros(15).Visivel = bEFLTemp
                vFiltros(16).Visivel = True
                vFiltros(17).Visivel = True
                vFiltros(19).Visivel = True
                vFiltros(20).Visivel = True
                vFiltros(21).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(6).Ordem = 3
                vFiltros(3).Ordem = 4
                vFiltros(12).Ordem = 5
                vFiltros(5).Ordem = 6
                vFiltros(15).Ordem = 7
                vFiltros(13).Ordem = 8
                vFiltros(14).Ordem = 9
                vFiltros(4).Ordem = 10
                vFiltros(16).Ordem = 11
                vFiltros(17).Ordem = 12
                vFiltros(19).Ordem = 13
                vFiltros(20).Ordem = 14
                vFiltros(21).Ordem = 15
                vFiltros(7).Ordem = 16
                vFiltros(11).Ordem = 17

            ' Folha is shown, so Situação stays hidden and Colaborador stays enabled. bGrafico is
            ' not set here and Rubrica is not shown, so no Sub Grupos tab arises.
            Case "frmHTACChGrafi", "frmEZTCChGrafi"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(8).Visivel = True
                vFiltros(9).Visivel = True
                vFiltros(11).Visivel = True


                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(6).Ordem = 4
                vFiltros(4).Ordem = 5
                vFiltros(8).Ordem = 6
                vFiltros(9).Ordem = 7
                vFiltros(11).Ordem = 8

                ' Banco is created as a group tab (Grupo True). Only these two screens clear that;
                ' the other screens that show Banco keep it as a group.
                vFiltros(8).Grupo = False

            ' All five forms share this setup of eight tabs. Banco keeps its Grupo True, and
            ' Código de Recebimento sits right after Banco and before Folha.
            Case "frmGeraCNAB240", "frmGeraCNAB240New", "frmGeraITAU240", "frmGeraBradesco200", "frmCreditoDY00001992"

                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(8).Visivel = True
                vFiltros(9).Visivel = True
                vFiltros(11).Visivel = True
                vFiltros(13).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(6).Ordem = 4
                vFiltros(8).Ordem = 5
                vFiltros(13).Ordem = 6
                vFiltros(9).Ordem = 7
                vFiltros(11).Ordem = 8

            ' Six tabs with neither Folha nor Situação. Rubrica is therefore forced hidden, and
            ' Colaborador keeps Habilitado True.
            Case "frm15351"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(11).Visivel = True
                vFiltros(12).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(12).Ordem = 4
                vFiltros(4).Ordem = 5
                vFiltros(11).Ordem = 6

            Case "frmArqGrcBnf"
                ' Benefício is enabled by default. On this screen it stays visible but disabled.
                vFiltros(20).Habilitado = False
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(11).Visivel = True
                vFiltros(20).Visivel = True
                ' Tipo de Folha (23) is made visible only on this screen.
                vFiltros(23).Visivel = True
                vFiltros(6).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(4).Ordem = 4
                vFiltros(20).Ordem = 5
                vFiltros(23).Ordem = 6
                vFiltros(6).Ordem = 7
                vFiltros(11).Ordem = 8

            ' Only Filial and Colaborador are shown. Their Ordem values of 2 and 3 become 1 and 2
            ' in the result.
            Case "frmInterOdonto"
                vFiltros(2).Visivel = True
                vFiltros(11).Visivel = True
                ' Only this screen widens the Colaborador label. Every other screen keeps the
                ' label set when filter 11 is created.
                vFiltros(11).Label = "Empresa - Filial - Matrícula - Nome - Situação - Nome Dependente - Nº"

                vFiltros(2).Ordem = 2
                vFiltros(11).Ordem = 3

            Case "frmGeraPdfsIndividuais"
                ' Apart from clearing bUsaSisEFL, this Case and the next one produce the same two
                ' tabs as frmDBA000416 and frmBRR16375.
                bUsaSisEFL = False
                vFiltros(9).Visivel = True
                vFiltros(11).Visivel = True
                vFiltros(9).Ordem = 1
                vFiltros(11).Ordem = 2

            Case "frmAltPag16756"
                bUsaSisEFL = False
                vFiltros(9).Visivel = True
                vFiltros(11).Visivel = True
                vFiltros(9).Ordem = 1
                vFiltros(11).Ordem = 2
            Case "f77RelAditamento"
                bUsaSisEFL = False
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                ' Código Alteração Salarial (24) is made visible only on this screen.
                vFiltros(24).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(4).Ordem = 4
                vFiltros(24).Ordem = 5
                vFiltros(11).Ordem = 6

            ' Filial, Lotação and Colaborador come back as tabs 1 to 3, since the Ordem values 2
            ' to 4 set here are renumbered.
            Case "frmEiquetaModelo6182"
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(11).Ordem = 4

            ' One of the two screens that leave Colaborador hidden. Folha is shown and Rubrica is
            ' not, so the bGrafico rule has nothing to act on.
            Case "frmCRM0000618"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(12).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(9).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(12).Ordem = 4
                vFiltros(6).Ordem = 5
                vFiltros(9).Ordem = 6
            ' The result has two tabs: Folha at position 1, then Rubrica at position 2 turned by
            ' the bGrafico rule into a disabled "Sub Grupos" group tab, still with Dados 10.
            Case "frmCRM0000703"
                vFiltros(9).Visivel = True
                vFiltros(10).Visivel = True

                vFiltros(9).Ordem = 1
                vFiltros(10).Ordem = 2
                bGrafico = True

            Case "frmCRM0000824"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(11).Visivel = True
                ' Colaborador is disabled directly here. The Situação rule below cannot do it,
                ' because Situação is not shown on this screen.
                vFiltros(11).Habilitado = False

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(6).Ordem = 4
                vFiltros(11).Ordem = 5

            ' Folha and Rubrica are both shown and bGrafico is set, so Rubrica comes back as the
            ' disabled Sub Grupos group tab at position 5 of 6.
            Case "frmCRM0000966"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(9).Visivel = True
                vFiltros(10).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(9).Ordem = 4
                vFiltros(10).Ordem = 5
                vFiltros(11).Ordem = 6
                bGrafico = True

            ' Filial is the first tab here, since Empresa is not shown. Folha is visible, so
            ' Colaborador stays enabled.
            Case "frmCRM0000708"

                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(9).Visivel = True

                vFiltros(11).Visivel = True

                vFiltros(2).Ordem = 1
                vFiltros(3).Ordem = 2
                vFiltros(4).Ordem = 3
                vFiltros(9).Ordem = 4
                vFiltros(11).Ordem = 5


            ' Shows Tipo de Dependente (16) without Tipo de Beneficiário (17). Neither Folha nor
            ' Situação is shown, so Rubrica is forced hidden and Colaborador stays enabled.
            Case "frmCRM0000869"
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(16).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(2).Ordem = 1
                vFiltros(3).Ordem = 2
                vFiltros(6).Ordem = 3
                vFiltros(4).Ordem = 4
                vFiltros(16).Ordem = 5
                vFiltros(11).Ordem = 6

            ' Four tabs. Folha and Rubrica are visible with bGrafico set, so Rubrica becomes the
            ' Sub Grupos tab at position 3.
            Case "frmDY00001528"
                vFiltros(1).Visivel = True
                vFiltros(9).Visivel = True
                vFiltros(10).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(9).Ordem = 2
                vFiltros(10).Ordem = 3
                vFiltros(11).Ordem = 4
                bGrafico = True
            ' Seven tabs, with Rubrica turned into the Sub Grupos tab at position 6 by the
            ' bGrafico rule.
            Case "frmDY00001509"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(12).Visivel = True
                vFiltros(9).Visivel = True
                vFiltros(10).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(12).Ordem = 4
                vFiltros(9).Ordem = 5
                vFiltros(10).Ordem = 6
                vFiltros(11).Ordem = 7
                bGrafico = True

            ' Same tabs and order as frmCreditoDY00001992 in the five-form Case above, except that
            ' Folha is left out. Colaborador's Ordem 8 becomes 7 after renumbering.
            Case "frmCadastroDY00001992"

                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(8).Visivel = True
                vFiltros(11).Visivel = True
                vFiltros(13).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(6).Ordem = 4
                vFiltros(8).Ordem = 5
                vFiltros(13).Ordem = 6
                vFiltros(11).Ordem = 8

            ' Four tabs. Colaborador's Ordem 8 becomes 4, because the copy-out closes the gaps.
            Case "frmGeraRelDY00001984"

                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(11).Ordem = 8

            ' The Ordem values skip 4 and 7, and the copy-out closes those gaps. The six tabs come
            ' back numbered 1 to 6, with Rubrica as Sub Grupos at 5.
            Case "frmDY00001985"

                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(9).Visivel = True
                vFiltros(10).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(9).Ordem = 5
                vFiltros(10).Ordem = 6
                vFiltros(11).Ordem = 8
                bGrafico = True

            ' Same visibility, Ordem values and bGrafico as frmDY00001985.
            Case "frmDY00001677"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(9).Visivel = True
                vFiltros(10).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(9).Ordem = 5
                vFiltros(10).Ordem = 6
                vFiltros(11).Ordem = 8
                bGrafico = True

            ' Same visibility, Ordem values and bGrafico as frmDY00001985.
            Case "frmDY00002285"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(9).Visivel = True
                vFiltros(10).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(9).Ordem = 5
                vFiltros(10).Ordem = 6
                vFiltros(11).Ordem = 8
                bGrafico = True

            ' Produces the same tabs in the same order as frmHTACChGrafi and frmEZTCChGrafi. The
            ' only difference is that Banco keeps Grupo True here.
            Case "frmDY00002845"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(8).Visivel = True
                vFiltros(9).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(6).Ordem = 4
                vFiltros(4).Ordem = 5
                vFiltros(8).Ordem = 6
                vFiltros(9).Ordem = 7
                vFiltros(11).Ordem = 8


            ' Sindicato (25) is shown only on these two forms. Colaborador's Ordem 9 becomes 8,
            ' since no filter holds 8. Without Folha or Situação, Colaborador stays enabled.
            Case "frmDY00002251Cadastro", "frmDY00002251Pesquisa"
                vFiltros(1).Visivel = True
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(5).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(11).Visivel = True
                vFiltros(25).Visivel = True

                vFiltros(1).Ordem = 1
                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(5).Ordem = 4
                vFiltros(6).Ordem = 5
                vFiltros(4).Ordem = 6
                vFiltros(25).Ordem = 7
                vFiltros(11).Ordem = 9

            ' The seven tabs start at Ordem 2 and skip 8, so they come back numbered 1 to 7. Banco
            ' keeps Grupo True.
            Case "frmBBAberturaContas"
                vFiltros(2).Visivel = True
                vFiltros(3).Visivel = True
                vFiltros(4).Visivel = True
                vFiltros(5).Visivel = True
                vFiltros(6).Visivel = True
                vFiltros(8).Visivel = True
                vFiltros(11).Visivel = True

                vFiltros(2).Ordem = 2
                vFiltros(3).Ordem = 3
                vFiltros(5).Ordem = 4
                vFiltros(6).Ordem = 5
                vFiltros(4).Ordem = 6
                vFiltros(8).Ordem = 7
                vFiltros(11).Ordem = 9

        End Select
        ' These rules run after the per-screen Case, so they override it. Without Folha (9),
        ' Rubrica (10) is always hidden, and a visible Situação (7) disables Colaborador (11).
        ' With Folha, Situação is always hidden, whatever the Case set.
        If Not vFiltros(9).Visivel Then
            vFiltros(10).Visivel = False
            If vFiltros(7).Visivel Then
                vFiltros(11).Habilitado = False
            End If
        Else
            vFiltros(7).Visivel = False
            ' On screens that set bGrafico, a visible Rubrica tab becomes a disabled "Sub Grupos"
            ' group tab with a new label, while its Dados stays 10. bGrafico does nothing when
            ' Rubrica is hidden, as on frmGeraPedidoBnf.
            If vFiltros(10).Visivel Then
                If bGrafico Then
                    vFiltros(10).Grupo = True
                    vFiltros(10).Habilitado = False
                    vFiltros(10).Guia = "Sub Grupos"
                    vFiltros(10).Label = "Sub Grupo - Denominação"
                End If
            End If
        End If

        Dim vTemp() As TEstruturaFiltros
        ' The sort works on vTemp and covers hidden filters as well as visible ones; the hidden
        ' ones are dropped only in the copy-out.
        vTemp = VBLibrary.VB6Support.CloneArray6(vFiltros, False)
        bTrocou = False

        ' Repeats until a full pass ends with bTrocou still True, meaning no pair was out of
        ' order.
        While Not bTrocou
            ' The pass starts by assuming the order is correct. Any swap during the pass clears
            ' the flag and forces another pass.
            bTrocou = True
            ' Each outer step leaves the smallest remaining Ordem at index i. The first pass
            ' therefore already sorts all entries, and the second pass only confirms this by
            ' making no swap.
            For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vTemp, 1)
                For j = i + 1 To VBLibrary.VB6ArrayMethods.UBound6(vTemp, 1)
                    ' Comparison is by Val(Ordem), so order is numeric. A filter made visible
                    ' without an Ordem in its Case sorts by its default value, not where the
                    ' screen wants it. Equal values are never swapped, so two filters with the
                    ' same Ordem have no defined order.
                    If Val(vTemp(i).Ordem) > Val(vTemp(j).Ordem) Then
                        ' The swap moves every field through String locals and back, so each
                        ' TEstruturaFiltros field must survive a round trip through text. A field
                        ' added to the type must also be added to this swap, or it stays behind
                        ' with the wrong filter.
                        sEmpresa = vTemp(i).Empresa : sDados = vTemp(i).Dados : sGrupo = vTemp(i).Grupo
                        sHabilitado = vTemp(i).Habilitado : sGuia = vTemp(i).Guia : sLabel = vTemp(i).Label
                        sOrdem = vTemp(i).Ordem : sVisivel = vTemp(i).Visivel
                        vTemp(i).Empresa = vTemp(j).Empresa : vTemp(i).Dados = vTemp(j).Dados : vTemp(i).Grupo = vTemp(j).Grupo
                        vTemp(i).Habilitado = vTemp(j).Habilitado : vTemp(i).Guia = vTemp(j).Guia : vTemp(i).Label = vTemp(j).Label
                        vTemp(i).Ordem = vTemp(j).Ordem : vTemp(i).Visivel = vTemp(j).Visivel
                        vTemp(j).Empresa = sEmpresa : vTemp(j).Dados = sDados : vTemp(j).Grupo = sGrupo
                        vTemp(j).Habilitado = sHabilitado : vTemp(j).Guia = sGuia : vTemp(j).Label = sLabel
                        vTemp(j).Ordem = sOrdem : vTemp(j).Visivel = sVisivel : bTrocou = False
                    End If
                Next
            Next
        End While

        ' Only visible filters reach vRetorno, starting at index 1, and Ordem is renumbered by
        ' position, which closes any gaps. For frmGeraCadastroBnf, visible filters 1, 2, 3 and 11
        ' carry Ordem 2, 3, 4 and 12 and come out as 1, 2, 3 and 4. The Ordem values set there on
        ' hidden filters 6, 4, 5, 12 and 8 have no effect.
        For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vTemp, 1)
            If CType(vTemp(i).Visivel, Boolean) Then
                iqtde_filtros = iqtde_filtros + 1
                ' If no filter is visible, for example when pFrm.Name matches no Case, this ReDim
                ' never runs and vRetorno is never allocated.
                ReDim Preserve vRetorno(iqtde_filtros)
                vRetorno(iqtde_filtros).Empresa = CType(vTemp(i).Empresa, Boolean)
                ' Dados is copied unchanged. After sorting, it still names the filter's original
                ' slot in vFiltros, even when Guia was renamed, as with Sub Grupos.
                vRetorno(iqtde_filtros).Dados = vTemp(i).Dados
                vRetorno(iqtde_filtros).Grupo = vTemp(i).Grupo
                vRetorno(iqtde_filtros).Habilitado = vTemp(i).Habilitado
                vRetorno(iqtde_filtros).Guia = vTemp(i).Guia
                vRetorno(iqtde_filtros).Label = vTemp(i).Label
                ' Ordem is replaced by the position in the result. The value a Case set is used
                ' only for sorting.
                vRetorno(iqtde_filtros).Ordem = iqtde_filtros
                ' This is always True here, because only visible filters pass the test above.
                vRetorno(iqtde_filtros).Visivel = vTemp(i).Visivel
            End If
        Next

        ' The FROM clause is built only after the tab list, using the bUsaCrSql value stored at
        ' the start of this call.
        If Not bUsaCrSql Then
            sMontaFROM(pFrm)
        Else
            sMontaFROMCrSql(pFrm)
        End If

        ' The result is assigned only after the FROM builder has run. A failure inside sMontaFROM
        ' or sMontaFROMCrSql that the handler resumes past still lets the tab list be returned.
        fMontaEstruturaGuias = VBLibrary.VB6Support.CloneArray6(vRetorno, False)

Sair:
        Exit Function
TrataErro:
        ' j is reused to hold the handler's result. Only 5 resumes, at the statement after the
        ' failing one, so setup continues with that step skipped. Any other result leaves through
        ' Sair, and if that happens before the return value is assigned, the function returns
        ' Nothing.
        j = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "fMontaEstruturaGuias" & " - Linha: " & Erl())
        Select Case j
            Case 5
                Resume Next
        End Select
        Resume Sair

    End Function

#End Region

End Module
