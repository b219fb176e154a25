Option Strict Off
Option Explicit On


Imports VBLibrary
Imports ADODB
Partial Friend Class f77ESOS1207BenPrev
	Inherits VBLibrary.VB6Form
	'VARIAVEIS LOCAIS DO FORM
	

    ''' <summary>
    ''' Looks up the benefit of the given type whose validity period covers pDtRefer. It returns an
    ''' empty string when none is found.
    ''' </summary>
    Public Function fBuscaBenefPrevid(ByVal pCodPess As Integer, ByVal pTipoBenef As String, ByVal pDtRefer As Object) As String

        '**************************************************
        'FUNCTION PARA BUSCAR BENEFICIO PREVIDENCIARIO COM BASE NA DT REFERENCIA
        '**************************************************
        On Error GoTo fBuscaBenefPrevid_Erro

        Dim SQL As String
        Dim rs As ADODB.Recordset

        SQL = "SELECT * FROM CAD_BENEF_PREVIDENCIA"
        fBuscaBenefPrevid = ""

        SQL = SQL & " WHERE "
        SQL = SQL & " cbpCodPessoa = " & pCodPess

        ' Quotes are doubled so that a quote inside the type code cannot end the SQL literal
        ' early.
        SQL = SQL & " AND cbpTipoBenef = '" & Replace(pTipoBenef, "'", "''") & "'"
        ' The date literal is formatted for the current database class, so the comparison syntax
        ' matches the engine in use.
        SQL = SQL & " AND cbpDataInicio <= " & oLib.CR_FormatData(pDtRefer, CR77LibLogin.HSIS.BDClasse)
        ' A null end date means the benefit is still open, so it counts as active on any date on
        ' or after its start.
        SQL = SQL & " AND (cbpDataFim Is Null OR cbpDataFim >= " & oLib.CR_FormatData(pDtRefer, CR77LibLogin.HSIS.BDClasse) & ")"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL)

        If Not rs.EOF Then

            fBuscaBenefPrevid = "" & rs.Fields("CBPNROBENEF").Value

        End If

fBuscaBenefPrevid_Fim:

        ' rs stays Nothing when Execute fails, so Close is called only when a recordset exists.
        If Not rs Is Nothing Then
            rs.Close()
        End If

        rs = Nothing

        Exit Function


fBuscaBenefPrevid_Erro:

        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Benefício Previdenciário")

        fBuscaBenefPrevid = ""
        Resume fBuscaBenefPrevid_Fim

    End Function

    Private Sub sBuscaFolhas()
        On Error GoTo Trata_Erro
        Dim iFolha As o77ParametroCalculo

        Dim lTipoFolha As Short
        Dim lLinha As Short

        Dim lTipoRegPrev As Short
        Dim lTipoFolha_eSocial As Short

        iFolha = New o77ParametroCalculo
        iFolha.BD = CR77LibLogin.HSIS.BDConexao
        iFolha.TipoBanco = CR77LibLogin.HSIS.BDClasse

        ' A return of 1 means the filter period is invalid. The routine stops before the grid is
        ' touched.
        If CInt(oLib.CR_fValidaCompetencia(txeCompetFiltro.FormattedText)) = 1 Then
            Call oErr.CR_Msg(535, 16, "Crítica")
            txeCompetFiltro.SetFocus()
            Exit Sub
        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        grCot.Rows = 1
        ' Clearing to the header row first drops old data. The grid is then sized to its visible
        ' height at 235 per row; for example, a height of 2350 gives 10 rows.
        grCot.Rows = CInt(grCot.Height / 235)
        lLinha = 1

        With iFolha
            .CodEmpresa = HSIS.CodEmpresa
            .DataCompetencia = CInt(txeCompetFiltro.ClipText)
            .ValidFolha = 0    ' considera todas as folhas

            .MontaSet()

            ' Reads payrolls until Retorno signals the end of the set. ValidFolha 0 includes every
            ' payroll for the period.
            Do Until .Retorno
                lTipoFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)
                lTipoRegPrev = oModObj.CR_f77GetTipoRegPrevFolha(P_EmpTpFolha, .CodFolha)
                lTipoFolha_eSocial = oModObj.CR_f77GetTipoFolhaESocial(P_EmpTpFolha, .CodFolha)

                ' Only payrolls whose type is not 3, whose social-security regime type is 3 and
                ' whose eSocial payroll type is 1 qualify for this report; all others are skipped.
                If (lTipoFolha <> 3) And (lTipoRegPrev = 3) And (lTipoFolha_eSocial = 1) Then

                    ' Lista o codigo da folha
                    grCot.Row = lLinha
                    grCot.Col = 0
                    grCot.set_ColAlignment(0, 5)
                    grCot.Text = VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)

                    ' Lista o nome da folha
                    grCot.Col = 1
                    grCot.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, .CodFolha)

                    ' Verifica tipo da Folha
                    lTipoFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)

                    grCot.Col = 2
                    grCot.set_ColAlignment(2, 5)
                    ' Column 2 is left empty because it holds the selection picture that
                    ' CmdDesTodasFolhas_Click clears.
                    grCot.Text = ""

                    ' Lista competencia referente a apuracao (Data de Inicio de Vigencia)
                    grCot.Col = 3
                    grCot.set_ColAlignment(3, 5)
                    grCot.Text = VB6Methods.Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)

                    ' Lista competencia referente a apuracao (Data fim de Vigencia)
                    grCot.Col = 4
                    grCot.set_ColAlignment(4, 5)
                    grCot.Text = VB6Methods.Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)

                    ' Carac. da Folha
                    grCot.Col = 5
                    grCot.set_ColAlignment(5, 5)
                    grCot.Text = CR_fCaracFolhaLit(.CaracFolha, lTipoFolha)

                    grCot.Col = 6
                    grCot.Text = .Reserva
                    lLinha = lLinha + 1
                    ' Adds one row whenever the next write would go past the last row, so long
                    ' lists keep growing.
                    If lLinha > (grCot.Rows - 1) Then grCot.Rows = lLinha + 1

                End If

                .LeProximo()
            Loop

        End With

        ' lLinha still being 1 means no payroll qualified, so row 1 shows a placeholder instead of
        ' staying blank.
        If lLinha = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
        End If

        grCot.Enabled = True

' The error path also resumes here, so the cursor is always restored and the parameter object
' released.
emiLimpaGrids:
        grCot.Row = 1
        grCot.Col = 0

        iFolha = Nothing

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Folhas")
        Resume emiLimpaGrids

    End Sub

    Private Sub sCarregaLista()
        On Error GoTo Trata_Erro

        Dim SQL As String
        Dim rs As ADODB.Recordset

        Dim lLinha As Short
        Dim lAno As Short
        Dim lMes As Short
        Dim lCompet As Short
        Dim lComp As String
        Dim lDtRefer As Object

        SQL = ""
        lComp = ""
        ' Export stays disabled and the first tab is shown on every reload, even when the entered
        ' period turns out to be invalid.
        cmdExportacao.Enabled = False
        iExclGeracao = False
        SSTab1.Tab = 0
        ' Nothing is loaded until all six digits (yyyymm) are entered.
        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then

            lComp = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)

            ' Period 13 is the year-end thirteenth-salary period, so it bypasses the month
            ' validation that would reject it.
            If (Strings.Right(txeCompet.ClipText, 2) <> "13") And CInt(oLib.CR_fValidaCompetencia(lComp)) <> 0 Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else
                ' lDtRefer is set only for months 01 to 12. Period 13 must not reach
                ' Year(lDtRefer) or Month(lDtRefer).
                If CShort(Strings.Right(txeCompet.ClipText, 2)) <> 13 Then
                    lAno = CShort(Strings.Left(txeCompet.ClipText, 4))
                    lCompet = CShort(Strings.Right(txeCompet.ClipText, 2))
                    ' Despite its name, lMes receives the last day of the month, so the reference
                    ' date is the month end. For example, 202402 gives 29, which builds
                    ' "29/02/2024".
                    lMes = oLib.CR_fUltimoDiaMes(lCompet, lAno) 'Retorna ultimo dia do mes
                    lDtRefer = VB6Methods.Format6(lMes & "/" & VB6Methods.Format6(lCompet, "0#", 0, 0) & "/" & lAno, "dd/mm/yyyy", 0, 0)
                End If

                If CShort(Strings.Right(txeCompet.ClipText, 2)) <> 13 Then
                    SQL = SQL & " AND Competencia = " & Year(lDtRefer) & VB6Methods.Format6(Month(lDtRefer), "0#", 0, 0)
                Else
                    SQL = SQL & " AND Competencia = " & Strings.Left(txeCompet.ClipText, 4) & 13
                End If

                sMontaGrid()

                lstLista.Clear()

                SQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                SQL = SQL & " FROM ESO_S1207_BEN_PREV"

                SQL = SQL & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"

                If CShort(Strings.Right(txeCompet.ClipText, 2)) <> 13 Then
                    SQL = SQL & " AND Competencia = " & Year(lDtRefer) & VB6Methods.Format6(Month(lDtRefer), "0#", 0, 0)
                Else
                    ' Period 13 is stored as the year followed by 13. For example, 2023 gives
                    ' Competencia 202313.
                    SQL = SQL & " AND Competencia = " & Strings.Left(txeCompet.ClipText, 4) & 13
                End If

                ' Only runs from the current eSocial environment are listed.
                SQL = SQL & " AND tpAmb = " & gTipoAmbAtualeSocial


                ' Newest runs come first.
                SQL = SQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL)

                If Not rs.EOF Then

                    lLinha = 0
                    Do While Not rs.EOF

                        ' Each entry reads "date - time - branch". The branch is padded to four
                        ' digits; for example, 7 becomes "0007".
                        lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
                        rs.MoveNext()
                        lLinha = lLinha + 1

                    Loop
                End If
            End If
        End If

Saida:

        If Not rs Is Nothing Then
            rs.Close()
        End If

        rs = Nothing

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
        Resume Saida
        Resume

    End Sub

    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)

        Dim I As Short

        ' Hiding the list avoids a repaint for every item while the selection changes.
        pList.Visible = False

        For I = 0 To pList.ListCount - 1
            pList.set_Selected(I, pSel)
        Next I

        pList.Visible = True

        ' The cursor returns to the first item only when the list has items, since an empty list
        ' has no index 0.
        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' In flex grid alignment codes, 5 centres a column and 2 left-aligns it.
    ''' </summary>
    Public Sub sAlinhaCamposDetalhe()

        ' Alinha ao centro todos os campos dos honorários
        GridHeader.set_ColAlignment(0, 5) ' Alinha ao centro Código da Lotação do Cadastro
        GridHeader.set_ColAlignment(1, 5) ' Alinha ao centro Código do Estabelecimento Cadastrador do Tipo de Lotação Tributária
        GridHeader.set_ColAlignment(2, 5) ' Alinha ao centro Código do Tipo de Lotação Tributária
        GridHeader.set_ColAlignment(3, 5) ' Alinha ao centro Fator aplicável
        GridHeader.set_ColAlignment(4, 5) ' Alinha ao centro Numero da Inscrição do Estabelecimento ao qual a Lotação está vinculada.
        GridHeader.set_ColAlignment(5, 5) ' Alinha ao centro CPF Ident. da pessoa responsável pelo tributo do Grupo de Informações Estrangeiras
        GridHeader.set_ColAlignment(6, 2) ' Alinha ao centro Nat. da Notificação
        GridHeader.set_ColAlignment(7, 5) ' Alinha ao centro Num do Proc. Admin ou Jud relativo a Notificação
        GridHeader.set_ColAlignment(8, 5) ' Alinha ao centro Indicador 13 salário
        GridHeader.set_ColAlignment(9, 5) ' Alinha ao centro Indicativo da origem da informação do valor de contribuição.
        GridHeader.set_ColAlignment(10, 5) ' Alinha ao centro Indicativo de incidência de descontos
        GridHeader.set_ColAlignment(11, 5) ' Alinha ao centro Indicativo de redução de contribuição
        GridHeader.set_ColAlignment(12, 5) ' Alinha ao centro Natureza do destinatário remuneração
        GridHeader.set_ColAlignment(13, 5) ' Alinha ao centro CNPJ da entidade
        GridHeader.set_ColAlignment(14, 5) ' Alinha ao centro  Valor Base de Cálculo de Retenção
        GridHeader.set_ColAlignment(15, 5) ' Alinha ao centro  Valor da retenção (Valor Retido)
        GridHeader.set_ColAlignment(16, 5) ' Alinha ao centro Valor adicional de RAT decorrente do grau de incidência de incapacidade/FAP Coluna Arrastada para Direita
        GridHeader.set_ColAlignment(17, 5) ' Alinha ao centro Contribuição devida ao Sest relativa ao trabalhador vinculado a items no Fopag Coluna Arrastada para Direita
        GridHeader.set_ColAlignment(18, 5) ' Alinha ao centro Remuneração do Empregado/Trabalhador
        GridHeader.set_ColAlignment(19, 5) ' Alinha ao centro UF do Lotação Tributária
        GridHeader.set_ColAlignment(20, 2) ' Alinha ao centro motivoAfastamento
        GridHeader.set_ColAlignment(21, 5) ' Alinha ao centro Código do Tipo de Lotação Tributária
        GridHeader.set_ColAlignment(22, 5) ' Alinha ao centro Base da Remuneração
        GridHeader.set_ColAlignment(23, 5) ' Alinha ao centro Base da Cálculo da CP a Constribuir RGPS
        GridHeader.set_ColAlignment(24, 5) ' Alinha ao centro  Valor Base de Cálculo Descontada da Retenção
        GridHeader.set_ColAlignment(25, 2) ' Alinha ao centro Valor RAT
        GridHeader.set_ColAlignment(26, 5) ' Alinha ao centro Valor RAT AJUSTADO
        GridHeader.set_ColAlignment(27, 5) ' Alinha ao centro Alíquota desta Lotação Tributária
        GridHeader.set_ColAlignment(28, 2) ' Alinha ao centro Valor da Cota de Salário Família/Maternidade
        GridHeader.set_ColAlignment(29, 5) ' Alinha ao centro Valor da Contribuição Previdenciária incidente sobre a Compensação/Não Incidência na Competência
        GridHeader.set_ColAlignment(30, 5) ' Alinha ao centro Valor da Contribuição Previdenciária incidente sobre a Compensação/Não Incidência de Competência Anterior
        GridHeader.set_ColAlignment(31, 5) ' Alinha ao centro Valor da Contribuição Previdenciária incidente sobre a Compensação/Não Incidência de Décimo 13ºSalário
        GridHeader.set_ColAlignment(32, 2) ' Alinha ao centro  Redução do percentual
        GridHeader.set_ColAlignment(33, 5) ' Alinha ao centro Base de Cálculo FGTS
        GridHeader.set_ColAlignment(34, 5) ' Alinha ao centro Valor do FGTS
        GridHeader.set_ColAlignment(35, 5) ' Alinha ao centro Indicativo da incidência de FGTS Rescisóri
        GridHeader.set_ColAlignment(36, 5) ' Alinha ao centro Código de Afastamento Referente Empregado
        GridHeader.set_ColAlignment(37, 2) 'Nat. rubrica

    End Sub
    Private Sub sCarregaDados(ByRef pIndex As Short)

        Dim rs As ADODB.Recordset

        On Error GoTo Trata_Erro

        Dim r As Short
        Dim SQL As String

        SQL = ""

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Select Case pIndex
            Case 0
                ' Executa a busca das filiais
                SQL = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                SQL = SQL & " FROM "
                SQL = SQL & "FILIAL"
                SQL = SQL & " WHERE "
                SQL = SQL & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ' A null flag is treated the same as 0, so branches with no value set are still
                ' listed.
                SQL = SQL & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                SQL = SQL & " ORDER BY "
                SQL = SQL & "filCodEmpresa ASC, filNroFilial ASC"
                rs = HSIS.BDConexao.Execute(SQL)
                lstDados.Item(pIndex).Clear()
                Do While Not rs.EOF
                    lstDados.Item(pIndex).AddItem(oLib.CR_fAjustaDireita(rs.Fields("filNroFilial").Value, 4, "0") & " - " & rs.Fields("filNomeFilial").Value, -1)
                    ' ItemData keeps the branch number, so a selection maps back without parsing
                    ' the display text.
                    lstDados.Item(pIndex).set_ItemData(lstDados.Item(pIndex).NewIndex, rs.Fields("filNroFilial").Value)
                    rs.MoveNext()
                Loop
            Case 1
                ' Executa o preenchimento do grid de lotações
                SQL = "SELECT lotCodLotacao, lotDenominacao"
                SQL = SQL & " FROM "
                SQL = SQL & "LOTACAO"
                SQL = SQL & " WHERE "
                ' Cost centres are read for P_EmpLotac, which can differ from the company used for
                ' branches.
                SQL = SQL & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
                SQL = SQL & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                SQL = SQL & " ORDER BY "
                SQL = SQL & "lotCodEmpresa ASC, lotCodLotacao ASC"
                rs = HSIS.BDConexao.Execute(SQL)
                lstDados.Item(pIndex).Clear()
                Do While Not rs.EOF
                    ' Codes are padded or cut to 17 characters so the descriptions line up. Longer
                    ' codes lose their tail in the display.
                    lstDados.Item(pIndex).AddItem(Strings.Left(rs.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rs.Fields("lotDenominacao").Value, -1)
                    rs.MoveNext()
                Loop
            Case 2
                ' Executa a busca dos Tipos de Pessoa
                SQL = "SELECT tppCodTipoPessoa, tppDenominacao"
                SQL = SQL & " FROM "
                SQL = SQL & "TIPO_PESSOA"
                SQL = SQL & " WHERE "
                ' Only person types that take part in eSocial, with link type 1 and regime 9, are
                ' offered.
                SQL = SQL & " tppESParticipaESocial = 1"
                SQL = SQL & " AND tppESTipoVinculo = 1"
                SQL = SQL & " AND (tppESTpRegimePrev = 9)"
                SQL = SQL & " ORDER BY "
                SQL = SQL & "tppCodTipoPessoa ASC"
                rs = HSIS.BDConexao.Execute(SQL)
                lstDados.Item(pIndex).Clear()
                Do While Not rs.EOF
                    lstDados.Item(pIndex).AddItem(rs.Fields("tppCodTipoPessoa").Value & " - " & rs.Fields("tppDenominacao").Value, -1)
                    rs.MoveNext()
                Loop
        End Select

Saida:

        ' rs is still Nothing when pIndex is outside 0 to 2 or when Execute failed, so Close is
        ' called only when rs exists.
        If Not rs Is Nothing Then
            rs.Close()
        End If

        rs = Nothing

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        r = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        ' A handler answer of 5 retries from the next statement; any other answer abandons the
        ' load.
        If r = 5 Then
            Resume Next
        End If
        Resume Saida

    End Sub

    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim I As Short

        For I = CShort(1) To CShort(GridHeader.Rows - 1)
            GridHeader.Row = I
            GridHeader.Col = 1
            ' Rows with an empty column 1 are filler rows, and their mark is left alone.
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0

                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)

            End If
        Next I

    End Sub

    Private Sub CmdDesTodasFolhas_Click() Handles CmdDesTodasFolhas.Click
        Dim I As Short
        For I = CShort(1) To CShort(grCot.Rows - 1)
            grCot.Row = I
            grCot.Col = 0

            ' Rows with an empty code are skipped, including the "<tabela vazia>" placeholder row,
            ' whose text sits in column 1.
            If grCot.Text <> "" Then
                grCot.Col = 2

                grCot.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)

            End If

        Next I
    End Sub

    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        If idEvExcl = True Then
            ' A zero width hides the selection column. The mark and generate buttons are disabled
            ' with it, so they are never active while the column is hidden.
            GridHeader.set_ColWidth(0, 0)
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.set_ColWidth(0, 500)
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If
    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' The export runs only when the stored privileges grant access level 2.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then
            pGeraXML1207()
        End If
    End Sub

End Class
