' Loads the payroll sheets of a competence month into a grid, lets the user tick the ones to
' include, and prints or exports a GPS report built from them. cmdBuscaFolhas_Click fills grCot
' from an o77ParametroCalculo cursor, grCot_Click toggles a picOk checkmark in column 2, and
' sImprime reads the ticked rows into the vt* arrays, builds the selection formula and formula
' slots, and runs the report. Picklist choices arrive through PL1_Change and are kept in fields
' that sImprime reads later. The competence fields change only when txeCompet loses focus. When
' RetencaoGpsCompet is on, sImprime updates GPS values before the report and resets them
' afterwards at NosTorveDor.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77GrpsImprime
    Inherits VB6Form

    ''' <summary>
    ''' Competence as the digits of txeCompet, year then month, set in txeCompet_LostFocus; the
    ''' checks read it by position with Left(…,4) and Right(…,2).
    ''' </summary>
    Private lsDtCompet As String = ""
    ''' <summary>
    ''' The same digits as a number, or 0 when the field is empty. It is passed to the sheet cursor,
    ''' the activity check, the GPS value routines and the fihDataCompet filter.
    ''' </summary>
    Private llCompetencia As Integer
    ''' <summary>
    ''' Model code chosen in picklist 0; sImprime turns it into the report file name through
    ''' CR_f76GetNomeExtRel.
    ''' </summary>
    Private semdCodRelat As String = ""

    ''' <summary>
    ''' Filled by sImprime from the ticked grid rows at positions 1 to the ticked count; position 0
    ''' is never written, so UBound6 equals the count.
    ''' </summary>
    Private vtCodFolha() As String
    Private vtDtInicVigencia() As String
    Private vtDtFimVigencia() As String
    Private vtTpFol() As Short
    Private vtCaracFolha() As Short

    Private Sql As String = ""

    Private DtInicio As String
    Private dtFim As String
    Private dd As Short
    Private mm As Short
    Private aa As Short

    ''' <summary>
    ''' Code chosen in picklist 1; used in the {GPRS.grpCodGRPS} filter when emission option 2 is
    ''' selected.
    ''' </summary>
    Private vrCodGRPS As Short
    ''' <summary>
    ''' Branch number chosen in picklist 2; used in the fihNroFilial filter under emission option 1.
    ''' </summary>
    Private vrNroFilial As Short

    'UPGRADE_NOTE: CGCFormat foi atualizado de 'As Variant' para 'String'.
    Private CGCFormat As String = ""
    'UPGRADE_NOTE: cgcmask foi atualizado de 'As Variant' para 'String'.
    Private cgcmask As String = ""
    'UPGRADE_NOTE: CEImask foi atualizado de 'As Variant' para 'String'.
    Private CEImask As String = ""
    'UPGRADE_NOTE: CeiFormat foi atualizado de 'As Variant' para 'String'.
    Private CeiFormat As String = ""

    ''' <summary>
    ''' Created once in Form_Load and shared by every print; sImprime sets its selection formula,
    ''' formula slots 0 to 10 and file name before each run.
    ''' </summary>
    Private Report1 As CRRelMgr80.CRGerenciadorRelatorios

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opTpGuia = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opTpGuia_001, opTpGuia_000})
        cmdPLst = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdPLst_000, cmdPLst_003, cmdPLst_002, cmdPLst_001})
        opCodRec = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opCodRec_001, opCodRec_000})
        opEmissao = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opEmissao_003, opEmissao_002, opEmissao_001, opEmissao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Both branches run the same steps, so the result depends only on the current options: the
    ''' fine is cleared, then enabled only for option 1 with this box checked, or for option 2.
    ''' opEmissao_Click applies the same rule.
    ''' </summary>
    Private Sub ckOS203_Click() Handles ckOS203.Click

        If ckOS203.Value = 1 Then
            txValorMulta.Text = ""
            txValorMulta.Enabled = False
            If opEmissao(1).Value = True And ckOS203.Value = 1 Then
                txValorMulta.Enabled = True
            End If
            If opEmissao(2).Value = True Then
                txValorMulta.Enabled = True
            End If
        Else
            txValorMulta.Text = ""
            txValorMulta.Enabled = False
            If opEmissao(1).Value = True And ckOS203.Value = 1 Then
                txValorMulta.Enabled = True
            End If
            If opEmissao(2).Value = True Then
                txValorMulta.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the sheet grid for the typed competence. The checks read lsDtCompet, so they rely
    ''' on txeCompet_LostFocus having copied the text first.
    ''' </summary>
    Private Sub cmdBuscaFolhas_Click() Handles cmdBuscaFolhas.Click

        On Error GoTo TrataErro

        Dim oCalc As New o77ParametroCalculo
        Dim tpFolha As Short
        Dim I As Short

        If Trim(txeCompet.Text) = vbNullString Then
            CR77Lib.oErr.CR_Msg(130, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' Year check on the first four characters; a non-numeric start gives Val 0 and is rejected
        ' as below 1900.
        If Val(VB.Left(lsDtCompet, 4)) < 1900 Or Val(VB.Left(lsDtCompet, 4)) > 9999 Then
            CR77Lib.oErr.CR_Msg(130, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' Month check by string comparison, which works because the month part has two digits:
        ' "00" sorts below "01" and "13" sorts above "12".
        If VB.Right(lsDtCompet, 2) < "01" Or VB.Right(lsDtCompet, 2) > "12" Then
            CR77Lib.oErr.CR_Msg(21, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Setting Rows to 1 first drops every earlier data row, checkmarks included. The grid is
        ' then resized to as many rows as fit its height at 235 per row.
        With grCot
            .Rows = 1
            .Rows = CInt(grCot.Height / 235)
        End With

        ' The cursor is configured and then opened with MontaSet. Retorno stays 0 while a record
        ' is current and LeProximo advances, so the loop ends when Retorno turns nonzero.
        With oCalc
            .BD = HSIS.BDConexao
            .CodEmpresa = HSIS.CodEmpresa
            .DataCompetencia = llCompetencia
            .ValidFolha = 0
            .MontaSet()

            I = 1

            Do While .Retorno = 0
                grCot.Row = I
                grCot.Col = 0
                grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                ' The code is shown with a dot between two digit pairs; sImprime later strips that
                ' dot to get the sheet code back.
                grCot.Text = VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)

                grCot.Col = 1
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto oModObj.CR_fGetNomeFolha().
                grCot.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, .CodFolha)

                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto oModObj.CR_fGetTipoFolha().
                tpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)

                ' Column 2 is left empty here; it holds the picOk checkmark that grCot_Click
                ' toggles and sImprime reads.
                grCot.Col = 2
                grCot.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = ""

                grCot.Col = 3
                grCot.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = VB6Methods.Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)

                grCot.Col = 4
                grCot.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = VB6Methods.Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)

                grCot.Col = 5
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto CR77Lib.CR_fCaracFolhaLit().
                grCot.Text = CR_fCaracFolhaLit(.CaracFolha, tpFolha)

                ' Once the rows sized to the window are used up, the grid grows by one row at a
                ' time, so the next row to write always exists.
                I = I + 1
                If I > grCot.Rows - 1 Then
                    grCot.Rows = I + 1
                End If

                .LeProximo()
            Loop

        End With

        If I = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
        End If

        grCot.Enabled = True

Finaliza:

        ' Reached after success and also through Resume from TrataErro, so in either case the
        ' cursor object is released, the grid position is reset and the hourglass is cleared.
        oCalc = Nothing

        grCot.Row = 1
        grCot.Col = 0

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        Resume Finaliza

    End Sub

    ''' <summary>
    ''' Validates the form, collects the ticked sheets, builds the report selection and formulas,
    ''' then prints or exports. Each failed check shows a message, moves focus to the control to fix
    ''' and leaves before any GPS value or report is touched.
    ''' </summary>
    Private Sub sImprime()

        Dim lsMesComp, lsAnoComp As Integer

        On Error GoTo TrataErro

        Dim iFolha, iCountFolha, iTpFolha, iNumPag, rc As Short
        Dim sMaskImpFilial As String = ""
        Dim sMaskImpCEI As String = ""
        Dim sNomeRel As String = ""
        Dim sSelFormula As String = ""
        Dim Volta As Boolean
        Dim DtFinal As Integer
        Dim FTemMEs As Short = 0
        Dim FTem13 As Short = 0
        Dim sAux As String = ""
        Dim sDescFolha As String = ""
        Dim vConteudoArquivo As String = ""
        Dim VordGPS, VordImp As Short
        Dim iLinhaImp As String = ""
        '-----------------------------------------------------------------------------------
        'variaveis da mascara do cnpj
        '-----------------------------------------------------------------------------------
        Dim Campo As String
        Dim i As Short

        ' Same competence checks as cmdBuscaFolhas_Click, again reading lsDtCompet as set by
        ' txeCompet_LostFocus.
        If Trim(txeCompet.Text) = vbNullString Then
            CR77Lib.oErr.CR_Msg(130, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        If Val(VB.Left(lsDtCompet, 4)) < 1900 Or Val(VB.Left(lsDtCompet, 4)) > 9999 Then
            CR77Lib.oErr.CR_Msg(130, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        If VB.Right(lsDtCompet, 2) < "01" Or VB.Right(lsDtCompet, 2) > "12" Then
            CR77Lib.oErr.CR_Msg(21, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        '--------------------------------
        '---VERIFICA ATIVIDADE----------
        '--------------------------------
        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto oModObj.CR_f77VerifAtivExecutada().
        If Not CR77Lib.oModObj.CR_f77VerifAtivExecutada(HSIS.CodEmpresa, llCompetencia, 0, 5) Then
            VB6Methods.MsgBox6("Existem atividades previstas para dias anteriores não realizadas! Verifique.", MsgBoxStyle.Critical, "Controle de Atividades")
            MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Each selected option requires its matching field. Focus goes to the picklist button that
        ' fills it: cmdPLst(3) for the collection code, 2 for the branch, 1 for the GPS code and 0
        ' for the model.
        If opCodRec(1).Value Then
            If Trim(txCodRec.Text) = vbNullString Then
                CR77Lib.oErr.CR_Msg(24, 16, "Crítica")
                cmdPLst(3).SetFocus()
                Exit Sub
            End If
        End If

        If opEmissao(1).Value Then
            If Trim(txNomeFilial.Text) = vbNullString Then
                CR77Lib.oErr.CR_Msg(24, 16, "Crítica")
                cmdPLst(2).SetFocus()
                Exit Sub
            End If
        End If

        If opEmissao(2).Value Then
            If Trim(txNomeGRPS.Text) = vbNullString Then
                CR77Lib.oErr.CR_Msg(24, 16, "Crítica")
                cmdPLst(1).SetFocus()
                Exit Sub
            End If
        End If

        If txNmRel.Text = vbNullString Then
            CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
            cmdPLst(0).SetFocus()
            Exit Sub
        End If

        ' opTpGuia(1) is the guide type that sends the payment codes to formula slots 6 to 9, so
        ' txCodPagto is required for it.
        If opTpGuia(1).Value Then
            If txCodPagto.Text = vbNullString Then
                CR77Lib.oErr.CR_Msg(24, 16, "Crítica")
                txCodPagto.SetFocus()
                Exit Sub
            End If
        End If

        ' The fine is optional; only text that is non-empty and non-numeric is rejected.
        If Trim(txValorMulta.Text) <> "" Then
            If Not VB6Methods.IsNumeric6(txValorMulta.Text) Then
                CR77Lib.oErr.CR_Msg(24, 16, "Crítica")
                txValorMulta.SetFocus()
                Exit Sub
            End If
        End If

        '-----------------------------------
        '-------CONTA FOLHAS CHECADAS -------
        '-----------------------------------
        rc = grCot.Rows - 1
        iCountFolha = 0

        ' This first pass only counts ticked rows so the arrays can be sized. A row counts when
        ' its column 2 picture is the very picOk picture object set by grCot_Click.
        For iFolha = 1 To rc
            grCot.Row = iFolha
            grCot.Col = 2
            If grCot.CellPicture Is picOk.Picture Then
                iCountFolha = iCountFolha + 1
            End If
        Next iFolha

        ' Sized to the count so that indexes 1 to the count can be used; index 0 stays unused.
        ReDim vtCodFolha(iCountFolha)
        ReDim vtDtInicVigencia(iCountFolha)
        ReDim vtDtFimVigencia(iCountFolha)
        ReDim vtTpFol(iCountFolha)
        ReDim vtCaracFolha(iCountFolha)

        iCountFolha = 0
        For iFolha = 1 To rc
            grCot.Row = iFolha
            grCot.Col = 2
            If grCot.CellPicture Is picOk.Picture Then
                iCountFolha = iCountFolha + 1
                grCot.Col = 0
                iNumPag = InStr(grCot.Text, ".")
                ' Rebuilds the sheet code without the dot: a cell "01.05" gives "01" & "05" =
                ' "0105".
                vtCodFolha(iCountFolha) = VB.Left(grCot.Text, iNumPag - 1) & VB.Right(grCot.Text, 2)
                grCot.Col = 3
                vtDtInicVigencia(iCountFolha) = grCot.Text

                grCot.Col = 4
                vtDtFimVigencia(iCountFolha) = grCot.Text

                grCot.Col = 5
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto oModObj.CR_fGetTipoFolha().
                iTpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, vtCodFolha(iCountFolha))
                vtTpFol(iCountFolha) = iTpFolha

                ' Type 5 marks a 13th salary sheet and any other type counts as monthly. These two
                ' flags feed the mixing check further down.
                If iTpFolha = 5 Then
                    FTem13 = 1
                Else
                    FTemMEs = 1
                End If

                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto CR77Lib.CR_fCaracFolhaNum().
                vtCaracFolha(iCountFolha) = CR_fCaracFolhaNum(grCot.Text, iTpFolha)

                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto oModObj.CR_f77GetFolhaProcesso().
                If oModObj.CR_f77GetFolhaProcesso(2, "000", vtCodFolha(iCountFolha)) = 2 Then
                    ' For a ticked sheet a result of 2, and for an unticked one a result of 1
                    ' (below), means the tick disagrees with the GPS flag in the sheet register.
                    ' The user must then confirm, and any answer but Yes ends the print.
                    grCot.Col = 0
                    sAux = grCot.Text
                    grCot.Col = 1
                    sDescFolha = grCot.Text
                    If VB6Methods.MsgBox6("A folha " & sAux & " - " & sDescFolha & " NÃO está assinalada no Cadastro de Folhas" & " como integrando a geração da GPS! Prossegue assim mesmo?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                End If
            Else
                ' Unticked rows with an empty code column are the filler rows and the empty-table
                ' placeholder, and they are skipped.
                grCot.Col = 0
                If grCot.Text <> "" Then
                    iNumPag = InStr(grCot.Text, ".")
                    sAux = VB.Left(grCot.Text, iNumPag - 1) & VB.Right(grCot.Text, 2)
                    If oModObj.CR_f77GetFolhaProcesso(2, "000", sAux) = 1 Then
                        grCot.Col = 0
                        sAux = grCot.Text
                        grCot.Col = 1
                        sDescFolha = grCot.Text
                        If VB6Methods.MsgBox6("A folha " & sAux & " - " & sDescFolha & " está assinalada no Cadastro de Folhas" & " como integrando a geração da GPS! Prossegue assim mesmo?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") <> MsgBoxResult.Yes Then
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next iFolha

        ' With nothing ticked, the print stops before the masks are read or any GPS value changes.
        If iCountFolha = 0 Then
            CR77Lib.oErr.CR_Msg(267, 16, "Crítica")
            Exit Sub
        End If

        '-----------------------------------
        '------CNPJ-----------
        '--------------------------------------------------------------------------------
        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto oModObj.CR_fGetMascEdicao().
        If CR77Lib.oModObj.CR_fGetMascEdicao(4, "global", cgcmask, CGCFormat) > 0 Then
            CR77Lib.oErr.CR_Msg(30, 16, "Crítica")
            Exit Sub
        End If

        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto oModObj.CR_fGetMascEdicao().
        If CR77Lib.oModObj.CR_fGetMascEdicao(5, "global", CEImask, CeiFormat) > 0 Then
            CR77Lib.oErr.CR_Msg(31, 16, "Crítica")
            Exit Sub
        End If

        ' Turns an edit mask into a print mask: "@" becomes "X", the escape "\" is dropped and
        ' other characters are kept, stopping at the first space or after 30 characters. For
        ' example, "@@\.@@@" gives "XX.XXX". The result goes to slot 2, and the CEI loop below
        ' fills slot 3 the same way.
        For i = 1 To 30
            Campo = Mid(CGCFormat, i, 1)
            If Campo = " " Then
                Exit For
            End If
            If Campo = "@" Then
                sMaskImpFilial = sMaskImpFilial + "X"
            ElseIf Campo <> "\" Then
                sMaskImpFilial = sMaskImpFilial + Mid(CGCFormat, i, 1)
            End If
        Next i

        For i = 1 To 30
            Dim sNum As String
            sNum = Mid(CeiFormat, i, 1)
            If sNum = " " Then
                Exit For
            End If
            If sNum = "@" Then
                sMaskImpCEI = sMaskImpCEI + "X"
            ElseIf sNum <> "\" Then
                sMaskImpCEI = sMaskImpCEI + Mid(CeiFormat, i, 1)
            End If
        Next i

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Decreto 5841 - Aprodução dos novos valores de Aliquotas conforme publicado no DOU

        If L_LIB.F_Opcoes.RetencaoGpsCompet = True Then 'True = Ativou Gravação de valores no Detal em tempo de Geração de GPS
            ' A mix of monthly and 13th salary sheets is refused here, before any value is
            ' written.
            If FTemMEs = 1 And FTem13 = 1 Then
                VB6Methods.MsgBox6("A seleção de folhas efetuada contém folhas do tipo mensal e de 13º salário." & " A seleção só deve ser de um tipo ou outro, verifique!", MsgBoxStyle.Critical, "Crítica")
                MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                ' Monthly sheets pass the competence as both month and year arguments. A selection
                ' of 13th salary sheets only passes zeros and sets DtFinal to the competence year
                ' followed by "13", read as a number.
                If FTemMEs = 1 Then
                    lsMesComp = llCompetencia
                    lsAnoComp = llCompetencia
                Else
                    lsMesComp = 0
                    lsAnoComp = 0
                End If

                If FTem13 = 1 Then
                    DtFinal = CInt(Val(Mid(lsDtCompet, 1, 4) + "13"))
                Else
                    DtFinal = 0
                End If

                ' Under Geral, an empty company code is passed so that the values are updated
                ' for every company. The reset after NosTorveDor follows the same rule.
                If opEmissao(3).Value = True Then
                    Volta = oModObj.CR_f76AtualizaValoresGPS("", lsMesComp, lsAnoComp, DtFinal)
                Else
                    Volta = oModObj.CR_f76AtualizaValoresGPS(HSIS.CodEmpresa, lsMesComp, lsAnoComp, DtFinal)
                End If

                ' A failed update leaves without printing and without reaching the reset at
                ' NosTorveDor.
                If Volta = False Then Exit Sub
            End If
        End If

        ' Reapplies the preview settings with the form caption on every print, since Report1 is
        ' shared between runs.
        CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)

        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto oModObj.CR_f76GetNomeExtRel().
        sNomeRel = oModObj.CR_f76GetNomeExtRel("GRPS", semdCodRelat)

        ' Logs on with the stored connection data before the selection formula and report file are
        ' set.
        Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)

        'definição da fórmula de selecao

        sSelFormula = ""
        ' Under option 3 the company filter is left out, so the report spans every company. The
        ' rubric grouping filter always applies.
        If Not opEmissao(3).Value Then
            sSelFormula = sSelFormula + "{FICHAFINANC_HEADER.fihCodEmpresa} = " + "'" + HSIS.CodEmpresa + "' AND "
        End If
        sSelFormula = sSelFormula + "{GRUPAMENTO_RUBRICA.grrCodEmpresa} = '" & P_EmpRubrica & "'"
        ' Option 1 limits the report to the chosen branch and option 2 to the chosen GPS code;
        ' options 0 and 3 add neither filter.
        If opEmissao(1).Value Then
            sSelFormula = sSelFormula & " AND {FICHAFINANC_HEADER.fihNroFilial} = " & vrNroFilial
        ElseIf opEmissao(2).Value Then
            sSelFormula = sSelFormula & " AND {GPRS.grpCodGRPS} = " & vrCodGRPS
        End If

        If opCodRec(1).Value Then
            sSelFormula = sSelFormula + " AND {GPRS.grpCodRecolhimento} = " + "'" + txCodRec.Text + "'"
        End If

        sSelFormula = sSelFormula + " AND {FICHAFINANC_HEADER.fihDataCompet} = " & llCompetencia

        '---------------------------------------------------------------------------------
        'monta string de seleção

        For iFolha = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
            ' Adds one bracketed group per ticked sheet, joined by OR. The first group opens an
            ' extra bracket that the step after the loop closes, so two sheets give " AND ((sheet
            ' A …) OR (sheet B …))".
            If iFolha = 1 Then
                sSelFormula = sSelFormula & " AND (({FICHAFINANC_HEADER.fihTipoFolhaSecund} = '" & vtCodFolha(iFolha) & "'"

                ' Sheets of type 2 match on code and characteristic only; other types must also
                ' match the start and end dates read back from the grid.
                If vtTpFol(iFolha) <> 2 Then
                    sSelFormula = sSelFormula & " AND {FICHAFINANC_HEADER.fihDtInicVigencia} = Date(" & Year(vtDtInicVigencia(iFolha)) & "," & Month(vtDtInicVigencia(iFolha)) & "," & Day(vtDtInicVigencia(iFolha)) & ")"
                    sSelFormula = sSelFormula & " AND {FICHAFINANC_HEADER.fihDtFimVigencia} = Date(" & Year(vtDtFimVigencia(iFolha)) & "," & Month(vtDtFimVigencia(iFolha)) & "," & Day(vtDtFimVigencia(iFolha)) & ")"
                End If

                sSelFormula = sSelFormula & " AND {FICHAFINANC_HEADER.fihCaracFolha} = " & vtCaracFolha(iFolha) & ")"
            Else
                sSelFormula = sSelFormula & " OR ({FICHAFINANC_HEADER.fihTipoFolhaSecund} = '" & vtCodFolha(iFolha) & "'"

                If vtTpFol(iFolha) <> 2 Then
                    sSelFormula = sSelFormula & " AND {FICHAFINANC_HEADER.fihDtInicVigencia} = Date(" & Year(vtDtInicVigencia(iFolha)) & "," & Month(vtDtInicVigencia(iFolha)) & "," & Day(vtDtInicVigencia(iFolha)) & ")"
                    sSelFormula = sSelFormula & " AND {FICHAFINANC_HEADER.fihDtFimVigencia} = Date(" & Year(vtDtFimVigencia(iFolha)) & "," & Month(vtDtFimVigencia(iFolha)) & "," & Day(vtDtFimVigencia(iFolha)) & ")"
                End If

                sSelFormula = sSelFormula & " AND {FICHAFINANC_HEADER.fihCaracFolha} = " & vtCaracFolha(iFolha) & ")"
            End If
        Next iFolha

        ' Always true here, since an empty selection already left earlier, so the outer bracket is
        ' always closed.
        If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSelFormula = sSelFormula & ")"
        End If

        Report1.SelectionFormula = sSelFormula
        '----------------------------------------------------------------------------------

        Report1.SetFormula("NomEmpr= '" & Replace(HSIS.NomeEmpresa, "'", "''") & "'", 0)
        ' Slot 0 above doubles single quotes in the company name so it stays inside its quoted
        ' literal. Slots 1 to 3 carry the competence digits and the two print masks.
        Report1.SetFormula("DtCompetAux= '" & lsDtCompet & "'", 1)
        Report1.SetFormula("maskImpFilial= '" & sMaskImpFilial & "'", 2)
        Report1.SetFormula("maskImpCEI= '" & sMaskImpCEI & "'", 3)

        Report1.SetFormula("CodEspFPAS= ''", 4)

        ' A box value of 0 sends 0, and any other value sends 1.
        If ckOS203.Value = 0 Then
            Report1.SetFormula("OS203= 0", 5)
        Else
            Report1.SetFormula("OS203= 1", 5)
        End If

        ' The normal guide sets slots 6 to 9 to empty text; the other guide fills them with the
        ' payment codes and the two check box values.
        If opTpGuia(0).Value Then
            Report1.SetFormula("", 6)
            Report1.SetFormula("", 7)
            Report1.SetFormula("", 8)
            Report1.SetFormula("", 9)
        Else
            Report1.SetFormula("CodPagtoNor= '" & txCodPagto.Text & "'", 6)
            Report1.SetFormula("ImpTotal= " & CInt(chkImpTotal.Value), 7)
            Report1.SetFormula("CodPagtoTerc= '" & txCodPagtoTerc.Text & "'", 8)
            Report1.SetFormula("ZeraNeg= " & CInt(chkZeraNeg.Value), 9)
        End If


        ' Slot 10 is written only when a fine was typed, after the formatted text has gone through
        ' CR_DesformatVlr.
        If Trim(txValorMulta.Text) <> "" Then
            'UPGRADE_WARNING: O objeto oLib.CR_DesformatVlr() pode armazenar vários valores padrão.
            Report1.SetFormula("JurosEncargos= " & oLib.CR_DesformatVlr(txValorMulta.Text), 10)
        End If

        Report1.ReportFileName = sNomeRel

        ' Only for customer code CST0004 with the electronic box checked is the report exported as
        ' comma-separated text into the temp folder instead of printed. Form_Load shows that box
        ' only for this same code.
        If HSIS.CustomID = "CST0004" And chkGpsEletronica.Value = 1 Then
            Report1.PrintFileName = HSIS.DiretorioTemp & "tmpGps.txt"
            Report1.PrintFormatType = CRRelMgr80.crExpFormatType.crExpFormatTypeComSeparadorDeVirgulas

            ' On export failure the error is shown and control jumps to NosTorveDor, so the GPS
            ' reset still runs.
            If Not Report1.Exporta(False) Then
                iNumPag = CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Exportação", 0)
                GoTo NosTorveDor
            Else
                CMDialog1.DialogTitle = "Salva arquivo GPS como"
                CMDialog1.Filter = "*.txt | *.TXT"
                CMDialog1.FileName = "MMagGps" & txeCompet.ClipText & ".txt"
                CMDialog1.InitDir = ""
                ' With CancelError set, Cancel raises an error that TrataErro handles, rather than
                ' returning with no name.
                CMDialog1.CancelError = True
                CMDialog1.Action = 2

                VB6Methods.DoEvents6()
                Me.Refresh()

                vConteudoArquivo = CMDialog1.FileName

                ' An empty name skips the copy but still goes on to the reset.
                If vConteudoArquivo = "" Then
                    GoTo NosTorveDor
                End If

                ' Each FreeFile runs after the previous file is opened, so the two handles differ.
                VordGPS = VB6FileMethods.FreeFile6(0)
                VB6FileMethods.FileOpen6(VordGPS, HSIS.DiretorioTemp & "tmpGps.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                VordImp = VB6FileMethods.FreeFile6(0)
                VB6FileMethods.FileOpen6(VordImp, vConteudoArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                ' Copies the export line by line and removes every double quote, so a line "a","b"
                ' is written as a,b.
                Do While VB6FileMethods.EOF6(VordGPS) = False
                    iLinhaImp = VB6FileMethods.FileLineInput6(VordGPS)
                    iLinhaImp = Replace(iLinhaImp, Chr(34), "")
                    VB6FileMethods.FilePrintLine6(VordImp, iLinhaImp)
                Loop

                VB6FileMethods.FileClose6(VordGPS)
                VB6FileMethods.FileClose6(VordImp)

            End If
        Else
            With Report1
                ' Action(1) runs the report. A false result shows the manager's error code and
                ' message, and the flow falls through to the reset.
                If Not .Action(1) Then
                    iNumPag = CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
                End If
            End With
        End If

' Reached after print, export, export failure or a resumed error. When RetencaoGpsCompet is on, it
' resets the GPS values with the same company rule and month/year arguments as the update.
NosTorveDor:

        '-------------------------------------------------------------------------------
        'Decreto 5841, inserido novos valores de aliquotas da folha.
        '-------------------------------------------------------------------------------
        If L_LIB.F_Opcoes.RetencaoGpsCompet = True Then
            If opEmissao(3).Value = True Then
                Volta = oModObj.CR_f76InicializaValoresGPS("", lsMesComp, lsAnoComp)
            Else
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto oModObj.CR_f76InicializaValoresGPS().
                Volta = oModObj.CR_f76InicializaValoresGPS(HSIS.CodEmpresa, lsMesComp, lsAnoComp)
            End If
        End If

        '-------------------------------------------------------------------------------

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        ' On cancel only the cursor is restored; no Resume runs, so the procedure ends in the
        ' handler.
        If Err.Number = 32755 Then     'vbCancel pressionado
            MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            Select Case Err.Number
                Case 20504
                    CR77Lib.oErr.CR_Msg(218, 64, "Impressão")
                Case 20506
                    CR77Lib.oErr.CR_Msg(216, 64, "Impressão")
                Case 20510
                    CR77Lib.oErr.CR_Msg(217, 64, "Impressão")
                Case 20515
                    CR77Lib.oErr.CR_Msg(219, 64, "Impressão")
                Case 20533
                    Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Impressão")
                Case Else
                    Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Impressão")
            End Select
            ' The handles start at 0 and become nonzero only through FreeFile, so only files that
            ' may be open are closed before resuming at the reset.
            If VordImp <> 0 Then VB6FileMethods.FileClose6(VordImp)
            If VordGPS <> 0 Then VB6FileMethods.FileClose6(VordGPS)
            Resume NosTorveDor
        End If

    End Sub

    ''' <summary>
    ''' Configures the shared picklist PL1 for the pressed button and opens it. The index is kept in
    ''' PL1.Indice and comes back as Indice in PL1_Change, which stores the choice.
    ''' </summary>
    Private Sub cmdPlst_Click(ByRef Index As Short)

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        PL1.Tipo = CRPLst80.crEnumTipoPickList.crPickListAlfa
        PL1.Indice = Index

        Select Case Index
            Case 0  '--modelos de relatorios
                PL1.Titulo = "Modelos de GPS"
                PL1.Campo1 = "rldCodDetal"
                PL1.Campo2 = "rldDenominacao"
                PL1.Sql = "RELDOC_DETAL WHERE rldCodIdent='GRPS'"
                PL1.SqlOrdCod = "ORDER BY rldCodDetal ASC"
                PL1.SqlOrdAlfa = "ORDER BY rldDenominacao ASC"
            Case 1
                PL1.Titulo = "Cód. GPS"
                PL1.Campo1 = "grpCodGRPS"
                PL1.Campo2 = "grpDenominacao"
                ' The company code has single quotes doubled before it goes into the SQL text, and
                ' only rows whose enabled flag is 0 or null are listed.
                PL1.Sql = "GPRS WHERE grpCodEmpresa='" & Replace(HSIS.CodEmpresa, "'", "''") & "' AND (grpHabilitado = 0 OR grpHabilitado Is Null)"
                PL1.SqlOrdCod = "ORDER BY  grpCodGRPS ASC"
                PL1.SqlOrdAlfa = "ORDER BY grpDenominacao ASC"
            Case 2
                PL1.Titulo = "Filiais"
                PL1.Campo1 = "filNroFilial"
                PL1.Campo2 = "filNomeFilial"
                PL1.Sql = "FILIAL WHERE filCodEmpresa='" & Replace(HSIS.CodEmpresa, "'", "''") & "' AND (filHabilitado Is Null OR filHabilitado = 0)"
                PL1.SqlOrdCod = "ORDER BY  filNroFilial ASC"
                PL1.SqlOrdAlfa = "ORDER BY filNomeFilial ASC"
            Case 3  '--codigo de recolhimento
                ' The collection code list uses the auxiliary picklist type and names only the
                ' TABCDREC table, without the column and order settings of the other lists.
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crPickListAuxiliar
                PL1.Titulo = "Códigos de Recolhimento"
                PL1.Sql = "TABCDREC"
        End Select

        PL1.Ativa()

    End Sub

    ''' <summary>
    ''' Toolbar handler: "SAI" closes the form and "IMPRIME" runs sImprime. Any error raised here is
    ''' shown, and the cursor is reset at Finaliza.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo TrataErro

        Select Case button.Key
            Case "SAI"
                Call Me.Close()
                Exit Sub
            Case "IMPRIME"
                Call sImprime()
        End Select

Finaliza:

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Finaliza

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon
        Me.Top = 45
        Me.Left = 200

        '-----------------Opção GPS Eletronica somente para cliente específico

        If HSIS.CustomID = "CST0004" Then
            ' The electronic GPS box is shown only for customer code CST0004, the same test
            ' sImprime uses to export instead of print.
            chkGpsEletronica.Visible = True
        Else
            chkGpsEletronica.Visible = False
        End If

        '----------------------------------------------------------------------------

        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        ' Report1 is created only here, so it must exist before sImprime runs.
        CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000001")

        ' The all-companies option 3 is offered only when the security manager reports a
        ' restriction of 0.
        If oSegMgr.CR_Restricao = 0 Then
            opEmissao(3).Enabled = True
        Else
            opEmissao(3).Enabled = False
        End If

        PL1.DBClasse = HSIS.BDClasse
        PL1.DBConexao = HSIS.BDConexao

        lbCodRec.Caption = ""

        With grCot
            ' Columns are 0 sheet code, 1 name, 2 checkmark, 3 and 4 validity start and end, and 5
            ' characteristic. Row 0 is the header written below.
            .Rows = CInt(grCot.Height / 235)
            .Cols = 6
            .ColWidth(0) = 750
            .ColWidth(1) = 3500
            .ColWidth(2) = 375
            .ColWidth(3) = 1245
            .ColWidth(4) = 1245
            .ColWidth(5) = 895
            .FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom

        End With


        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Folha"
        grCot.Col = 1
        grCot.Text = "Denominação"
        grCot.Col = 2
        grCot.Text = "?"
        grCot.Col = 3
        grCot.Text = "Inic. Vig."
        grCot.Col = 4
        grCot.Text = "Fim Vig."
        grCot.Col = 5
        grCot.Text = "Carac."

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    ''' <summary>
    ''' Toggles the checkmark in column 2 of the clicked row, but only when the row has a sheet
    ''' code. Unticking loads an empty picture, so the identity test against picOk fails afterwards.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click

        grCot.Col = 0
        If grCot.Text <> "" Then
            grCot.Col = 2
            If grCot.CellPicture Is picOk.Picture Then
                'UPGRADE_ISSUE: Constante vbNullString não é reconhecida pelo Visual LB.NET.
                grCot.CellPicture = VB6Methods.LoadPicture6(vbNullString, Nothing, Nothing, Nothing, Nothing)
            Else
                grCot.CellPicture = picOk.Picture
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears the name fields that do not belong to the new option, so sImprime's required-field
    ''' checks match it. It then applies the fine rule shared with ckOS203_Click.
    ''' </summary>
    Private Sub opEmissao_Click(ByRef Index As Short)

        If opEmissao(0).Value Or opEmissao(3).Value Then
            txNomeFilial.Text = ""
            txNomeGRPS.Text = ""
        End If
        If opEmissao(1).Value Then
            txNomeGRPS.Text = ""
        End If
        If opEmissao(2).Value Then
            txNomeFilial.Text = ""
        End If

        txValorMulta.Text = ""
        txValorMulta.Enabled = False
        If opEmissao(1).Value = True And ckOS203.Value = 1 Then
            txValorMulta.Enabled = True
        End If
        If opEmissao(2).Value = True Then
            txValorMulta.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Status false means the picklist closed without a choice, so nothing changes. Otherwise
    ''' Retorno1 holds the code and Retorno2 the description for the list given by Indice.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

        If Not Status Then
            MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Select Case Indice
            Case 0
                'UPGRADE_WARNING: O padrão da propriedade PL1.Retorno1 El objeto necessita ser definido em uma variável de tipo Object.
                semdCodRelat = PL1.Retorno1
                'UPGRADE_WARNING: O padrão da propriedade PL1.Retorno2 El objeto necessita ser definido em uma variável de tipo Object.
                txNmRel.Text = PL1.Retorno2
            Case 1
                'UPGRADE_WARNING: O padrão da propriedade PL1.Retorno1 El objeto necessita ser definido em uma variável de tipo Object.
                vrCodGRPS = PL1.Retorno1
                'UPGRADE_WARNING: O padrão da propriedade PL1.Retorno2 El objeto necessita ser definido em uma variável de tipo Object.
                txNomeGRPS.Text = PL1.Retorno2
            Case 2
                'UPGRADE_WARNING: O padrão da propriedade PL1.Retorno1 El objeto necessita ser definido em uma variável de tipo Object.
                vrNroFilial = PL1.Retorno1
                'UPGRADE_WARNING: O padrão da propriedade PL1.Retorno2 El objeto necessita ser definido em uma variável de tipo Object.
                txNomeFilial.Text = PL1.Retorno2
            Case 3
                'UPGRADE_WARNING: O padrão da propriedade PL1.Retorno1 El objeto necessita ser definido em uma variável de tipo Object.
                txCodRec.Text = PL1.Retorno1
                'UPGRADE_WARNING: O padrão da propriedade PL1.Retorno2 El objeto necessita ser definido em uma variável de tipo Object.
                lbCodRec.Caption = PL1.Retorno2
        End Select

        MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Picklist errors go to the common handler, and the hourglass set by cmdPlst_Click is cleared.
    ''' </summary>
    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError

        Call CR77Lib.oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
        MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus

        ' The mask shows year, slash and month. ClipText leaves out the literal slash, giving six
        ' digits.
        txeCompet.Mask = "####\/##"

    End Sub

    Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus

        ' This is the only place that refreshes both competence fields, so every check that reads
        ' them depends on this having run.
        If txeCompet.ClipText <> "" Then
            'UPGRADE_WARNING: O objeto txeCompet.ClipText não tem um padrão.
            llCompetencia = txeCompet.ClipText
            'UPGRADE_WARNING: O objeto txeCompet.ClipText não tem um padrão.
            lsDtCompet = txeCompet.ClipText
        Else
            llCompetencia = 0
            lsDtCompet = ""
        End If

    End Sub

    Private Sub txValorMulta_KeyPress(ByRef KeyAscii As Short) Handles txValorMulta.KeyPress

        ' Enter (13) validates and formats. A non-numeric value keeps focus and stays as typed.
        If KeyAscii = 13 Then
            If Not VB6Methods.IsNumeric6(txValorMulta.Text) Then
                CR77Lib.oErr.CR_Msg(24, 16, "Crítica")
                txValorMulta.SetFocus()
                Exit Sub
            Else
                txValorMulta.Text = VB6Methods.Format6(txValorMulta.Text, "#,##0.00", 0, 0)
            End If
        End If

    End Sub

    Private Sub txValorMulta_LostFocus() Handles txValorMulta.LostFocus

        ' Formats with digit grouping and two decimals, so 1234.5 becomes 1,234.50 where those
        ' separators apply. Non-numeric text is left unchanged for sImprime to reject.
        If VB6Methods.IsNumeric6(txValorMulta.Text) Then
            txValorMulta.Text = VB6Methods.Format6(txValorMulta.Text, "#,##0.00", 0, 0)
        End If

    End Sub
End Class
