' Shows a read-only grid of records, each with a code, a laterality and a name, for one key set
' passed in through write-only properties before the form is shown. Form_Load connects the shared
' data object to the session database, builds a three-column header and calls sMostraGrid.
' sMostraGrid copies the stored keys into the data object, runs MontaSet, then writes one grid row
' per record and calls LeProximo until Retorno is nonzero. The toolbar's only action closes the
' form.
Option Strict Off
Option Explicit On
Friend Class f77ESOSAfastLegaisParteAting
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Shared by Form_Load, which sets its connection, and sMostraGrid, which sets its filters and
	''' walks its records.
	''' </summary>
	Dim oEsoPAting As New o77EsoAcidTrabPAting
	Dim lsUsrPrivInd As String = ""
	Dim mchvIdentificacao As String = ""
	Dim mCodEmpresa As String = ""
	Dim mNroFilial As Short
	Dim mDataGeracao As String
	Dim mHoraGeracao As String = ""
	Dim mNomeTrabalhador As String = ""
	Dim mNroMatricula As Integer
    Dim mDtOcorrencia As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Set these CR_ properties before the form loads, because Form_Load reads them through
    ''' sMostraGrid, and later values are not used unless the grid is reloaded.
    ''' </summary>
    WriteOnly Property CR_DtOcorrencia() As String
        Set(ByVal Value As String)
            mDtOcorrencia = Value
        End Set
    End Property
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
    ''' Only the "SAI" key acts, closing the form, and other keys are ignored. Any error is shown
    ''' through CR_ExibeErros, then L0 restores the default pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1
        Select Case button.Key
            Case "SAI"
                Me.Close()
            Case Else
        End Select

L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Dim i As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon
        Me.CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        Me.CRTBAR1.CR_SetBarra("0000000")

        With oEsoPAting
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        lsUsrPrivInd = ""
        CR77LibView.CR_s76CenterForm(Me)

        ' Option Strict Off lets the integer matricula number convert implicitly to the panel
        ' text.
        Me.stBar_Panel1.Text = mNroMatricula
        Me.stBar_Panel2.Text = mNomeTrabalhador

        Me.grCot.Cols = 3
        ' The row count is based on grid height, so a height of 2300 gives 10 rows, with row 0 as
        ' the header. sMostraGrid sizes the rows again using 235.
        Me.grCot.Rows = Me.grCot.Height / 230

        Me.grCot.set_FixedAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)

        Me.grCot.set_ColWidth(0, 1000)
        Me.grCot.set_ColWidth(1, 1400)
        Me.grCot.set_ColWidth(2, 10000)

        Me.grCot.Row = 0
        Me.grCot.Col = 0
        Me.grCot.Text = "Código"

        Me.grCot.Col = 1
        Me.grCot.Text = "Lateralidade"

        Me.grCot.Col = 2
        Me.grCot.Text = "Nome Parte Atingida"

        Call sMostraGrid()

    End Sub

    Private Sub sMostraGrid()

        Dim viRetorno As Short
        Dim viRegistro, viConta As Short
        Dim sTextoLateralidade As String = ""

        On Error GoTo L0
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        With Me.grCot
            ' Dropping to one row clears old data rows but keeps the header. The grid then grows
            ' back to fill its height, so 2350 gives 10 rows.
            .Rows = 1
            .Rows = .Height / 235
        End With

        With oEsoPAting
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .DtOcorrencia = mDtOcorrencia
            ' MontaSet runs the query with the filters above. The loop below treats Retorno = 0 as
            ' meaning a current record is available.
            .TotalSet = True
            .MontaSet()

        End With
        viRegistro = 1
        ' viConta is the last row index that can be written. For example, with Rows = 10, viConta
        ' is 9. After row 9 is filled, viRegistro becomes 10, which exceeds 9, so Rows becomes 11.
        viConta = Me.grCot.Rows - 1

        With oEsoPAting

            While .Retorno = 0

                Me.grCot.Row = viRegistro
                Me.grCot.Col = 0
                Me.grCot.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .codParteAtingida

                Me.grCot.Col = 1
                Me.grCot.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)

                ' Laterality codes 0 to 3 map to labelled text such as "2-Direita".
                Select Case .lateralidade
                    Case 0
                        sTextoLateralidade = "0-Não Aplicável"
                    Case 1
                        sTextoLateralidade = "1-Esquerda"
                    Case 2
                        sTextoLateralidade = "2-Direita"
                    Case 3
                        sTextoLateralidade = "3-Ambas"
                End Select


                Me.grCot.Text = sTextoLateralidade

                Me.grCot.Col = 2
                Me.grCot.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                Me.grCot.Text = .nomeParteAtingida

                viRegistro = viRegistro + 1
                If viRegistro > viConta Then
                    viConta = viRegistro
                    Me.grCot.Rows = viConta + 1
                End If

                ' Advances to the next record and updates Retorno. Without it, the loop would
                ' never end.
                .LeProximo()
            End While

        End With

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L0:
        ' Only a CR_TrataErros result of 5 resumes at the statement after the error. Every other
        ' result restores the pointer and leaves the grid as filled so far.
        viRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaPartesAtingidas")
        Select Case viRetorno
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
                Resume Next
        End Select
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub
End Class
