/*
 * Loading states numbered 0 to 4, where 0 is crLoadingNothing.
 */
namespace CrystalActiveXReportViewerLib13;

public enum CRLoadingType
{
    crLoadingNothing,
    crLoadingPages,
    crLoadingTotaller,
    crLoadingQueryInfo,
    crLoadingResourceCab
}
