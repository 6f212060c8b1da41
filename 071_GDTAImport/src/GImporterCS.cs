/*
 * Helpers for the importer that map incoming catalogue data onto local records and enum values.
 * Lookups that build an external reference (a company or catalogue code combined with an id
 * through GGBasic.FormatId) accept a result only when exactly one record matches; zero or several
 * matches give null or false, so a duplicated reference behaves like a missing one. Other helpers
 * scan the in-memory catalogue arrays by id, translate printer type strings, date format strings
 * and text placeholders into local enum values, and read string attribute values. Only the sale
 * profile lookup reports a failure, through the trace and ErrorEventEvent; the rest just return
 * null, false or an empty string.
 */
using System;
using System.Linq;
using GSDControl;
using GACDTA;
using GACDTA.InventoryService;
using GACDTA.FlowsService;
using GData;
using GBasic;
using GBasicCS;

namespace GDTAImport
{
    public partial class GImporter
    {

        #region "Private"

        // Private Setting ()
        // =======================
        private bool GetDefaultSaleProfile(ref GData.GCashDeskModel SaleProfile)
        {
            // The key is the company code combined with the DEFSALPROF constant through FormatId,
            // so only a cash desk model whose external reference was stored in that same combined
            // form is found.
            GGenericCollection<GCashDeskModel> _sales = GCashDeskModel.FindByExternalRef(new GBString(GGBasic.FormatId(GGlobal.GDTAI.Company.Code, new GBString(DEFSALPROF))));

            #region "Data Check"

            // A null result is treated as a failed query: the current error message is traced as a
            // warning, and the error is raised only if ErrorEventEvent has a handler, since
            // invoking a null delegate would throw NullReferenceException.
            if (_sales == null)
            {
                // insert log
                GGlobal.Trace.Print(TraceLevel.Warning, GGlobal.MyGdata.GD.Error.message.Message);
                // throw to caller
                if (this.ErrorEventEvent != null)
                    this.ErrorEventEvent(GGlobal.MyGdata.GD.Error);

                return false;
            }

            // Test if it exist NONE or more than one
            if (_sales.Count != 1)
            {
                // Zero or several matching profiles also fail, but with no trace or event, and
                // SaleProfile keeps whatever value the caller passed in.
                return false;
            }

            #endregion

            // The only match is read at index 1 when Count is 1, which shows these generic
            // collections are indexed from 1; the same pattern appears in every lookup below.
            SaleProfile = _sales[1];

            return true;
        }

        // Private Catalog
        // =======================

        // search a particolar product
        // in a returned list of prices, the requested product could not be present
        // use Customer into Ticket to seach the product...
        private GData.GTicket GetLinkedProduct(ContractorCatalogue ContCat, AdditionalProductItem ap, string ConsumerExternalRef)
        {


            // Tickets are found by the catalogue id combined with the additional product's id.
            GBasic.GBString ExternalRef = new GBasic.GBString(GBasic.GGBasic.FormatId(new GBasic.GBString(ContCat.CatalogId), new GBasic.GBString(ap.ProductId)));

            // The consumer reference is prefixed with the catalogue id too, so it can be compared
            // with customer type references stored in that combined form.
            GBasic.GBString CatExternalRef = new GBasic.GBString(GBasic.GGBasic.FormatId(new GBasic.GBString(ContCat.CatalogId), new GBasic.GBString(ConsumerExternalRef)));

            GGenericCollection<GData.GTicket> products = GData.GTicket.FindByExternalRef(ExternalRef);

            // Null -> nessun risultato
            if (products == null)
                return null;

            // A single match is returned without checking the consumer, even when its customer
            // type differs from ConsumerExternalRef.
            if (products.Count == 1)
                return products[1];

            // SE Esistono più prezzi per lo stesso prodotto BONO PLURIUSO verifico il consumatore
            // se il catalogo è solo uno i prezzi devono cambiare per il BONO PLURIUSO
            if (products.Count > 1)
            {
                // Verifica il consumatore
                var CustomerType = new GData.GCustomerType();
                // With several prices for one product, the first ticket whose customer type
                // reference equals CatExternalRef wins; the order of the collection decides
                // between duplicates.
                foreach (GData.GTicket p in products)
                {
                    // One GCustomerType instance is reused, and Find is called with each ticket's
                    // company code and type code; a ticket whose customer type Find rejects is
                    // skipped.
                    if (CustomerType.Find(p.CustomerType_CompanyCode, p.CustomerType_Code))
                        if (CustomerType.ExternalRef.Value == CatExternalRef.Value)
                            return p;


                }
            }

            // Null covers both an empty match list and several matches with no customer type
            // matching.
            return null;

        }

        /// <summary>
        /// Linear scan of the catalogue's products by exact, case-sensitive id; a null catalogue or
        /// an empty id gives null before the scan starts.
        /// </summary>
        private GACDTA.InventoryService.Product GetProduct(Catalog cat, string prodId)
        {
            if (cat == null)
                return null;
            if (string.IsNullOrEmpty(prodId))
                return null;

            foreach (GACDTA.InventoryService.Product pi in cat.Products)
                if (pi.Id == prodId)
                    return pi;

            return null;
        }

        // Tycket from Product ID
        private GData.GTicket GetProduct(ContractorCatalogue ContCat, GACDTA.InventoryService.Product prod, string ConsumerExternalRef)
        {


            // Same lookup as GetLinkedProduct, but keyed on the catalogue id combined with the
            // inventory product's id.
            GGenericCollection<GTicket> tickets = GTicket.FindByExternalRef(new GBString(GGBasic.FormatId(new GBString(ContCat.CatalogId), new GBString(prod.Id))));

            // Null -> Nessun risultato
            if (tickets == null)
                return null;

            if (tickets.Count == 1)
                return tickets[1];

            // SE esistono più prezzi per lo stesso prodotto BONO PLURIUSO verifico la tipologia di cliente (PriceCategoryId)
            // Il cliente determina il prezzo corretto 
            // se il catalogo è solo uno:
            // uso ancora il externalref per determinare il prezzo, perchè sono gli unici dati che ho
            // ma non ho alcun id per determinare il customer type (consumer id)

            if (tickets.Count > 1)
            {
                // Unlike GetLinkedProduct, the customer type reference is compared with
                // ConsumerExternalRef as given, with no catalogue prefix, so a caller must pass
                // the reference in the form it is stored in.
                var CustomerType = new GCustomerType();
                foreach (GTicket t in tickets)
                {
                    // A ticket is skipped when Find returns false for its customer type codes; the
                    // first ticket that passes both checks is returned.
                    if (CustomerType.Find(t.CustomerType_CompanyCode, t.CustomerType_Code))
                        if (CustomerType.ExternalRef.Value == ConsumerExternalRef)
                            return t;

                }
            }



            return null;
        }

        /// <summary>
        /// Linear scan of ProductCategories by exact id, with the same null and empty guards as
        /// GetProduct.
        /// </summary>
        private GACDTA.InventoryService.Category GetProductCategory(Catalog Cat, string Id)
        {
            if (Cat == null)
                return null;
            if (string.IsNullOrEmpty(Id))
                return null;

            foreach (GACDTA.InventoryService.Category pi in Cat.ProductCategories)
                if (pi.Id == Id)
                    return pi;

            return null;
        }

        // Private Others
        // ========================
        private GData.GMoreInfo GetMoreInfo(GBasic.GBString ExternalRef)
        {
            var GMoreInfo = new GData.GMoreInfo();

            // Null or a count other than 1 both give null, so callers cannot tell a missing record
            // from an ambiguous external reference.
            var GenCol = GData.GMoreInfo.FindByExternalRef(ExternalRef);
            if (GenCol == null)
                return null;

            if (GenCol.Count == 1)
                return GenCol[1];

            return null;

        }

        private GData.GSupport GetMedium(GBasic.GBString ExternalRef)
        {
            var gSupport = new GData.GSupport();

            // Same single-match rule as GetMoreInfo, for supports.
            var GenCol = GData.GSupport.FindByExternalRef(ExternalRef);
            if (GenCol == null)
                return null;

            if (GenCol.Count == 1)
                return GenCol[1];

            return null;
        }

        private GData.GPeriodType GetPeriodType(GBasic.GBString ExternalRef)
        {
            var GPeriodType = new GData.GPeriodType();

            // Same single-match rule, for period types.
            var GenCol = GData.GPeriodType.FindByExternalRef(ExternalRef);
            if (GenCol == null)
                return null;

            if (GenCol.Count == 1)
                return GenCol[1];

            return null;
        }

        private GData.GCalendar GetCalendar(GBasic.GBString ExternalRef)
        {
            var GCalendar = new GData.GCalendar();

            // Same single-match rule, for calendars.
            var GenCol = GData.GCalendar.FindByExternalRef(ExternalRef);
            if (GenCol == null)
                return null;

            if (GenCol.Count == 1)
                return GenCol[1];

            return null;
        }

        private GData.GPriceGroup GetPriceGroup(GBasic.GBString ExternalRef)
        {
            var GPriceGroup = new GData.GPriceGroup();

            // Same single-match rule, for price groups.
            var GenCol = GData.GPriceGroup.FindByExternalRef(ExternalRef);
            if (GenCol == null)
                return null;

            if (GenCol.Count == 1)
                return GenCol[1];

            return null;
        }

        /// <summary>
        /// A null ConsumerCategories array gives null, but there is no guard on Catalog itself, so
        /// the caller must pass a non-null catalogue or the property access throws
        /// NullReferenceException.
        /// </summary>
        private GACDTA.InventoryService.Category GetConsumer(Catalog Catalog, string ConsumerId)
        {
            if (Catalog.ConsumerCategories != null)
                foreach (GACDTA.InventoryService.Category c in Catalog.ConsumerCategories)
                    if (c.Id == ConsumerId)
                        return c;

            return null;
        }

        /// <summary>
        /// Same scan over PriceCategories, with the same requirement that Catalog is not null.
        /// </summary>
        private GACDTA.InventoryService.Category GetPriceCategory(Catalog Catalog, string PriceCategoryId)
        {
            if (Catalog.PriceCategories != null)
                foreach (GACDTA.InventoryService.Category c in Catalog.PriceCategories)
                    if (c.Id == PriceCategoryId)
                        return c;

            return null;
        }

        /// <summary>
        /// Same scan over ValidityCategories, returning the ValidityCategory itself.
        /// </summary>
        private GACDTA.InventoryService.ValidityCategory GetValidity(Catalog Catalog, string ValidityId)
        {
            if (Catalog.ValidityCategories != null)
                foreach (ValidityCategory v in Catalog.ValidityCategories)
                    if (v.Id == ValidityId)
                        return v;

            return null;
        }

        /// <summary>
        /// Exact, case-sensitive comparison of two known codes; any other string, including null or
        /// a different letter case, maps to None.
        /// </summary>
        private GDevice.GDeclaration.EPrinterType GetPrinterType(string DTAPrinterType)
        {
            if (DTAPrinterType == "COX70")
                return GDevice.GDeclaration.EPrinterType.Inner;
            else if (DTAPrinterType == "CO460")
                return GDevice.GDeclaration.EPrinterType.Thermal;
            else
                return GDevice.GDeclaration.EPrinterType.None;
        }

        /// <summary>
        /// Exact matches are tried in order, and several inputs share one value: "dd.MM.yyyy" and
        /// "dd/MM/yyyy" both give dd_MM_yyyy, "hh:mm:ss" gives the 24-hour HH_mm_ss, and
        /// "dd.MMM.20yy" gives dd_MMM_yy. The catch-all test for 'd', 'M' and 'y' must stay after
        /// the exact cases, because "dd MMM yy" contains all three letters and would otherwise
        /// become dd_MM_yyyy. DTAFormat must not be null: the equality tests pass over null, but
        /// the Contains call then throws.
        /// </summary>
        private GData.GDeclaration.EFieldDisplayFormat GetDateFormat(string DTAFormat)
        {
            // ddd 
            if (DTAFormat == "ddd")
                return GDeclaration.EFieldDisplayFormat.ddd;
            // dd MMM 
            else if (DTAFormat == "dd MMM")
                return GDeclaration.EFieldDisplayFormat.dd_MMM;
            // MMM 
            else if (DTAFormat == "MMM")
                return GDeclaration.EFieldDisplayFormat.MMM;
            // MMM yyyy 
            else if (DTAFormat == "MMM yyyy")
                return GDeclaration.EFieldDisplayFormat.MMM_yyyy;
            // ddd d MMM yyyy 
            else if (DTAFormat == "ddd d MMM yyyy")
                return GDeclaration.EFieldDisplayFormat.ddd_d_MMM_yyyy;
            // yyyy 
            else if (DTAFormat == "yyyy")
                return GDeclaration.EFieldDisplayFormat.yyyy;
            // dd.MM.yyyy 
            else if (DTAFormat == "dd.MM.yyyy")
                return GDeclaration.EFieldDisplayFormat.dd_MM_yyyy;
            // dd/MM/yyyy 
            else if (DTAFormat == "dd/MM/yyyy")
                return GDeclaration.EFieldDisplayFormat.dd_MM_yyyy;
            // HH:mm:ss 
            else if (DTAFormat == "HH:mm:ss")
                return GDeclaration.EFieldDisplayFormat.HH_mm_ss;
            // hh:mm:ss 
            else if (DTAFormat == "hh:mm:ss")
                return GDeclaration.EFieldDisplayFormat.HH_mm_ss;
            // dd.MM.%Y 
            else if (DTAFormat == "dd.MM.%Y")
                return GDeclaration.EFieldDisplayFormat.dd_MM_yy ;
            // dd/MM/%Y 
            else if (DTAFormat == "dd/MM/%Y")
                return GDeclaration.EFieldDisplayFormat.dd_MM_yy ;
            // dd/MM/yy 
            else if (DTAFormat == "dd/MM/yy")
                return GDeclaration.EFieldDisplayFormat.dd_MM_yy ;
            // dd.MM.yy 
            else if (DTAFormat == "dd.MM.yy")
                return GDeclaration.EFieldDisplayFormat.dd_MM_yy ;
            // hh:mm:ss AMPM 
            else if (DTAFormat == "hh:mm:ss AMPM")
                return GDeclaration.EFieldDisplayFormat.hh_mm_ss_ampm ;
            // HH:mm 
            else if (DTAFormat == "HH:mm")
                return GDeclaration.EFieldDisplayFormat.HH_mm;
            // hh:mm 
            else if (DTAFormat == "hh:mm")
                return GDeclaration.EFieldDisplayFormat.HH_mm;
            // MMM yy 
            else if (DTAFormat == "MMM yy")
                return GDeclaration.EFieldDisplayFormat.MMM_yy ;
            // yy 
            else if (DTAFormat == "yy")
                return GDeclaration.EFieldDisplayFormat.yy  ;
            // dddd d MMM yyyy 
            else if (DTAFormat == "dddd d MMM yyyy")
                return GDeclaration.EFieldDisplayFormat.dddd_d_MMM_yyyy  ;
            // dddd 
            else if (DTAFormat == "dddd")
                return GDeclaration.EFieldDisplayFormat.dddd ;
            // MMMM  
            else if (DTAFormat == "MMMM")
                return GDeclaration.EFieldDisplayFormat.MMMM ;
            // dd MMM yy 
            else if (DTAFormat == "dd MMM yy")
                return GDeclaration.EFieldDisplayFormat.dd_MMM_yy ;
            // dd.MMM.yy 
            else if (DTAFormat == "dd.MMM.yy")
                return GDeclaration.EFieldDisplayFormat.dd_MMM_yy ;
            // dd.MMM.20yy 
            else if (DTAFormat == "dd.MMM.20yy")
                return GDeclaration.EFieldDisplayFormat.dd_MMM_yy ;
            // yyyy-MM-dd 
            else if (DTAFormat == "yyyy-MM-dd")
                return GDeclaration.EFieldDisplayFormat.yyyy_MM_dd ;
            // "yyyy-MM-ddTHH\\:mm\\:ss" } 
            else if (DTAFormat == "yyyy-MM-ddTHH\\:mm\\:ss")
                return GDeclaration.EFieldDisplayFormat.iso_Datetime;

            else if (DTAFormat.Contains("d") && DTAFormat.Contains("M") && DTAFormat.Contains("y"))
                return GDeclaration.EFieldDisplayFormat.dd_MM_yyyy ;

            // Reached only when no exact match applies and at least one of 'd', 'M' or 'y' is
            // absent; for example "ss" gives None, while "d-M-yyyy" took the catch-all and gave
            // dd_MM_yyyy.
            return GDeclaration.EFieldDisplayFormat.None;
        }


        /// <summary>
        /// Only the two currency placeholders resolve to a value here, both taken from the main
        /// currency of the global data; every other placeholder yields an empty string.
        /// </summary>
        private string GetPlaceHolderValue(TextPrintItemPlaceHolder DtaPlaceHolder)
        {

            switch (DtaPlaceHolder.PlaceHolder)
            {
                case TextPlaceHolderEnum.ISOCurrencyCode:
                    // ISOCurrencyCode gives the main currency's CodeIso value.
                    return GGlobal.MyGdata.GD.MainCurrency.CodeIso.Value;

                case TextPlaceHolderEnum.ISOCurrencySymbol:
                    // ISOCurrencySymbol gives the main currency's CodeAlpha value.
                    return GGlobal.MyGdata.GD.MainCurrency.CodeAlpha.Value;

                default:
                    return "";
            }
        }

        // Return the complementary information adn set is a date flag
        private GDeclaration.EInfoCode GetPlaceHolder(TextPlaceHolderEnum DtaPlaceHolder, ref bool Isdate)
        {
            // The flag is cleared first, so every branch that does not set it reports a non-date
            // field, whatever value the caller passed in.
            Isdate = false;

            switch (DtaPlaceHolder)
            {
                // Not Referenced
                case TextPlaceHolderEnum.Barcode1D:
                // Barcode1D falls through to this branch; both are traced at debug level and map
                // to None, so they add no field to the layout.
                case TextPlaceHolderEnum.WrittenBarcode1D:
                    GGlobal.Trace.Print(TraceLevel.Debug, "PlaceHolder: " + DtaPlaceHolder.ToString() + " not inserted in printing layout");
                    return GDeclaration.EInfoCode.None;

                case TextPlaceHolderEnum.CheckCode: return GDeclaration.EInfoCode.TicketCheckCode;
                // Several placeholders share one info code, so the layout cannot tell
                // ExternalReference, FaceValue, ProductName, ShortPrintingUserCode or ValidityForm
                // apart from CheckCode's neighbours: all five land in TicketDescription.
                case TextPlaceHolderEnum.ExternalReference: return GDeclaration.EInfoCode.TicketDescription;
                case TextPlaceHolderEnum.FaceValue: return GDeclaration.EInfoCode.TicketDescription;
                case TextPlaceHolderEnum.ProductName: return GDeclaration.EInfoCode.TicketDescription;
                case TextPlaceHolderEnum.ShortPrintingUserCode: return GDeclaration.EInfoCode.TicketDescription;
                case TextPlaceHolderEnum.ValidityForm: return GDeclaration.EInfoCode.TicketDescription;

                // The collective product code, identifier, name and type identifier all map to
                // TicketDescription2.
                case TextPlaceHolderEnum.CollectiveProductCode: return GDeclaration.EInfoCode.TicketDescription2;
                case TextPlaceHolderEnum.CollectiveProductIdentifier: return GDeclaration.EInfoCode.TicketDescription2;
                case TextPlaceHolderEnum.CollectiveProductName: return GDeclaration.EInfoCode.TicketDescription2;
                case TextPlaceHolderEnum.CollectiveProductTypeIdentifier: return GDeclaration.EInfoCode.TicketDescription2;

                // Collective validity form, value, face value and usage unit fields all map to
                // TicketDescription3, the slot also used for the selling user.
                case TextPlaceHolderEnum.CollectiveProductValidityForm: return GDeclaration.EInfoCode.TicketDescription3;
                case TextPlaceHolderEnum.CollectiveProductValue: return GDeclaration.EInfoCode.TicketDescription3;
                case TextPlaceHolderEnum.CollectiveProductFaceValue: return GDeclaration.EInfoCode.TicketDescription3;
                case TextPlaceHolderEnum.CollectiveUsageUnitCode: return GDeclaration.EInfoCode.TicketDescription3;
                case TextPlaceHolderEnum.CollectiveUsageUnitFaceValue: return GDeclaration.EInfoCode.TicketDescription3;
                case TextPlaceHolderEnum.CollectiveUsageUnitName: return GDeclaration.EInfoCode.TicketDescription3;

                // Both collective sub-product placeholders map to the ticket product list.
                case TextPlaceHolderEnum.CollectiveSubProductCode: return GDeclaration.EInfoCode.TicketListProduct;
                case TextPlaceHolderEnum.CollectiveSubProductIdentifier: return GDeclaration.EInfoCode.TicketListProduct;

                // ValidityTo is not flagged as a date, unlike ValidityFrom below.
                case TextPlaceHolderEnum.ValidityTo: return GDeclaration.EInfoCode.TicketValidityTo;
                // Only sale date time, validity from or period, first and last validation time and
                // system date or date time set the date flag.
                case TextPlaceHolderEnum.SaleDateTime: Isdate = true; return GDeclaration.EInfoCode.TicketSaleDateTime;
                // SaleNumber and SaleCode both map to the sale id.
                case TextPlaceHolderEnum.SaleNumber: return GDeclaration.EInfoCode.TicketSaleId;
                case TextPlaceHolderEnum.SaleCode: return GDeclaration.EInfoCode.TicketSaleId;

                // Payment fields map only to the first payment slot.
                case TextPlaceHolderEnum.PaymentPrice: return GDeclaration.EInfoCode.TicketPayment1Value;
                case TextPlaceHolderEnum.PaymentCode: return GDeclaration.EInfoCode.TicketPayment1Description;

                case TextPlaceHolderEnum.UserName: return GDeclaration.EInfoCode.TicketEmployee;

                // ValidityDays shares TicketValidityTo with ValidityTo and is not a date either.
                case TextPlaceHolderEnum.ValidityDays: return GDeclaration.EInfoCode.TicketValidityTo;

                // ValidityPeriod and ValidityFrom both map to TicketValidityfrom and are both
                // flagged as dates.
                case TextPlaceHolderEnum.ValidityPeriod: Isdate = true; return GDeclaration.EInfoCode.TicketValidityfrom;
                case TextPlaceHolderEnum.ValidityFrom: Isdate = true; return GDeclaration.EInfoCode.TicketValidityfrom;

                // Usage unit code and name share one slot.
                case TextPlaceHolderEnum.UsageUnitCode: return GDeclaration.EInfoCode.TicketUsageUnit;
                case TextPlaceHolderEnum.UsageUnitName: return GDeclaration.EInfoCode.TicketUsageUnit;

                // Selling user code and name both use TicketDescription3, as the collective
                // product fields do.
                case TextPlaceHolderEnum.SellingUserCode: return GDeclaration.EInfoCode.TicketDescription3;
                case TextPlaceHolderEnum.SellingUserName: return GDeclaration.EInfoCode.TicketDescription3;

                // Validation counters and locations use numbered info slots 7 to 10; the two
                // validation times are dates.
                case TextPlaceHolderEnum.NumberOfValidations: return GDeclaration.EInfoCode.TicketInfo7;
                case TextPlaceHolderEnum.LocationValidated: return GDeclaration.EInfoCode.TicketInfo8;
                case TextPlaceHolderEnum.LastValidationDateTime: Isdate = true; return GDeclaration.EInfoCode.TicketInfo9;
                case TextPlaceHolderEnum.FirstValidationDateTime: Isdate = true; return GDeclaration.EInfoCode.TicketInfo10;

                // From Sale.actOwnerEmployee.cod
                case TextPlaceHolderEnum.CollectiveOwnerEmployeeCode: return GDeclaration.EInfoCode.TicketGroupOwnerCode;

                // From Saleoper.cfgWork.id  
                case TextPlaceHolderEnum.WorkCode: return GDeclaration.EInfoCode.TicketWorkCode;

                // From Sale.modeCashDesk.cod 
                case TextPlaceHolderEnum.CashDeskNumber: return GDeclaration.EInfoCode.TicketCashDesk;

                // From Sale.serialCashDesk   
                case TextPlaceHolderEnum.CashDeskEmbeddedCode: return GDeclaration.EInfoCode.TicketInfo15;

                // This barcode shares TicketCheckCode with CheckCode, while the other 2 of 5
                // variants below map to None.
                case TextPlaceHolderEnum.Barcode2Of5Interleaved: return GDeclaration.EInfoCode.TicketCheckCode;

                //' System Date e System Date time: il dato non è nel flusso
                case TextPlaceHolderEnum.SystemDate: Isdate = true; return GDeclaration.EInfoCode.TicketInfo30;
                // System date and date time get their own info slots, 30 and 31, and are both
                // flagged as dates.
                case TextPlaceHolderEnum.SystemDatetime: Isdate = true; return GDeclaration.EInfoCode.TicketInfo31;


                // From Salepos.pos.code
                case TextPlaceHolderEnum.PosCode: return GDeclaration.EInfoCode.TicketPosCode;

                // From Sale.serialFiscalRegister
                case TextPlaceHolderEnum.SerialNumberBridge: return GDeclaration.EInfoCode.TicketInfo20;

                // From salepos.pos.serial
                case TextPlaceHolderEnum.PosSerial: return GDeclaration.EInfoCode.TicketInfo21;

                // From Saleoper.cfgworkpos.CfgWorkShopPos.cod
                case TextPlaceHolderEnum.WorkCashDeskCode: return GDeclaration.EInfoCode.TicketInfo22;

                // From sale.actPromoter.cod
                case TextPlaceHolderEnum.PromoterCode: return GDeclaration.EInfoCode.TicketInfo23;

                // From saleSvc.prefillValues.customData["UID"] - supporto UID
                case TextPlaceHolderEnum.productISU: return GDeclaration.EInfoCode.TicketInfo25;

                // From saleSvc.prefillValues.customData["VIN"] 
                case TextPlaceHolderEnum.VINCode: return GDeclaration.EInfoCode.TicketInfo26;

                // From UID Type - Server autonomo o client server              
                case TextPlaceHolderEnum.UIDType: return GDeclaration.EInfoCode.TicketInfo27;

                // From saleSvc.printing.client.cod - Codice cliente che stampa (PTR, CO460 ecc)
                case TextPlaceHolderEnum.PrintingClientCode: return GDeclaration.EInfoCode.TicketInfo28;

                // From saleSvc.printing.section.cod - sezione che genera la stampa
                case TextPlaceHolderEnum.PrintingSectionCode: return GDeclaration.EInfoCode.TicketInfo29;

                // Currency Code
                case TextPlaceHolderEnum.ISOCurrencyCode: return GDeclaration.EInfoCode.TicketInfo16;

                // Currency Symbol
                case TextPlaceHolderEnum.ISOCurrencySymbol: return GDeclaration.EInfoCode.TicketInfo17;

                // Payment currency code and symbol reuse the same slots as the ISO currency code
                // and symbol, 16 and 17.
                case TextPlaceHolderEnum.PaymentCurrencyCode: return GDeclaration.EInfoCode.TicketInfo16;
                case TextPlaceHolderEnum.PaymentCurrencySymbol: return GDeclaration.EInfoCode.TicketInfo17;


                // These three barcode variants fall through together: traced at debug level and
                // mapped to None.
                case TextPlaceHolderEnum.Barcode2Of5NonInterleaved:
                case TextPlaceHolderEnum.WrittenBarcode2Of5Interleaved:
                case TextPlaceHolderEnum.WrittenBarcode2Of5NonInterleaved:
                    GGlobal.Trace.Print(TraceLevel.Debug, "PlaceHolder: " + DtaPlaceHolder.ToString() + " not inserted in printing layout");
                    return GDeclaration.EInfoCode.None;

                // Images and EAN-13 barcodes are likewise traced and left out of the layout.
                case TextPlaceHolderEnum.MerchandiseImage:
                case TextPlaceHolderEnum.MediumImage:
                case TextPlaceHolderEnum.BarcodeEAN13:
                    GGlobal.Trace.Print(TraceLevel.Debug, "PlaceHolder: " + DtaPlaceHolder.ToString() + " not inserted in printing layout");
                    return GDeclaration.EInfoCode.None;

                // non documented 
                case TextPlaceHolderEnum.ValidityId:
                // ProductCategoryCode and ProductCode fall through with ValidityId and are traced
                // and mapped to None.
                case TextPlaceHolderEnum.ProductCategoryCode:
                case TextPlaceHolderEnum.ProductCode:
                    GGlobal.Trace.Print(TraceLevel.Debug, "PlaceHolder: " + DtaPlaceHolder.ToString() + " not inserted in printing layout");
                    return GDeclaration.EInfoCode.None;

                // The large written barcode variants are traced and mapped to None.
                case TextPlaceHolderEnum.WrittenBarcodeLargeCustom:
                case TextPlaceHolderEnum.WrittenBarcodeLargeISSN:
                case TextPlaceHolderEnum.WrittenBarcodeLargeUCCEAN128:
                    GGlobal.Trace.Print(TraceLevel.Debug, "PlaceHolder: " + DtaPlaceHolder.ToString() + " not inserted in printing layout");
                    return GDeclaration.EInfoCode.None;

                // The license key placeholder is traced and mapped to None.
                case TextPlaceHolderEnum.TicketPrintingLicenseKey:
                    GGlobal.Trace.Print(TraceLevel.Debug, "PlaceHolder: " + DtaPlaceHolder.ToString() + " not inserted in printing layout");
                    return GDeclaration.EInfoCode.None;



                // Any placeholder not listed maps to None without a trace line, unlike the
                // explicit unsupported cases above.
                default:
                    return GDeclaration.EInfoCode.None;
            }
        }

        //' Description
        //' ===================
        private string GetLocText(GACDTA.InventoryService.LocalizedText[] LocText)
        {
          
            // Resolution of the localized array is left entirely to GGlobal.GetText.
            return GGlobal.GetText(LocText);
        }

        private string GetLocBracedText(GACDTA.InventoryService.LocalizedText[] LocText)
        {
            // Wraps the localized text in parentheses with a leading space; text "Adult" becomes "
            // (Adult)", ready to append to a description.
            return " (" + GGlobal.GetText(LocText) + ")";
        }

        /// <summary>
        /// Same wrapping for a plain string; a null value still yields " ()" because string
        /// concatenation treats null as empty.
        /// </summary>
        private string GetBracedText(string value)
        {
            return " (" + value + ")";
        }

     
        /// <summary>
        /// Returns the first non-variable string attribute whose key matches and whose consumer and
        /// price categories do not conflict. A category check is skipped when either the map's id
        /// or the argument is empty, so with ConsumerId "C1" a map for "C2" is rejected but a map
        /// with no consumer category is accepted. A match that is variable or not a string sets
        /// VariableAttribute and the scan goes on. When Product is null or has no attributes, the
        /// method returns before VariableAttribute is touched, so the caller's value is kept.
        /// </summary>
        private string getAttributeValue(GACDTA.InventoryService.Product Product, string Key,
                                                                              string ConsumerId,
                                                                              string PriceCatId,

                                        ref bool VariableAttribute)
        {


            if (Product == null)
                return "";

            if (Product.Attributes == null || Product.Attributes.Length == 0)
                return "";

            // Cleared only once the product has attributes, so the flag reflects this scan alone.
            VariableAttribute = false;
            bool found;

            // search for same attribute codes

            foreach (AttributeMapItem Map in Product.Attributes)
                if (Map.Value.Attribute.Key == Key)
                {

                    // Each matching key starts as accepted, and either category check can reject
                    // it.
                    found = true;

                    // if a consumerid and a map consumer id is set and are different
                    // search fails

                    if (!string.IsNullOrEmpty(Map.Key.ConsumerCategoryId) & !string.IsNullOrEmpty(ConsumerId))
                        if (Map.Key.ConsumerCategoryId != ConsumerId)
                            found = false;


                    // if a PriceCatId & Map.key.pricecat are set and are different
                    // search fails

                    if (!string.IsNullOrEmpty(Map.Key.PriceCategoryId) & !string.IsNullOrEmpty(PriceCatId))
                        if (Map.Key.PriceCategoryId != PriceCatId)
                            found = false;

                    // found attribute
                    if (found)
                    {
                        // Not variable is String
                        if (!Map.Value.Attribute.IsVariable && Map.Value.Attribute.Value is GACDTA.InventoryService.StringAttributeValue)

                            return ((GACDTA.InventoryService.StringAttributeValue)Map.Value.Attribute.Value).Value;
                        else
                            VariableAttribute = true;
                    }

                } // end of attibute itemmap search

            // An empty string is returned when no acceptable non-variable string attribute exists,
            // even if VariableAttribute was set along the way.
            return "";
        }
        #endregion

        /// <summary>
        /// Signature for ErrorEventEvent handlers, which receive the GError that
        /// GetDefaultSaleProfile passes on failure.
        /// </summary>
        public delegate void ErrorEventEventHandler(GBasic.GError err);

        /// <summary>
        /// Text ids run from 1 to 61 and are all prefixed Lbl or Err; the explicit values keep each
        /// id fixed if members are moved or added.
        /// </summary>
        private enum GImporter_Text : int
        {
            LblCashDeskModel = 1,
            LblGroupOfSellableProduct = 2,
            ErrBooleanAttribute = 3,
            ErrNotFountProductType = 4,
            ErrNotFountConsumer = 5,
            ErrNotFountValidity = 6,
            ErrNotFountPriceGroup = 7,
            ErrNoTimePeriod = 8,
            ErrEmptyCatalog = 9,
            ErrTooMuchProductType = 10,
            ErrTooMuchConsumer = 11,
            ErrNoCurrency = 12,
            ErrTooMuchCurrency = 13,
            LblPrintMask = 14,
            LblUnit = 15,
            LblCustomer = 16,
            LblProductType = 17,
            LblPriceCategory = 18,
            LblCurrency = 19,
            LblImportContractor = 20,
            LblUnvalidProduct = 21,
            LblCreateSaleProfile = 22,
            LblUpdateSaleProfile = 23,
            LblCreateProductGroup = 24,
            LblUpdateProductGroup = 25,
            LblCreateProduct = 26,
            LblUpdateProduct = 27,
            LblCreateAttributes = 28,
            LblCreateRefList = 29,
            LblUpdateRefList = 30,
            LblCreateMedium = 31,
            LblCreatePrintMask = 32,
            LblCreateValCat = 33,
            LblCreateValidity = 34,
            LblCreateConsumerCat = 35,
            LblCreateTax = 36,
            LblUpdateTax = 37,
            LblCreateProdCat = 38,
            LblCreateCalendar = 39,
            LblUpdateCalendar = 40,
            LblCreatePricePeriod = 41,
            LblCreatePriceCat = 42,
            LblUpdatePriceCat = 43,
            LblUpdateValidity = 44,
            LblUpdateConsumerCat = 45,
            LblUpdateProdCat = 46,
            LblCheckContractor = 47,
            LblNone = 48,
            LblVersionOK = 49,
            LblMediumForCancel = 50,
            ErrNoPrintMask = 51,
            LblControlledTicket = 52,
            LblPaperTicket = 53,
            LblMerchandize = 54,
            ErrTicketWitoutValidity = 55,
            ErrNotSupportedAttributeType = 56,
            ErrUnmanagedDataType = 57,
            LblSummary = 58,
            LblErrorSummary = 59,
            LblWarnSummary = 60,
            LblPackage = 61,
        }
    }
}
