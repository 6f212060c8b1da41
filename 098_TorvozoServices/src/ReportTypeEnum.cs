/*
 * Report categories, with None as zero and AllReports set apart from shift and order reports.
 */
namespace Torvozo.Services {
    public enum ReportTypeEnum {
        None = 0,
        AllReports = 1,
        ShiftReport = 2,
        OrderReport = 3,
    }
}
