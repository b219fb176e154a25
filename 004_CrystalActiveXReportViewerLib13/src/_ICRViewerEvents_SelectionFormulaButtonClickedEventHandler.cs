/*
 * Handler signature whose handler must assign a string, marshaled as a BSTR, and may overwrite the
 * boolean flag.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICRViewerEvents_SelectionFormulaButtonClickedEventHandler([MarshalAs(UnmanagedType.BStr)] out string selctionFormula, [In] [Out] ref bool UseDefault);
}
