    /*
     * Defines a base IReportService whose two virtual members only trace themselves when tracking
     * is on, plus ReportServiceManager. ReportServiceManager is a lazily created singleton that
     * forwards both calls through ServicesHelper.CallMethod to its RegisteredServices list and
     * discards any result. It exposes the same two members without declaring the interface.
     */
    using System.Collections.Generic;
    using System.Reflection;
    using CrystalDecisions.CrystalReports.Engine;
    using Torvozo.Helpers;

    namespace Torvozo.Services
    {
        public class ReportService : IReportService
        {
            /// <summary>
            /// Does nothing with the report. When TraceHelper.UseMethodCallTracking is set, it
            /// reports the call so that use of the base member shows up in traces.
            /// </summary>
            public virtual void UseReport(ReportDocument report)
            {
                if (TraceHelper.UseMethodCallTracking)
                {
                    ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
                }
            }

            public virtual void DontUseAnyMoreReports()
            {
                if (TraceHelper.UseMethodCallTracking)
                {
                    ServicesHelper.TraceMethodNotImplemented(MethodInfo.GetCurrentMethod());
                }
            }
        }

        public sealed class ReportServiceManager
        {
            #region Constructor

            private ReportServiceManager()
            { }

            #endregion

            #region Objects

            private static ReportServiceManager _myInstance;
            private List<IReportService> _registeredServices;

            /// <summary>
            /// Created on first read and reused afterwards; because the constructor is private,
            /// this is the only way to get an instance.
            /// </summary>
            public static ReportServiceManager MyInstance
            {
                get
                {
                    if (_myInstance == null)
                    {
                        _myInstance = new ReportServiceManager();
                    }

                    return _myInstance;
                }
            }

            public List<IReportService> RegisteredServices
            {
                get
                {
                    if (_registeredServices == null)
                    {
                        _registeredServices = new List<IReportService>();
                    }

                    return _registeredServices;
                }
            }

            #endregion

            #region IReportService Members

            public void UseReport(ReportDocument report)
            {
                ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), new object[] { report });
            }

            public void DontUseAnyMoreReports()
            {
                // Passes null arguments for this parameterless call and ignores whatever the
                // helper returns.
                ServicesHelper.CallMethod(RegisteredServices, MethodInfo.GetCurrentMethod(), null);
            }

            #endregion
        }
    }
