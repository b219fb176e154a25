' Holds the employer, address and record-building state for a form, and keeps the competence
' fields in step with the user's input. The string fields, record objects and their text
' counterparts are shared by the whole partial class. Pressing Enter in txeCompet parses the
' competence into llCompetencia and toggles txeCompet13, then calls sBuscaFolhas. Leaving
' txeCompet does the same parsing and toggling but does not call sBuscaFolhas. The date fields
' receive their mask only when they gain focus.
Partial Class f77Gfip8Rateio
Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Every field starts as an empty string rather than Nothing, so comparisons and concatenation
    ''' need no null check.
    ''' </summary>
    Dim CategTrab As String = ""
    Dim vrOcorrencia As String = ""
    Dim tipo_inscr As String = ""
    Dim filial_resp As String = ""
    Dim inscr_empr_resp As String = ""
    Dim telefone As String = ""
    Dim contato As String = ""
    Dim endEMail As String = ""
    Dim simples As String = ""
    Dim TpInscrFornecFolha As String = ""
    Dim InscrFornecFolha As String = ""
    Dim inscr_empr As String = ""
    Dim cod_empcef As String = ""
    Dim cod_central As String = ""
    Dim cod_ativ As String = ""
    Dim alt_ender As String = ""
    Dim alt_CNAE As String = "" 'V46
    Dim NomeFilial As String = ""
    Dim tipoFilial As String = ""
    Dim rua As String = ""
    Dim numero As String = ""
    Dim complem As String = ""
    Dim bairro As String = ""
    Dim cidade As String = ""
    Dim estado As String = ""
    Dim cep As String = ""
    ''' <summary>
    ''' One instance of each record type, created when the form is constructed.
    ''' </summary>
    Dim Reg00 As New TD_Sefip400
    Dim Reg10 As New TD_Sefip410
    Dim Reg12 As New TD_Sefip412
    Dim Reg13 As New TD_Sefip413
    Dim Reg14 As New TD_Sefip414
    Dim Reg20 As New TD_Sefip420
    Dim Reg21 As New TD_Sefip421
    Dim Reg30 As New TD_Sefip430 'V40
    Dim Reg32 As New TD_Sefip432 'V40
    Dim Reg90 As New TD_Sefip490

    ''' <summary>
    ''' Text holders paired by name with the record objects above, each starting empty.
    ''' </summary>
    Dim Reg00Tx As String = ""
    Dim Reg10Tx As String = ""
    Dim Reg12Tx As String = ""
    Dim Reg13Tx As String = ""
    Dim Reg14Tx As String = ""
    Dim Reg20Tx As String = ""
    Dim Reg21Tx As String = ""
    Dim Reg30Tx As String = "" 'V40
    Dim Reg32Tx As String = "" 'V40
    Dim Reg90Tx As String = ""
    'AAFFCCIIIIIIPPPPPPSSSSSSVVEVVVV
    'precisa declarar uma varíavel dessas para cada tipo de dado pois tem 2 tipos de tamanho
    Dim sCodEmpUnif As String = ""
    Dim sListaEmp As String = ""
    Dim sCodEmp As String = ""
    Dim gpaCodCeiRecolhCei As String = ""
    Dim gpaCodCgcTomador As String = ""
    Dim gpaCodCeiTomador As String = ""
    Dim gpaCodRecolhimento As String = ""
    Dim gpaCodLotacao As String = ""

    #Region "Windows Form Designer generated code "
    Public WithEvents opIndRecFgts_000 As VBLibrary.VB6OptionButton
    Public WithEvents opIndRecFgts_001 As VBLibrary.VB6OptionButton
    Public WithEvents opIndRecFgts_002 As VBLibrary.VB6OptionButton
    Public WithEvents opIndRecGrps_000 As VBLibrary.VB6OptionButton
    Public WithEvents opIndRecGrps_001 As VBLibrary.VB6OptionButton
    Public WithEvents opIndRecGrps_002 As VBLibrary.VB6OptionButton
    Public WithEvents cmdPLst_001 As VBLibrary.VB6CommandButton
    Public WithEvents cmdPLst_002 As VBLibrary.VB6CommandButton
    Public WithEvents opTpProc_001 As VBLibrary.VB6OptionButton
    Public WithEvents opTpProc_000 As VBLibrary.VB6OptionButton
    Public WithEvents cmdPLst_000 As VBLibrary.VB6CommandButton
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'UPGRADE_NOTE: DefInt A-Z statement was removed. Variables were explicitly declared as type Short.'
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base Dispose runs even if disposing the components throws.
        Try
            If disposing Then
                ' components stays Nothing when the designer added no components, hence the check.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    '----- NOTE: The following procedure is required by the Windows Form Designer -----
    '----- It can be modified using the Windows Form Designer. 
    '----- Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()

        ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Create Control Array Elements
        opIndRecFgts = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opIndRecFgts_000, opIndRecFgts_001, opIndRecFgts_002})
        opIndRecGrps = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opIndRecGrps_000, opIndRecGrps_001, opIndRecGrps_002})
        cmdPLst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPLst_001, cmdPLst_002, cmdPLst_000})
        opTpProc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpProc_001, opTpProc_000})
        opFinalidade = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opFinalidade_005, opFinalidade_001, opFinalidade_002, opFinalidade_003, opFinalidade_004})

        ObjectIsInitializing = False
    End Sub
#End Region

    Private Sub txeCompet_KeyPress(ByRef KeyAscii As Short) Handles txeCompet.KeyPress
        ' 13 is the Enter key code.
        If KeyAscii = 13 Then
            'levanta com enter porque o botao nao eh enable
            If txeCompet.ClipText <> "" Then
                ' ClipText is the text without mask characters; e.g. "202412" gives llCompetencia
                ' = 202412, while non-numeric text makes CInt throw.
                llCompetencia = CInt(txeCompet.ClipText)
            Else
                llCompetencia = 0
            End If
            ' The last two characters are the month: only month 12 can enable txeCompet13, and
            ' only while chkRec13Sal is not checked.
            If Right(txeCompet.ClipText, 2) = "12" Then
                If chkRec13Sal.Value = 1 Then
                    txeCompet13.Enabled = False
                Else
                    txeCompet13.Enabled = True
                End If
            Else
                txeCompet13.Enabled = False
            End If
            ' The search runs only on Enter, not when focus leaves the field.
            sBuscaFolhas()
        End If
    End Sub

    ''' <summary>
    ''' Repeats the KeyPress parsing so llCompetencia and txeCompet13 stay correct when the user
    ''' tabs away without pressing Enter.
    ''' </summary>
    Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
        If txeCompet.ClipText <> "" Then
            llCompetencia = CInt(txeCompet.ClipText)
        Else
            llCompetencia = 0
        End If
        If Right(txeCompet.ClipText, 2) = "12" Then
            If chkRec13Sal.Value = 1 Then
                txeCompet13.Enabled = False
            Else
                txeCompet13.Enabled = True
            End If
        Else
            txeCompet13.Enabled = False
        End If
    End Sub

    Private Sub txeCompet13_LostFocus() Handles txeCompet13.LostFocus
        ' An empty field gives llCompetencia13 = 0, the same rule as for llCompetencia.
        If txeCompet13.ClipText <> "" Then
            llCompetencia13 = CInt(txeCompet13.ClipText)
        Else
            llCompetencia13 = 0
        End If
    End Sub

    Private Sub txeDtRecFgts_GotFocus() Handles txeDtRecFgts.GotFocus
        ' The mask is set only when the field gains focus.
        txeDtRecFgts.Mask = "##/##/####"
    End Sub

    Private Sub txeDtRecGrps_GotFocus() Handles txeDtRecGrps.GotFocus
        txeDtRecGrps.Mask = "##/##/####"
    End Sub
End Class
