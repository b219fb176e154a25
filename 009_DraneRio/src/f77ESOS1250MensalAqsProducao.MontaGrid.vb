' Sets up part of a form that keeps several helper objects as fields, groups designer controls
' into indexed control arrays, and lays out the header row of GridHeader. The constructor calls
' InitializeComponents. That method runs the designer's InitializeComponent between the
' ObjectIsInitializing flags, then builds the txCampo, opRet and Label1 arrays from the individual
' controls. sMontaGrid empties every cell of GridHeader with Clear, so the layout has to be done
' before rows are loaded, not after. On unload the form empties midEvento and releases oEmp.
' Dispose releases the designer components and then the base form.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.Compatibility
Imports ADODB

Partial Friend Class f77ESOS1250MensalAqsProducao
    Inherits VBLibrary.VB6Form

    'Exigido pelo Windows Form Designer

    '------------------------------------------------------------------------------------------------------------------------
    Private midEvento As String = ""
    ''' <summary>
    ''' Each As New field is created together with the form, not when it is first used.
    ''' </summary>
    Private oEsoS1250 As New o77ESOS1250AqsProd
    ''' <summary>
    ''' This is the only Public field here, so code outside the form can reach it through the form
    ''' object.
    ''' </summary>
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Private oExclEventos As New o77EsoExclEventos
    Private oEsoGpsAqs As New o77EsoGpsAqsProducao
    ''' <summary>
    ''' Like every As New field in this file, this object exists from construction, so member calls
    ''' on it cannot meet Nothing unless code sets it to Nothing, which Form_Unload does only for
    ''' oEmp.
    ''' </summary>
    Private oParFil As New o77ParametroFilialEsocial
    Private oFilial As New o76Filial
    ''' <summary>
    ''' This field, sTipoEmpresa and sNrInEmpresa start as "" rather than Nothing, so string members
    ''' such as Length can be used on them before any assignment without a null check.
    ''' </summary>
    Private lsUsrPrivInd As String = ""
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""

    ''' <summary>
    ''' Field initializers, including every As New above, run before the body of this constructor,
    ''' so those objects already exist when InitializeComponents is called.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_003, txCampo_002, txCampo_000, txCampo_001})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_000, opRet_001})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is Nothing when the designer registered no components, so it is checked
            ' before disposing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Dispose runs inside Finally, so it still runs if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the header row of GridHeader: 49 columns with widths, header and data alignment,
    ''' titles and merge flags. Clear wipes the text of every cell, so any rows already loaded are
    ''' lost and must be filled again afterwards.
    ''' </summary>
    Sub sMontaGrid()
        ' Each column is selected with .Col and then passed back as .ColWidth(.Col),
        ' .FixedAlignment(.Col) and so on. Those four properties take the column as an argument,
        ' but .Text writes the cell at the current .Row and .Col, so the .Col assignment is what
        ' sends each title to its column.
        With GridHeader
            ' Clear runs while Redraw is still on; painting is only suspended a few steps later,
            ' at the .Redraw = False line.
            .Clear()
            ' The row count follows the control's height, so a taller grid gets more rows. For
            ' example, a height of 4600 gives 4600 / 230 = 20 rows.
            .Rows = .Height / 230
            ' Indexes run from 0 to 48. A new column needs this count raised, or setting .Col to
            ' the new index falls outside the grid.
            .Cols = 49

            ' Every .Text write below goes to row 0, so all titles land in the header row.
            .Row = 0

            ' Painting stays off during the long run of property writes below. It is only turned
            ' back on at the end of this method.
            .Redraw = False

            'coluna vazia
            'largura coluna zero
            .Col = 0 : .ColWidth(.Col) = 0
            ' FixedAlignment applies to the header cells and ColAlignment to the data cells. That
            ' is why a title can be centred while its data is left or right aligned.
            .Col = 0 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            ' Column 0 has width 0, so its centred header and left-aligned data never show; these
            ' settings only matter if its width is raised.
            .Col = 0 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Col = 0 : .Text = ""
            ' Columns 0 to 32 are marked mergeable, so equal adjacent values in those columns can
            ' show as one cell. From column 33 onward the invoice fields are not merged, so each
            ' invoice row stays separate.
            .Col = 0 : .MergeCol(.Col) = True

            ' This is the first visible column. Of columns 1 to 48, the ones at 10, 18 and 41 to
            ' 43 are hidden like column 0, which leaves 43 of the 49 columns on screen.
            .Col = 1 : .ColWidth(.Col) = 1000
            .Col = 1 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 1 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            ' Only row 0 receives text in this method; the rows below it stay empty after Clear
            ' until they are filled.
            .Col = 1 : .Text = "Data"
            ' MergeCol only marks a column as allowed to merge. Merging takes place only when the
            ' grid's MergeCells property allows it, and this method does not set MergeCells.
            .Col = 1 : .MergeCol(.Col) = True

            .Col = 2 : .ColWidth(.Col) = 1000
            .Col = 2 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 2 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 2 : .Text = "Hora"
            .Col = 2 : .MergeCol(.Col) = True

            .Col = 3 : .ColWidth(.Col) = 1000
            .Col = 3 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 3 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 3 : .Text = "Cód.Emp."
            .Col = 3 : .MergeCol(.Col) = True

            .Col = 4 : .ColWidth(.Col) = 1200
            .Col = 4 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 4 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 4 : .Text = "Competência"
            .Col = 4 : .MergeCol(.Col) = True

            .Col = 5 : .ColWidth(.Col) = 1000
            .Col = 5 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 5 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 5 : .Text = "Nro.Filial"
            .Col = 5 : .MergeCol(.Col) = True

            ' Column 6 is one of four columns with left-aligned data: 0, 6, 27 and 28. Every other
            ' column that does not hold an amount centres its data, while all 49 headers are
            ' centred.
            .Col = 6 : .ColWidth(.Col) = 3500
            .Col = 6 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 6 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Col = 6 : .Text = "Nome Filial"
            .Col = 6 : .MergeCol(.Col) = True

            .Col = 7 : .ColWidth(.Col) = 800
            .Col = 7 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 7 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 7 : .Text = "Selec."
            .Col = 7 : .MergeCol(.Col) = True

            .Col = 8 : .ColWidth(.Col) = 800
            .Col = 8 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 8 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 8 : .Text = "Exportado"
            .Col = 8 : .MergeCol(.Col) = True

            .Col = 9 : .ColWidth(.Col) = 800
            .Col = 9 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 9 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 9 : .Text = "Evento"
            .Col = 9 : .MergeCol(.Col) = True

            ' This is hidden and has no title, like column 0. Code that reads it by index depends
            ' on it staying at position 10.
            .Col = 10 : .ColWidth(.Col) = 0
            .Col = 10 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 10 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 10 : .Text = ""
            .Col = 10 : .MergeCol(.Col) = True

            .Col = 11 : .ColWidth(.Col) = 3500
            .Col = 11 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 11 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            ' At 3500, column 11 is as wide as column 6. Only columns 15 and 48 (4000 each) and 28
            ' (7000) are wider.
            .Col = 11 : .Text = "Id.Evento"
            .Col = 11 : .MergeCol(.Col) = True

            .Col = 12 : .ColWidth(.Col) = 1600
            .Col = 12 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 12 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 12 : .Text = "Ind.Apuração"
            .Col = 12 : .MergeCol(.Col) = True

            .Col = 13 : .ColWidth(.Col) = 1500
            .Col = 13 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 13 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 13 : .Text = "Período Apuração"
            .Col = 13 : .MergeCol(.Col) = True

            .Col = 14 : .ColWidth(.Col) = 1500
            .Col = 14 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 14 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 14 : .Text = "Retificação"
            .Col = 14 : .MergeCol(.Col) = True

            .Col = 15 : .ColWidth(.Col) = 4000
            .Col = 15 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 15 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 15 : .Text = "Nro. Recibo Retorno"
            .Col = 15 : .MergeCol(.Col) = True

            .Col = 16 : .ColWidth(.Col) = 1200
            .Col = 16 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 16 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 16 : .Text = "Id.Ambiente"
            .Col = 16 : .MergeCol(.Col) = True

            .Col = 17 : .ColWidth(.Col) = 1200
            .Col = 17 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 17 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 17 : .Text = "Proc.Emissão"
            .Col = 17 : .MergeCol(.Col) = True

            ' The title is set, but the width is zero, so this column never shows on screen.
            .Col = 18 : .ColWidth(.Col) = 0
            .Col = 18 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 18 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            ' The title stays in row 0 even though the column is hidden, so giving it a non-zero
            ' width is enough to show it with its header. Columns 10 and 41 to 43 would also need
            ' a title written.
            .Col = 18 : .Text = "Id.Segmento"
            .Col = 18 : .MergeCol(.Col) = True

            .Col = 19 : .ColWidth(.Col) = 1800
            .Col = 19 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 19 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 19 : .Text = "Versão Proc.Emissão"
            .Col = 19 : .MergeCol(.Col) = True

            .Col = 20 : .ColWidth(.Col) = 1200
            .Col = 20 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 20 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 20 : .Text = "Tp.Inscr."
            ' By title, the identification columns come in type and number pairs: 20 and 21
            ' without qualifier, 22 and 23 for "Adquir.", and 25 and 26 for the producer.
            .Col = 20 : .MergeCol(.Col) = True

            .Col = 21 : .ColWidth(.Col) = 1600
            .Col = 21 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 21 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 21 : .Text = "Nr.Inscrição"
            .Col = 21 : .MergeCol(.Col) = True

            .Col = 22 : .ColWidth(.Col) = 1600
            .Col = 22 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 22 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 22 : .Text = "Tp.Inscr.Adquir."
            .Col = 22 : .MergeCol(.Col) = True

            .Col = 23 : .ColWidth(.Col) = 1800
            .Col = 23 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 23 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 23 : .Text = "Nr.Inscrição Adquirente"
            .Col = 23 : .MergeCol(.Col) = True

            .Col = 24 : .ColWidth(.Col) = 1800
            .Col = 24 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            ' Amount columns (24, 29 to 32, 36 to 39, 45 to 47) are right aligned so that their
            ' digits line up.
            .Col = 24 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            ' Column 24 is the only right-aligned column before 29. The producer pair 25 and 26
            ' and the text columns 27 and 28 separate it from the amount group 29 to 32.
            .Col = 24 : .Text = "Vlr.Total Aquisição"
            .Col = 24 : .MergeCol(.Col) = True

            .Col = 25 : .ColWidth(.Col) = 1600
            .Col = 25 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 25 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 25 : .Text = "Tp.Inscr.Produdor"
            .Col = 25 : .MergeCol(.Col) = True

            .Col = 26 : .ColWidth(.Col) = 1800
            .Col = 26 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 26 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 26 : .Text = "Nr.Inscrição Produdor"
            .Col = 26 : .MergeCol(.Col) = True

            .Col = 27 : .ColWidth(.Col) = 2500
            .Col = 27 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 27 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Col = 27 : .Text = "Nome Produtor"
            .Col = 27 : .MergeCol(.Col) = True

            ' At 7000 this is the widest column, and its data is left aligned like column 27.
            .Col = 28 : .ColWidth(.Col) = 7000
            .Col = 28 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 28 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Col = 28 : .Text = "Tipo Aquisição"
            .Col = 28 : .MergeCol(.Col) = True

            .Col = 29 : .ColWidth(.Col) = 1800
            .Col = 29 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 29 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Col = 29 : .Text = "Vlr.Bruto Produtor"
            .Col = 29 : .MergeCol(.Col) = True

            .Col = 30 : .ColWidth(.Col) = 1800
            .Col = 30 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 30 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Col = 30 : .Text = "Vlr.Contr.Prev. Prod."
            .Col = 30 : .MergeCol(.Col) = True

            .Col = 31 : .ColWidth(.Col) = 1800
            .Col = 31 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 31 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Col = 31 : .Text = "Vlr.Gilrat Desc.Prod."
            .Col = 31 : .MergeCol(.Col) = True

            .Col = 32 : .ColWidth(.Col) = 1800
            .Col = 32 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 32 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            ' By title, the amounts 29 to 32 (Bruto, Contr.Prev., Gilrat, Senar with "Prod.") have
            ' a matching invoice group at 36 to 39. Columns 45 to 47 repeat the last three with
            ' "N.Ret." and no Bruto column. Only the first group is mergeable.
            .Col = 32 : .Text = "Vlr.Senar Desc. Prod"
            .Col = 32 : .MergeCol(.Col) = True

            .Col = 33 : .ColWidth(.Col) = 1400
            .Col = 33 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 33 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 33 : .Text = "Série NF"
            ' The producer and event columns above merge; the invoice columns from here on do not.
            ' Moving a column across this boundary changes how repeated values are shown.
            .Col = 33 : .MergeCol(.Col) = False

            .Col = 34 : .ColWidth(.Col) = 1400
            .Col = 34 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 34 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 34 : .Text = "Número NF"
            .Col = 34 : .MergeCol(.Col) = False

            .Col = 35 : .ColWidth(.Col) = 1400
            .Col = 35 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 35 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 35 : .Text = "Dt.Emissão NF"
            .Col = 35 : .MergeCol(.Col) = False

            .Col = 36 : .ColWidth(.Col) = 1800
            .Col = 36 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 36 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            ' Column 36 starts the right-aligned invoice amounts 36 to 39, one set of values per
            ' invoice row, since none of them merge.
            .Col = 36 : .Text = "Vlr.Bruto NF"
            .Col = 36 : .MergeCol(.Col) = False

            .Col = 37 : .ColWidth(.Col) = 1800
            .Col = 37 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 37 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Col = 37 : .Text = "Vlr.Contr.Prev.NF"
            .Col = 37 : .MergeCol(.Col) = False

            .Col = 38 : .ColWidth(.Col) = 1800
            .Col = 38 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 38 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Col = 38 : .Text = "Vlr.Gilrat Desc.NF"
            .Col = 38 : .MergeCol(.Col) = False

            .Col = 39 : .ColWidth(.Col) = 1800
            .Col = 39 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 39 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Col = 39 : .Text = "VLr.Senar Desc.NF"
            .Col = 39 : .MergeCol(.Col) = False

            .Col = 40 : .ColWidth(.Col) = 2000
            .Col = 40 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 40 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            ' Column 40 and column 44 carry the process number and its suspension code. The three
            ' hidden columns 41 to 43 sit between them.
            .Col = 40 : .Text = "Nro. Processo"
            .Col = 40 : .MergeCol(.Col) = False

            ' Columns 41 to 43 are hidden and untitled. Their indexes are fixed by position, so
            ' inserting a column before them shifts every later index.
            .Col = 41 : .ColWidth(.Col) = 0
            .Col = 41 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 41 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 41 : .Text = ""
            .Col = 41 : .MergeCol(.Col) = False

            .Col = 42 : .ColWidth(.Col) = 0
            .Col = 42 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 42 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 42 : .Text = ""
            .Col = 42 : .MergeCol(.Col) = False

            .Col = 43 : .ColWidth(.Col) = 0
            .Col = 43 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 43 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 43 : .Text = ""
            .Col = 43 : .MergeCol(.Col) = False

            .Col = 44 : .ColWidth(.Col) = 1800
            .Col = 44 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 44 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 44 : .Text = "Cód.Susp.Processo"
            .Col = 44 : .MergeCol(.Col) = False

            .Col = 45 : .ColWidth(.Col) = 1800
            .Col = 45 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 45 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Col = 45 : .Text = "Vlr.Contr.Prev.N.Ret."
            .Col = 45 : .MergeCol(.Col) = False

            .Col = 46 : .ColWidth(.Col) = 1800
            .Col = 46 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 46 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Col = 46 : .Text = "Vlr.Gilrat Desc.N.Ret."
            .Col = 46 : .MergeCol(.Col) = False

            .Col = 47 : .ColWidth(.Col) = 1800
            .Col = 47 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 47 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Col = 47 : .Text = "VLr.Senar Desc.N.Ret."
            .Col = 47 : .MergeCol(.Col) = False

            ' Column 48 is the last index, Cols - 1. With these widths all columns add up to
            ' 80100, and columns 33 to 48 take 24600 of that.
            .Col = 48 : .ColWidth(.Col) = 4000
            .Col = 48 : .FixedAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 48 : .ColAlignment(.Col) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 48 : .Text = "Nro. Recibo"
            .Col = 48 : .MergeCol(.Col) = False


            ' This must stay the last step. If it is skipped, the grid is left without repainting.
            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Runs when the form unloads. It clears the event id and drops the reference to oEmp. Cancel
    ''' is never set here, so unloading always proceeds. The other helper objects created with As
    ''' New stay referenced by the form.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Any later read of midEvento on this same form object returns "" rather than the previous
        ' event id.
        midEvento = ""
        ' In VB.NET, As New creates the object once at construction and does not create it again
        ' on access. From this line on, oEmp stays Nothing, and any member call on it throws
        ' NullReferenceException until something assigns it again.
        oEmp = Nothing
    End Sub
End Class
