/*
 * Field value types numbered 0 to 9, with the unknown type fixed at 255.
 */
namespace CrystalActiveXReportViewerLib13;

public enum CRFieldType
{
    crInt8,
    crInt16,
    crInt32,
    crNumber,
    crCurrency,
    crBoolean,
    crDate,
    crTime,
    crDateTime,
    crString,
    crUnknownFieldType = 255
}
