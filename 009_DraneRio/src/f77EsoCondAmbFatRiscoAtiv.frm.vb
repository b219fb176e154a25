' Shows the activity description recorded for one workplace environment of a worker. Callers set
' the write-only CR_ properties before the form loads. On load, the form gives the data object the
' connection from HSIS and puts the registration number, worker name and environment code in the
' status bar. It then queries by generation date and time, company, branch, identification key and
' environment, and writes the description into a text box. The toolbar's only handled action
' closes the form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Friend Class f77EsoCondAmbFatRiscoAtiv
	Inherits VBLibrary.VB6Form
	
	
	''' <summary>
	''' Data object that holds the connection, the filter keys and the current record of the query.
	''' </summary>
	Dim oEsoCnAmTrAtiv As New o77EsoCnAmTrAtiv


    Dim lsUsrPrivInd As String = ""
	
	Private mchvIdentificacao As String = ""
	
	Private mCodEmpresa As String = ""
	
	Private mNroFilial As Short
	
	Private mDataGeracao As String
	
	Private mHoraGeracao As String = ""
	
	Private mNomeTrabalhador As String = ""
	
	Private mNroMatricula As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public WriteOnly Property CR_CodAmbiente() As String
        Set(ByVal Value As String)
            Me.mCodAmbiente = Value
        End Set
    End Property
    Private mCodAmbiente As String = ""

    Public WriteOnly Property CR_DataGeracao() As String
		Set(ByVal Value As String)
			Me.mDataGeracao = Value
		End Set
	End Property


    Public WriteOnly Property CR_HoraGeracao() As String
		Set(ByVal Value As String)
			Me.mHoraGeracao = Value
		End Set
	End Property


    Public WriteOnly Property CR_chvIdentificacao() As String
		Set(ByVal Value As String)
			Me.mchvIdentificacao = Value
		End Set
	End Property


    Public WriteOnly Property CR_CodEmpresa() As String
      Set(ByVal Value As String)
         Me.mCodEmpresa = Value
      End Set
   End Property

   Public WriteOnly Property CR_NomeTrabalhador() As String
      Set(ByVal Value As String)
         Me.mNomeTrabalhador = Value
      End Set
   End Property

   Public WriteOnly Property CR_NroFilial() As Short
      Set(ByVal Value As Short)
      Me.mNroFilial = Value
      End Set
    End Property

   Public WriteOnly Property CR_NroMatricula() As Integer
      Set(ByVal Value As Integer)
      Me.mNroMatricula = Value
      End Set
    End Property

   ''' <summary>
   ''' Only the "SAI" key does anything. Errors are shown through CR_ExibeErros, then control
   ''' resumes at Sair to restore the pointer.
   ''' </summary>
   Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErros
        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
        End Select
Sair:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErros:
        Call CR77Lib.oErr.CR_ExibeErros((Err.Number), (Err.Description), vbCritical, "Operação", 0)
        Resume Sair
    End Sub

    ''' <summary>
    ''' The CR_ properties must already be set here, because the status bar and the query read them
    ''' during load.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")
        With oEsoCnAmTrAtiv
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        lsUsrPrivInd = ""

        CR_s76CenterForm(Me)

        stBar_Panel1.Text = "Matrícula: " & CStr(mNroMatricula)
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = "Cód.Ambiente: " & mCodAmbiente

        Call smostraAtividades()
    End Sub

    ''' <summary>
    ''' Sets the filter keys, calls MontaSet, then reads records with LeProximo while Retorno is 0.
    ''' Registration number and worker name are display-only and play no part in the filter.
    ''' </summary>
    Private Sub smostraAtividades()
        Dim lsErr As Short
        Dim s77ESOCondAmbFatRiscoAtividade As String = ""
        On Error GoTo TrataErros
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        With oEsoCnAmTrAtiv
        .DataGeracao = mDataGeracao
        .HoraGeracao = mHoraGeracao
        .CodEmpresa = mCodEmpresa
        .NroFilial = mNroFilial
        .chvIdentificacao = mchvIdentificacao
        .CodAmbiente = mCodAmbiente
        .TotalSet = True
        .MontaSet()
        End With

        With oEsoCnAmTrAtiv
            s77ESOCondAmbFatRiscoAtividade = ""

            Do While .Retorno = 0

                ' Each pass replaces the string rather than appending to it. The text box
                ' therefore shows the four parts of the last record read, or stays empty when
                ' MontaSet returns no record.
                s77ESOCondAmbFatRiscoAtividade = .dscAtivDes & .dscAtivDes1 & .dscAtivDes2 & .dscAtivDes3

                .LeProximo()
            Loop

            Me.txAtivDesemp.Text = s77ESOCondAmbFatRiscoAtividade

        End With

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErros:
        lsErr = CR77Lib.oErr.CR_TrataErros((Err.Number), (ErrorToString), 0, "CarregaAtividades")
        ' A result of 5 resumes after the failing statement. Any other result restores the pointer
        ' and leaves the sub.
        If lsErr = 5 Then
            Resume Next
        End If
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
End Class
