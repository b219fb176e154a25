' Partial MDI parent form built on VBLibrary.VB6MdiForm, holding two private Boolean flags and
' public menu groups, each a control array of VB6Menu items.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class MDIObteLorial
    Inherits VBLibrary.VB6MdiForm

    ''' <summary>
    ''' Dim at class level makes this field Private, so only members of this partial class can read
    ''' or set it; like any Boolean field it starts as False.
    ''' </summary>
    Dim fModuloBloqueado As Boolean
    Dim fErroCargaMDI As Boolean

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Designer-style container for the form's non-visual components.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Public, so code outside the form can reach these menu items.
    ''' </summary>
    Public mnuArqOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuCadOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuCadOpcParam As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuOperOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuRescOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnueSocialTipoEventos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnueSocTabelas As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnueSocEventos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnueSocMensal As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnueSocialTipoEventosCadINI As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuHistOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuRelatOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuCustomOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuAjuOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
#End Region

End Class
