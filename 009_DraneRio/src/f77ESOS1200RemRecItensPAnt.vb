' A form that shows, for one worker's record, one grid row per item returned by the
' o77EsoS1200RemRecItPAnt object, plus two summary fields taken from the first item. The caller
' must set the CR_ properties before the form loads, because Form_Load fills the status bar from
' them at once and then calls sMostraGrid. sMostraGrid passes those values to the data object and
' calls MontaSet. It then walks the items by reading the current fields and calling LeProximo
' until Retorno is non-zero. The toolbar only closes the form, and clicking a filled row selects
' that whole row.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class f77ESOS1200RemRecItensPAnt
	Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Data source for the grid; its connection and class are copied from CR77LibLogin.HSIS in
    ''' Form_Load, before any query runs.
    ''' </summary>
    Private oEsoS1200RemRecItPAnt As New o77EsoS1200RemRecItPAnt
    Private lsUsrPrivInd As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    ''' <summary>
    ''' Kept as Object and passed unchanged to the data object's DataGeracao, so whatever the caller
    ''' sets reaches the query filter as is.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mnroRecibo As String = ""
    Private mCPF As String = ""
    Private mCodPessoa As Integer
    ''' <summary>
    ''' Lookup of establishment inscription types used to label grid column 1; sized and filled in
    ''' Form_Load.
    ''' </summary>
    Private vtESTipoInscricao() As TD_ESTipoInscricao
    Private mTipoAcordo As String = ""
    Private mDataAcordo As Object
    Private mChavePeriodo As String = ""

    ''' <summary>
    ''' The CR_ properties are write-only. Each value must be assigned before the form is shown,
    ''' since Form_Load reads the fields immediately and runs the query; a value set later has no
    ''' effect on what is displayed.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As Object
        Set(ByVal value As Object)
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

    Public WriteOnly Property CR_TipoAcordo() As String
        Set(ByVal value As String)
            mTipoAcordo = value
        End Set
    End Property

    Public WriteOnly Property CR_ChavePeriodo() As String
        Set(ByVal value As String)
            mChavePeriodo = value
        End Set
    End Property

    Public WriteOnly Property CR_DataAcordo() As Object
        Set(ByVal value As Object)
            mDataAcordo = value
        End Set
    End Property

    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal value As String)
            mNomeTrabalhador = value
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
        Set(ByVal Value As String)
            mNroMatricula = Value
        End Set
    End Property

    ''' <summary>
    ''' Toolbar handler: only the "SAI" key does anything, closing the form; any error is shown
    ''' through CR_ExibeErros and the pointer is then reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro
Select Case Button.Key
Case "SAI"
  Me.Close()
End Select

TrataSaida:
  Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
  Exit Sub

TrataErro:
  Dim KeyAscii As Short = CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Operação", 0)
  Resume TrataSaida
    End Sub

	''' <summary>
	''' Order matters here: the connection must be on the data object and the grid columns laid out
	''' before sMostraGrid fills rows and reveals hidden columns.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		Me.Icon = CR77LibView.FMDI.Icon
		Call CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
		Call CRTBAR1.CR_SetBarra("0000000")

        ' Without these two assignments MontaSet in sMostraGrid would have no database connection
        ' to query.
        oEsoS1200RemRecItPAnt.BDConexao = CR77LibLogin.HSIS.BDConexao
        oEsoS1200RemRecItPAnt.BDClasse = CR77LibLogin.HSIS.BDClasse

        lsUsrPrivInd = ""

        Call CR77LibView.CR_s76CenterForm(Me)

        stBar_Panel1.Text = "CPF: " & mCPF
        stBar_Panel2.Text = "Matr.: " & mNroMatricula
        stBar_Panel3.Text = mNomeTrabalhador
        stBar_Panel4.Text = mTipoAcordo
        stBar_Panel5.Text = CStr(mDataAcordo)
        stBar_Panel6.Text = mnroRecibo

        ' ReDim with 10 gives indexes 0 to 10, but only 1 to 4 are filled; the lookup loop in
        ' sMostraGrid scans 1 to 10 and stops at the first match.
        ReDim vtESTipoInscricao(10)
        vtESTipoInscricao(1).CodTipo = CStr(1)
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"
        vtESTipoInscricao(2).CodTipo = CStr(2)
        vtESTipoInscricao(2).DenTipo = "2-CPF"
        vtESTipoInscricao(3).CodTipo = CStr(3)
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"
        vtESTipoInscricao(4).CodTipo = CStr(4)
        vtESTipoInscricao(4).DenTipo = "4-CNO"

        With grCot
            .Cols = 20
            ' Row count follows the grid height, for example a height of 4600 gives 20 rows, row 0
            ' being the header; sMostraGrid recomputes this with a divisor of 235.
            .Rows = CInt(grCot.Height / 230)
            .set_FixedAlignment(0, 5)
            .set_FixedAlignment(1, 5)
            .set_FixedAlignment(2, 5)
            .set_FixedAlignment(3, 5)
            .set_FixedAlignment(4, 5)
            .set_FixedAlignment(5, 5)
            .set_FixedAlignment(6, 5)
            .set_FixedAlignment(7, 5)
            .set_FixedAlignment(8, 5)
            .set_FixedAlignment(9, 5)
            .set_ColWidth(0, 1000)
            .set_ColWidth(1, 1000)
            .set_ColWidth(2, 1700)
            .set_ColWidth(3, 1700)
            .set_ColWidth(4, 1100)
            .set_ColWidth(5, 3000)
            .set_ColWidth(6, 1050)
            .set_ColWidth(7, 1000)
            .set_ColWidth(8, 1100)
            .set_ColWidth(9, 1630)

            .Row = 0
            .Col = 0
            .Text = "Período"
            .Col = 1
            .Text = "Tp.Estab."
            .Col = 2
            .Text = "Nro. Inscr. Estab."
            .Col = 3
            .Text = "Cód. Lotação"
            .Col = 4
            .Text = "Cód.Rubrica"
            .Col = 5
            .Text = "Denominação Rubrica"
            .Col = 6
            .Text = "Quantidade"
            .Col = 7
            .Text = "Fator"
            .Col = 8
            .Text = "Valor Unitário"
            .Col = 9
            .Text = "Valor Rubrica"
            ' Columns 10 to 19 start with zero width, so they stay hidden unless sMostraGrid finds
            ' a non-empty code for that slot.
            With grCot
                .Col = 10
                .set_FixedAlignment(10, 5)
                .set_ColWidth(10, 0)
                .Text = ""
                .Col = 11
                .set_FixedAlignment(11, 5)
                .set_ColWidth(11, 0)
                .Text = ""
                .Col = 12
                .set_FixedAlignment(12, 5)
                .set_ColWidth(12, 0)
                .Text = ""
                .Col = 13
                .set_FixedAlignment(13, 5)
                .set_ColWidth(13, 0)
                .Text = ""
                .Col = 14
                .set_FixedAlignment(14, 5)
                .set_ColWidth(14, 0)
                .Text = ""
                .Col = 15
                .set_FixedAlignment(15, 5)
                .set_ColWidth(15, 0)
                .Text = ""
                .Col = 16
                .set_FixedAlignment(16, 5)
                .set_ColWidth(16, 0)
                .Text = ""
                .Col = 17
                .set_FixedAlignment(17, 5)
                .set_ColWidth(17, 0)
                .Text = ""
                .Col = 18
                .set_FixedAlignment(18, 5)
                .set_ColWidth(18, 0)
                .Text = ""
                .Col = 19
                .set_FixedAlignment(19, 5)
                .set_ColWidth(19, 0)
                .Text = ""
            End With
        End With

        Call sMostraGrid()

    End Sub

    ''' <summary>
    ''' Runs the query and writes one grid row per returned item, growing the grid when items
    ''' outnumber the rows that fit.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo TrataErro

        Dim ln As Short, i As Short
        Dim lnUltLin As Short

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        With grCot
            ' Dropping to one row clears every data row from a previous fill before blank rows are
            ' added back to fit the height.
            .Rows = 1
            .Rows = CInt(.Height / 235)
        End With

        ' Every filter comes from the fields set through the CR_ properties; TotalSet is set
        ' before MontaSet so the query runs with it.
        With oEsoS1200RemRecItPAnt
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            .CodPessoa = mCodPessoa
            .ideChavePeriodo = mChavePeriodo
            .TotalSet = True
            .MontaSet()
        End With

        ' Data starts at row 1 because row 0 holds the headers; lnUltLin is the last existing row
        ' index, for example 19 when Rows is 20.
        ln = 1
        lnUltLin = grCot.Rows - 1

        With oEsoS1200RemRecItPAnt
            ' The two text fields come from the first item only, read before the loop advances; if
            ' no item is returned both are cleared.
            If .Retorno = 0 Then
                ' Maps indSimples 1, 2 or 3 to its label; any other value leaves the field empty.
                txCampo.Item(0).Text = If(.indSimples = 1, "1 - Contribuição Substituída Integralmente", If(.indSimples = 2, "2 - Contribuição não substituída", If(.indSimples = 3, "3 - Contribuição não substituída concomitante com contribuição substituída", "")))
                txCampo.Item(1).Text = CStr(.grauExp)
            Else
                txCampo.Item(0).Text = ""
                txCampo.Item(1).Text = ""
            End If

            ' Retorno 0 means a current item is available; if MontaSet returns none the loop body
            ' never runs and the grid stays blank.
            Do Until .Retorno <> 0
                ' A column is revealed at width 2000 the first time any item has a code in that
                ' slot and stays visible for later items even if their codes are empty.
                If .codConv0 <> "" Then
                    grCot.Row = 0
                    grCot.Col = 10
                    grCot.set_FixedAlignment(10, 5)
                    grCot.set_ColWidth(10, 2000)
                    grCot.Text = "Cód.Convocação A"
                End If
                If .codConv1 <> "" Then
                    grCot.Row = 0
                    grCot.Col = 11
                    grCot.set_FixedAlignment(11, 5)
                    grCot.set_ColWidth(11, 2000)
                    grCot.Text = "Cód.Convocação B"
                End If
                If .codConv2 <> "" Then
                    grCot.Row = 0
                    grCot.Col = 12
                    grCot.set_FixedAlignment(12, 5)
                    grCot.set_ColWidth(12, 2000)
                    grCot.Text = "Cód.Convocação C"
                End If
                If .codConv3 <> "" Then
                    grCot.Row = 0
                    grCot.Col = 13
                    grCot.set_FixedAlignment(13, 5)
                    grCot.set_ColWidth(13, 2000)
                    grCot.Text = "Cód.Convocação D"
                End If
                If .codConv4 <> "" Then
                    grCot.Row = 0
                    grCot.Col = 14
                    grCot.set_FixedAlignment(14, 5)
                    grCot.set_ColWidth(14, 2000)
                    grCot.Text = "Cód.Convocação E"
                End If
                If .codConv5 <> "" Then
                    grCot.Row = 0
                    grCot.Col = 15
                    grCot.set_FixedAlignment(15, 5)
                    grCot.set_ColWidth(15, 2000)
                    grCot.Text = "Cód.Convocação F"
                End If
                If .codConv6 <> "" Then
                    grCot.Row = 0
                    grCot.Col = 16
                    grCot.set_FixedAlignment(16, 5)
                    grCot.set_ColWidth(16, 2000)
                    grCot.Text = "Cód.Convocação G"
                End If
                If .codConv7 <> "" Then
                    grCot.Row = 0
                    grCot.Col = 17
                    grCot.set_FixedAlignment(17, 5)
                    grCot.set_ColWidth(17, 2000)
                    grCot.Text = "Cód.Convocação H"
                End If
                If .codConv8 <> "" Then
                    grCot.Row = 0
                    grCot.Col = 18
                    grCot.set_FixedAlignment(18, 5)
                    grCot.set_ColWidth(18, 2000)
                    grCot.Text = "Cód.Convocação I"
                End If
                If .codConv9 <> "" Then
                    grCot.Row = 0
                    grCot.Col = 19
                    grCot.set_FixedAlignment(19, 5)
                    grCot.set_ColWidth(19, 2000)
                    grCot.Text = "Cód.Convocação J"
                End If
                grCot.Row = ln

                grCot.Col = 0
                grCot.set_ColAlignment(0, 5)
                grCot.Text = .perRef
                ' Columns 0 to 3 are marked mergeable, so equal values in adjacent rows of these
                ' columns can be shown as one cell.
                grCot.set_MergeCol(0, True)

                grCot.Col = 1
                grCot.set_ColAlignment(1, 5)

                ' Compares the numeric inscription type with each table code; for types 1 to 4 the
                ' matching label is written, otherwise the cell keeps whatever text it already
                ' had.
                For i = 1 To 10
                    If .ideEstabLotTpInsc = CDbl(vtESTipoInscricao(i).CodTipo) Then
                        grCot.Text = vtESTipoInscricao(i).DenTipo
                        Exit For
                    End If
                Next i
                grCot.set_MergeCol(1, True)

                grCot.Col = 2
                grCot.set_ColAlignment(2, 5)
                grCot.Text = .ideEstabLotNrInsc
                grCot.set_MergeCol(2, True)

                grCot.Col = 3
                grCot.set_ColAlignment(3, 5)
                grCot.Text = .ideEstabLotCodLotacao
                grCot.set_MergeCol(3, True)

                grCot.Col = 4
                grCot.set_ColAlignment(4, 5)
                grCot.Text = .codRubr

                grCot.Col = 5
                grCot.set_ColAlignment(5, 2)
                ' CShort needs codRubr to be numeric and within Short range; otherwise the error
                ' goes to TrataErro, and if it is ignored execution resumes at the next line,
                ' leaving the cell as it was.
                grCot.Text = CR77Lib.oModObj.CR_fGetRubNome("000", CShort(.codRubr))

                grCot.Col = 6
                grCot.set_ColAlignment(6, 7)
                ' Numbers are shown with two decimals and grouping, for example 1234.5 becomes
                ' 1,234.50, with separators following the regional settings.
                grCot.Text = VBLibrary.VB6Methods.Format6(.qtdRubr, "#,##0.00", 0, 0)

                grCot.Col = 7
                grCot.set_ColAlignment(7, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.fatorRubr, "#,##0.00", 0, 0)

                grCot.Col = 8
                grCot.set_ColAlignment(8, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrUnit, "#,##0.00", 0, 0)

                grCot.Col = 9
                grCot.set_ColAlignment(9, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrRubr, "#,##0.00", 0, 0)

                grCot.Col = 10
                grCot.set_ColAlignment(10, 5)
                grCot.Text = .codConv0

                grCot.Col = 11
                grCot.set_ColAlignment(11, 5)
                grCot.Text = .codConv1

                grCot.Col = 12
                grCot.set_ColAlignment(12, 5)
                grCot.Text = .codConv2

                grCot.Col = 13
                grCot.set_ColAlignment(13, 5)
                grCot.Text = .codConv3

                grCot.Col = 14
                grCot.set_ColAlignment(14, 5)
                grCot.Text = .codConv4

                grCot.Col = 15
                grCot.set_ColAlignment(15, 5)
                grCot.Text = .codConv5

                grCot.Col = 16
                grCot.set_ColAlignment(16, 5)
                grCot.Text = .codConv6

                grCot.Col = 17
                grCot.set_ColAlignment(17, 5)
                grCot.Text = .codConv7

                grCot.Col = 18
                grCot.set_ColAlignment(18, 5)
                grCot.Text = .codConv8

                grCot.Col = 19
                grCot.set_ColAlignment(19, 5)
                grCot.Text = .codConv9

                ln = ln + 1

                ' Keeps one empty row ready for the next item: with 20 rows, writing row 19 makes
                ' ln 20, so Rows becomes 21 and row 20 exists for the following item.
                If ln > lnUltLin Then
                    lnUltLin = ln
                    grCot.Rows = lnUltLin + 1
                End If

                ' Advances to the next item and updates Retorno, which ends the loop when it is
                ' non-zero.
                .LeProximo()

            Loop
        End With

TrataSaida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' The error handler returns a code in i; if it is vbIgnore, execution continues after the
        ' failing statement, otherwise the routine exits through TrataSaida so the hourglass
        ' pointer is always reset.
        i = CR77Lib.oErr.CR_TrataErros(VB.Err.Number, VB.ErrorToString, 0, "CarregaItensDemonstrativos")
        If i = vbIgnore Then
            Resume Next
        End If
        GoTo TrataSaida
    End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    ''' <summary>
    ''' Selects the whole clicked row from column 0 to the last column, but only when its column 1
    ''' is not blank, so filler rows with no item cannot be selected this way.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next

        With grCot
            .Col = 1
            If Trim(.Text) = "" Then
                Exit Sub
            End If
        End With

        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1
    End Sub

End Class
