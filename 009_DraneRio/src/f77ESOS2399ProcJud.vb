' Shows the judicial process entries of one worker's record in a grid, read through an
' o77EsoS2399RemPJud reader. Callers set the write-only CR_ properties before the form loads,
' because Form_Load uses them for the status bar and sMostraGrid passes them to the reader as its
' keys. Form_Load points the reader at the session's database connection, builds the three-column
' header and calls sMostraGrid. sMostraGrid opens the reader's result set and writes one grid row
' per record until Retorno becomes nonzero. The toolbar's "SAI" button closes the form.
Option Explicit On
Partial Friend Class f77ESOS2399ProcJud
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Shared reader: Form_Load gives it the connection, and sMostraGrid later sets its keys and
	''' walks its records.
	''' </summary>
	Private oEsoS2399RemPJ As New o77EsoS2399RemPJud
	
	Private lsUsrPrivInd As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mNroFilial As Short
	''' <summary>
	''' Held as Object and passed unchanged to the reader's DataGeracao.
	''' </summary>
	Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mchvIdentificacao As String = ""

    Public WriteOnly Property CR_DataGeracao As Object
        Set(value As Object)
            mDataGeracao = value
        End Set
    End Property

    Public WriteOnly Property CR_HoraGeracao As String
        Set(value As String)
            mHoraGeracao = value
        End Set
    End Property

    Public WriteOnly Property CR_chvIdentificacao As String
        Set(value As String)
            mchvIdentificacao = value
        End Set
    End Property

    Public WriteOnly Property CR_CodEmpresa As String
        Set(value As String)
            mCodEmpresa = value
        End Set
    End Property

    Public WriteOnly Property CR_NomeTrabalhador As String
        Set(value As String)
            mNomeTrabalhador = value
        End Set
    End Property

    Public WriteOnly Property CR_NroFilial As Short
        Set(value As Short)
            mNroFilial = value
        End Set
    End Property

    Public WriteOnly Property CR_Competencia As Integer
        Set(value As Integer)
            mCompetencia = value
        End Set
    End Property

    Public WriteOnly Property CR_NroMatricula As String
        Set(value As String)
            mNroMatricula = value
        End Set
    End Property

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1

        Select Case Button.Key
            Case "SAI"
                Me.Close()

        End Select


L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' The error is shown, then Resume L0 resets the mouse pointer and leaves.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        With oEsoS2399RemPJ
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        lsUsrPrivInd = ""

        CR77LibView.CR_s76CenterForm(Me)
        stBar_Panel1.Text = "Matrícula: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador

        With grCot
            .Cols = 3
            ' Row count comes from the grid's height, e.g. a height of 2300 gives 10 rows, with
            ' row 0 as the header.
            .Rows = .Height / 230
            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(0) = 3000
            .ColWidth(1) = 3150
            .ColWidth(2) = 2000
            .Row = 0
            .Col = 0
            .Text = "Tp.Processo"
            .Col = 1
            .Text = "Nr.Processo"
            .Col = 2
            .Text = "Cód.Ind.Suspensão"
        End With
        Call sMostraGrid()

    End Sub

    Private Sub sMostraGrid()
        On Error GoTo L0

        Dim lsErr As Short
        Dim liAux As Short
        Dim liAuxLim As Short

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        With grCot
            ' Cutting to 1 row drops data rows left from earlier loads before resizing from
            ' height, e.g. a height of 2350 gives 10 rows.
            .Rows = 1
            .Rows = .Height / 235
        End With

        With oEsoS2399RemPJ
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mchvIdentificacao
            .TotalSet = True
            .MontaSet()
        End With

        liAux = 1
        ' Index of the last row the grid has now; rows are filled from 1, below the header.
        liAuxLim = grCot.Rows - 1
        With oEsoS2399RemPJ
            ' Retorno 0 means a record is current; LeProximo moves to the next one and updates
            ' Retorno.
            Do While .Retorno = 0
                grCot.Row = liAux
                grCot.Col = 0
                grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' Type 1 gets the IRRF label; any other value gets the social security
                ' contribution label.
                If .ProcJudTpTrib = 1 Then
                    grCot.Text = CType(.ProcJudTpTrib, String) & "-IRRF"
                Else
                    grCot.Text = CType(.ProcJudTpTrib, String) & "-Contr.Previdência Social"
                End If
                grCot.Col = 1
                grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ProcJudNrProcJud
                grCot.Col = 2
                grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ProcJudCodSusp
                liAux = liAux + 1
                ' Grows the grid one row at a time, e.g. with rows 0 to 9, writing row 9 makes
                ' liAux 10, so Rows becomes 11.
                If liAux > liAuxLim Then
                    liAuxLim = liAux
                    grCot.Rows = liAuxLim + 1
                End If
                .LeProximo()
            Loop
        End With

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L0:
        lsErr = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaOutrosVínculos")
        ' A result of 5 resumes at the statement after the one that failed; any other result
        ' resets the pointer and ends the load.
        If lsErr = 5 Then
            Resume Next
        Else
            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub
End Class
