using System;
using System.Collections.Generic;
using System.Linq;

using Microsoft.VisualBasic;

using GBasic;
using GBasicCS;
using GData;
using GSDControl;
using GBasicCS.CData;
using GACDTA;
using GACDTA.InventoryService;
using GACDTA.ConfigurationService;

namespace GDTAImport
{
    public partial class GImporter
    {
        private Boolean CreateSaleProfile(ContractorCatalogue ContCat)
        {
            Boolean functionReturnValue = false;
            //--- External Reference of the sale profile to create
            GBasic.GBString SPerExtRef = new GBasic.GBString(GBasic.GGBasic.FormatId(GGlobal.GDTAI.Company.Code, new GBasic.GBString(GImporter.DEFSALPROF)));
            //--- A empty sale profile object to use to search or to create
            GData.GCashDeskModel csm = new GData.GCashDeskModel();
            //--- A collection of sale profile returned by the search by external reference
            GBasic.GGenericCollection<GData.GCashDeskModel> Cscms = new GBasic.GGenericCollection<GData.GCashDeskModel>();
            //--- Search the sale profile by external reference
            Cscms = GData.GCashDeskModel.FindByExternalRef(SPerExtRef);
            //--- If no return object, see the error messages in MyGdata.GD
            if (Cscms == null)
            {
                GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.MyGdata.GD.Error.message.Message);
                if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.MyGdata.GD.Error);
                functionReturnValue = false;
            }
            else
            {
                if (Cscms.Count == 0)
                {
                    //--- If there is no sale profile with this external reference (normal case)
                    //--- We need to create a completely new one.
                    //--- Creation of a new sale profile
                    //--- we need a new unused code
                    GBasic.GBString gcode = csm.Code; string sgcode = gcode.Value;
                    // The generator fills a plain string by ref, and the line after the call copies it
                    // back into the object's code. Without that copy the new profile would be saved
                    // with its old, empty code.
                    Boolean found = GData.GCodeGenerator.GetNextCashDeskModelCode(GGlobal.GDTAI.Company, ref sgcode);
                    gcode.Value = sgcode;
                    if (found)
                    {
                        //--- Complete the object with extra information (at least External Reference)
                        csm.CompanyCode.Value = GGlobal.GDTAI.Company.Code.Value;
                        // The external reference is the company code combined with the default
                        // sale profile id. Later runs use it to find this same profile instead of
                        // creating another one.
                        csm.ExternalRef.Value = SPerExtRef.Value;
                        csm.Label.Value = this.GetSaleChanelName();
                        if (String.IsNullOrEmpty(csm.Label.Value))
                        {
                            // Falls back to a fixed message text when no single active sales
                            // channel matches, so the profile never gets an empty label.
                            csm.Label.Value = GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 1);
                        }
                        csm.Geographic.Value = false;
                        csm.LockContractCustomer.Value = false;
                        csm.Valid.Value = true;
                        //--- Update the Database with this new sale profile
                        bool update = false;
                        functionReturnValue = csm.AddNew(ref update);
                        GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceNormal, GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 22) + " " + csm.Label.Value + " ==> " + functionReturnValue.ToString());
                        if (!functionReturnValue) return false;
                        //--- Link this sale profile at least with the current company
                        GBasic.GBBoolean AllCompany = new GBasic.GBBoolean(true);
                        update = false;
                        // AllCompany is true, so the profile is linked for all companies and not
                        // only the current one.
                        csm.LinkCompany(ref GGlobal.GDTAI.Company, ref AllCompany, ref update); 
                    }
                    else
                    {
                        GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.GDTAI.Error.message.Message);
                        if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.GDTAI.Error);
                        return false;
                    }
                }
                else if (Cscms.Count == 1 && this.firstShot)
                {
                    //--- custom code is exactly one, unlink price group specific to this compagny
                    csm = Cscms[1];
                    //--- Get All Linked PriceGroup
                    GBasic.GCollectionGCodeAndCompany allowedPGList = new GBasic.GCollectionGCodeAndCompany();
                    // This branch only runs on the first call while firstShot is still set, so
                    // stale catalogue price groups are unlinked once per run. Later calls for
                    // other contractors leave the links alone.
                    functionReturnValue = csm.GetAllowedPGList(ref allowedPGList);
                    if (functionReturnValue)
                    {
                        //--- For all linked PriceGroup
                        foreach (GBasic.GCodeAndCompany acc in allowedPGList)
                        {
                            GData.GPriceGroup group = new GPriceGroup();
                            GBasic.GBString groupCompany = new GBString(acc.CompanyCode);
                            GBasic.GBString groupCode = new GBString(acc.Code);
                            functionReturnValue = group.Find(ref groupCompany, ref groupCode);
                            //--- If the External_Ref conatins the catalogue id then unlink this price group.
                            if (functionReturnValue && group.ExternalRef.Value.Contains(ContCat.CatalogId))
                            {
                                bool update = false;
                                functionReturnValue = csm.UnLinkPriceGroup(ref group, ref update);
                                GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceNormal, GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 23) + " " + csm.Label.Value + " Unlink " + group.Label.Value + " ==> " + functionReturnValue.ToString());
                            }
                        }
                    }
                }
                // Cleared on every path except the lookup error, the code-generation failure and the
                // save failure. A second call therefore never unlinks, even if the first call created
                // the profile.
                this.firstShot = false;
                //--- Function return true
                functionReturnValue = true;
            }

            return functionReturnValue;
        }

        private Boolean UpdateCompany(String CompanyLabel)
        {
            // An empty label is rejected before anything is written, so the stored company name is
            // kept.
            if (String.IsNullOrEmpty(CompanyLabel)) return false;

            GGlobal.GDTAI.Company.Name.Value = CompanyLabel;
            bool update = false;
            return GGlobal.GDTAI.Company.Update(ref update); 
        }

        private Boolean UpdateCashDesk(String POS_Name)
        {
            // An empty label is rejected before the cash desk is looked up. A machine without a
            // cash desk also gives false.
            if (String.IsNullOrEmpty(POS_Name)) return false;
            GData.GCashDesk cashdesk = GDataProxy.GetThisComputerCashDesk();

            if (cashdesk != null)
            {
                cashdesk.Label.Value = POS_Name;
                bool update = false;
                return cashdesk.Update(ref update);                
            }

            return false;
        }

        private Boolean ImportCashDeskName()
        {
            // Without a configured point of sale, the cash desk is named after the sales channel
            // instead. That name may be empty, and then UpdateCashDesk returns false.
            if (String.IsNullOrEmpty(GGlobal.GDTAI.Connector.PointOfSale))   //--- we do not have enought information, then ...
            {
                return this.UpdateCashDesk(this.GetSaleChanelName());
            }

            if (GGlobal.ConfigServ == null)
            {
                // The configuration service is connected lazily on first use.
                if (!GGlobal.GDTAI.ConnectConfig()) return false;
            }

            String coId = this.GetSaleChanelId();
            if (String.IsNullOrEmpty(coId))
            {
                // Without a resolvable sales channel, the plain configured point of sale name is
                // used.
                return this.UpdateCashDesk(GGlobal.GDTAI.Connector.PointOfSale);
            }

            GACDTA.ConfigurationService.PointOfSale[] poss = null;
            GACDTA.ConfigurationService.PointOfSaleSearchCriteria criteria = new PointOfSaleSearchCriteria();
            criteria.Name = GGlobal.GDTAI.Connector.PointOfSale;
            criteria.SalesChannelIds = new List<String>() { coId }.ToArray();
            try
            {
                poss = GGlobal.ConfigServ.GetPointOfSales(criteria);
            }
            catch (Exception ex)
            {
                // Any service failure leaves the cash desk label unchanged and reports failure.
                return false;
            }

            // A description is used only when exactly one point of sale matches both the name and
            // the sales channel. Otherwise the configured name is kept.
            if (poss != null && poss.Length == 1 && poss[0].Properties != null)
            {
                String desc = String.Empty;
                foreach (GACDTA.ConfigurationService.Property prop in poss[0].Properties)
                {
                    // The key is lowercased and compared ordinally, so "Description" and
                    // "DESCRIPTION" both match. If the key repeats, the last value wins.
                    if (String.Compare(prop.Key.ToLower(), "description", StringComparison.Ordinal) == 0)
                    {
                        desc = prop.Value;
                    }
                }
                if (!String.IsNullOrEmpty(desc))
                {
                    return this.UpdateCashDesk(desc);
                }
            }

            return this.UpdateCashDesk(GGlobal.GDTAI.Connector.PointOfSale);
        }

        private SalesChannel GetSaleChanel()
        {
            if (GGlobal.ConfigServ == null)
            {
                if (!GGlobal.GDTAI.ConnectConfig()) return null;
            }

            SalesChannel[] colSalesChannel = null;
            SalesChannelSearchCriteria criteria = new SalesChannelSearchCriteria();
            criteria.Active = true;
            criteria.ActiveSpecified = true;
            criteria.Name = GGlobal.GDTAI.Connector.SaleChannel();
            try
            {
                colSalesChannel= GGlobal.ConfigServ.GetSalesChannels(criteria);
            }
            catch(Exception ex)
            {
                // A service exception is treated the same as no match.
                return null;
            }

            // Zero or several active channels with this name both count as not found. Callers then
            // get an empty id or name.
            if (colSalesChannel != null && colSalesChannel.Length == 1)
            {
                return colSalesChannel[0];
            }

            return null;
        }

        private String GetSaleChanelId()
        {
            SalesChannel sc = this.GetSaleChanel();
            if (sc != null)
            {
                return sc.Id;
            }
            return String.Empty;
        }

        private String GetSaleChanelName()
        {
            SalesChannel sc = this.GetSaleChanel();
            if (sc != null)
            {
                return sc.Name;
            }
            return String.Empty;
        }

        private Boolean CreateGroup(ContractorCatalogue ContCat, Catalog Cat)
        {
            GData.GGroup gpt = new GData.GGroup();
            
            //*************************************************************************
            //*************************************************************************
            //--- PriceGroup configuration
            //--- Prepare External reference for PriceGroup
            GBasic.GGenericCollection<GData.GGroup> groups = new GGenericCollection<GGroup>();
            // The key is the catalogue id combined with the main product id, so each contractor
            // catalogue gets its own main price group.
            GBasic.GBString gpgextref = new GBasic.GBString(GBasic.GGBasic.FormatId(new GBasic.GBString(ContCat.CatalogId), new GBasic.GBString(GImporter.MAINPROD)));
            // The main price group is handled when the price category array is missing or has
            // entries. An empty array skips it, but the value groups below are still ensured.
            if (Cat.PriceCategories == null || Cat.PriceCategories.Length > 0)
            {
                //--- Search the PriceGroup by external reference
                groups = GData.GGroup.FindByExternalRef(gpgextref);
                //--- If no return object, see the error messages in MyGdata.GD
                if (groups == null)
                {
                    GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.MyGdata.GD.Error.message.Message);
                    if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.MyGdata.GD.Error);
                    return false;
                }
            
                if (groups.Count == 0)
                {
                    //--- If there is no PriceGroup with this external reference (normal case)
                    //--- We need to create a completely new one.
                    //--- Creation of a new PriceGroup
                    //--- we need a new unused code
                    //--- type of the group P = PriceGroup
                    GBasic.GBString gpgcode = gpt.Code; string gcode = gpgcode.Value;
                    // Same ref-and-copy-back pattern as for the sale profile. The type argument
                    // makes the generator pick a code from the price group range.
                    Boolean found = GData.GCodeGenerator.GetNextGroupCode(GGlobal.GDTAI.Company, GData.GDeclaration.EGroupTypeCode.ETypeGroupPrice, ref gcode);
                    gpgcode.Value = gcode;
                    if (found)
                    {
                        //--- Complete the object with extra information (at least External Reference)
                        gpt.CompanyCode.Value = GGlobal.GDTAI.Company.Code.Value;
                        gpt.ExternalRef.Value = gpgextref.Value;
                        gpt.GroupType_Code = GGlobal.MyGdata.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.ETypeGroupPrice);
                        gpt.Label.Value = GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 2);
                        // With several contractors, the contractor name in braces is appended so
                        // their main price groups can be told apart. With one contractor the plain
                        // label is kept.
                        if (this.NumberOfContractors > 1)
                        {
                            gpt.Label.Value = gpt.Label.Value + GetBracedText(ContCat.Name);
                        }
                        
                        //--- Update the Database with this new PriceGroup
                        Boolean result = gpt.AddNew(false);
                        GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceNormal, GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 24) + " " + gpt.Label.Value + " ==> " + result.ToString());
                    }
                    else
                    {
                        GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.GDTAI.Error.message.Message);
                        if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.GDTAI.Error);
                        return false;
                    }
                }
                //--- If there is exactly one price group with this external reference, refresh its label
                else if (groups.Count == 1)
                {
                    // The collection is indexed from 1, so the single match is at index 1, not 0.
                    gpt = groups[1];
                    gpt.Label.Value = GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 2);
                    if (this.NumberOfContractors > 1)
                    {
                        gpt.Label.Value = gpt.Label.Value + GetBracedText(ContCat.Name);
                    }
                    // An existing group only has its label refreshed, so a change in contractor
                    // count or catalogue name shows up on the next import.
                    Boolean result = gpt.Update(false);
                    GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceNormal, GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 25) + " " + gpt.Label.Value + " ==> " + result.ToString());
                }
            }
            
            //*************************************************************************
            //--- Price Group Merchandise
            //--- Prepare External reference for PriceGroup
            gpgextref = new GBasic.GBString(GBasic.GGBasic.FormatId(GGlobal.GDTAI.Company.Code, new GBasic.GBString(GAccessControlDTA.Merchandize_Group)));
        
            //--- Search the PriceGroup by external reference
            groups = GData.GGroup.FindByExternalRef(gpgextref);
            //--- If no return object, see the error messages in MyGdata.GD
            if (groups == null)
            {
                GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.MyGdata.GD.Error.message.Message);
                if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.MyGdata.GD.Error);
                return false;
            }
            
            if (groups.Count == 0)
            {
                //--- If there is no PriceGroup with this external reference (normal case)
                //--- We need to create a completely new one.
                //--- Creation of a new PriceGroup
                //--- we need a new unused code
                //--- type of the group V = Value Group
                GBasic.GBString gvgcode = gpt.Code; string sgcode = gvgcode.Value;
                // The object from the price group step is reused. Code, company, external
                // reference, type and label are all overwritten before AddNew, so every field that
                // identifies the group must be set here.
                Boolean found = GData.GCodeGenerator.GetNextGroupCode(GGlobal.GDTAI.Company, GData.GDeclaration.EGroupTypeCode.ETypeGroupValue, ref sgcode);
                gvgcode.Value = sgcode;
                if (found)
                {
                    //--- Complete the object with extra information (at least External Reference)
                    gpt.CompanyCode.Value = GGlobal.GDTAI.Company.Code.Value;
                    gpt.ExternalRef.Value = gpgextref.Value;
                    gpt.GroupType_Code = GGlobal.MyGdata.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.ETypeGroupValue);
                    gpt.Label.Value = GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 54);
                    
                    //--- Update the Database with this new PriceGroup
                    Boolean result = gpt.AddNew(false);
                    GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceNormal, GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 24) + " " + gpt.Label.Value + " ==> " + result.ToString());
                }
                else
                {
                    GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.GDTAI.Error.message.Message);
                    if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.GDTAI.Error);
                    return false;
                }
            }
            
            //*************************************************************************
            //--- Price Group Paper Ticket
            //--- Prepare External reference for PriceGroup
            gpgextref = new GBasic.GBString(GBasic.GGBasic.FormatId(GGlobal.GDTAI.Company.Code, new GBasic.GBString(GAccessControlDTA.PaperTicket_Group)));
        
            //--- Search the PriceGroup by external reference
            groups = GData.GGroup.FindByExternalRef(gpgextref);
            //--- If no return object, see the error messages in MyGdata.GD
            if (groups == null)
            {
                GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.MyGdata.GD.Error.message.Message);
                if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.MyGdata.GD.Error);
                return false;
            }
            
            if (groups.Count == 0)
            {
                //--- If there is no PriceGroup with this external reference (normal case)
                //--- We need to create a completely new one.
                //--- Creation of a new PriceGroup
                //--- we need a new unused code
                //--- type of the group V = Value Group
                GBasic.GBString gvgcode = gpt.Code; string sgcode = gvgcode.Value;
                // Same reuse of the same object as above. A field that is not reassigned would
                // carry over from the previous group.
                Boolean found = GData.GCodeGenerator.GetNextGroupCode(GGlobal.GDTAI.Company, GData.GDeclaration.EGroupTypeCode.ETypeGroupValue, ref sgcode);
                gvgcode.Value = sgcode;
                if (found)
                {
                    //--- Complete the object with extra information (at least External Reference)
                    gpt.CompanyCode.Value = GGlobal.GDTAI.Company.Code.Value;
                    gpt.ExternalRef.Value = gpgextref.Value;
                    gpt.GroupType_Code = GGlobal.MyGdata.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.ETypeGroupValue);
                    gpt.Label.Value = GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 53);
                    
                    //--- Update the Database with this new PriceGroup
                    Boolean result = gpt.AddNew(false);
                    GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceNormal, GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 24) + " " + gpt.Label.Value + " ==> " + result.ToString());
                }
                else
                {
                    GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.GDTAI.Error.message.Message);
                    if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.GDTAI.Error);
                    return false;
                }
            }
            
            //*************************************************************************
            //--- Price Group for Controlled Group
            //--- Prepare External reference for PriceGroup
            gpgextref = new GBasic.GBString(GBasic.GGBasic.FormatId(GGlobal.GDTAI.Company.Code, new GBasic.GBString(GAccessControlDTA.Controlled_Group)));
        
            //--- Search the PriceGroup by external reference
            groups = GData.GGroup.FindByExternalRef(gpgextref);
            //--- If no return object, see the error messages in MyGdata.GD
            if (groups == null)
            {
                GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.MyGdata.GD.Error.message.Message);
                if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.MyGdata.GD.Error);
                return false;
            }
            
            if (groups.Count == 0)
            {
                //--- If there is no PriceGroup with this external reference (normal case)
                //--- We need to create a completely new one.
                //--- Creation of a new PriceGroup
                //--- we need a new unused code
                //--- type of the group V = Value Group
                GBasic.GBString gvgcode = gpt.Code; string sgcode = gvgcode.Value;
                // Same reuse of the same object as above. A field that is not reassigned would
                // carry over from the previous group.
                Boolean found = GData.GCodeGenerator.GetNextGroupCode(GGlobal.GDTAI.Company, GData.GDeclaration.EGroupTypeCode.ETypeGroupValue, ref sgcode);
                gvgcode.Value = sgcode;
                if (found)
                {
                    //--- Complete the object with extra information (at least External Reference)
                    gpt.CompanyCode.Value = GGlobal.GDTAI.Company.Code.Value;
                    gpt.ExternalRef.Value = gpgextref.Value;
                    gpt.GroupType_Code = GGlobal.MyGdata.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.ETypeGroupValue);
                    gpt.Label.Value = GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 52);
                    
                    //--- Update the Database with this new PriceGroup
                    Boolean result = gpt.AddNew(false);
                    GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceNormal, GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 24) + " " + gpt.Label.Value + " ==> " + result.ToString());
                }
                else
                {
                    GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.GDTAI.Error.message.Message);
                    if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.GDTAI.Error);
                    return false;
                }
            }
            
            //*************************************************************************
            //--- Price Group for Package Group
            //--- Prepare External reference for PriceGroup
            gpgextref = new GBasic.GBString(GBasic.GGBasic.FormatId(GGlobal.GDTAI.Company.Code, new GBasic.GBString(GAccessControlDTA.Package_Group)));
        
            //--- Search the PriceGroup by external reference
            groups = GData.GGroup.FindByExternalRef(gpgextref);
            //--- If no return object, see the error messages in MyGdata.GD
            if (groups == null)
            {
                GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.MyGdata.GD.Error.message.Message);
                if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.MyGdata.GD.Error);
                return false;
            }
            
            if (groups.Count == 0)
            {
                //--- If there is no PriceGroup with this external reference (normal case)
                //--- We need to create a completely new one.
                //--- Creation of a new PriceGroup
                //--- we need a new unused code
                //--- type of the group V = Value Group
                GBasic.GBString gvgcode = gpt.Code; string sgcode = gvgcode.Value;
                // Same reuse of the same object as above. A field that is not reassigned would
                // carry over from the previous group.
                Boolean found = GData.GCodeGenerator.GetNextGroupCode(GGlobal.GDTAI.Company, GData.GDeclaration.EGroupTypeCode.ETypeGroupValue, ref sgcode);
                gvgcode.Value = sgcode;
                if (found)
                {
                    //--- Complete the object with extra information (at least External Reference)
                    gpt.CompanyCode.Value = GGlobal.GDTAI.Company.Code.Value;
                    gpt.ExternalRef.Value = gpgextref.Value;
                    gpt.GroupType_Code = GGlobal.MyGdata.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.ETypeGroupValue);
                    gpt.Label.Value = GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 61);
                    
                    //--- Update the Database with this new PriceGroup
                    Boolean result = gpt.AddNew(false);
                    GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceNormal, GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 24) + " " + gpt.Label.Value + " ==> " + result.ToString());
                }
                else
                {
                    GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.GDTAI.Error.message.Message);
                    if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.GDTAI.Error);
                    return false;
                }
            }

            return true;
        }

        private Boolean ImportValidityCalendar(ContractorCatalogue Contcat, Catalog cat)
        {
            Dictionary<String, TimePeriod> tpList = this.GetValidityPeriodList(cat);
            // A catalogue without validity periods counts as success.
            if (tpList == null || tpList.Count == 0) return true;

            foreach (KeyValuePair<String, TimePeriod> pair in tpList) 
            {
                TimePeriod tp = pair.Value;
                List<TmpPeriod> ltp = this.MakeFlexiblePeriods(tp, cat);
                // Period kinds that yield no list, such as monthly and yearly series, produce no
                // calendar and are not an error.
                if (ltp != null && ltp.Count > 0) 
                {
                    //--- Creation of a new Calendar
                    GData.GCalendar cal = new GData.GCalendar();
                    //--- we need a new unused code
                    GBasic.GBString gCalCode = cal.Code; string sgCalCode = gCalCode.Value;
                    // A new calendar with a fresh code is made for every period that has entries.
                    // Its external reference is the catalogue id combined with the period id.
                    Boolean found = GData.GCodeGenerator.GetNextCalendarCode(GGlobal.GDTAI.Company, ref sgCalCode);
                    gCalCode.Value = sgCalCode;
                    if (found)
                    {
                        //--- Complete the object with extra information (at least External Reference)
                        cal.CompanyCode.Value = GGlobal.GDTAI.Company.Code.Value;
                        cal.CType = GData.GDeclaration.ECalendarType.ETypeCalendarGeskandValidity;
                        GBasic.GBString cextref = new GBasic.GBString(GBasic.GGBasic.FormatId(new GBasic.GBString(Contcat.CatalogId), new GBasic.GBString(tp.Id)));
                        cal.ExternalRef.Value = cextref.Value;
                        cal.Label.Value = this.GetLocText(tp.Name);
                        if (String.IsNullOrEmpty(cal.Label.Value))
                        {
                            // Fixed fallback text when the period has no localized name.
                            cal.Label.Value = "Validity Calendar";
                        }
                        //--- Update the Database with this new calendar
                        bool Update = false;
                        // AddNew must succeed first, because the periods below take the calendar's
                        // code and company as their keys.
                        if (!cal.AddNew(ref Update))
                        {
                            GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.GDTAI.Error.message.Message);
                            if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.GDTAI.Error);
                            return false;
                        }
                        GData.GPeriodType pertyp = new GData.GPeriodType();
                        pertyp.Calendar_Code.Value = cal.Code.Value;
                        pertyp.Calendar_Type = cal.CType;
                        // All periods of a calendar share this fixed period type code.
                        pertyp.Code.Value = "IXNOREL";
                        pertyp.CompanyCode.Value = cal.CompanyCode.Value;
                        pertyp.ExternalRef.Value = cal.ExternalRef.Value;
                        pertyp.Label.Value = "IXNOREL";
                        foreach (TmpPeriod tmpper in ltp)
                        {
                            tmpper.Calendar_Code.Value = cal.Code.Value;
                            tmpper.Calendar_Type = cal.CType;
                            tmpper.CompanyCode.Value = cal.CompanyCode.Value;
                            tmpper.PeriodType_Code.Value = pertyp.Code.Value;

                            Update = false;
                            if (!tmpper.AddNew(ref Update))
                            {
                                GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.GDTAI.Error.message.Message);
                                if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.GDTAI.Error);
                                return false;
                            }
                        }
                    }
                    else
                    {
                        GGlobal.Trace.Print(GBasicCS.TraceLevel.TraceError, GGlobal.GDTAI.Error.message.Message);
                        if (ErrorEventEvent != null) ErrorEventEvent(GGlobal.GDTAI.Error);
                        return false;
                    }
                }
            }

            return true;
        }

        private List<TmpPeriod> MakeFlexiblePeriods(TimePeriod tp, Catalog Cat)
        {
            List<TmpPeriod> periods = null;

            if (tp != null)
            {
                if (tp is TimeRange)
                {
                    periods = new List<TmpPeriod>();
                    TmpPeriod tmp;
                    TimeRange tr = (TimeRange)tp;

                    //--- one period for the time range, valid from today to the configured end date
                    tmp = new TmpPeriod();
                    // A time range becomes one period with its own start and end. It is valid from
                    // today up to the configured end date.
                    tmp.ValidFrom = DateAndTime.Today;
                    tmp.ValidTo = GGlobal.MyGdata.GD.GDConfig.EndDate.Value;
                    tmp.EndDate.Value = tr.End;
                    tmp.StartDate.Value = tr.Start;
                    periods.Add(tmp);
                }
                else if (tp is AndTimePeriodNode) 
                {
                    periods = new List<TmpPeriod>();
                    AndTimePeriodNode atn = (AndTimePeriodNode)tp;
                    // The result is null when either referenced period is missing or yields no
                    // list.
                    periods = this.MakePeriodsFromAndNode(atn, Cat);
                }
                else if (tp is OrTimePeriodNode) 
                {
                    periods = new List<TmpPeriod>();
                    OrTimePeriodNode otn = (OrTimePeriodNode)tp;
                    periods = this.MakePeriodsFromOrNode(otn, Cat);
                }
                else if (tp is NotTimePeriodNode) 
                {
                    periods = new List<TmpPeriod>();
                    NotTimePeriodNode ntn = (NotTimePeriodNode)tp;
                    periods = this.MakePeriodsFromNotNode(ntn, Cat);
                }
                else if (tp is TimePeriodSeriesBase)
                {
                    // Series of any other kind also leave periods null.
                    if (tp is DailyTimePeriodSeries)
                    {
                        DailyTimePeriodSeries dtpser = (DailyTimePeriodSeries)tp;
                        // Daily series pass an empty dictionary, so no weekday is excluded.
                        Dictionary<DayOfWeek, Boolean> forbidenDays = new Dictionary<DayOfWeek,bool>();
                        //--- IXNOREL does not handle forbideen days
                        periods = this.MakePeriodsFromTimeSeries(dtpser, forbidenDays);
                    }
                    else if (tp is WeekdayTimePeriodSeries)
                    {
                        WeekdayTimePeriodSeries wtpser = (WeekdayTimePeriodSeries)tp;
                        Dictionary<DayOfWeek, Boolean> forbidenDays = this.GetForbidenDay(wtpser);
                        periods = this.MakePeriodsFromTimeSeries(wtpser, forbidenDays);
                    }
                    else if (tp is MonthlyTimePeriodSeries)
                    {
                        MonthlyTimePeriodSeries mtpser = (MonthlyTimePeriodSeries)tp;
                        // Monthly and yearly series are only reported through the message event.
                        // periods stays null for them.
                        if(MessageEventEvent != null) MessageEventEvent(GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 57) + " (" + mtpser.GetType().FullName + ") : " + this.GetLocText(mtpser.Name));
                    }
                    else if (tp is YearlyTimePeriodSeries)
                    {
                        YearlyTimePeriodSeries ytpser = (YearlyTimePeriodSeries)tp;
                        if(MessageEventEvent != null) MessageEventEvent(GGlobal.MMessage.FindMessage((int)GSDEnum.EMessage.EMessageMetc, 57) + " (" + ytpser.GetType().FullName + ") : " + this.GetLocText(ytpser.Name));
                    }
                }
            }


            return periods;
        }

        private List<TmpPeriod> MakePeriodsFromNotNode(NotTimePeriodNode atn, Catalog Cat)
        {
            // The negated period is looked up by id in the catalogue. If it is missing, the result
            // is null.
            TimePeriod tp = this.GetTimePeriod(Cat, atn.TimePeriodId);
            if (tp == null) return null;
            List<TmpPeriod> lsperiod = this.MakeFlexiblePeriods(tp, Cat);
            if (lsperiod == null) return null;
            List<TmpPeriod> RetPeriod = new List<TmpPeriod>();
            TmpPeriod retper = null;
            // This builds the gaps around the periods, so the list is assumed to be in time order
            // and not overlapping. For example, periods 10–20 and 30–40, valid from day 1 to day
            // 99, give 1–10, 20–30 and 40–99. The start of the first gap is the first period's
            // ValidFrom, and the end of the last gap is the last period's ValidTo.
            foreach (TmpPeriod temper in lsperiod) 
            {
                if (RetPeriod.Count == 0)
                {
                    retper = new TmpPeriod();
                    retper.StartDate.Value = temper.ValidFrom;
                }

                retper.EndDate.Value = temper.StartDate.Value;
                RetPeriod.Add(retper);

                retper = new TmpPeriod();
                retper.StartDate.Value = temper.EndDate.Value;
                retper.EndDate.Value = temper.ValidTo;
            }

            // An empty source list leaves retper null and returns an empty list.
            if (retper != null)
            {
                RetPeriod.Add(retper);
            }

            return RetPeriod;
        }

        private List<TmpPeriod> MakePeriodsFromAndNode(AndTimePeriodNode atn, Catalog Cat)
        {
            TimePeriod ltp = this.GetTimePeriod(Cat, atn.TimePeriod1Id);
            if (ltp == null) return null;
            List<TmpPeriod> lsPeriod1 = this.MakeFlexiblePeriods(ltp, Cat);
            if (lsPeriod1 == null) return null;

            TimePeriod rtp = this.GetTimePeriod(Cat, atn.TimePeriod2Id);
            if (rtp == null) return null;
            List<TmpPeriod> lsPeriod2 = this.MakeFlexiblePeriods(rtp, Cat);
            if (lsPeriod2 == null) return null;

            // Both sides must resolve to a list, or the whole node yields null and no calendar is
            // built.
            return this.MergePeriodAnd(lsPeriod1, lsPeriod2);
        }
        
    }
}
