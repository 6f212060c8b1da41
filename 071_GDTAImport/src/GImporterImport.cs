using System;
using System.Collections.Generic;
using System.Linq;
using GBasic;
using GBasicCS;
using GData;
using GACDTA;
using GACDTA.InventoryService;

namespace GDTAImport
{
    /// <summary>
    /// Imports into the company's database what the DTA back office sells on this cash desk's sales
    /// channel: the names of the company and of the cash desk, and for each contractor's catalogue
    /// the default sale profile, the product and price groups and the validity calendars.
    /// Progress goes to the trace and MessageEvent, failures to ErrorEvent.
    /// </summary>
    public partial class GImporter
    {
        /// <summary>The id part of the default sale profile's ExternalRef (company|DEFSALPROF).</summary>
        public const string DEFSALPROF = "DEFSALPROF";
        /// <summary>The id part of a catalogue's main price group's ExternalRef (catalogue|MAINPROD).</summary>
        public const string MAINPROD = "MAINPROD";

        private ErrorEventEventHandler ErrorEventEvent;
        public event ErrorEventEventHandler ErrorEvent
        {
            add { ErrorEventEvent += value; }
            remove { ErrorEventEvent -= value; }
        }

        public delegate void MessageEventEventHandler(string message);
        private MessageEventEventHandler MessageEventEvent;
        public event MessageEventEventHandler MessageEvent
        {
            add { MessageEventEvent += value; }
            remove { MessageEventEvent -= value; }
        }

        /// <summary>True until the first catalogue of a run has refreshed the sale profile's links.</summary>
        private bool firstShot = true;

        /// <summary>The company imported into.</summary>
        public GCompany Company;

        /// <summary>The last failure.</summary>
        public GError Error { get; private set; }

        /// <summary>The number of contractors' catalogues of the run.</summary>
        public int NumberOfContractors { get; private set; }

        public GConnector Connector
        {
            get { return GAccessControlDTA.Connector; }
        }

        public GImporter()
        {
            Company = new GCompany();
            Error = new GError();
            GGlobal.GDTAI = this;
        }

        /// <summary>Makes the configuration service's client on the connector's address.</summary>
        public bool ConnectConfig()
        {
            if (string.IsNullOrEmpty(Connector.Url))
            {
                string message = "GACDTA.ini [Connector] Url";
                Error.InitWithString(ref message, GBasic.GDeclaration.EErrorLevel.EError, GetType().Name, "ConnectConfig", "", "", 0, "");
                return false;
            }
            GGlobal.ConfigServ = GAccessControlDTA.GetConfigurationService();
            return true;
        }

        /// <summary>
        /// Imports the catalogues of the sales channel into the company CompanyCode. False when the
        /// company is unknown, the back office does not answer or a record cannot be written.
        /// </summary>
        public bool Import(GBString CompanyCode)
        {
            GCompany company = new GCompany();
            if (!GGlobal.MyGdata.GD.FindCompany(CompanyCode, ref company))
            {
                Fail(GGlobal.MyGdata.GD.Error);
                return false;
            }
            Company = company;
            firstShot = true;
            GGlobal.Trace.Print(TraceLevel.Section, GGlobal.MMessage.FindMessage((int)GSDControl.GSDEnum.EMessage.EMessageMetc, (int)GImporter_Text.LblImportContractor) + " " + Company.Code.Value);

            if (GGlobal.ConfigServ == null && !ConnectConfig())
            {
                Fail(Error);
                return false;
            }

            Catalog[] catalogs;
            try
            {
                GetCatalogsRequest request = new GetCatalogsRequest();
                request.SalesChannelId = GetSaleChanelId();
                GetCatalogsResponse response = GGlobal.InventoryServ.GetCatalogs(request);
                catalogs = response == null || response.Catalogs == null ? new Catalog[0] : response.Catalogs;
            }
            catch (Exception e)
            {
                string message = e.Message;
                Error.InitWithString(ref message, GBasic.GDeclaration.EErrorLevel.EError, GetType().Name, "Import", "", "", 0, "");
                GGlobal.Trace.Print(TraceLevel.TraceError, e.ToString());
                Fail(Error);
                return false;
            }

            if (catalogs.Length == 0)
            {
                Message(GImporter_Text.ErrEmptyCatalog, "");
                return false;
            }
            NumberOfContractors = catalogs.Length;

            UpdateCompany(GetSaleChanelName());
            ImportCashDeskName();

            bool ok = true;
            foreach (Catalog cat in catalogs)
            {
                ContractorCatalogue contCat = new ContractorCatalogue(cat.Id, cat.ContractorName);
                Message(GImporter_Text.LblImportContractor, contCat.Name);
                ok = CreateSaleProfile(contCat) && CreateGroup(contCat, cat) && ImportValidityCalendar(contCat, cat) && ok;
            }
            Message(ok ? GImporter_Text.LblSummary : GImporter_Text.LblErrorSummary, "");
            return ok;
        }

        private void Fail(GError err)
        {
            GGlobal.Trace.Print(TraceLevel.TraceError, err.message == null ? "" : err.message.Message);
            if (ErrorEventEvent != null)
                ErrorEventEvent(err);
        }

        private void Message(GImporter_Text Text, string Info)
        {
            string message = GGlobal.MMessage.FindMessage((int)GSDControl.GSDEnum.EMessage.EMessageMetc, (int)Text) + (Info == "" ? "" : " " + Info);
            GGlobal.Trace.Print(TraceLevel.TraceNormal, message);
            if (MessageEventEvent != null)
                MessageEventEvent(message);
        }

        // Validity periods
        // ========================

        /// <summary>The periods the catalogue's validity categories use, by id.</summary>
        private Dictionary<string, TimePeriod> GetValidityPeriodList(Catalog Cat)
        {
            Dictionary<string, TimePeriod> list = new Dictionary<string, TimePeriod>();
            if (Cat == null || Cat.ValidityCategories == null)
                return list;
            foreach (ValidityCategory v in Cat.ValidityCategories)
            {
                TimePeriod tp = GetTimePeriod(Cat, v.TimePeriodId);
                if (tp != null && !list.ContainsKey(tp.Id))
                    list.Add(tp.Id, tp);
            }
            return list;
        }

        /// <summary>The catalogue's period of this id; null when there is none.</summary>
        private TimePeriod GetTimePeriod(Catalog Cat, string Id)
        {
            if (Cat == null || Cat.TimePeriods == null || string.IsNullOrEmpty(Id))
                return null;
            return Cat.TimePeriods.FirstOrDefault(tp => tp.Id == Id);
        }

        /// <summary>The week days a weekday series leaves out.</summary>
        private Dictionary<DayOfWeek, bool> GetForbidenDay(WeekdayTimePeriodSeries Series)
        {
            Dictionary<DayOfWeek, bool> days = new Dictionary<DayOfWeek, bool>();
            foreach (DayOfWeek d in Enum.GetValues(typeof(DayOfWeek)))
                if (Series.Weekdays == null || !Series.Weekdays.Contains(d))
                    days.Add(d, true);
            return days;
        }

        /// <summary>
        /// The days of the series from Start to End, the forbidden week days left out: one period
        /// for each run of following days, from its first day's start to its last day's end.
        /// </summary>
        private List<TmpPeriod> MakePeriodsFromTimeSeries(TimePeriodSeriesBase Series, Dictionary<DayOfWeek, bool> ForbidenDays)
        {
            List<TmpPeriod> periods = new List<TmpPeriod>();
            TmpPeriod current = null;
            for (DateTime day = Series.Start.Date; day <= Series.End.Date; day = day.AddDays(1))
            {
                if (ForbidenDays.ContainsKey(day.DayOfWeek) && ForbidenDays[day.DayOfWeek])
                {
                    current = null;
                    continue;
                }
                if (current == null)
                {
                    current = NewPeriod(day);
                    periods.Add(current);
                }
                current.EndDate.Value = day.AddDays(1).AddSeconds(-1);
            }
            return periods;
        }

        private TmpPeriod NewPeriod(DateTime Start)
        {
            TmpPeriod p = new TmpPeriod();
            p.ValidFrom = DateTime.Today;
            p.ValidTo = GGlobal.MyGdata.GD.GDConfig.EndDate.Value;
            p.StartDate.Value = Start;
            return p;
        }

        /// <summary>The periods of either side, in time order, overlapping ones joined; null when a side is missing.</summary>
        private List<TmpPeriod> MakePeriodsFromOrNode(OrTimePeriodNode otn, Catalog Cat)
        {
            TimePeriod ltp = GetTimePeriod(Cat, otn.TimePeriod1Id);
            if (ltp == null) return null;
            List<TmpPeriod> lsPeriod1 = MakeFlexiblePeriods(ltp, Cat);
            if (lsPeriod1 == null) return null;

            TimePeriod rtp = GetTimePeriod(Cat, otn.TimePeriod2Id);
            if (rtp == null) return null;
            List<TmpPeriod> lsPeriod2 = MakeFlexiblePeriods(rtp, Cat);
            if (lsPeriod2 == null) return null;

            List<TmpPeriod> result = new List<TmpPeriod>();
            foreach (TmpPeriod p in lsPeriod1.Concat(lsPeriod2).OrderBy(p => p.StartDate.Value))
            {
                TmpPeriod last = result.Count == 0 ? null : result[result.Count - 1];
                if (last != null && p.StartDate.Value <= last.EndDate.Value)
                {
                    if (p.EndDate.Value > last.EndDate.Value)
                        last.EndDate.Value = p.EndDate.Value;
                }
                else
                    result.Add(p);
            }
            return result;
        }

        /// <summary>The spans both lists cover.</summary>
        private List<TmpPeriod> MergePeriodAnd(List<TmpPeriod> lsPeriod1, List<TmpPeriod> lsPeriod2)
        {
            List<TmpPeriod> result = new List<TmpPeriod>();
            foreach (TmpPeriod p1 in lsPeriod1)
                foreach (TmpPeriod p2 in lsPeriod2)
                {
                    DateTime start = p1.StartDate.Value > p2.StartDate.Value ? p1.StartDate.Value : p2.StartDate.Value;
                    DateTime end = p1.EndDate.Value < p2.EndDate.Value ? p1.EndDate.Value : p2.EndDate.Value;
                    if (start < end)
                    {
                        TmpPeriod p = new TmpPeriod();
                        p.ValidFrom = p1.ValidFrom;
                        p.ValidTo = p1.ValidTo;
                        p.StartDate.Value = start;
                        p.EndDate.Value = end;
                        result.Add(p);
                    }
                }
            return result.OrderBy(p => p.StartDate.Value).ToList();
        }
    }
}
