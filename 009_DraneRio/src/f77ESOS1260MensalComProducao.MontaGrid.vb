' Defines part of a form that keeps its own business objects as fields, builds the header layout
' of the GridHeader grid, and clears some of that state when the form unloads. The constructor
' calls InitializeComponents, which creates the designer controls and groups the numbered text
' boxes, option buttons and label into control arrays. sMontaGrid then fixes the grid's row count,
' its 48 columns, their widths, alignments, captions and merge flags. Form_Unload empties the
' event id and drops the company manager reference.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary

Partial Friend Class f77ESOS1260MensalComProducao
	Inherits VBLibrary.VB6Form
  ''' <summary>
  ''' Each field below is created with New when the form is built, so every form instance owns
  ''' separate copies of these objects.
  ''' </summary>
  Dim oEsoS1260 As New o77ESOS1260ComProd
  ''' <summary>
  ''' Starts empty and is set back to empty in Form_Unload.
  ''' </summary>
  Dim midEvento As String = ""
  ''' <summary>
  ''' This is the only Public field, so code outside the form can reach this company manager.
  ''' Form_Unload sets it to Nothing.
  ''' </summary>
  Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
  Dim oFilial As New o76Filial
  Dim oEsoGpsCom As New o77EsoGpsComProducao
  Dim oParFil As New o77ParametroFilialEsocial
  Dim oExclEventos As New o77EsoExclEventos
  Dim lsUsrPrivInd As String = "" 'indicador de usuario privilegiado
  Dim sTipoEmpresa As String = ""
  Dim sNrInEmpresa As String = ""

#Region "Windows Form Designer generated code "
  'Required by the Visual Basic 6.0 Form Designer
  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    ' Base construction runs first. InitializeComponents then builds the controls and the control
    ' arrays that the rest of the form uses.
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponents()
  End Sub
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    ObjectIsInitializing = True
    InitializeComponent()
    txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_001, txCampo_000, txCampo_002, txCampo_003})
    opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
    Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000})
    ObjectIsInitializing = False
  End Sub
  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
    ' The Finally block makes MyBase.Dispose run even if disposing the component list throws.
    Try
      If Disposing Then
        ' components stays Nothing when the designer registered no components, so the call is
        ' guarded.
        If Not components Is Nothing Then
          components.Dispose()
        End If
      End If
    Finally
      MyBase.Dispose(Disposing)
    End Try
  End Sub
#End Region

#Region "Def Objetos e grid"
  ''' <summary>
  ''' Lays out only the header and column settings. It fills no data rows, so it must run before
  ''' rows are filled by column index.
  ''' </summary>
  Sub sMontaGrid()

    With GridHeader

      ' Clears existing cell text first, so calling the method again rewrites the header instead
      ' of stacking on old content.
      .Clear()
      ' The row count comes from the control's height at 230 per row. For example, a height of
      ' 2300 gives 10 rows, so resizing the grid before this call changes how many rows exist.
      .Rows = GridHeader.Height / 230
      ' Row stays 0 for the whole block. Each .Col assignment below moves the current cell along
      ' row 0, so .Text writes that column's header caption.
      GridHeader.Row = 0
      ' Repainting is off while 48 columns are set and back on at the end, so the grid draws once.
      .Redraw = False
      ' Columns are indexed 0 to 47. Adding a column means raising this count and keeping every
      ' index below it.
      .Cols = 48
      ' Width 0 hides this column while it still exists for index-based access. Columns 10, 18 and
      ' 30 to 33 are hidden the same way.
      .Col = 0 : .ColWidth(0) = 0 : .FixedAlignment(0) = 4 : .ColAlignment(0) = 1 : .Text = "" : .MergeCol(0) = True
      .Col = 1 : .ColWidth(1) = 1000 : .FixedAlignment(1) = 4 : .ColAlignment(1) = 4 : .Text = "Data" : .MergeCol(1) = True
      .Col = 2 : .ColWidth(2) = 1000 : .FixedAlignment(2) = 4 : .ColAlignment(2) = 4 : .Text = "Hora" : .MergeCol(2) = True
      .Col = 3 : .ColWidth(3) = 1000 : .FixedAlignment(3) = 4 : .ColAlignment(3) = 4 : .Text = "Cód.Emp." : .MergeCol(3) = True
      .Col = 4 : .ColWidth(4) = 1200 : .FixedAlignment(4) = 4 : .ColAlignment(4) = 4 : .Text = "Competência" : .MergeCol(4) = True
      .Col = 5 : .ColWidth(5) = 1000 : .FixedAlignment(5) = 4 : .ColAlignment(5) = 4 : .Text = "Nro.Filial" : .MergeCol(5) = True
      .Col = 6 : .ColWidth(6) = 4000 : .FixedAlignment(6) = 4 : .ColAlignment(6) = 1 : .Text = "Nome Filial" : .MergeCol(6) = True
      .Col = 7 : .ColWidth(7) = 800 : .FixedAlignment(7) = 4 : .ColAlignment(7) = 4 : .Text = "Selec." : .MergeCol(7) = True
      .Col = 8 : .ColWidth(8) = 800 : .FixedAlignment(8) = 4 : .ColAlignment(8) = 4 : .Text = "Exportado" : .MergeCol(8) = True
      .Col = 9 : .ColWidth(9) = 800 : .FixedAlignment(9) = 4 : .ColAlignment(9) = 4 : .Text = "Evento" : .MergeCol(9) = True
      'campos do evento
      .Col = 10 : .ColWidth(10) = 0 : .FixedAlignment(10) = 4 : .ColAlignment(10) = 1 : .Text = "" : .MergeCol(10) = True
      ' Column 10, just before this one, is one of the hidden zero-width columns between the event
      ' columns and the event-field columns.
      .Col = 11 : .ColWidth(11) = 3500 : .FixedAlignment(11) = 4 : .ColAlignment(11) = 4 : .Text = "Id.Evento" : .MergeCol(11) = True
      .Col = 12 : .ColWidth(12) = 1600 : .FixedAlignment(12) = 4 : .ColAlignment(12) = 4 : .Text = "Ind.Apuração" : .MergeCol(12) = True
      .Col = 13 : .ColWidth(13) = 1500 : .FixedAlignment(13) = 4 : .ColAlignment(13) = 4 : .Text = "Período Apuração" : .MergeCol(13) = True
      .Col = 14 : .ColWidth(14) = 1500 : .FixedAlignment(14) = 4 : .ColAlignment(14) = 4 : .Text = "Retificação" : .MergeCol(14) = True
      ' Column 47, at the end of the header, carries a near-identical receipt caption in its own
      ' section, and unlike this one it is not merged.
      .Col = 15 : .ColWidth(15) = 4000 : .FixedAlignment(15) = 4 : .ColAlignment(15) = 1 : .Text = "Nro.Recibo" : .MergeCol(15) = True
      'campos do ideProcemi
      .Col = 16 : .ColWidth(16) = 1200 : .FixedAlignment(16) = 4 : .ColAlignment(16) = 4 : .Text = "Id.Ambiente" : .MergeCol(16) = True
      .Col = 17 : .ColWidth(17) = 1200 : .FixedAlignment(17) = 4 : .ColAlignment(17) = 4 : .Text = "Proc.Emissão" : .MergeCol(17) = True
      ' Hidden column that separates Proc.Emissão from its version column.
      .Col = 18 : .ColWidth(18) = 0 : .FixedAlignment(18) = 4 : .ColAlignment(18) = 1 : .Text = "" : .MergeCol(18) = True
      .Col = 19 : .ColWidth(19) = 1800 : .FixedAlignment(19) = 4 : .ColAlignment(19) = 4 : .Text = "Versão Proc.Emissão" : .MergeCol(19) = True
      'Campos do Contribuição
      .Col = 20 : .ColWidth(20) = 1200 : .FixedAlignment(20) = 4 : .ColAlignment(20) = 1 : .Text = "Tp.Inscr." : .MergeCol(20) = True
      .Col = 21 : .ColWidth(21) = 1600 : .FixedAlignment(21) = 4 : .ColAlignment(21) = 1 : .Text = "Nr.Inscrição" : .MergeCol(21) = True
      .Col = 22 : .ColWidth(22) = 1600 : .FixedAlignment(22) = 4 : .ColAlignment(22) = 4 : .Text = "Tp.Inscr.Produtor" : .MergeCol(22) = True
      .Col = 23 : .ColWidth(23) = 1800 : .FixedAlignment(23) = 4 : .ColAlignment(23) = 1 : .Text = "Nr.Inscrição Produtor" : .MergeCol(23) = True
      ' Value columns 24, 29, 37 to 40 and 44 to 46 share alignment 7. Codes and dates mostly use
      ' 4, and names and long text use 1.
      .Col = 24 : .ColWidth(24) = 1800 : .FixedAlignment(24) = 4 : .ColAlignment(24) = 7 : .Text = "Vlr.Total Comercialização" : .MergeCol(24) = True
      'Campos da Comercialização
      .Col = 25 : .ColWidth(25) = 1600 : .FixedAlignment(25) = 4 : .ColAlignment(25) = 4 : .Text = "Tp.Inscr.Adquirente" : .MergeCol(25) = True
      .Col = 26 : .ColWidth(26) = 1800 : .FixedAlignment(26) = 4 : .ColAlignment(26) = 1 : .Text = "Nr.Inscrição Adquirente" : .MergeCol(26) = True
      .Col = 27 : .ColWidth(27) = 2500 : .FixedAlignment(27) = 4 : .ColAlignment(27) = 1 : .Text = "Nome Adquirente" : .MergeCol(27) = True
      .Col = 28 : .ColWidth(28) = 3500 : .FixedAlignment(28) = 4 : .ColAlignment(28) = 1 : .Text = "Tipo Comercialização" : .MergeCol(28) = True
      .Col = 29 : .ColWidth(29) = 2000 : .FixedAlignment(29) = 4 : .ColAlignment(29) = 7 : .Text = "Vlr.Comercialização" : .MergeCol(29) = True
      'Campos Nota Fiscal
      .Col = 30 : .ColWidth(30) = 0 : .FixedAlignment(30) = 4 : .ColAlignment(30) = 1 : .Text = "" : .MergeCol(30) = True
      ' Columns 30 to 33 open the invoice section as hidden columns. Only 34 onward are visible.
      .Col = 31 : .ColWidth(31) = 0 : .FixedAlignment(31) = 4 : .ColAlignment(31) = 1 : .Text = "" : .MergeCol(31) = True
      .Col = 32 : .ColWidth(32) = 0 : .FixedAlignment(32) = 4 : .ColAlignment(32) = 1 : .Text = "" : .MergeCol(32) = True
      .Col = 33 : .ColWidth(33) = 0 : .FixedAlignment(33) = 4 : .ColAlignment(33) = 1 : .Text = "" : .MergeCol(33) = True
      ' From column 34 to the last column MergeCol is False, so invoice, judicial process and
      ' receipt cells keep one value per row. Columns 0 to 33 allow merging of equal adjacent
      ' values.
      .Col = 34 : .ColWidth(34) = 1400 : .FixedAlignment(34) = 4 : .ColAlignment(34) = 4 : .Text = "Série NF" : .MergeCol(34) = False
      .Col = 35 : .ColWidth(35) = 1400 : .FixedAlignment(35) = 4 : .ColAlignment(35) = 4 : .Text = "Número NF" : .MergeCol(35) = False
      .Col = 36 : .ColWidth(36) = 1400 : .FixedAlignment(36) = 4 : .ColAlignment(36) = 4 : .Text = "Dt.Emissão NF" : .MergeCol(36) = False
      .Col = 37 : .ColWidth(37) = 1800 : .FixedAlignment(37) = 4 : .ColAlignment(37) = 7 : .Text = "Vlr.Bruto NF" : .MergeCol(37) = False
      .Col = 38 : .ColWidth(38) = 1800 : .FixedAlignment(38) = 4 : .ColAlignment(38) = 7 : .Text = "Vlr.Contr.Prev.NF" : .MergeCol(38) = False
      .Col = 39 : .ColWidth(39) = 1800 : .FixedAlignment(39) = 4 : .ColAlignment(39) = 7 : .Text = "Vlr.Gilrat Desc.NF" : .MergeCol(39) = False
      .Col = 40 : .ColWidth(40) = 1800 : .FixedAlignment(40) = 4 : .ColAlignment(40) = 7 : .Text = "VLr.Senar Desc.NF" : .MergeCol(40) = False
      'Campos Processo Judicial
      .Col = 41 : .ColWidth(41) = 1800 : .FixedAlignment(41) = 4 : .ColAlignment(41) = 1 : .Text = "Tipo Proc.Judicial" : .MergeCol(41) = False
      .Col = 42 : .ColWidth(42) = 1800 : .FixedAlignment(42) = 4 : .ColAlignment(42) = 1 : .Text = "Nro.Proc.Judicial" : .MergeCol(42) = False
      .Col = 43 : .ColWidth(43) = 1800 : .FixedAlignment(43) = 4 : .ColAlignment(43) = 4 : .Text = "Cód.Susp.Processo" : .MergeCol(43) = False
      .Col = 44 : .ColWidth(44) = 1800 : .FixedAlignment(44) = 4 : .ColAlignment(44) = 7 : .Text = "Vlr.Contr.Prev.Susp." : .MergeCol(44) = False
      .Col = 45 : .ColWidth(45) = 1800 : .FixedAlignment(45) = 4 : .ColAlignment(45) = 7 : .Text = "Vlr.Contr.Gilrat Susp." : .MergeCol(45) = False
      .Col = 46 : .ColWidth(46) = 1800 : .FixedAlignment(46) = 4 : .ColAlignment(46) = 7 : .Text = "Vlr.Contr.Senar Susp." : .MergeCol(46) = False
      'Campos Nro Recibo
      .Col = 47 : .ColWidth(47) = 4000 : .FixedAlignment(47) = 4 : .ColAlignment(47) = 1 : .Text = "Nro. Recibo" : .MergeCol(47) = False
      ' Turns drawing back on, so the whole header appears in one repaint.
      .Redraw = True
    End With

  End Sub
#End Region
#Region "Tratamento do Form: Unload, Activate, GotFocus, ..."

  ''' <summary>
  ''' Resets form-level state when the form closes. The other field objects are left as they are.
  ''' </summary>
  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    'fecha arquivos, libera variaveis, etc

    midEvento = ""
    ' After unload, any outside code that reads the public oEmp field gets Nothing.
    oEmp = Nothing

  End Sub
#End Region
End Class
