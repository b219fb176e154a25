' Shows one worker's dependents in a read-only grid, taking its filter keys from a caller that
' must set the write-only properties before the form loads. Form_Load connects the data object to
' the shared database settings, builds the eleven grid headers and then calls sMostraGrid.
' sMostraGrid passes the keys to the data object, opens its result set with MontaSet and copies
' one record per grid row, calling LeProximo until Retorno is no longer zero. The toolbar's only
' handled button closes the form.
Imports VBLibrary

Friend Class f77ESOS2100CadInicialVincDep
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' A single instance lives for the whole form: Form_Load gives it the connection, and
    ''' sMostraGrid gives it the keys and reads records from it.
    ''' </summary>
    Private oEsoS2100Dep As o77ESOCadTrabDEP = New o77ESOCadTrabDEP

    Dim lsUsrPrivInd As String = ""

    Dim mchvIdentificacao As String = ""
    Dim mCodEmpresa As String = ""
    Dim mNroFilial As Short
    Dim mDataGeracao As String

    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As Integer
    ''' <summary>
    ''' These setters only store values. Form_Load reads them at once, through the status bar and
    ''' sMostraGrid, so the caller must assign them all before the form is loaded or shown.
    ''' </summary>
    WriteOnly Property CR_DataGeracao() As String
        Set(ByVal Value As String)
            mDataGeracao = Value
        End Set
    End Property
    WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property
    WriteOnly Property CR_chvIdentificacao() As String
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property
    WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal Value As String)
            mNomeTrabalhador = Value
        End Set
    End Property
    WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    WriteOnly Property CR_NroMatricula() As Integer
        Set(ByVal Value As Integer)
            mNroMatricula = Value
        End Set
    End Property
    ''' <summary>
    ''' Only the "SAI" key is acted on; any other button falls through to the cursor reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1
        Select Case button.Key
            Case "SAI"
                Me.Close()
        End Select
L0:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' Any error is reported through the shared error display and then resumed at L0, so the
        ' cursor is always put back to the default.
        Dim giRet As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        'MostraToolbar
        CRTBAR1.CR_SetBarra("0000000")
        With oEsoS2100Dep
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        lsUsrPrivInd = ""
        CR77LibView.CR_s76CenterForm(Me)
        stBar_Panel1.Text = CStr(mNroMatricula)
        stBar_Panel2.Text = mNomeTrabalhador

        grCot.Cols = 11
        ' Sizes the visible row count from the control height, for example a height of 2300 gives
        ' 10 rows. sMostraGrid recomputes it with 235 as the divisor.
        grCot.Rows = CInt(grCot.Height / 230)
        grCot.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

        grCot.ColWidth(0) = 600
        grCot.ColWidth(1) = 600
        grCot.ColWidth(2) = 2650
        grCot.ColWidth(3) = 1200
        grCot.ColWidth(4) = 1300
        grCot.ColWidth(5) = 1000
        grCot.ColWidth(6) = 1000
        grCot.ColWidth(7) = 1000
        ' A width of zero hides column 8 on screen, although sMostraGrid still writes a value into
        ' it for each record.
        grCot.ColWidth(8) = 0
        grCot.ColWidth(9) = 1000
        grCot.ColWidth(10) = 1000

        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Nro."
        grCot.Col = 1
        grCot.Text = "Tipo"
        grCot.Col = 2
        grCot.Text = "Nome"
        grCot.Col = 3
        grCot.Text = "Dt.Nascto."
        grCot.Col = 4
        grCot.Text = "CPF"
        grCot.Col = 5
        grCot.Text = "Dep.IRRF"
        grCot.Col = 6
        grCot.Text = "Dep.SF"
        grCot.Col = 7
        grCot.Text = "Dep.RPPS"
        grCot.Col = 8
        grCot.Text = "Dep.Plan."
        grCot.Col = 9
        grCot.Text = "Dep.Incap."
        grCot.Col = 10
        grCot.Text = "Tipo Dep."

        ' sMostraGrid needs the connection set above, so it must be called after the With block
        ' that fills BDConexao and BDClasse.
        Call sMostraGrid() 'aqui pq estavam problemas na inicialização

    End Sub
    Private Sub sMostraGrid()
        On Error GoTo L0

        Dim siLinhaFixa As Short
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        With grCot
            ' Shrinking to the header row first discards rows left from an earlier fill before the
            ' grid is re-expanded to its height-based size.
            .Rows = 1
            .Rows = CInt(.Height / 235)
        End With

        With oEsoS2100Dep
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            ' The keys and TotalSet must be assigned before MontaSet, because MontaSet builds the
            ' result set from them. A Retorno of zero afterwards means a current record is
            ' available.
            .TotalSet = True

            .MontaSet()
        End With
        siLinhaFixa = 1
        Dim siLinhaFinal As Short = grCot.Rows - 1
        With oEsoS2100Dep

            ' Each pass writes the current record into row siLinhaFixa, starting at 1 under the
            ' header row. If the set is empty the loop never runs and the grid stays blank.
            Do While .Retorno = 0
                grCot.Row = siLinhaFixa
                grCot.Col = 0
                grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = CStr(.NroDependente)
                grCot.Col = 1
                grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .tpDep
                grCot.Col = 2
                grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .nomeDep
                grCot.Col = 3
                grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = VB6Methods.Format6(.dtNascto, "dd/mm/yyyy", 0, 0)
                grCot.Col = 4
                grCot.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .cpfDep
                grCot.Col = 5
                grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .depIRRF
                grCot.Col = 6
                grCot.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .depSF
                grCot.Col = 7
                grCot.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .depRPPS
                grCot.Col = 8
                grCot.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .depPlan
                grCot.Col = 9
                grCot.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .incTrab
                grCot.Col = 10
                grCot.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .tpDep
                siLinhaFixa = siLinhaFixa + 1
                ' Grows the grid one row at a time once the preset rows are used up. With 10 rows,
                ' siLinhaFinal is 9: after row 9 is written, siLinhaFixa becomes 10, so Rows
                ' becomes 11 and row 10 is ready for the next record.
                If siLinhaFixa > siLinhaFinal Then
                    siLinhaFinal = siLinhaFixa
                    grCot.Rows = siLinhaFinal + 1
                End If
                ' LeProximo advances the data object and updates Retorno, which ends the loop when
                ' it becomes non-zero.
                Call .LeProximo()
            Loop

        End With
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L0:
        ' When the handler returns vbRetryCancel, execution resumes after the failing statement,
        ' which can carry on filling rows. Any other result exits with the rows written so far and
        ' the default cursor restored.
        Dim giRet As Short = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaDependentes")
        If giRet = vbRetryCancel Then
            Resume Next
        End If
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault


    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub
End Class
