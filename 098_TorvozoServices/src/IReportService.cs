/*
 * Declares calls to take a ReportDocument into use and to stop using reports.
 */
using CrystalDecisions.CrystalReports.Engine;

namespace Torvozo.Services {

    public interface IReportService {
        void UseReport(ReportDocument report);
        void DontUseAnyMoreReports();
    }
}
