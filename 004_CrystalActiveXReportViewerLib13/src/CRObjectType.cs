/*
 * Numbers report element kinds in three blocks: field kinds from 0, report objects from 100 and
 * sections from 200. These numbers are what passes to the viewer, so each member must keep its
 * value.
 */
namespace CrystalActiveXReportViewerLib13;

public enum CRObjectType
{
    crUnknownFieldDefType,
    crDatabaseFieldType,
    crOLAPDimensionFieldType,
    crOLAPDataFieldType,
    crOLAPCrossTabFieldType,
    crFormulaFieldType,
    crSummaryFieldType,
    crSpecialVarFieldType,
    crGroupNameFieldType,
    crPromptingVarFieldType,
    /// <summary>
    /// Members after this count up from 100, so crOLAPMap is 117.
    /// </summary>
    crText = 100,
    crOLEObject,
    crSubreport,
    crBitmap,
    crBlob,
    crLine,
    crBox,
    crGroupChart,
    crCrosstabChart,
    crDetailChart,
    crCrossTab,
    crGraphic,
    crOOPSubreport,
    crOLAPChart,
    crGroupMap,
    crCrosstabMap,
    crDetailMap,
    crOLAPMap,
    /// <summary>
    /// Numbering restarts at 200, which makes crPageFooterSection 206.
    /// </summary>
    crGroupHeaderSection = 200,
    crGroupFooterSection,
    crDetailSection,
    crReportHeaderSection,
    crReportFooterSection,
    crPageHeaderSection,
    crPageFooterSection
}
