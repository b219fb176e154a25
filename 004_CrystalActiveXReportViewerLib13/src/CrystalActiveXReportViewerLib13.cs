/*
 * Bridges COM connection-point events to .NET delegates. The sink helpers implement the COM event
 * interfaces and forward each incoming call to a stored delegate, passing ref and out arguments
 * through so a handler's changes reach the caller. The selection-events provider finds the
 * connection point the first time a handler is added. It advises one sink per handler, keeps the
 * sinks and their cookies in a list, and unadvises a sink when its handler is removed. It releases
 * the connection point when the last sink goes or on Dispose. Add, remove and Dispose all lock on
 * the provider instance, so their changes to the shared point and list do not interleave.
 */
using System;
using System.Runtime;
using System.Reflection;
using System.Collections;
using System.Runtime.Remoting.Lifetime;
using System.Runtime.InteropServices;
using System.Security;
using System.Threading;

namespace CrystalActiveXReportViewerLib13
{
    /// <summary>
    /// With ClassInterfaceType.None no class interface is generated, so COM reaches this object
    /// only through the event interface it implements.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _ICRViewerSelectionEvents_SinkHelper : _ICRViewerSelectionEvents
    {
        /// <summary>
        /// Target of SelectionStatusUpdate; while it is null, incoming events are dropped.
        /// </summary>
        public _ICRViewerSelectionEvents_SelectionStatusUpdateEventHandler m_SelectionStatusUpdateDelegate;

        /// <summary>
        /// Connection cookie returned by Advise; the provider passes it to Unadvise to end this
        /// sink's subscription.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Forwards the reserved value unchanged; with no delegate assigned the call does nothing.
        /// </summary>
        public void SelectionStatusUpdate(uint reserved)
        {
            if (this.m_SelectionStatusUpdateDelegate != null)
            {
                this.m_SelectionStatusUpdateDelegate(reserved);
            }
        }

        /// <summary>
        /// Internal, so only this assembly creates sinks; a new sink ignores events until a
        /// delegate is set.
        /// </summary>
        internal _ICRViewerSelectionEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_SelectionStatusUpdateDelegate = null;
        }
    }

    internal sealed partial class _ICRViewerSelectionEvents_EventProvider : _ICRViewerSelectionEvents_Event, IDisposable
    {
        /// <summary>
        /// Source object supplied to the constructor; Init asks it for the connection point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Holds every advised sink and its cookie; it is non-null exactly while m_ConnectionPoint
        /// is, because Init creates both and remove and Dispose clear both together.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Null until the first add and again after the last handler is removed or Dispose runs;
        /// add uses that null as its cue to call Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Called only from add, under the lock, when no connection point is held.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint point = null;
            // The 16 bytes form the interface ID whose connection point is requested.
            System.Guid iid = new System.Guid(new byte[16] { 108, 164, 248, 198, 179, 177, 160, 66, 156, 106, 143, 101, 220, 17, 46, 48 });

            this.m_ConnectionPointContainer.FindConnectionPoint(ref iid, out point);

            this.m_ConnectionPoint = point;
            // A fresh list is made on each Init, so sinks from an earlier released connection are
            // never reused.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        /// <summary>
        /// Each call makes its own sink and cookie, even for a delegate already added. Adding the
        /// same handler twice gives two callbacks per event and needs two removes.
        /// </summary>
        public void add_SelectionStatusUpdate(_ICRViewerSelectionEvents_SelectionStatusUpdateEventHandler uEvent)
        {
            bool lockTaken = false;
            try
            {
                // lockTaken becomes true only if the monitor was entered, so the finally block
                // exits only a lock it holds.
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // True on the first add and after the connection was released, so subscribing
                // again finds the connection point anew.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _ICRViewerSelectionEvents_SinkHelper item = new _ICRViewerSelectionEvents_SinkHelper();
                int cookie = 0;

                // Hands the sink to the COM source; the returned cookie identifies this
                // subscription.
                this.m_ConnectionPoint.Advise(item, out cookie);

                item.m_dwCookie = cookie;
                // The delegate is set after Advise, so an event arriving in between finds a null
                // field and is ignored.
                item.m_SelectionStatusUpdateDelegate = uEvent;
                // The sink is listed only after Advise returns, so a throwing Advise leaves the
                // list unchanged.
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        /// <summary>
        /// Removes only the first sink whose delegate equals uEvent. Example: add A then B gives
        /// [A, B]. Removing A sees count 2, unadvises A and keeps the point, leaving [B]. Removing
        /// B sees count 1, unadvises it, releases the point and nulls the list.
        /// </summary>
        public void remove_SelectionStatusUpdate(_ICRViewerSelectionEvents_SelectionStatusUpdateEventHandler uEvent)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // The list is null before any add and after release, so removing then does
                // nothing.
                if (this.m_aEventSinkHelpers != null)
                {
                    // Snapshot taken before the loop; the loop leaves right after a RemoveAt, so
                    // it never reads past the shortened list.
                    int count = this.m_aEventSinkHelpers.Count;

                    int index;

                    index = 0;

                    // With an empty list the loop body is skipped entirely.
                    if (0 < count)
                    {
                        do
                        {
                            _ICRViewerSelectionEvents_SinkHelper item = (_ICRViewerSelectionEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // Delegate equality means the same method on the same target, so a
                            // fresh delegate built from the same method and object still matches.
                            if (item.m_SelectionStatusUpdateDelegate != null && item.m_SelectionStatusUpdateDelegate.Equals(uEvent))
                            {
                                // The sink is dropped from the list before Unadvise, so it is gone
                                // from the list even if Unadvise throws.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                                // count was taken before RemoveAt, so a value above 1
                                // means other sinks are still advised and the connection point
                                // must stay alive.
                                if (count > 1)
                                {
                                    break;
                                }
                                // Reached only when the list held exactly one sink, which has just
                                // been unadvised.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                // Nulling the list makes later removes no-ops until an add calls
                                // Init again.
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            // When no sink matches, the loop runs out at count and nothing
                            // changes.
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// The explicit cast throws InvalidCastException if the object does not expose
        /// IConnectionPointContainer; the connection point itself is not sought until the first
        /// add.
        /// </summary>
        public _ICRViewerSelectionEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        /// <summary>
        /// A second call finds the connection point null and skips the unadvise step.
        /// </summary>
        public void Dispose()
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Every sink still advised is unadvised and the connection point released, so
                // handlers never removed do not keep the viewer's connection alive.
                if (this.m_ConnectionPoint != null)
                {
                    try
                    {
                        // The list is non-null here because Init created it with the connection
                        // point.
                        foreach (_ICRViewerSelectionEvents_SinkHelper item in this.m_aEventSinkHelpers)
                        {
                            this.m_ConnectionPoint.Unadvise(item.m_dwCookie);
                        }
                    }
                    finally
                    {
                        // In a finally block, so the connection point is released and both fields
                        // cleared even if an Unadvise throws; sinks after the failing one are then
                        // not unadvised.
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                        this.m_ConnectionPoint = null;
                        this.m_aEventSinkHelpers = null;
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Runs after the lock is released, and invokes the Object finalizer on this instance
            // through reflection.
            typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
            // Keeps the runtime from queueing a finalizer call for this instance.
            System.GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Like the selection sink, COM sees only the implemented event interface, and FHidden marks
    /// the type as hidden in type-library browsers.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ICRViewerEvents_SinkHelper : _ICRViewerEvents
    {
        /// <summary>
        /// One delegate field per event method; each method forwards to its field and does nothing
        /// while the field is null.
        /// </summary>
        public _ICRViewerEvents_CloseButtonClickedEventHandler m_CloseButtonClickedDelegate;

        public _ICRViewerEvents_FirstPageButtonClickedEventHandler m_FirstPageButtonClickedDelegate;

        public _ICRViewerEvents_LastPageButtonClickedEventHandler m_LastPageButtonClickedDelegate;

        public _ICRViewerEvents_PrevPageButtonClickedEventHandler m_PrevPageButtonClickedDelegate;

        public _ICRViewerEvents_NextPageButtonClickedEventHandler m_NextPageButtonClickedDelegate;

        public _ICRViewerEvents_GoToPageNClickedEventHandler m_GoToPageNClickedDelegate;

        public _ICRViewerEvents_StopButtonClickedEventHandler m_StopButtonClickedDelegate;

        public _ICRViewerEvents_RefreshButtonClickedEventHandler m_RefreshButtonClickedDelegate;

        public _ICRViewerEvents_PrintButtonClickedEventHandler m_PrintButtonClickedDelegate;

        public _ICRViewerEvents_GroupTreeButtonClickedEventHandler m_GroupTreeButtonClickedDelegate;

        public _ICRViewerEvents_ZoomLevelChangedEventHandler m_ZoomLevelChangedDelegate;

        public _ICRViewerEvents_SearchButtonClickedEventHandler m_SearchButtonClickedDelegate;

        public _ICRViewerEvents_DrillOnGroupEventHandler m_DrillOnGroupDelegate;

        public _ICRViewerEvents_ShowGroupEventHandler m_ShowGroupDelegate;

        public _ICRViewerEvents_SelectionFormulaButtonClickedEventHandler m_SelectionFormulaButtonClickedDelegate;

        public _ICRViewerEvents_SelectionFormulaBuiltEventHandler m_SelectionFormulaBuiltDelegate;

        public _ICRViewerEvents_ClickedEventHandler m_ClickedDelegate;

        public _ICRViewerEvents_DblClickedEventHandler m_DblClickedDelegate;

        public _ICRViewerEvents_DownloadStartedEventHandler m_DownloadStartedDelegate;

        public _ICRViewerEvents_DownloadFinishedEventHandler m_DownloadFinishedDelegate;

        public _ICRViewerEvents_ViewChangingEventHandler m_ViewChangingDelegate;

        public _ICRViewerEvents_ViewChangedEventHandler m_ViewChangedDelegate;

        public _ICRViewerEvents_OnReportSourceErrorEventHandler m_OnReportSourceErrorDelegate;

        public _ICRViewerEvents_ExportButtonClickedEventHandler m_ExportButtonClickedDelegate;

        public _ICRViewerEvents_SearchExpertButtonClickedEventHandler m_SearchExpertButtonClickedDelegate;

        public _ICRViewerEvents_DrillOnGraphEventHandler m_DrillOnGraphDelegate;

        public _ICRViewerEvents_DrillOnSubreportEventHandler m_DrillOnSubreportDelegate;

        public _ICRViewerEvents_HelpButtonClickedEventHandler m_HelpButtonClickedDelegate;

        public _ICRViewerEvents_FocusChangedEventHandler m_FocusChangedDelegate;

        public _ICRViewerEvents_OnContextMenuEventHandler m_OnContextMenuDelegate;

        public _ICRViewerEvents_OnChangeObjectRectEventHandler m_OnChangeObjectRectDelegate;

        public _ICRViewerEvents_OnLaunchHyperlinkEventHandler m_OnLaunchHyperlinkDelegate;

        public _ICRViewerEvents_ViewClosedEventHandler m_ViewClosedDelegate;

        /// <summary>
        /// Holds the cookie for this sink's subscription and stays 0 until something assigns it.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// UseDefault is passed by reference, so a value the handler sets flows back to the caller.
        /// With no handler it returns unchanged.
        /// </summary>
        public void CloseButtonClicked(ref bool UseDefault)
        {
            if (this.m_CloseButtonClickedDelegate != null)
            {
                this.m_CloseButtonClickedDelegate(ref UseDefault);
            }
        }

        public void FirstPageButtonClicked(ref bool UseDefault)
        {
            if (this.m_FirstPageButtonClickedDelegate != null)
            {
                this.m_FirstPageButtonClickedDelegate(ref UseDefault);
            }
        }

        public void LastPageButtonClicked(ref bool UseDefault)
        {
            if (this.m_LastPageButtonClickedDelegate != null)
            {
                this.m_LastPageButtonClickedDelegate(ref UseDefault);
            }
        }

        public void PrevPageButtonClicked(ref bool UseDefault)
        {
            if (this.m_PrevPageButtonClickedDelegate != null)
            {
                this.m_PrevPageButtonClickedDelegate(ref UseDefault);
            }
        }

        public void NextPageButtonClicked(ref bool UseDefault)
        {
            if (this.m_NextPageButtonClickedDelegate != null)
            {
                this.m_NextPageButtonClickedDelegate(ref UseDefault);
            }
        }

        /// <summary>
        /// PageNumber is a short passed by value, so a handler cannot change which page the caller
        /// sees.
        /// </summary>
        public void GoToPageNClicked(ref bool UseDefault, short PageNumber)
        {
            if (this.m_GoToPageNClickedDelegate != null)
            {
                this.m_GoToPageNClickedDelegate(ref UseDefault, PageNumber);
            }
        }

        /// <summary>
        /// The loading type comes first here, ahead of UseDefault, unlike the other button
        /// callbacks.
        /// </summary>
        public void StopButtonClicked(CRLoadingType CurrentLoadType, ref bool UseDefault)
        {
            if (this.m_StopButtonClickedDelegate != null)
            {
                this.m_StopButtonClickedDelegate(CurrentLoadType, ref UseDefault);
            }
        }

        public void RefreshButtonClicked(ref bool UseDefault)
        {
            if (this.m_RefreshButtonClickedDelegate != null)
            {
                this.m_RefreshButtonClickedDelegate(ref UseDefault);
            }
        }

        public void PrintButtonClicked(ref bool UseDefault)
        {
            if (this.m_PrintButtonClickedDelegate != null)
            {
                this.m_PrintButtonClickedDelegate(ref UseDefault);
            }
        }

        /// <summary>
        /// No ref arguments, so nothing flows back to the caller from this event.
        /// </summary>
        public void GroupTreeButtonClicked(bool BtnStatus)
        {
            if (this.m_GroupTreeButtonClickedDelegate != null)
            {
                this.m_GroupTreeButtonClickedDelegate(BtnStatus);
            }
        }

        /// <summary>
        /// The zoom level arrives as a short and is only reported; the handler cannot change it.
        /// </summary>
        public void ZoomLevelChanged(short ZoomLevel)
        {
            if (this.m_ZoomLevelChangedDelegate != null)
            {
                this.m_ZoomLevelChangedDelegate(ZoomLevel);
            }
        }

        /// <summary>
        /// SearchText is by value; only UseDefault can carry a handler's decision back.
        /// </summary>
        public void SearchButtonClicked(string SearchText, ref bool UseDefault)
        {
            if (this.m_SearchButtonClickedDelegate != null)
            {
                this.m_SearchButtonClickedDelegate(SearchText, ref UseDefault);
            }
        }

        /// <summary>
        /// GroupNameField is passed by reference, so the handler may replace the object the caller
        /// receives.
        /// </summary>
        public void DrillOnGroup(ref object GroupNameField, CRDrillType DrillType, ref bool UseDefault)
        {
            if (this.m_DrillOnGroupDelegate != null)
            {
                this.m_DrillOnGroupDelegate(ref GroupNameField, DrillType, ref UseDefault);
            }
        }

        public void ShowGroup(ref object GroupArea, ref bool UseDefault)
        {
            if (this.m_ShowGroupDelegate != null)
            {
                this.m_ShowGroupDelegate(ref GroupArea, ref UseDefault);
            }
        }

        /// <summary>
        /// The handler receives the formula as out. It must assign a value, that value goes back to
        /// the viewer, and it cannot read the incoming text. With no handler, the string returns
        /// null.
        /// </summary>
        public void SelectionFormulaButtonClicked(out string SelectionFormula, ref bool UseDefault)
        {
            SelectionFormula = null;
            if (this.m_SelectionFormulaButtonClickedDelegate != null)
            {
                this.m_SelectionFormulaButtonClickedDelegate(out SelectionFormula, ref UseDefault);
            }
        }

        public void SelectionFormulaBuilt(string SelectionFormula, ref bool UseDefault)
        {
            if (this.m_SelectionFormulaBuiltDelegate != null)
            {
                this.m_SelectionFormulaBuiltDelegate(SelectionFormula, ref UseDefault);
            }
        }

        /// <summary>
        /// Clicked and DblClicked pass FieldObject by reference, so a handler may swap the field
        /// object seen by the caller.
        /// </summary>
        public void Clicked(int X, int Y, ref object FieldObject, ref bool UseDefault)
        {
            if (this.m_ClickedDelegate != null)
            {
                this.m_ClickedDelegate(X, Y, ref FieldObject, ref UseDefault);
            }
        }

        public void DblClicked(int X, int Y, ref object FieldObject, ref bool UseDefault)
        {
            if (this.m_DblClickedDelegate != null)
            {
                this.m_DblClickedDelegate(X, Y, ref FieldObject, ref UseDefault);
            }
        }

        public void DownloadStarted(CRLoadingType LoadingType)
        {
            if (this.m_DownloadStartedDelegate != null)
            {
                this.m_DownloadStartedDelegate(LoadingType);
            }
        }

        public void DownloadFinished(CRLoadingType LoadingType)
        {
            if (this.m_DownloadFinishedDelegate != null)
            {
                this.m_DownloadFinishedDelegate(LoadingType);
            }
        }

        public void ViewChanging(int OldViewIndex, int NewViewIndex)
        {
            if (this.m_ViewChangingDelegate != null)
            {
                this.m_ViewChangingDelegate(OldViewIndex, NewViewIndex);
            }
        }

        public void ViewChanged(int OldViewIndex, int NewViewIndex)
        {
            if (this.m_ViewChangedDelegate != null)
            {
                this.m_ViewChangedDelegate(OldViewIndex, NewViewIndex);
            }
        }

        /// <summary>
        /// This callback reports back through Cancel rather than UseDefault; Reserved is passed
        /// through untouched.
        /// </summary>
        public void OnReportSourceError(string OLEEventDescription, int Reserved, ref bool Cancel)
        {
            if (this.m_OnReportSourceErrorDelegate != null)
            {
                this.m_OnReportSourceErrorDelegate(OLEEventDescription, Reserved, ref Cancel);
            }
        }

        public void ExportButtonClicked(ref bool UseDefault)
        {
            if (this.m_ExportButtonClickedDelegate != null)
            {
                this.m_ExportButtonClickedDelegate(ref UseDefault);
            }
        }

        public void SearchExpertButtonClicked(ref bool UseDefault)
        {
            if (this.m_SearchExpertButtonClickedDelegate != null)
            {
                this.m_SearchExpertButtonClickedDelegate(ref UseDefault);
            }
        }

        public void DrillOnGraph(int X, int Y, int DocVersion, ref bool UseDefault)
        {
            if (this.m_DrillOnGraphDelegate != null)
            {
                this.m_DrillOnGraphDelegate(X, Y, DocVersion, ref UseDefault);
            }
        }

        /// <summary>
        /// Source is by reference and may be replaced; the subreport name, passback, version and
        /// drill level are read-only inputs.
        /// </summary>
        public void DrillOnSubreport(ref object Source, string SubreportName, string SubreportPassback, int DocVersion, int DrillLevel, ref bool UseDefault)
        {
            if (this.m_DrillOnSubreportDelegate != null)
            {
                this.m_DrillOnSubreportDelegate(ref Source, SubreportName, SubreportPassback, DocVersion, DrillLevel, ref UseDefault);
            }
        }

        /// <summary>
        /// Takes no arguments and returns nothing to the caller.
        /// </summary>
        public void HelpButtonClicked()
        {
            if (this.m_HelpButtonClickedDelegate != null)
            {
                this.m_HelpButtonClickedDelegate();
            }
        }

        public void FocusChanged(bool HasFocus)
        {
            if (this.m_FocusChangedDelegate != null)
            {
                this.m_FocusChangedDelegate(HasFocus);
            }
        }

        /// <summary>
        /// Unlike Clicked, FieldObject is by value here, so a handler cannot replace it.
        /// </summary>
        public void OnContextMenu(object FieldObject, int X, int Y, ref bool UseDefault)
        {
            if (this.m_OnContextMenuDelegate != null)
            {
                this.m_OnContextMenuDelegate(FieldObject, X, Y, ref UseDefault);
            }
        }

        /// <summary>
        /// The rectangle values are passed by value, so the handler is told of the change but
        /// cannot alter it.
        /// </summary>
        public void OnChangeObjectRect(object ReportObject, int Height, int Width, int Left, int Top)
        {
            if (this.m_OnChangeObjectRectDelegate != null)
            {
                this.m_OnChangeObjectRectDelegate(ReportObject, Height, Width, Left, Top);
            }
        }

        /// <summary>
        /// HyperlinkTarget is by reference, so a handler may rewrite the target before the caller
        /// acts on it.
        /// </summary>
        public void OnLaunchHyperlink(ref string HyperlinkTarget, ref bool UseDefault)
        {
            if (this.m_OnLaunchHyperlinkDelegate != null)
            {
                this.m_OnLaunchHyperlinkDelegate(ref HyperlinkTarget, ref UseDefault);
            }
        }

        /// <summary>
        /// Only the document version is passed, and nothing is returned.
        /// </summary>
        public void ViewClosed(int DocVersion)
        {
            if (this.m_ViewClosedDelegate != null)
            {
                this.m_ViewClosedDelegate(DocVersion);
            }
        }

        /// <summary>
        /// Internal and all fields start null, so a new sink ignores every event until its
        /// delegates are set.
        /// </summary>
        internal _ICRViewerEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_CloseButtonClickedDelegate = null;
            this.m_FirstPageButtonClickedDelegate = null;
            this.m_LastPageButtonClickedDelegate = null;
            this.m_PrevPageButtonClickedDelegate = null;
            this.m_NextPageButtonClickedDelegate = null;
            this.m_GoToPageNClickedDelegate = null;
            this.m_StopButtonClickedDelegate = null;
            this.m_RefreshButtonClickedDelegate = null;
            this.m_PrintButtonClickedDelegate = null;
            this.m_GroupTreeButtonClickedDelegate = null;
            this.m_ZoomLevelChangedDelegate = null;
            this.m_SearchButtonClickedDelegate = null;
            this.m_DrillOnGroupDelegate = null;
            this.m_ShowGroupDelegate = null;
            this.m_SelectionFormulaButtonClickedDelegate = null;
            this.m_SelectionFormulaBuiltDelegate = null;
            this.m_ClickedDelegate = null;
            this.m_DblClickedDelegate = null;
            this.m_DownloadStartedDelegate = null;
            this.m_DownloadFinishedDelegate = null;
            this.m_ViewChangingDelegate = null;
            this.m_ViewChangedDelegate = null;
            this.m_OnReportSourceErrorDelegate = null;
            this.m_ExportButtonClickedDelegate = null;
            this.m_SearchExpertButtonClickedDelegate = null;
            this.m_DrillOnGraphDelegate = null;
            this.m_DrillOnSubreportDelegate = null;
            this.m_HelpButtonClickedDelegate = null;
            this.m_FocusChangedDelegate = null;
            this.m_OnContextMenuDelegate = null;
            this.m_OnChangeObjectRectDelegate = null;
            this.m_OnLaunchHyperlinkDelegate = null;
            this.m_ViewClosedDelegate = null;
        }
    }
}
