/*
 * Wraps one authenticated database session for the loyalty service. Open creates and connects a
 * GMDB through the shared LoyaltySystem client, then checks the caller's login and caches the cash
 * desk and contract codes that later writes stamp onto records. The query methods read GClient
 * rows and convert them to Client objects, together with the favourite badge and the point
 * history. SaveClient converts a Client back, creates or updates the contact, and can add a card
 * and point credits. Every data method first checks SessionMdb.IsConnected and otherwise returns
 * an empty list, null, an empty string or false, so Open must run first and Close last.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

using GBasic;
using GGCLient;

namespace LoyaltyClient
{
    public class LoyaltySession
    {
        /// <summary>
        /// Set only by a successful CheckLogin and null before that. It prefixes new client codes,
        /// is written onto every point credit, and is the cash desk that getPointDetails filters
        /// out.
        /// </summary>
        private string _cashDeskCode;
        /// <summary>
        /// Empty string when the login record has no default contract; it is written onto every
        /// badge history that MakeBadgeHisto builds.
        /// </summary>
        private string _contractCode;
        public const string Version = "1.0";

        public string CashDeskCode
        {
            get { return _cashDeskCode; }
        }

        public string ContractCode
        {
            get { return _contractCode; }
        }

        /// <summary>
        /// Created in Open, disposed in Close, and passed to every database call in this class;
        /// IsConnected on it gates all data methods.
        /// </summary>
        public GMDB SessionMdb;

        /// <summary>
        /// Loads the web login by tenant and user name through SessionMdb and compares the stored
        /// password with the header's by plain string equality. On a match it caches the session
        /// codes and returns true. A wrong password logs both the password error and "Unknown
        /// Login" before returning false.
        /// </summary>
        public bool CheckLogin(AuthenticationHeader headlogin)
        {
            GWebLogin gWL = new GWebLogin();
            if (gWL.Load(headlogin.Tenant, headlogin.UserName, SessionMdb))
            {
                if (gWL.Password.Value == headlogin.Password)
                {
                    _cashDeskCode = gWL.CashDeskNumber.Value;
                    // Pads a one-character cash desk number to two characters, so "7" becomes "07"
                    // while "12" stays unchanged. An empty number stays empty.
                    if (_cashDeskCode.Length == 1)
                        _cashDeskCode = "0" + _cashDeskCode;

                    if (!String.IsNullOrEmpty(gWL.DefaultContractCode.Value))
                        _contractCode = gWL.DefaultContractCode.Value;
                    else
                        _contractCode = String.Empty;

                    return true;
                }
                else
                    LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "Login failed: wrong password");
            }

            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "Unknown Login");
            return false;
        }

        /// <summary>
        /// Throws SystemException when either the database connection or the login fails, so a
        /// session that returns normally is connected and has its codes cached.
        /// </summary>
        public void Open(AuthenticationHeader ahd)
        {
            SessionMdb = new GMDB();
            if (!LoyaltySystem.MyInstance.MyGGClient.GGC.ConnectDB(SessionMdb))
            {
                LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "Database initialization failed");
                throw new SystemException("Database initialization failed");
            }

            // CheckLogin reads through SessionMdb, so it can only run after the connection above
            // has been made.
            if (!CheckLogin(ahd))
                throw new SystemException("Login Error ( Tenant: " + ahd.Tenant + ", User: " + ahd.UserName);
        }

        public void Close()
        {
            // Releases the connection created by Open; the session is unusable for data calls
            // afterwards.
            SessionMdb.Dispose();
        }

        // find modified contact
        public List<Client> GetClientFromLastModif(DateTime lastModif)
        {
            List<Client> lstContact = new List<Client>();
            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Info, "GetLastModifiedB2C: Start");

            // When not connected, the method skips the lookup and returns the empty list.
            if (SessionMdb.IsConnected)
            {
                // find modified contact
                List<GClient> lstGContacts = LoyaltySystem.MyInstance.MyGGClient.GGC.FindAllClientPerModificationDate(LoyaltySystem.MyInstance.CompanyCode, lastModif, SessionMdb);
                // A null list is logged as an error and an empty list as a warning, but both cases
                // return an empty result to the caller.
                if (lstGContacts != null)
                {
                    if (lstGContacts.Count > 0)
                    {
                        foreach (GClient gitem in lstGContacts)
                        {
                            // Passing lastModif makes getPointDetails keep only points inserted
                            // after that moment from other cash desks.
                            lstContact.Add(MakeClientFromGClient(gitem,lastModif));
                        }
                        LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "GetLastModifiedB2C: Found [" + lstContact.Count.ToString() + "] contacts");
                    }
                    else
                        LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Warning, "GetLastModifiedB2C: No contacts found");
                }
                else
                    LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "GetLastModifiedB2C: Error on get contacts");
            }

            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "GetLastModifiedB2C: End");
            return lstContact;
        }

        // find contact
        public Client GetClient(string Id)
        {
            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Info, "GetB2C: Start");

            // Returns null both when not connected and when the contact is not found, so callers
            // cannot tell these cases apart.
            if (SessionMdb.IsConnected)
            {
                GClient gContact = new GClient();
                // find contact
                if (LoyaltySystem.MyInstance.MyGGClient.GGC.FindClient(new GBString(LoyaltySystem.MyInstance.CompanyCode), new GBString(Id), ref gContact, SessionMdb))
                {
                    LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "GetB2C: End");
                    // DateTime.MinValue turns off the point filter in getPointDetails, so the full
                    // point history is attached.
                    return MakeClientFromGClient(gContact,DateTime.MinValue);
                }
                else
                    LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Warning, "GetB2C: End (contact not found)");
            }
            return null;
        }

        // find contacts
        public List<Client> GetClients(string Name, string SurName, DateTime BirthDate, string Mail)
        {
            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Info, "GetB2Cs: Start");
            List<Client> lstContact = new List<Client>();

            if (SessionMdb.IsConnected)
            {
                // find contacts
                List<GClient> lstGContacts = LoyaltySystem.MyInstance.MyGGClient.GGC.FindAllClientPerNameSurnameBirthdateMail(LoyaltySystem.MyInstance.CompanyCode, Name, SurName, BirthDate, Mail, SessionMdb);

                if (lstGContacts != null)
                {
                    if (lstGContacts.Count > 0)
                    {
                        foreach (GClient gitem in lstGContacts)
                        {
                            // MinValue attaches the full point history to each match, unlike the
                            // date-based search.
                            lstContact.Add(MakeClientFromGClient(gitem, DateTime.MinValue));
                        }
                        LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "GetB2Cs: Found [" + lstContact.Count.ToString() + "] contacts");
                    }
                    else
                        LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Warning, "GetB2Cs: No contacts found");
                }
                else
                    LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "GetB2Cs: Error on get contacts");
            }
            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "GetB2C End");
            return lstContact;
        }

        // insert or update contact
        public string SaveClient(Client client)
        {
            bool bOk;
            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Info, "SaveB2C: Start");
            LoyaltySystem.MyInstance.LogSim.PrintObject(TraceLevel.Verbose, "SaveB2c client detail: ", client); 

            string result = string.Empty;
            if (SessionMdb.IsConnected)
            {
                GClient gContact = MakeGClientFromClient(client);
                // The configured card quantity decides further down whether a card record is
                // written for this contact.
                gContact.CardQuantity = LoyaltySystem.MyInstance.ClientConfig.CardQuantity;
                gContact.CompanyCode.Value = LoyaltySystem.MyInstance.CompanyCode;

                bOk = false;
                // An empty code, which comes from an empty Client.Id, means a new contact; any
                // other code means an update of an existing one.
                if (String.IsNullOrEmpty(gContact.Code.Value))
                {
                    int nValue = 0;
                    // The new code is this desk's code followed by the next number, padded to
                    // seven digits. With desk "07" and a returned value of 41, nValue becomes 42
                    // and the code is "070000042".
                    if (LoyaltySystem.MyInstance.MyGGClient.GGC.FindLastClientCodeInDB(new GBString(CashDeskCode), ref nValue, SessionMdb))
                    {
                        nValue++;
                        gContact.Code.Value = CashDeskCode + nValue.ToString("0000000");
                        bOk = gContact.AddNew(true, SessionMdb);
                        LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "SaveB2C: Creation of contact " + gContact.Code.Value + " ==> " + bOk.ToString());
                        if (!bOk)
                        {
                            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "SaveB2C: Error on create contact: " + gContact.Code.Value);
                            return string.Empty;
                        }
                    }
                    else
                    {
                        LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "SaveB2C: Error on get last contact code");
                        return string.Empty;
                    }
                }
                else
                {
                    bOk = gContact.Update(true, SessionMdb);
                    LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "SaveB2C: Update of contact " + gContact.Code.Value + " ==> " + bOk.ToString());
                    if (!bOk)
                    {
                        LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "SaveB2C: Error on update contact: " + gContact.Code.Value);
                        return string.Empty;
                    }
                }

                // The code is captured before the card and point steps, so it is returned even if
                // those later steps fail.
                result = gContact.Code.Value;
                
                // A card is recorded only in Multi card-quantity mode and only when the request
                // carries a data carrier with a non-empty chip id.
                if ((gContact.CardQuantity == GGCLient.GDeclaration.ECardQuantity.Multi) && (client.DataCarrier != null) && (!String.IsNullOrEmpty(client.DataCarrier.ChipId)))
                {
                    GBadgeHisto gbh = MakeBadgeHisto(gContact, client.DataCarrier);
                    bOk = gbh.AddNew(true, SessionMdb);
                    LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "SaveB2C: Creation of card " + gbh.NumBadge.Value + " ==> " + bOk.ToString());
                    if (!bOk)
                    {
                        LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "SaveB2C: Error on create card for contact: " + gContact.Code.Value);
                        // A failed card insert returns at once, so the request's point details are
                        // not written.
                        return result;
                    }
                }

                if ((client.PointDetails != null) && (client.PointDetails.Length > 0))
                {
                    // Points are credited one by one and the loop stops at the first failure.
                    // Earlier credits stay written, and the trace reports the outcome of the last
                    // attempt.
                    foreach (PointDetail pd in client.PointDetails)
                    {
                        bOk = MakeGMileHistoFromPointDetail(pd, result).Add(true, SessionMdb);
                        if (!bOk)
                        {
                            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "SaveB2C: Error on create miles for contact: " + gContact.Code.Value);
                            break;
                        }
                    }
                    LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "SaveB2C: Creation of miles " + client.PointDetails.Length + " ==> " + bOk.ToString());
                }
            }

            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "SaveB2C: End");
            return result;
        }

        // Get points
        public List<PointDetail> GetPoints(string clientCode, DateTime fromDate)
        {
            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Info, "GetPointBalance: Start");
            List<PointDetail> lstPoints = new List<PointDetail>();
            if (SessionMdb.IsConnected)
            {
                //find miles histo
                GClient gClient = new GClient();
                gClient.CompanyCode.Value = LoyaltySystem.MyInstance.CompanyCode;
                gClient.Code.Value = clientCode;

                List<GMileHisto> lstGMH = gClient.GetAllMileHistoFromDate(fromDate, new GBString(CashDeskCode), SessionMdb);
                // A null list logs an error and an empty list logs a warning; both return an empty
                // list.
                if (lstGMH != null)
                {
                    if (lstGMH.Count > 0)
                    {
                        foreach (GMileHisto gmh in lstGMH)
                        {
                            PointDetail pd = MakePointDetailFromMileHisto(gmh);
                            lstPoints.Add(pd);
                        }
                        LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "GetPointBalance: Found [" + lstPoints.Count.ToString() + "] miles histo");
                    }
                    else
                        LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Warning, "GetPointBalance: No miles histo found");
                }
                else
                    LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "GetPointBalance: Error on get points");
            }
            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "GetPointBalance: End");
            return lstPoints;
        }

        // set points
        public bool SetPoints(string ClientCode, PointDetail[] points)
        {
            bool bOk = false;
            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Info, "SavePointBalance: Start");
            LoyaltySystem.MyInstance.LogSim.PrintObject(TraceLevel.Verbose, "SavePointBalance PointDetail: ", points); 

            if (SessionMdb.IsConnected)
            {
                foreach (PointDetail pd in points)
                {
                    bOk = MakeGMileHistoFromPointDetail(pd, ClientCode).Add(true, SessionMdb);
                    if (!bOk)
                    {
                        LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Error, "SavePointBalance: Error on save points");
                        break;
                    }
                }
            }

            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Verbose, "SavePointBalance: End");
            return bOk;
        }

        // get version
        public string GetVersion()
        {
            LoyaltySystem.MyInstance.LogSim.Trace(TraceLevel.Info, "GetVersion: Start (end)");
            return LoyaltySession.Version;
        }

        /// <summary>
        /// Copies only the label, operation date and quantity; the cash desk and insert date are
        /// dropped.
        /// </summary>
        private PointDetail MakePointDetailFromMileHisto(GMileHisto mh)
        {
            PointDetail pd = new PointDetail();
            pd.Label = mh.Label.Value;
            pd.OperationDate = mh.OperationDate.Value;
            pd.Points = mh.Quantity;

            return pd;
        }

        /// <summary>
        /// Every record is a Credit stamped with this session's cash desk and the current time.
        /// getPointDetails later uses exactly these two fields to skip the record in
        /// modification-date reads.
        /// </summary>
        private GMileHisto MakeGMileHistoFromPointDetail(PointDetail det, string clientCode)
        {
            GMileHisto ret = new GMileHisto();
            ret.CashDeskCode.Value = CashDeskCode;
            ret.CashDeskCompanyCode.Value = LoyaltySystem.MyInstance.CompanyCode;
            ret.ClientCode.Value = clientCode;
            ret.CompanyCode.Value = LoyaltySystem.MyInstance.CompanyCode;
            ret.InsertDate.Value = DateTime.Now;
            ret.Label.Value = det.Label;
            ret.OperationDate.Value = det.OperationDate;
            ret.OperationType = GGCLient.GDeclaration.EMileOperationType.Credit;
            ret.Quantity = (int)det.Points;

            return ret;
        }

        /// <summary>
        /// Builds a valid, non-favourite, non-manual badge for the contact under the session's
        /// contract code.
        /// </summary>
        private GBadgeHisto MakeBadgeHisto(GClient cli, DataCarrierDescriptor dcd)
        {
            GBadgeHisto ret = new GBadgeHisto();
            ret.CardSystemCode = GGCardSystem.GDeclaration.ECardSystem.ECSLoyaltyG7Keycard;
            ret.CardType = GData.GDeclaration.ECardType.Genuine;
            ret.Client_Code.Value = cli.Code.Value;
            ret.CompanyCode.Value = LoyaltySystem.MyInstance.CompanyCode;
            ret.ContractCode.Value = ContractCode;
            ret.CreationDate.Value = DateTime.Now;
            ret.DeliveryDate.Value = DateTime.Now;
            ret.EndValidityDate.Value = new DateTime(1900, 1, 1);
            ret.Favourite.Value = false;
            ret.Manual.Value = false;
            // Stored as chip id, a hyphen and serial number, for example "A1B2" and "3344" give
            // "A1B2-3344"; getDataCarrier splits on that hyphen.
            ret.NumBadge.Value = dcd.ChipId + "-" + dcd.SerialNumber;
            ret.UnpaidCard.Value = false;
            ret.Valid.Value = true;

            return ret;
        }

        /// <summary>
        /// Maps the service Client onto a new GClient. Nationality and country are set only when
        /// the flex translation finds a list code; otherwise they keep the GClient's initial value.
        /// </summary>
        private GClient MakeGClientFromClient(Client cli)
        {
            GClient gContact = new GClient();
            gContact.BirthDate.Value = cli.BirthDate;
            gContact.Code.Value = cli.Id;
            gContact.CExternalRef.Value = cli.DTAId;
            gContact.Comment.Value = cli.Comment;
            gContact.CommercialMailing.Value = cli.CommercialMailing;
            gContact.CompanyCode.Value = LoyaltySystem.MyInstance.CompanyCode;
            gContact.Mail.Value = cli.Mail;
            gContact.Mailing.Value = cli.Mailing;
            gContact.MobilNumber.Value = cli.MobilNumber;
            gContact.Name.Value = cli.Name;
            string s = GetNationalityListCode(cli.Nationality);
            if (!String.IsNullOrEmpty(s))
                gContact.Nationality_ListCode.Value = s;
            gContact.NPAI.Value = cli.NPAI;

            // When NPAI is true, the address, country, town and post code are not copied, so a
            // save sends no address data.
            if (!cli.NPAI)
            {
                gContact.Address1.Value = cli.Address1;
                gContact.Address2.Value = cli.Address2;
                gContact.Address3.Value = cli.Address3;
                gContact.Address4.Value = cli.Address4;
                s = GetCountryListCode(cli.Country);
                if (!String.IsNullOrEmpty(s))
                    gContact.Country_ListCode.Value = s;
                gContact.Town.Value = cli.Town;
                gContact.PostCode.Value = cli.PostCode;
            }
            // Any value other than Female is stored as "M".
            gContact.Sex.Value = (cli.Sex == GenderEnum.Female ? "F" : "M");
            gContact.SurName.Value = cli.SurName;
            gContact.TelephonNumber.Value = cli.TelefonNumber;
            gContact.ThirdPartMailing.Value = cli.ThirdPartMailing;

            return gContact;
        }

        /// <summary>
        /// Builds the service Client from a database contact. Nationality and country go from list
        /// code to code string through GDTATranslater, then to the enum through strToEnum, and stay
        /// at their default if either step fails.
        /// </summary>
        private Client MakeClientFromGClient(GClient cli, DateTime lastModif)
        {
            Client ret = new Client();
            ret.BirthDate = cli.BirthDate.Value;
            ret.Comment = cli.Comment.Value;
            ret.CommercialMailing = cli.CommercialMailing.Value;
            ret.DataCarrier = getDataCarrier(cli.Code);
            ret.DTAId = getDTAId(cli.CExternalRef.Value);
            ret.Id = cli.Code.Value;
            ret.LastModificationDate = cli.UpdateDate.Value;
            ret.Mail = cli.Mail.Value;
            ret.Mailing = cli.Mailing.Value;
            ret.MobilNumber = cli.MobilNumber.Value;
            ret.Name = cli.Name.Value;
            string s = GetNationalityCode(cli.Nationality_ListCode);
            if (!String.IsNullOrEmpty(s))
            {
                CountryCodeEnum? tmp = strToEnum(s);
                if (tmp.HasValue)
                    ret.Nationality = tmp.Value;
            }
            ret.NPAI = cli.NPAI.Value;

            // With NPAI set, the returned client carries no address, country, town or post code.
            if (!cli.NPAI.Value)
            {
                ret.Address1 = cli.Address1.Value;
                ret.Address2 = cli.Address2.Value;
                ret.Address3 = cli.Address3.Value;
                ret.Address4 = cli.Address4.Value;
                s = GetCountryCode(cli.Country_ListCode);
                if (!String.IsNullOrEmpty(s))
                {
                    CountryCodeEnum? tmp = strToEnum(s);
                    if (tmp.HasValue)
                        ret.Country = tmp.Value;
                }
                ret.Town = cli.Town.Value;
                ret.PostCode = cli.PostCode.Value;
            }

            ret.PointDetails = getPointDetails(cli, lastModif);
            ret.Sex = getGender(cli.Sex.Value);
            ret.SurName = cli.SurName.Value;
            ret.TelefonNumber = cli.TelephonNumber.Value;
            ret.ThirdPartMailing = cli.ThirdPartMailing.Value;

            return ret;
        }

        /// <summary>
        /// Only the exact string "F" maps to Female; null, empty or any other value maps to Male.
        /// </summary>
        private GenderEnum getGender(string sex)
        {
            if (String.IsNullOrEmpty(sex))
                return GenderEnum.Male;
            if (sex == "F")
                return GenderEnum.Female;
            return GenderEnum.Male;
        }

        /// <summary>
        /// Returns the external reference unchanged only when Guid.TryParse accepts it; otherwise
        /// it returns an empty string.
        /// </summary>
        private string getDTAId(string extRef)
        {
            if (String.IsNullOrEmpty(extRef))
                return string.Empty;

            Guid tmp;
            if (Guid.TryParse(extRef, out tmp))
                return extRef;
            return string.Empty;
        }

        /// <summary>
        /// Returns null unless a favourite badge is found whose NumBadge is non-empty, whose Valid
        /// flag is set, and which splits into exactly two parts. For example, "A1B2-3344" gives
        /// chip "A1B2" and serial "3344", while "A-B-C" returns null.
        /// </summary>
        private DataCarrierDescriptor getDataCarrier(GBString clientId)
        {
            GBadgeHisto gbh = new GBadgeHisto();
            if (LoyaltySystem.MyInstance.MyGGClient.GGC.FindFavouriteBadgeHisto(new GBString(LoyaltySystem.MyInstance.CompanyCode), clientId, ref gbh, SessionMdb))
            {
                DataCarrierDescriptor dcd = new DataCarrierDescriptor();

                if (!String.IsNullOrEmpty(gbh.NumBadge.Value) && gbh.Valid.Value)
                {
                    string[] sTemp = gbh.NumBadge.Value.Split(new char[] { '-' });
                    if (sTemp.Length == 2)
                    {
                        dcd.ChipId = sTemp[0];
                        dcd.SerialNumber = sTemp[1];
                        // LuhnNumber is the result of GGBasic.LuhnCheck on the two parts, narrowed
                        // to short.
                        dcd.LuhnNumber = (short)GGBasic.LuhnCheck(sTemp[0], sTemp[1]);

                        return dcd;
                    }
                }
            }
            return null;
        }

        public void TraceRequestFlow(string service, string requestId, object o)
        {
            // Logs the flow only when the level is exactly Verbose, so any other level skips the
            // call and the serialisation of the object.
            if (LoyaltySystem.MyInstance.LogSim.Level != TraceLevel.Verbose)
                return;

            LoyaltySystem.MyInstance.LogSim.TraceFlow(service, requestId, "Request", o);
        }

        public void TraceResponseFlow(string service, string requestId, object o)
        {
            if (LoyaltySystem.MyInstance.LogSim.Level != TraceLevel.Verbose)
                return;

            LoyaltySystem.MyInstance.LogSim.TraceFlow(service, requestId, "Response", o);
        }

        /// <summary>
        /// Returns null when the contact has no miles at all, but returns an empty array when every
        /// entry is filtered out.
        /// </summary>
        private PointDetail[] getPointDetails(GClient cli, DateTime lastModif)
        {
            List<PointDetail> lT = new List<PointDetail>();
            List<GMileHisto> lMh = cli.GetAllMiles(SessionMdb);
            if ((lMh == null) || (lMh.Count == 0))
                return null;

            foreach (GMileHisto item in lMh)
            {
                // With a real lastModif of 10:00, an entry inserted at 09:59 from another desk is
                // skipped, one inserted at 10:05 from another desk is kept, and one inserted at
                // 10:05 by this session's desk is skipped.
                if (lastModif != DateTime.MinValue)
                {
                    // on exclu les points commandés depuis la base
                    if (item.CashDeskCode.Value == CashDeskCode)
                        continue;
                    // on exclu les points déjà envoyés
                    if (item.InsertDate.Value <= lastModif)
                        continue;
                }
                PointDetail p = new PointDetail();
                p.OperationDate = item.OperationDate.Value;
                p.Label = item.Label.Value;
                p.Points = item.Quantity;
                lT.Add(p);
            }
            return lT.ToArray();
        }

        private string GetCountryCode(GBString listCode)
        {
            // Casting to object makes this a reference null test, which bypasses any == operator
            // GBString may define.
            if (((object)listCode == null) || (String.IsNullOrEmpty(listCode.Value)))
                return null;

            GDTATranslater dta = new GDTATranslater();
            // The lookup uses the company code and info list configured for countries in the
            // client configuration.
            if (dta.Find(LoyaltySystem.MyInstance.ClientConfig.ILCountry_CompanyCode, LoyaltySystem.MyInstance.ClientConfig.InfoListCountry, listCode, SessionMdb))
                return dta.DCode.Value;
            return null;
        }

        /// <summary>
        /// Looks up the enum member's name, such as "FR" for CountryCodeEnum.FR, under the "COUNT"
        /// translation. Returns null when no entry exists.
        /// </summary>
        private string GetCountryListCode(CountryCodeEnum code)
        {
            GFlexTranslater ft = new GFlexTranslater();
            if (ft.Find(new GBString("COUNT"), new GBString(code.ToString()), SessionMdb))
                return ft.FCode.Value;
            return null;
        }

        /// <summary>
        /// Uses the same "COUNT" translation as GetCountryListCode, so a nationality and a country
        /// with the same enum value get the same list code.
        /// </summary>
        private string GetNationalityListCode(CountryCodeEnum code)
        {
            GFlexTranslater ft = new GFlexTranslater();
            if (ft.Find(new GBString("COUNT"), new GBString(code.ToString()), SessionMdb))
                return ft.FCode.Value;
            return null;
        }

        /// <summary>
        /// Same pattern as GetCountryCode, but it reads the nationality company code and info list
        /// from the configuration.
        /// </summary>
        private string GetNationalityCode(GBString listCode)
        {
            if (((object)listCode == null) || (String.IsNullOrEmpty(listCode.Value)))
                return null;

            GDTATranslater dta = new GDTATranslater();
            if (dta.Find(LoyaltySystem.MyInstance.ClientConfig.ILNationality_CompanyCode, LoyaltySystem.MyInstance.ClientConfig.InfoListNationality, listCode, SessionMdb))
                return dta.DCode.Value;
            return null;
        }

        private CountryCodeEnum? strToEnum(string val)
        {
            try
            {
                // Parsing ignores case, so "fr" gives FR. Any parse exception is swallowed and the
                // method returns null.
                object o = Enum.Parse(typeof(CountryCodeEnum), val, true);
                if (o != null)
                    return (CountryCodeEnum)o;
            }
            catch
            { }
            return null;
        }

    }

}
