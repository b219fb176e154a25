using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// Managed event interface over _ICRViewerSelectionEvents, served by
/// _ICRViewerSelectionEvents_EventProvider. The provider subscribes through its add_/remove_
/// methods, which cannot implement interface events, so this interface declares none.
/// </summary>
[ComEventInterface(typeof(_ICRViewerSelectionEvents), typeof(_ICRViewerSelectionEvents_EventProvider))]
[ComVisible(false)]
[TypeLibType(TypeLibTypeFlags.FHidden)]
public interface _ICRViewerSelectionEvents_Event
{
}
