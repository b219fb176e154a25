/*
 * Cursor choices with gaps in their numbering: 0 to 3, then 10 to 13, then crMagnifyCursor at 99.
 */
namespace CrystalActiveXReportViewerLib13;

public enum CRTrackCursor
{
    crDefaultCursor,
    crArrowCursor,
    crCrossCursor,
    crIBeamCursor,
    crNoCursor = 10,
    crWaitCursor,
    crAppStartingCursor,
    crHelpCursor,
    crMagnifyCursor = 99
}
