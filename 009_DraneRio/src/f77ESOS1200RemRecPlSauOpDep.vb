' Shows, read-only, one worker's dependent rows for a single receipt in a grid, read through a
' data object. The caller sets the CR_ properties before the form loads, because Form_Load and
' sMostraGrid read those fields only once. Form_Load gives the data object the session's
' connection and fills the status bar, the inscription-type lookup and the grid headers. It then
' calls sMostraGrid, which passes the stored values to the data object as filters and writes one
' grid row per record until Retorno is no longer 0.
Option Explicit On

Friend Class f77ESOS1200RemRecPlSauOpDep
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Data source for the grid: Form_Load gives it the connection and class, and sMostraGrid sets
    ''' its filters and walks its records.
    ''' </summary>
    Private oEsoS1200RemRecPlSauOpDep As New o77EsoS1200RemRecPlSauOpDep

    Private lsUsrPrivInd As String = ""

    ''' <summary>
    ''' Values come only from the CR_ setters; if one is never set, a string stays empty, while
    ''' mDataGeracao has no initial value.
    ''' </summary>
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mDataGeracao As String
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mnroRecibo As String = ""
    Private mCPF As String = ""
    Private mCodPessoa As Integer

    ''' <summary>
    ''' Lookup from an inscription type code to its display text, filled in Form_Load and searched
    ''' for each row in sMostraGrid.
    ''' </summary>
    Private vtESTipoInscricao() As TD_ESTipoInscricao

    Private mCnpjOperadora As String = ""

    Public WriteOnly Property CR_DataGeracao() As String
        Set(ByVal value As String)
            mDataGeracao = value
        End Set
    End Property

    Public WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal value As String)
            mHoraGeracao = value
        End Set
    End Property

    Public WriteOnly Property CR_CPF() As String
        Set(ByVal value As String)
            mCPF = value
        End Set
    End Property

    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal value As String)
            mCodEmpresa = value
        End Set
    End Property

    Public WriteOnly Property CR_CnpjOperadora() As String
        Set(ByVal value As String)
            mCnpjOperadora = value
        End Set
    End Property

    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal value As String)
            mNomeTrabalhador = value
        End Set
    End Property

    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal value As Short)
            mNroFilial = value
        End Set
    End Property

    Public WriteOnly Property CR_Competencia() As Integer
        Set(ByVal value As Integer)
            mCompetencia = value
        End Set
    End Property

    Public WriteOnly Property CR_NroRecibo() As String
        Set(ByVal value As String)
            mnroRecibo = value
        End Set
    End Property

    Public WriteOnly Property CR_CodPessoa() As Integer
        Set(ByVal value As Integer)
            mCodPessoa = value
        End Set
    End Property

    Public WriteOnly Property CR_NroMatricula() As String
        Set(ByVal value As String)
            mNroMatricula = value
        End Set
    End Property

    ''' <summary>
    ''' Only the key "SAI" does anything (it closes the form); any other key just resets the mouse
    ''' pointer. An error is shown through CR_ExibeErros, and then the pointer is reset the same
    ''' way.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Presenta_Erro

        Select Case button.Key
            Case Is = "SAI"
                Me.Close()
                Exit Sub
        End Select
Presenta_Sai:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Presenta_Erro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, _
                                   16, "Operação", 0)
        Resume Presenta_Sai
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon
        Me.CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        Me.CRTBAR1.CR_SetBarra("0000000")

        With Me.oEsoS1200RemRecPlSauOpDep
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        lsUsrPrivInd = ""

        CR77LibView.CR_s76CenterForm(Me)

        Me.stBar_Panel1.Text = "CPF: " & mCPF
        Me.stBar_Panel2.Text = "Matr.: " & mNroMatricula
        Me.stBar_Panel3.Text = mNomeTrabalhador
        Me.stBar_Panel4.Text = mnroRecibo

        ' ReDim(10) gives slots 0 to 10 and only 1 to 4 are filled, yet the search in sMostraGrid
        ' runs over 1 to 10, so slots 5 to 10 are compared with their default values.
        ReDim vtESTipoInscricao(10)
        vtESTipoInscricao(1).CodTipo = 1
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"
        vtESTipoInscricao(2).CodTipo = 2
        vtESTipoInscricao(2).DenTipo = "2-CPF"
        vtESTipoInscricao(3).CodTipo = 3
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"
        vtESTipoInscricao(4).CodTipo = 4
        vtESTipoInscricao(4).DenTipo = "4-CNO"


        Me.grCot.Cols = 10
        ' The row count follows the grid height: a height of 2300 gives 2300 / 230 = 10 rows, with
        ' row 0 holding the headers set below.
        Me.grCot.Rows = Me.grCot.Height / 230
        Me.grCot.set_FixedAlignment(0, 5)
        Me.grCot.set_FixedAlignment(1, 5)
        Me.grCot.set_FixedAlignment(2, 5)
        Me.grCot.set_FixedAlignment(3, 5)
        Me.grCot.set_FixedAlignment(4, 5)
        Me.grCot.set_FixedAlignment(5, 5)
        Me.grCot.set_FixedAlignment(6, 5)
        Me.grCot.set_FixedAlignment(7, 5)
        Me.grCot.set_FixedAlignment(8, 5)
        Me.grCot.set_FixedAlignment(9, 5)
        Me.grCot.set_ColWidth(0, 900)
        Me.grCot.set_ColWidth(1, 1600)
        Me.grCot.set_ColWidth(2, 1700)
        Me.grCot.set_ColWidth(3, 1600)
        Me.grCot.set_ColWidth(4, 900)
        Me.grCot.set_ColWidth(5, 1500)
        Me.grCot.set_ColWidth(6, 1300)
        Me.grCot.set_ColWidth(7, 3500)
        Me.grCot.set_ColWidth(8, 1300)
        Me.grCot.set_ColWidth(9, 1150)
        Me.grCot.Row = 0
        Me.grCot.Col = 0
        Me.grCot.Text = "Tp.Estab."
        Me.grCot.Col = 1
        Me.grCot.Text = "Nro. Inscr. Estab."
        Me.grCot.Col = 2
        Me.grCot.Text = "Cód. Lotação"
        Me.grCot.Col = 3
        Me.grCot.Text = "CNPJ Operadora"
        Me.grCot.Col = 4
        Me.grCot.Text = "Nro.Seq."
        Me.grCot.Col = 5
        Me.grCot.Text = "CPF Dependente"
        Me.grCot.Col = 6
        Me.grCot.Text = "Data Nascimento"
        Me.grCot.Col = 7
        Me.grCot.Text = "Nome Dependente"
        Me.grCot.Col = 8
        Me.grCot.Text = "Valor Depend."
        Me.grCot.Col = 9
        Me.grCot.Text = "Tipo Depend."

        Call sMostraGrid()
    End Sub


    ''' <summary>
    ''' Reloads the grid from scratch. It passes the form's fields to the data object, calls
    ''' MontaSet, then writes one row per record and calls LeProximo until Retorno is no longer 0.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo Trata_Erro

        Dim liContTipo As Short
        Dim I As Short
        Dim Row As Short

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        With Me.grCot
            ' Cutting to 1 row first throws away the rows of any earlier load but keeps the header
            ' row. The grid is then regrown to its height divided by 235.
            .Rows = 1
            .Rows = .Height / 235
        End With
        With oEsoS1200RemRecPlSauOpDep
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            .CodPessoa = mCodPessoa
            .ideRecPgto = mnroRecibo
            .cnpjOper = mCnpjOperadora
            ' The loop below shows records only if MontaSet leaves Retorno at 0; any other value
            ' leaves the grid empty below the header.
            .TotalSet = True
            .MontaSet()
        End With

        I = 1
        Row = Me.grCot.Rows - 1
        With Me.oEsoS1200RemRecPlSauOpDep
            While .Retorno = 0
                Me.grCot.Row = I
                Me.grCot.Col = 0
                Me.grCot.set_ColAlignment(0, 5)
                ' Stops at the first slot whose CodTipo matches. With no match the cell keeps the
                ' blank text left by the earlier row reset.
                For liContTipo = 1 To 10
                    If .ideEstabLotTpInsc = Me.vtESTipoInscricao(liContTipo).CodTipo Then
                        Me.grCot.Text = Me.vtESTipoInscricao(liContTipo).DenTipo
                        Exit For
                    End If
                Next liContTipo
                ' Columns 0 to 2 are marked for merging, so repeated establishment values on
                ' adjacent rows can show as one cell; columns 3 to 9 are not.
                Me.grCot.set_MergeCol(0, True)

                Me.grCot.Col = 1
                Me.grCot.set_ColAlignment(1, 5)
                Me.grCot.Text = .ideEstabLotNrInsc
                Me.grCot.set_MergeCol(1, True)

                Me.grCot.Col = 2
                Me.grCot.set_ColAlignment(2, 5)
                Me.grCot.Text = .ideEstabLotCodLotacao
                Me.grCot.set_MergeCol(2, True)

                Me.grCot.Col = 3
                Me.grCot.set_ColAlignment(3, 5)
                Me.grCot.Text = .cnpjOper

                Me.grCot.Col = 4
                Me.grCot.set_ColAlignment(4, 5)
                Me.grCot.Text = CStr(.NroSeq)

                Me.grCot.Col = 5
                Me.grCot.set_ColAlignment(5, 5)
                Me.grCot.Text = .cpfDep

                Me.grCot.Col = 6
                Me.grCot.set_ColAlignment(6, 5)
                ' Birth date shown day/month/year; value shown with thousands separators and two
                ' decimals, right-aligned.
                Me.grCot.Text = VBLibrary.VB6Methods.Format6(.dtNasctoDep, "dd/mm/yyyy", 0, 0)

                Me.grCot.Col = 7
                Me.grCot.set_ColAlignment(7, 2)
                Me.grCot.Text = .nmDep

                Me.grCot.Col = 8
                Me.grCot.set_ColAlignment(8, 7)
                Me.grCot.Text = VBLibrary.VB6Methods.Format6(.vlrPgDep, "#,##0.00", 0, 0)

                Me.grCot.Col = 9
                Me.grCot.set_ColAlignment(9, 5)
                Me.grCot.Text = .tpDep

                I = I + 1
                If I > Row Then
                    Row = I
                    Me.grCot.Rows = Row + 1
                End If
                .LeProximo()
            End While
        End With

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        ' liContTipo is reused to hold the handler's answer: 5 resumes at the statement after the
        ' failure, and any other answer resets the pointer and leaves the grid partly filled.
        liContTipo = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaPlSaudeDepDemonstrativos")
        If liContTipo = 5 Then
            Resume Next
        End If
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Cancel is never set, so closing is never blocked.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    ''' <summary>
    ''' A click selects the whole row, from column 0 through the last column.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next

        With Me.grCot
            .Col = 0
            .ColSel = .Cols - 1
        End With
    End Sub

End Class
