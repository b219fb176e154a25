/*
 * Lists drill targets as implicit values 0 to 4, from group through subreport.
 */
namespace CrystalActiveXReportViewerLib13;

public enum CRDrillType
{
    crDrillOnGroup,
    crDrillOnGroupTree,
    crDrillOnGraph,
    crDrillOnMap,
    crDrillOnSubreport
}
