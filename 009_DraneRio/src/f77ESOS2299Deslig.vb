' Form code with three jobs: reloading a stored event, listing payroll sheets for a chosen
' competence, and summing person values for one rubric group and subgroup. Setting CR_IdEvento
' before the form activates makes Form_Activate read that event from ESO_REINTEGRACAO, put it in
' lstLista and start the search. sBuscaFolhas reads the competence box, works out a month window
' in DtRefIni and DtRefFim, and fills grCot from a parameter cursor. fBuscaVlrSubGrupo narrows its
' sum to the sheets held in the parallel vt arrays, so those arrays must be filled before it is
' called.
Imports ADODB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOS2299Deslig
    Inherits VBLibrary.VB6Form

    Dim oResumo As CRResMgr80.CRGerenciadorResumos

    ''' <summary>
    ''' The vt arrays are parallel and are read from index 1 up to the upper bound of vtCodFolha, so
    ''' each array must reach at least that bound.
    ''' </summary>
    Dim vtCodFolha() As String
    Dim vtCompetFolha() As Integer
    Dim vtDtInicVigencia() As Object
    Dim vtDtFimVigencia() As Object
    Dim vtTpFol() As Short
    Dim vtCaracFolha() As Short
    Dim iGrpRubMVinc As Short
    Dim iCmpUsrMVinc As Short
    Dim iMetodoRateio As Short
    Dim FolhaAberta As Boolean
    Dim idUtlFichaRateio As Short
    Dim X As Short
    'Parâmetros
    Dim iExclGeracao As Boolean
    Dim idMltVinc As Short
    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo
    Dim iFilialResp As Short
    Dim idEvExcl As Boolean
    Dim dtIniValidade
    Dim iTipoMatricula As Short
    Dim idRubDiasTrabCI As Short
    Dim lCompetIniVal As Integer
    Dim iOrigLotacTrib As Short
    ''' <summary>
    ''' Left untyped; sBuscaFolhas sets both and hands them to the parameter cursor.
    ''' </summary>
    Dim DtRefIni
    Dim DtRefFim

    Private components As System.ComponentModel.IContainer
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)

    ''' <summary>
    ''' Only stores the event id. The load waits for the next activation.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs whenever the Activate event is raised, so every activation with an id set reloads the
    ''' event and repeats the search.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        If midEvento <> "" Then
            Call sCarregaTelaId()
        End If
    End Sub

    ''' <summary>
    ''' Finds the first stored row for the event and shows it as one list entry made of date, time
    ''' and branch number. It selects that entry and calls CmdBusca_Click, so the search runs on it
    ''' as if the user had clicked. If nothing is found, the list is left as it was.
    ''' </summary>
    Private Sub sCarregaTelaId()
        Dim sSql As String
        Dim oRs As ADODB.Recordset

        sSql = ""
        sSql = sSql + " SELECT *"
        sSql = sSql + " FROM ESO_REINTEGRACAO"
        ' Doubling single quotes keeps an id that contains a quote inside the SQL string literal.
        sSql = sSql + " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
        If Not oRs.EOF Then
            lstLista.Clear()
            lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(oRs.Fields("NroFilial").Value, "000#", 0, 0), -1)
            lstLista.Selected(0) = True
            Call CmdBusca_Click()
        End If
        oRs.Close()
        oRs = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when the query ran and False after an error has been reported. The sum comes
    ''' back through pVlrSG.
    ''' </summary>
    Private Function fBuscaVlrSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
        Dim sSql As String, iCont As Short
        Dim vlr As Double
        Dim rs As ADODB.Recordset

        On Error GoTo err_

        ' Set first, so the caller gets 0 when no row comes back or the query fails.
        pVlrSG = 0

        sSql = "SELECT " & _
                    " sum(finValorMonetario) " & _
                    " AS VLR"
        sSql = sSql & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        sSql = sSql & " WHERE finCodPessoa=" & pCodPessoa
        sSql = sSql & " AND finDataCompet =" & pCompet
        sSql = sSql & " AND grrCodGrupo = " & pGrupo
        sSql = sSql & " AND grrCodigoRubrica = finCodigoRubrica"
        sSql = sSql & " AND grrCodSubGrupo = " & pSubGrupo

        ' Each sheet adds one bracketed condition, and all are joined by OR. With two sheets the
        ' tail reads AND ((sheet 1) OR (sheet 2)). The first sheet opens an extra bracket that the
        ' check below closes.
        For iCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If iCont = 1 Then
                ' For sheets of type 2, only the code and characteristic are matched. Other types
                ' must also match the start and end validity dates exactly.
                If vtTpFol(iCont) <> 2 Then
                    sSql = sSql & " AND ((finTipoFolhaSecund = '" & vtCodFolha(iCont) & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(iCont), CR77LibLogin.HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(iCont), CR77LibLogin.HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sSql = sSql & " AND ((finTipoFolhaSecund = '" & vtCodFolha(iCont) & "' AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            Else
                If vtTpFol(iCont) <> 2 Then
                    sSql = sSql & " OR (finTipoFolhaSecund = '" & vtCodFolha(iCont) & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(iCont), CR77LibLogin.HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(iCont), CR77LibLogin.HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sSql = sSql & " OR (finTipoFolhaSecund = '" & vtCodFolha(iCont) & "' AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            End If
        Next
        ' When the upper bound is 0 the loop adds nothing, so no closing bracket is written and
        ' the sum covers every sheet.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSql = sSql & ") "
        End If

        rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
        If Not rs.EOF Then
            vlr = 0.0#
            ' SUM gives NULL when no detail rows match, and that case keeps the value 0.
            If Not VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("Vlr").Value) Then
                vlr = CR77Lib.oLib.CR_fFormataValor(rs.Fields("Vlr").Value)
            End If
            pVlrSG = vlr
        End If

        fBuscaVlrSubGrupo = True

ExitFunction:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        Exit Function
err_:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorSubGrupo")
        fBuscaVlrSubGrupo = False
        Resume ExitFunction
    End Function

    ''' <summary>
    ''' Checks the competence, then walks the cursor that MontaSetS2299 opens. Only qualifying
    ''' sheets are written to grCot, one row each, and the grid grows as needed.
    ''' </summary>
    Private Sub sBuscaFolhas()
        Dim i, iColuna, iLinha, iValidFolha As Short
        Dim sCod As String
        Dim iTpFolha, iTpRegPrev, iTpFolhaESocial As Short
        Dim oCalc As o77ParametroCalculo

        On Error GoTo err_

        oCalc = New o77ParametroCalculo
        oCalc.BD = CR77LibLogin.HSIS.BDConexao
        oCalc.TipoBanco = CR77LibLogin.HSIS.BDClasse

        If CR77Lib.oLib.CR_fValidaCompetencia(txeCompetFiltro.FormattedText) = CRLib80.crEnumValCompetencia.crCompetenciaInvalida Then
            Call CR77Lib.oErr.CR_Msg(535, vbCritical, "Crítica")
            txeCompetFiltro.SetFocus()
            ' Leaves before the hourglass is set, so no pointer needs resetting here.
            Exit Sub
        End If

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Cutting to 1 row drops the old data rows. The grid is then sized to about as many rows
        ' as fit its height.
        grCot.Rows = 1
        grCot.Rows = Me.grCot.Height / 235.0F
        iLinha = 1

        DtRefIni = CR77Lib.oLib.CR_fExtendCompetencia(txeCompetFiltro.ClipText)
        ' The window ends one day before the same day of the next month. For a start of 1 March,
        ' adding a month gives 1 April, and taking off a day gives 31 March.
        DtRefFim = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, DtRefIni))


        With oCalc
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .DataCompetencia = txeCompetFiltro.ClipText
            .DtRefIni = DtRefIni
            .DtRefFim = DtRefFim
            .ValidFolha = 0
            .MontaSetS2299()

            ' Retorno stays 0 while the cursor has a current record, and LeProximo at the end of
            ' each pass moves it on.
            Do While .Retorno = 0

                iTpFolha = CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, .CodFolha)

                iTpRegPrev = CR77Lib.oModObj.CR_f77GetTipoRegPrevFolha(CR77Lib.P_EmpTpFolha, .CodFolha)

                iTpFolhaESocial = CR77Lib.oModObj.CR_f77GetTipoFolhaESocial(CR77Lib.P_EmpTpFolha, .CodFolha)

                ' A sheet is listed when its own type is 3, when its pension-regime type is 1 or
                ' 2, or when its consolidation sheet is of type 3.
                If iTpFolha = 3 Or (iTpRegPrev = 1 Or iTpRegPrev = 2) Or CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, .ESCodFolhaCons) = 3 Then

                    grCot.Row = iLinha
                    grCot.Col = 0
                    grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    ' The mask puts a literal dot between the two digit pairs of the sheet code.
                    grCot.Text = VBLibrary.VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)

                    grCot.Col = 1
                    grCot.Text = CR77Lib.oModObj.CR_fGetNomeFolha(CR77Lib.P_EmpTpFolha, .CodFolha)

                    grCot.Col = 2
                    grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = ""

                    grCot.Col = 3
                    grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = VBLibrary.VB6Methods.Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)

                    grCot.Col = 4
                    grCot.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = VBLibrary.VB6Methods.Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)

                    grCot.Col = 5
                    grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = CR77Lib.CR_fCaracFolhaLit(.CaracFolha, iTpFolha)

                    grCot.Col = 6
                    grCot.Text = .Reserva

                    iLinha = iLinha + 1
                    ' Adds one row only when the next row index falls past the last row, so the
                    ' grid never runs short.
                    If iLinha > grCot.Rows - 1 Then
                        grCot.Rows = iLinha + 1
                    End If
                End If
                .LeProximo()
            Loop
        End With

        ' Still at row 1 means no sheet qualified, so a placeholder is written in the name column.
        If iLinha = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
        End If
        grCot.Enabled = True

' Both the normal path and the error handler end here, so the pointer is always reset to the first
' cell and the default cursor is restored.
ExitSub:
        grCot.Row = 1
        grCot.Col = 0
        oCalc = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
err_:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Folhas")
        Resume ExitSub
    End Sub

End Class
