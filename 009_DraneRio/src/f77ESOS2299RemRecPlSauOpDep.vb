' Shows a read-only grid of dependent rows for one payment receipt, loaded through the data object
' oEsoS2299RemRecPlSauOpDep. The caller sets the write-only CR_ properties before the form loads.
' Form_Load connects the data object to the session database, builds the inscription-type lookup
' and the grid headers, then calls sMostraGrid. sMostraGrid copies the stored filter values into
' the data object, calls MontaSet, and writes one grid row per record, calling LeProximo while
' Retorno stays 0. The toolbar's only action closes the form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Friend Class f77ESOS2299RemRecPlSauOpDep
	Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Shared by Form_Load, which sets its connection, and sMostraGrid, which fills its filters and
    ''' reads through its records.
    ''' </summary>
    Dim oEsoS2299RemRecPlSauOpDep As New o77EsoS2299RemRecPlSauOpDep
	
	Dim lsUsrPrivInd As String = ""
	Dim mCodEmpresa As String = ""
    Dim mCompetencia As Integer
    Dim mNroFilial As Short
    Dim mDataGeracao As Object
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
	Dim mNroMatricula As String = ""
    Dim mnroRecibo As String = ""
    Dim mchvIdentificacao As String = ""
    Dim mCodPessoa As Integer
	
    ''' <summary>
    ''' Lookup from inscription code to display label; only slots 1 to 4 are filled, slot 0 is never
    ''' used and slots 5 to 10 keep default values.
    ''' </summary>
    Private vtESTipoInscricao() As TD_ESTipoInscricao

    Dim mCnpjOperadora As String = ""

    ''' <summary>
    ''' These setters only store values; sMostraGrid copies them into the data object during
    ''' Form_Load, so they must be assigned before the form is loaded.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As Object
        Set(value As Object)
            mDataGeracao = value
        End Set
    End Property

    Public WriteOnly Property CR_HoraGeracao() As String
        Set(value As String)
            mHoraGeracao = value
        End Set
    End Property

    Public WriteOnly Property CR_ChvIdentificacao() As String
        Set(value As String)
            mchvIdentificacao = value
        End Set
    End Property


    Public WriteOnly Property CR_CodEmpresa() As String
		 Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
	End Property

    Public WriteOnly Property CR_CnpjOperadora() As String
        Set(ByVal Value As String)
            mCnpjOperadora = Value
        End Set
    End Property

	
	Public WriteOnly Property CR_NomeTrabalhador() As String
		 Set(ByVal Value As String)
            mNomeTrabalhador = Value
        End Set
	End Property
	
    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public WriteOnly Property CR_Competencia() As Integer
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    Public WriteOnly Property CR_NroRecibo() As String
        Set(ByVal Value As String)
            mnroRecibo = Value
        End Set
    End Property

    Public WriteOnly Property CR_CodPessoa() As Integer
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property
    Public WriteOnly Property CR_NroMatricula() As String
        Set(value As String)
            mNroMatricula = value
        End Set
    End Property

    ''' <summary>
    ''' Only the "SAI" key is handled; any other button does nothing. On error the message is shown
    ''' and the mouse pointer is reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro

        Select Case Button.Key
            Case "SAI" ' Finalizar
                Me.Close()
        End Select

TrataSaida:

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Operação", 0)
        Resume TrataSaida

    End Sub

    ''' <summary>
    ''' The connection and class must be assigned before sMostraGrid runs at the end of this method,
    ''' since that query uses them.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        With oEsoS2299RemRecPlSauOpDep
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        lsUsrPrivInd = ""

        CR77LibView.CR_s76CenterForm(Me)

        ' The status bar shows the registration number, worker name and receipt number passed in
        ' by the caller.
        Me.stBar_Panel1.Text = "Matr.: " & mNroMatricula
        Me.stBar_Panel2.Text = mNomeTrabalhador
        Me.stBar_Panel3.Text = mnroRecibo

        ' ReDim with 10 gives indexes 0 to 10, matching the 1 To 10 scan in sMostraGrid.
        ReDim vtESTipoInscricao(10)

        vtESTipoInscricao(1).CodTipo = 1
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"

        vtESTipoInscricao(2).CodTipo = 2
        vtESTipoInscricao(2).DenTipo = "2-CPF"

        vtESTipoInscricao(3).CodTipo = 3
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"

        vtESTipoInscricao(4).CodTipo = 4
        vtESTipoInscricao(4).DenTipo = "4-CNO"

        With Me.grCot
            .Cols = 10
            ' Row count comes from the control height in twips divided by 230. For example, a
            ' height of 4600 gives 20 rows. sMostraGrid later resizes the grid using 235.
            .Rows = Me.grCot.Height / 230

            .set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)


            .set_ColWidth(0, 900)
            .set_ColWidth(1, 1600)
            .set_ColWidth(2, 1700)
            .set_ColWidth(3, 1600)
            .set_ColWidth(4, 900)
            .set_ColWidth(5, 1500)
            .set_ColWidth(6, 1300)
            .set_ColWidth(7, 3500)
            .set_ColWidth(8, 1300)
            .set_ColWidth(9, 1300)

            ' Row 0 is the header row; data rows start at 1.
            .Row = 0
            .Col = 0
            .Text = "Tp.Estab."


            .Col = 1
            .Text = "Nro. Inscr. Estab."

            .Col = 2
            .Text = "Cód. Lotação"

            .Col = 3
            .Text = "CNPJ Operadora"

            .Col = 4
            .Text = "Nro.Seq."

            .Col = 5
            .Text = "CPF Dependente"

            .Col = 6
            .Text = "Data Nascimento"

            .Col = 7
            .Text = "Nome Dependente"


            .Col = 8
            .Text = "Valor Depend."

            .Col = 9
            .Text = "Tipo Depend."
        End With

        sMostraGrid()

    End Sub

    Private Sub sMostraGrid()

        On Error GoTo TrataErro

        Dim liIndice As Short
        Dim liLin As Short
        Dim liMaxLin As Short

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        With Me.grCot
            ' Setting Rows to 1 first discards all earlier data rows. The grid is then regrown to
            ' fill its visible height, for example 4700 / 235 = 20 rows.
            .Rows = 1
            .Rows = Me.grCot.Height / 235
        End With


        ' All filter values are assigned before MontaSet so that the record set is built from
        ' them.
        With oEsoS2299RemRecPlSauOpDep
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mchvIdentificacao
            .ideRecPgto = mnroRecibo
            .cnpjOper = mCnpjOperadora

            .TotalSet = True
            .MontaSet()

        End With

        liLin = 1
        ' liMaxLin holds the last row index that currently exists. New rows are added only when
        ' writing would pass it.
        liMaxLin = Me.grCot.Rows - 1

        With oEsoS2299RemRecPlSauOpDep
            ' A Retorno of 0 means a current record is available; any other value ends the loop,
            ' including on the first read when nothing is found.
            While .Retorno = 0


                Me.grCot.Row = liLin
                Me.grCot.Col = 0
                Me.grCot.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                ' The first entry whose code matches wins. If no entry matches, the cell stays
                ' empty because the rows were just reset.
                For liIndice = 1 To 10
                    If .ideEstabLotTpInsc = vtESTipoInscricao(liIndice).CodTipo Then
                        Me.grCot.Text = vtESTipoInscricao(liIndice).DenTipo
                        Exit For
                    End If
                Next
                ' MergeCol lets equal adjacent values in columns 0 to 2 show as one cell, if the
                ' grid's MergeCells setting allows it.
                Me.grCot.set_MergeCol(0, True)

                Me.grCot.Col = 1
                Me.grCot.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .ideEstabLotNrInsc
                Me.grCot.set_MergeCol(1, True)

                Me.grCot.Col = 2
                Me.grCot.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .ideEstabLotCodLotacao
                Me.grCot.set_MergeCol(2, True)

                Me.grCot.Col = 3
                Me.grCot.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .cnpjOper

                Me.grCot.Col = 4
                Me.grCot.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .NroSeq

                Me.grCot.Col = 5
                Me.grCot.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .cpfDep

                Me.grCot.Col = 6
                Me.grCot.set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                ' The birth date is shown as day/month/year.
                Me.grCot.Text = VB6Methods.Format6(.dtNasctoDep, "dd/mm/yyyy", 0, 0)


                Me.grCot.Col = 7
                Me.grCot.set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                Me.grCot.Text = .nmDep

                Me.grCot.Col = 8
                Me.grCot.set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                ' The value gets thousands grouping and two decimals, for example 1234.5 becomes
                ' "1,234.50" (the separators depend on locale).
                Me.grCot.Text = VB6Methods.Format6(.vlrPgDep, "#,##0.00", 0, 0)

                Me.grCot.Col = 9
                Me.grCot.set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                Me.grCot.Text = .tpDep

                liLin = liLin + 1

                ' The grid grows one row at a time. With 20 rows (0 to 19), writing row 19 makes
                ' liLin 20, so Rows becomes 21 and row 20 exists for the next record.
                If liLin > liMaxLin Then
                    liMaxLin = liLin
                    Me.grCot.Rows = liMaxLin + 1
                End If

                ' Moving to the next record updates Retorno; without this call the loop would
                ' never end.
                .LeProximo()

            End While
        End With

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' If the handler returns vbIgnore, execution resumes after the failing statement and
        ' continues filling. Otherwise loading stops and the pointer is restored.
        liIndice = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaPlSaudeDepDemonstrativos")
        If liIndice = vbIgnore Then
            Resume Next
        Else
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The unload event is hooked up, but nothing runs in it.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    ''' <summary>
    ''' A click selects the whole row, from column 0 to the last column. Any error while setting the
    ''' selection is ignored.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next

        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1

    End Sub

End Class
