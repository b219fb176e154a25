using System.Runtime.InteropServices;

namespace CrystalActiveXReportViewerLib13;

/// <summary>
/// Managed event interface over _ICRViewerEvents, served by _ICRViewerEvents_EventProvider. The
/// provider subscribes through its add_X/remove_X methods, which cannot implement interface events,
/// so this interface declares none.
/// </summary>
[ComEventInterface(typeof(_ICRViewerEvents), typeof(_ICRViewerEvents_EventProvider))]
[ComVisible(false)]
[TypeLibType(TypeLibTypeFlags.FHidden)]
public interface _ICRViewerEvents_Event
{
}
