namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DispId 417. The built formula arrives as a BSTR; UseDefault goes back to the viewer.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_SelectionFormulaBuiltEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string selctionFormula, [In] [Out] ref bool UseDefault);
}
