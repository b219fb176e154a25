/*
 * Declares the managed COM interop surface for an ActiveX report viewer control: an interface for
 * driving the viewer, an IUnknown interface that describes one view, two COM enumerators, a
 * creatable router class that collects report sources, the outgoing event dispinterface, and
 * delegates matching some of those events. No member has a managed body. Every method is
 * InternalCall, so the runtime forwards each call to the registered COM object. Callers drive the
 * viewer through ICrystalReportViewer12, add report objects to a ReportSourceRouterClass and walk
 * them with IEnumCrystalReportSource. The control calls back through _ICRViewerEvents, whose
 * signatures the delegate types mirror.
 */
namespace CrystalActiveXReportViewerLib13
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Extends ICrystalReportViewer11 with view, page navigation, search, zoom and refresh calls.
    /// Each DispId is the dispatch identifier the control expects, so renumbering one sends the
    /// call to a different member. These methods lack PreserveSig, so a failing HRESULT surfaces as
    /// a COMException rather than as a return value.
    /// </summary>
    [TypeLibType(4160)]
    [Guid("DDCC853F-6FFB-448C-969C-EDB2A0752366")]
    [ComImport()]
    public interface ICrystalReportViewer12 : ICrystalReportViewer11
    {
        
        /// <summary>
        /// The new modifier hides the ViewReport inherited from ICrystalReportViewer11, so a call
        /// made through an ICrystalReportViewer12 reference binds to this declaration and DispId
        /// 265.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(265)]
        new void ViewReport();
        
        /// <summary>
        /// Index is marshalled as a VARIANT, so any boxed value can be passed through object.
        /// CloseView takes its index in the same shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(348)]
        void ActivateView([MarshalAs(UnmanagedType.Struct), In()] object Index);
        
        /// <summary>
        /// GroupPath also travels as a VARIANT. GetViewPath returns a VARIANT as well, which is the
        /// type this parameter accepts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(349)]
        void AddView([MarshalAs(UnmanagedType.Struct), In()] object GroupPath);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(350)]
        void CloseView([MarshalAs(UnmanagedType.Struct), In()] object Index);
        
        /// <summary>
        /// Unlike ActivateView and CloseView, this index is a plain 16-bit short, so values above
        /// 32767 cannot be expressed. The VARIANT result is unboxed to object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(351)]
        object GetViewPath([In()] short Index);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(352)]
        void PrintReport();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(353)]
        void Refresh();
        
        /// <summary>
        /// Text is marshalled as a BSTR, and a null managed string reaches the control as a null
        /// BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(354)]
        void SearchForText([MarshalAs(UnmanagedType.BStr), In()] string Text);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(355)]
        void ShowFirstPage();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(356)]
        void ShowNextPage();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(357)]
        void ShowPreviousPage();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(358)]
        void ShowLastPage();
        
        /// <summary>
        /// PageNumber is a short, while GetCurrentPageNumber returns a 32-bit int, so check a page
        /// number read back before passing it here; for example, 40000 exceeds short.MaxValue,
        /// which is 32767.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(359)]
        void ShowNthPage([In()] short PageNumber);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(360)]
        void Zoom([In()] short ZoomLevel);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(361)]
        int GetCurrentPageNumber();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(362)]
        void ShowGroup([MarshalAs(UnmanagedType.Struct), In()] object GroupPath);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(368)]
        void SearchByFormula([MarshalAs(UnmanagedType.BStr)] string formula);
        
        /// <summary>
        /// The view name comes back as the return value and a second string comes back through
        /// pTabName; the interop layer converts both BSTRs to managed strings.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(369)]
        string GetViewName([MarshalAs(UnmanagedType.BStr)] out string pTabName);
        
        /// <summary>
        /// Also hides an inherited member of the same name, so calls through this interface use
        /// DispId 400 and receive the VARIANT result as object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(400)]
        new object GetGroup();
        
        /// <summary>
        /// Hands back two values through out parameters rather than a return value, the page number
        /// in pageN and a flag in lastPageKnown, so callers read both after the call returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(401)]
        void GetLastPageNumber(out int pageN, out bool lastPageKnown);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(402)]
        void RefreshEx([In()] bool refreshServerData);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(266)]
        void DownloadResourceCab([MarshalAs(UnmanagedType.BStr), In()] string ResourceVersion);
    }
    
    /// <summary>
    /// This interface is IUnknown-only, so calls go through the vtable in declaration order rather
    /// than by DispId, and reordering or inserting members would call the wrong slot. Each getter
    /// returns its value directly, and failing HRESULTs are raised as exceptions.
    /// </summary>
    [Guid("04AA0267-F803-44DD-AA9B-D1265FCCF0F4")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport()]
    public interface ICrystalReportViewerViewInfo
    {
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetReportName();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetSubreportName();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetGroupPath();
    }
    
    /// <summary>
    /// InterfaceType(1) is ComInterfaceType.InterfaceIsIUnknown, so the member order here is the
    /// vtable order of the standard COM enumerator shape: Next, Skip, Reset, Clone.
    /// </summary>
    [Guid("9E088781-8E06-11D2-BF71-00A0C9DA4FA2")]
    [InterfaceType(1)]
    [ComImport()]
    public interface IEnumCRFields
    {
        
        /// <summary>
        /// rgptr receives one CRVField, so callers pass celt = 1 and treat pcFetched = 0 as the end
        /// of the sequence. The end-of-sequence code is a success HRESULT, so it does not throw
        /// even though the method is not PreserveSig.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Next([In()] uint celt, [MarshalAs(UnmanagedType.Interface)] out CRVField rgptr, out uint pcFetched);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Skip([In()] uint celt);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
        
        /// <summary>
        /// The copy comes back through an out parameter. IEnumCrystalReportSource declares the same
        /// operation with a return value instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clone([MarshalAs(UnmanagedType.Interface)] out IEnumCRFields ppEnum);
    }
    
    /// <summary>
    /// Enumerates report sources as IUnknown pointers wrapped in object, and the caller casts each
    /// one to the interface it needs. The same vtable-order rule as IEnumCRFields applies.
    /// </summary>
    [Guid("3DCC8FB2-C434-11D1-A817-00A0C92784CD")]
    [InterfaceType(1)]
    [TypeLibType(272)]
    [ComImport()]
    public interface IEnumCrystalReportSource
    {
        
        /// <summary>
        /// rgelt wraps one element. With celt = 1, pceltFetched is 1 for each element delivered and
        /// 0 when none remain.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Next([In()] uint celt, [MarshalAs(UnmanagedType.IUnknown)] out object rgelt, out uint pceltFetched);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Skip([In()] uint celt);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
        
        /// <summary>
        /// The enumerator is the return value because, without PreserveSig, the interop layer turns
        /// the trailing out pointer of the COM signature into the result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IEnumCrystalReportSource Clone();
    }
    
    /// <summary>
    /// A ComImport class, so new ReportSourceRouterClass() creates the COM object registered under
    /// its Guid. ClassInterfaceType.None means it is used only through the three listed interfaces.
    /// Reports go in with AddReport and are read back through EnumCrystalReportSource and GetCount.
    /// </summary>
    [Guid("101D909D-625E-4181-AC6C-39887525FAE9")]
    [TypeLibType(2)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport()]
    public class ReportSourceRouterClass : ICrystalReportSourceRouter, ReportSourceRouter, ICrystalReportSourcePackage
    {
        
        /// <summary>
        /// The argument is marshalled as a bare IUnknown, so no managed type check narrows what can
        /// be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void AddReport([MarshalAs(UnmanagedType.IUnknown)] object pUnknown);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IEnumCrystalReportSource EnumCrystalReportSource();
        
        /// <summary>
        /// The count arrives through an out parameter rather than as a return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetCount(out int plCount);
    }
    
    /// <summary>
    /// The control's outgoing event interface is dispatched by DispId through IDispatch, so member
    /// order does not matter, but each DispId must match what the control fires. PreserveSig keeps
    /// each signature as written, with a void return and no HRESULT translation.
    /// </summary>
    [Guid("C889ACF5-F43B-40E0-834D-EEF26B6C419C")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(4224)]
    [ComImport()]
    public interface _ICRViewerEvents
    {
        
        /// <summary>
        /// UseDefault is passed in and read back after the handler returns, so a value the handler
        /// assigns goes back to the control; most events here follow this pattern.
        /// </summary>
        [DispId(401)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CloseButtonClicked([In(), Out()] ref bool UseDefault);
        
        [DispId(402)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FirstPageButtonClicked([In(), Out()] ref bool UseDefault);
        
        [DispId(403)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LastPageButtonClicked([In(), Out()] ref bool UseDefault);
        
        [DispId(404)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PrevPageButtonClicked([In(), Out()] ref bool UseDefault);
        
        [DispId(405)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void NextPageButtonClicked([In(), Out()] ref bool UseDefault);
        
        /// <summary>
        /// UseDefault comes first here but after loadingType in StopButtonClicked, so handlers must
        /// follow each signature rather than assume a common order.
        /// </summary>
        [DispId(406)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GoToPageNClicked([In(), Out()] ref bool UseDefault, [In()] short PageNumber);
        
        [DispId(407)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void StopButtonClicked([In()] CRLoadingType loadingType, [In(), Out()] ref bool UseDefault);
        
        [DispId(408)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RefreshButtonClicked([In(), Out()] ref bool UseDefault);
        
        [DispId(409)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PrintButtonClicked([In(), Out()] ref bool UseDefault);
        
        [DispId(410)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GroupTreeButtonClicked([In()] bool Visible);
        
        [DispId(411)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ZoomLevelChanged([In()] short ZoomLevel);
        
        [DispId(412)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SearchButtonClicked([MarshalAs(UnmanagedType.BStr), In()] string searchText, [In(), Out()] ref bool UseDefault);
        
        /// <summary>
        /// GroupNameList is a VARIANT passed by reference, so the handler receives it as a ref
        /// object.
        /// </summary>
        [DispId(413)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrillOnGroup([MarshalAs(UnmanagedType.Struct), In()] ref object GroupNameList, [In()] CRDrillType DrillType, [In(), Out()] ref bool UseDefault);
        
        [DispId(415)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShowGroup([MarshalAs(UnmanagedType.Struct), In()] ref object GroupNameList, [In(), Out()] ref bool UseDefault);
        
        /// <summary>
        /// The formula flows out of the handler to the control, whereas in SelectionFormulaBuilt it
        /// flows in.
        /// </summary>
        [DispId(416)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SelectionFormulaButtonClicked([MarshalAs(UnmanagedType.BStr), Out()] out string selctionFormula, [In(), Out()] ref bool UseDefault);
        
        [DispId(417)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SelectionFormulaBuilt([MarshalAs(UnmanagedType.BStr), In()] string selctionFormula, [In(), Out()] ref bool UseDefault);
        
        /// <summary>
        /// The coordinates arrive as 32-bit ints and EventInfo as a VARIANT by reference;
        /// DblClicked has the same shape.
        /// </summary>
        [DispId(418)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Clicked([In()] int x, [In()] int y, [MarshalAs(UnmanagedType.Struct), In()] ref object EventInfo, [In(), Out()] ref bool UseDefault);
        
        [DispId(419)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DblClicked([In()] int x, [In()] int y, [MarshalAs(UnmanagedType.Struct), In()] ref object EventInfo, [In(), Out()] ref bool UseDefault);
        
        [DispId(420)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DownloadStarted([In()] CRLoadingType loadingType);
        
        [DispId(421)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DownloadFinished([In()] CRLoadingType loadingType);
        
        [DispId(422)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ViewChanging([In()] int oldViewIndex, [In()] int newViewIndex);
        
        [DispId(423)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ViewChanged([In()] int oldViewIndex, [In()] int newViewIndex);
        
        [DispId(424)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnReportSourceError([MarshalAs(UnmanagedType.BStr), In()] string errorMsg, [In()] int errorCode, [In(), Out()] ref bool UseDefault);
        
        [DispId(425)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ExportButtonClicked([In(), Out()] ref bool UseDefault);
        
        [DispId(426)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SearchExpertButtonClicked([In(), Out()] ref bool UseDefault);
        
        [DispId(427)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrillOnGraph([In()] int PageNumber, [In()] int x, [In()] int y, [In(), Out()] ref bool UseDefault);
        
        [DispId(428)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrillOnSubreport([MarshalAs(UnmanagedType.Struct), In()] ref object GroupNameList, [MarshalAs(UnmanagedType.BStr), In()] string SubreportName, [MarshalAs(UnmanagedType.BStr), In()] string Title, [In()] int PageNumber, [In()] int Index, [In(), Out()] ref bool UseDefault);
        
        [DispId(429)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void HelpButtonClicked();
        
        [DispId(430)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FocusChanged([In()] bool hasFocus);
        
        [DispId(431)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnContextMenu([MarshalAs(UnmanagedType.Struct), In()] object ObjectDescription, [In()] int x, [In()] int y, [In(), Out()] ref bool UseDefault);
        
        [DispId(432)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnChangeObjectRect([MarshalAs(UnmanagedType.Struct), In()] object ObjectDescription, [In()] int x, [In()] int y, [In()] int width, [In()] int height);
        
        /// <summary>
        /// Hyperlink is in/out, so the handler can replace the link text, along with UseDefault,
        /// before control returns to the viewer.
        /// </summary>
        [DispId(433)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnLaunchHyperlink([MarshalAs(UnmanagedType.BStr), In(), Out()] ref string Hyperlink, [In(), Out()] ref bool UseDefault);
        
        [DispId(434)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ViewClosed([In()] int viewIndex);
    }
    
    /// <summary>
    /// Each delegate repeats its event method's parameter list, including ref and the In/Out
    /// markings, so values a handler writes flow back the same way. ComVisible(false) keeps the
    /// delegate types out of what COM sees.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_ClickedEventHandler([In()] int x, [In()] int y, [MarshalAs(UnmanagedType.Struct), In()] ref object EventInfo, [In(), Out()] ref bool UseDefault);
    
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_CloseButtonClickedEventHandler([In(), Out()] ref bool UseDefault);
    
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_DblClickedEventHandler([In()] int x, [In()] int y, [MarshalAs(UnmanagedType.Struct), In()] ref object EventInfo, [In(), Out()] ref bool UseDefault);
    
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_DownloadFinishedEventHandler([In()] CRLoadingType loadingType);
    
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_DownloadStartedEventHandler([In()] CRLoadingType loadingType);
    
    /// <summary>
    /// PageNumber and the coordinates are 32-bit ints here, unlike the short page number in
    /// GoToPageNClicked.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_DrillOnGraphEventHandler([In()] int PageNumber, [In()] int x, [In()] int y, [In(), Out()] ref bool UseDefault);
    
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_DrillOnGroupEventHandler([MarshalAs(UnmanagedType.Struct), In()] ref object GroupNameList, [In()] CRDrillType DrillType, [In(), Out()] ref bool UseDefault);
    
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_DrillOnSubreportEventHandler([MarshalAs(UnmanagedType.Struct), In()] ref object GroupNameList, [MarshalAs(UnmanagedType.BStr), In()] string SubreportName, [MarshalAs(UnmanagedType.BStr), In()] string Title, [In()] int PageNumber, [In()] int Index, [In(), Out()] ref bool UseDefault);
    
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_ExportButtonClickedEventHandler([In(), Out()] ref bool UseDefault);
    
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_FirstPageButtonClickedEventHandler([In(), Out()] ref bool UseDefault);
    
    /// <summary>
    /// Carries only the focus flag; like the download delegates, it has no UseDefault to return.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICRViewerEvents_FocusChangedEventHandler([In()] bool hasFocus);
}
