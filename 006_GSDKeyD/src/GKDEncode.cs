using System;
using System.Collections.Generic;
using GBasic;
using GDevice;
using GKDLibCS;
using GKDLibCS.Coding.Loyalty;
using GKDLibCS.Coding.Privilege;
using GKDLibCS.Coding.Rental;
using GSDControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using static GSDControl.GAccessControl;
using static GSDKeyD.GGlobal;

namespace GSDKeyD;

/// <summary>
/// Name/value pair for one line of chip details shown to the user.
/// </summary>
public struct DisplayProperty
{
    public string Name;
    public string Value;

    public DisplayProperty(string name, string value)
    {
        this = default;
        Name = name;
        Value = value;
    }
}

/// <summary>
/// Helper class for the GSafeKD server.
/// </summary>
public class GKDEncode
{
    private enum ELabel : int
    {
        ChipName,
        ChipManufacturer,
        ChipSize,
        Manufacturer = 7
    }

    /// <summary>
    /// Resolves a label text from the GKDEncode message domain.
    /// </summary>
    private static string FindMsg(ELabel label)
    {
        return MMessage.FindMessage((int)GGlobal.EGSDKeyDDomain.GKDEncode, (int)label);
    }


    /// <summary>
    /// Reads the card if the request has no carrier yet, checks its serial number, then hands
    /// encoding to the current access control. Returns default (null) when the read throws; the
    /// request then carries the error status.
    /// </summary>
    public static EncodeKeycardResponseView ACEncodeKeycard(IDataCarrierUpdater bll, GRequest Request, bool AutoRecycle, bool DeleteExpiredLevels, bool ExtAntenna, bool IsBatch)
    {
        EncodeKeycardResponseView func;
        // A repeated request is answered as successful without touching the card.
        if (Request.IsDuplicate())
        {
            // Don't ask why we get here a second time if the first call was successful, but since GATMBahn returns success in this case, it's OK to do so as well
            func = new(true, false);
            return func;
        }

        if (Request.RFDataCarrier is null)
        {
            try
            {
                Request.RFDataCarrier = bll.ReadDataCarrier(BLLDevice.MakeReadingUnit(ExtAntenna), GAccessControl.GetBllReadFlags());
            }
            catch (Exception ex)
            {
                DevStatusAndInfo.UpdateRequestWithException(Request, ex);
                return default;
            }
        }

        // The serial number is recorded before the check, so it is available even when the check
        // fails.
        Request.SerialNumber.Value = Request.RFDataCarrier.Descriptor.ToString();
        if (!CheckSerialNumber(Request, Request.RFDataCarrier.Descriptor))
        {
            func = new(false, false);
            return func;
        }

        GAccessControl? accessControl = GAccessControl.CurrentAccessControl;
        // If no XML access control, just allow any GATMBAHN request to pass:
        if (accessControl is null)
        {
            func = new(true);
            return func;
        }

        func = accessControl.EncodeKeycard(bll, Request.RFDataCarrier, Request, AutoRecycle, DeleteExpiredLevels, IsBatch);
        return func;
    }

    /// <summary>
    /// Same flow as ACEncodeKeycard, but delegates to CancelKeycard; returns false when the read
    /// throws.
    /// </summary>
    public static bool ACCancelKeycard(BLLDevice bll, GRequest Request, bool ExtAntenna)
    {
        bool func;
        if (Request.IsDuplicate())
        {
            // Don't ask why we get here a second time if the first call was successful, but since GATMBahn returns success in this case, it's OK to do so as well
            func = true;
            return func;
        }

        if (Request.RFDataCarrier is null)
        {
            try
            {
                Request.RFDataCarrier = bll.ReadDataCarrier(BLLDevice.MakeReadingUnit(ExtAntenna), GAccessControl.GetBllReadFlags());
            }
            catch (Exception ex)
            {
                DevStatusAndInfo.UpdateRequestWithException(Request, ex);
                return default;
            }
        }

        Request.SerialNumber.Value = Request.RFDataCarrier.Descriptor.ToString();
        if (!CheckSerialNumber(Request, Request.RFDataCarrier.Descriptor))
        {
            func = false;
            return func;
        }

        GAccessControl? accessControl = GAccessControl.CurrentAccessControl;
        // If no XML access control, just allow any GATMBAHN request to pass:
        if (accessControl is null)
        {
            func = true;
            return func;
        }

        func = accessControl.CancelKeycard(bll, Request.RFDataCarrier, Request);
        return func;
    }

    #region Helper functions
    /// <summary>
    /// Checks that the data carrier actually has the expected serial number (if it was passed).
    /// </summary>
    private static bool CheckSerialNumber(GRequest request, RFDataCarrierDescriptor descriptor)
    {
        bool func;
        DataCarrierIdView dcId = new(descriptor);
        if (!string.IsNullOrEmpty(request.SerialNumberToCheck.Value) && !dcId.Equals(new DataCarrierIdView(request.SerialNumberToCheck.Value)))
        {
            // Duplicate check: The serial number on the card is different from the number of the DC where this permission was written
            request.Status = GDeclaration.ERequestStatus.DataCarrierMismatch;
            func = false;
            return func;
        }

        func = true;
        return func;
    }
    #endregion

    #region Generic device functions (read keycard, write keycard, ...)
    /// <summary>
    /// Read the permissions from the device and set the results on the request.
    /// </summary>
    /// <param name="bll">Business logic layer.</param>
    /// <param name="Request">The request to update with the info.</param>
    /// <param name="ExtAntenna">Use of the external antenna (check for incomplete layers).</param>
    /// <returns> TRUE if successful. If something fails, the function returns FALSE and sets a corresponding error status.</returns>
    /// <remarks></remarks>
    public static bool ReadPermission(BLLDevice bll, GRequest Request, bool ExtAntenna)
    {
        bool func;
        if (Request.RFDataCarrier is null)
        {
            try
            {
                Request.RFDataCarrier = bll.ReadDataCarrier(BLLDevice.MakeReadingUnit(ExtAntenna), GAccessControl.GetBllReadFlags());
            }
            catch (Exception ex)
            {
                DevStatusAndInfo.UpdateRequestWithException(Request, ex);
                return default;
            }
        }

        Request.SerialNumber.Value = Request.RFDataCarrier.Descriptor.ToString();
        int nCompID = GetSDCompanyId(Request.CompanyCode.Value);
        // GetSDCompanyId returns 0 for an unknown company, which skips the loyalty lookup.
        if (nCompID > 0)
        {
            // Component 27 holds the loyalty client layer for a company; ReadPersoClient and
            // WritePersoClient use the same number.
            RFLayer? layer = Request.RFDataCarrier.FindLayer(27, nCompID);
            if (layer is not null)
            {
                try
                {
                    DecodeLoyalty(Request, layer);
                }
                catch (Exception ex)
                {
                    // No exception to outside
                }
            }
        }

        func = true;
        return func;
    }

    /// <summary>
    /// Recycle a keycard. 
    /// </summary>
    public static bool Recycle(BLLDevice bll, GRequest Request, bool ExtAntenna)
    {
        bool func;
        Directory kcdir;
        try
        {
            kcdir = bll.ReadDirectory(BLLDevice.MakeReadingUnit(ExtAntenna), GAccessControl.GetBllReadFlags());
        }
        catch (Exception ex)
        {
            DevStatusAndInfo.UpdateRequestWithException(Request, ex);
            return default;
        }

        DataCarrierIdView dataCarrierId = new(kcdir.Descriptor);
        // Set before the serial check so the request holds the carrier even when the check fails.
        Request.RFDataCarrier = new RFDataCarrier(kcdir);
        if (!string.IsNullOrEmpty(Request.SerialNumberToCheck.Value) && !dataCarrierId.Equals(new DataCarrierIdView(Request.SerialNumberToCheck.Value)))
        {
            // Duplicate check: The serial number on the card is different from the number of the DC where this permission was written
            Request.Status = GDeclaration.ERequestStatus.DataCarrierMismatch;
            func = false;
            return func;
        }

        // Get the permissions that are encoded on the keycard.
        PermissionResponseView pr = PermissionResponseView.Deserialize(Request.PermissionsRawData);
        if (pr is null || pr.Permissions is null || pr.Permissions.Count == 0)
        {
            // There are no permissions on the key. Simple case - call to ViZolution, then clear the card.
            if (CurrentAccessControl is not null)
            {
                // there was no call to GET_PERMISSIONS, so drop all permissions from the RFDC and call DATA_CARRIER_NEW?
                ValidationView validation = CurrentAccessControl.RecycleDataCarrier(Request.CompanyCode.Value, bll, kcdir);
                if (!validation.Value)
                {
                    // Error from ViZolution - go on?
                    Request.Status = GDeclaration.ERequestStatus.ViZolutionRecycl;
                    Request.StatusText = validation.ErrorMessage;
                    func = false;
                    return func;
                }
            }

            try
            {
                bll.DeleteAllLayers(kcdir);
            }
            catch (Exception ex)
            {

                DevStatusAndInfo.UpdateRequestWithException(Request, ex);
                return default;
            }

            // The card is listed as recycled only after its layers have been deleted.
            Request.RRecycledKeycards.Add(dataCarrierId.ToString());
        }
        else
        {
            // We've got a list of permissions on the keycard.
            // In order to not recycle it if someone already sold the same keycard, we need to pass them over to GATMBahn in a different manner.
            // We have already found all the existing permissions on the keycard.
            // We now want to go through all of the permissions and check which of them were sold by us.
            foreach (PermissionView permission in pr.Permissions)
            {
                if (CurrentAccessControl is not null)
                {
                    ValidationView validation = CurrentAccessControl.DeletePermissionOnDataCarrier(Request.CompanyCode.Value, bll, kcdir, permission);
                    if (!validation.Value)
                    {
                        // Error from ViZolution - go on?
                        Request.Status = GDeclaration.ERequestStatus.ViZolutionRecycl;
                        Request.StatusText = validation.ErrorMessage;
                        func = false;
                        return func;
                    }
                }
            }
        }

        func = true;
        return func;
    }

    /// <summary>
    /// Teilweiser Ersatz für die Kapselung für Device-Funktionen. Siehe HD_DB::DataMonetic.
    /// </summary>
    public static bool ReadMonetic(BLLDevice bll, GRequest Rq, bool bExternal)
    {
        bool func;
        Rq.MoneticData = "";
        Rq.MoneticSerialNumber = "";
        Directory kcdir;
        try
        {
            // Unlike the permission reads, no access-control read flags are passed here.
            kcdir = bll.ReadDirectory(BLLDevice.MakeReadingUnit(bExternal));
        }
        catch (Exception ex)
        {
            DevStatusAndInfo.UpdateRequestWithException(Rq, ex);
            return default;
        }

        Rq.MoneticSerialNumber = kcdir.Descriptor.ToString();
        // Component 26 holds the money data, looked up under the company id given in the request.
        DirectoryEntry? monEnt = kcdir.FindEntry(CodePrivilege.Component, Rq.MoneticCompId);
        if (monEnt is null)
        {
            Rq.Status = GDeclaration.ERequestStatus.MoneticCompNotFound;
            func = false;
            return func;
        }

        RFDataCarrier dc = new(kcdir);
        RFLayer layer;

        try
        {
            layer = bll.ReadLayer(dc, monEnt);
        }
        catch (Exception ex)
        {
            DevStatusAndInfo.UpdateRequestWithException(Rq, ex);
            return default;
        }

        try
        {
            Rq.MoneticData = CodePrivilege.DecodeLayer(layer);
        }
        catch (Exception ex)
        {
            DevStatusAndInfo.UpdateRequestWithException(Rq, ex);
            return default;
        }

        func = true;
        return func;
    }

    /// <summary>
    /// Teilweiser Ersatz für die Kapselung für Device-Funktionen. Siehe HD_DB::DataMonetic.
    /// Returns True on success and false on an error.
    /// </summary>
    /// <param name="bll"></param>
    /// <param name="Rq"></param>
    /// <param name="bExternal"></param>
    public static bool WriteMonetic(BLLDevice bll, GRequest Rq, bool bExternal)
    {
        bool func;
        Directory kcdir;
        try
        {
            kcdir = bll.ReadDirectory(BLLDevice.MakeReadingUnit(bExternal));
        }
        catch (Exception ex)
        {
            DevStatusAndInfo.UpdateRequestWithException(Rq, ex);
            return default;
        }

        string sNewSerialNumber = kcdir.Descriptor.ToString();

        // Fabrikationsnummer im Request ungültig setzen, wenn sie sich von der Fabriknummer auf der aktuellen Data-Carrier unterscheidet, da sonst alle Folgeschritte zu Fehlern führen.
        if (!string.IsNullOrEmpty(Rq.MoneticSerialNumber) && Rq.MoneticSerialNumber != sNewSerialNumber)
        {
            Rq.SerialNumberToCheck.Value = Rq.MoneticSerialNumber;
            Rq.Status = GDeclaration.ERequestStatus.DataCarrierMismatch;
            func = false;
            return func;
        }

        Rq.MoneticSerialNumber = sNewSerialNumber;
        // Reading uses Rq.MoneticCompId, but writing always uses 1399.
        DirectoryEntry? monEnt = kcdir.FindEntry(CodePrivilege.Component, CodePrivilege.CompanyId);
        RFDataCarrier dc = new(kcdir);
        if (monEnt is not null)
        {
            // Bestehenden Layer lesen, updaten und wieder auf den Data-Carrier schreiben
            RFLayer layer;
            try
            {
                layer = bll.ReadLayer(dc, monEnt);
            }
            catch (Exception ex)
            {
                DevStatusAndInfo.UpdateRequestWithException(Rq, ex);
                return default;
            }

            CodePrivilege.UpdateLayer(layer, Rq.MoneticData);
        }

        else
        {
            // Neuen Componente 26 anlegen und wieder auf den Data-Carrier schreiben
            CodePrivilege.MakeNewLayer(dc, false, Rq.MoneticData);
        }

        try
        {
            // Nothing is written to the card until this call; the layer updates above only change
            // the in-memory carrier.
            bll.UpdateDataCarrier(dc);
        }
        catch (Exception ex)
        {
            DevStatusAndInfo.UpdateRequestWithException(Rq, ex);
            return default;
        }

        func = true;
        return func;
    }
    #endregion

    #region Rentaldata
    /// <summary>
    /// Reads the card's number and the rental layer of the request's company: its customer into
    /// ClientCode and its divisions into RRentals (none when the card holds no rental); the status
    /// is then Ok.
    /// </summary>
    public static bool ReadRental(BLLDevice bll, GRequest request, bool bExternal)
    {
        try
        {
            Directory kcdir = bll.ReadDirectory(BLLDevice.MakeReadingUnit(bExternal));
            request.SerialNumber.Value = kcdir.Descriptor.ToString();
            DirectoryEntry? rentalEnt = kcdir.FindEntry(CodeRental.Component, GetSDCompanyId(request.CompanyCode.Value));
            if (rentalEnt is not null)
            {
                List<bm_division> divisions = CodeRental.DecodeLayer(bll.ReadLayer(new RFDataCarrier(kcdir), rentalEnt), out string clientCode);
                request.ClientCode.Value = clientCode;
                foreach (bm_division division in divisions)
                {
                    bool isTicket = division.State == DIVISION_STATE.STICKS;
                    request.RRentals.Add(new GRRental { Division = division.nDivision, DivisionState = (int)division.State, TicketCode = isTicket ? division.Code : "", ArticleCode = isTicket ? "" : division.Code, Stick = division.bStick });
                }
            }
        }
        catch (Exception ex)
        {
            DevStatusAndInfo.UpdateRequestWithException(request, ex);
            return false;
        }
        request.Status = GDeclaration.ERequestStatus.Ok;
        return true;
    }
    #endregion
    /// <summary>
    /// Writes the request's customer and rentals (RRentals) on the card as the rental layer of the
    /// request's company, in place of the one it had, and gives the request the card's number.
    /// </summary>
    public static bool RentalCode(BLLDevice bll, GRequest iRequest, bool iExternalAntenna)
    {
        int nCompID = GetSDCompanyId(iRequest.CompanyCode.Value);
        if (nCompID <= 0)
        {
            iRequest.Status = GDeclaration.ERequestStatus.UnknownClient;
            return false;
        }
        try
        {
            Directory kcdir = bll.ReadDirectory(BLLDevice.MakeReadingUnit(iExternalAntenna));
            iRequest.SerialNumber.Value = kcdir.Descriptor.ToString();
            RFDataCarrier dc = new(kcdir);
            dc.FindLayer(CodeRental.Component, nCompID)?.ChangeLayerAction(LayerActionEnum.laeDelete);
            List<bm_division> divisions = new();
            foreach (GRRental rental in iRequest.RRentals)
            {
                bool isTicket = rental.DivisionState == (int)DIVISION_STATE.STICKS;
                divisions.Add(new bm_division { nDivision = (byte)rental.Division, State = (DIVISION_STATE)rental.DivisionState, Code = isTicket ? rental.TicketCode : rental.ArticleCode, bStick = rental.Stick });
            }
            CodeRental.MakeNewLayer(dc, nCompID, iRequest.ClientCode.Value, divisions);
            bll.UpdateDataCarrier(dc);
        }
        catch (Exception ex)
        {
            DevStatusAndInfo.UpdateRequestWithException(iRequest, ex);
            return false;
        }
        return true;
    }

    #region Loyalty
    /// <summary>
    /// Return the ID of the company for the given G7 company code. Returns 0 if no TorvoZo company is found.
    /// </summary>
    private static int GetSDCompanyId(string G7companyCode)
    {
        int func;
        GACSkiCompany company = new();
        GACSkiDomain domain = new();
        if (company.Find(new GBString(G7companyCode)) && domain.Find((short)company.SDCompanyCode))
        {
            func = domain.SDCompanyID;
        }
        else
        {
            func = 0;
        }

        return func;
    }

    /// <summary>
    /// Teilweiser Ersatz für die Kapselung für Device-Funktionen. Siehe HD_DB::DataPersoClient.
    /// </summary>
    public static bool ReadPersoClient(BLLDevice bll, GRequest Rq, bool bExternal)
    {
        bool func;
        Rq.PersoClient = null;
        Directory kcdir;
        try
        {
            kcdir = bll.ReadDirectory(BLLDevice.MakeReadingUnit(bExternal), GAccessControl.GetBllReadFlags());
        }
        catch (Exception ex)
        {
            DevStatusAndInfo.UpdateRequestWithException(Rq, ex);
            return default;
        }

        Rq.SerialNumber.Value = kcdir.Descriptor.ToString();
        int nCompID = GetSDCompanyId(Rq.CompanyCode.Value);
        if (nCompID > 0)
        {
            DirectoryEntry? readPermEnt = kcdir.FindEntry(27, nCompID);
            if (readPermEnt is not null)
            {
                // das Recht wurde schon geschrieben, lese es
                RFDataCarrier dc = new(kcdir);
                RFLayer layer;
                try
                {
                    layer = bll.ReadLayer(dc, readPermEnt);
                    DecodeLoyalty(Rq, layer);
                }
                catch (Exception ex)
                {
                    DevStatusAndInfo.UpdateRequestWithException(Rq, ex);
                    return default;
                }
            }
        }

        func = true;
        return func;
    }

    /// <summary>
    /// Builds a new PersoClient from the layer; the expiry date comes from the layer, not from the
    /// decoded client.
    /// </summary>
    private static void DecodeLoyalty(GRequest Rq, RFLayer layer)
    {
        GKDLibCS.Coding.Loyalty.bm_client Client = CodeLoyalty.DecodeLayer(layer);
        // Perso-Client erzeugen
        Rq.PersoClient = new GPersoClient();
        GPersoClient perso = Rq.PersoClient;
        // Zero-padded to seven digits, e.g. 4711 becomes "0004711".
        perso.ClientCode = Client.nClientCode.ToString("0000000");
        perso.CardType = Client.nCardType;
        perso.ContractCode = Client.ContractCode;
        perso.EndValidityDate = layer.ExpiryDate;
    }

    /// <summary>
    /// Method that replaces EncodeDevice::EncodeBonus, used in EncodePersoClient.
    /// </summary>
    /// <param name="bll"></param>
    /// <param name="Rq"></param>
    /// <param name="bExternal"></param>
    public static bool WritePersoClient(BLLDevice bll, GRequest Rq, bool bExternal)
    {
        bool func;

        // Let's explode if the client sends us a company code that we don't know.
        int nCompID = GetSDCompanyId(Rq.CompanyCode.Value);
        if (nCompID <= 0)
        {
            Rq.Status = GDeclaration.ERequestStatus.UnknownClient;
            func = false;
            return func;
        }

        Directory kcdir;
        try
        {
            kcdir = bll.ReadDirectory(BLLDevice.MakeReadingUnit(bExternal));
        }
        catch (Exception ex)
        {
            DevStatusAndInfo.UpdateRequestWithException(Rq, ex);
            return default;
        }
        // Joint use not allowed (check whether directory is single layer)
        if (kcdir.Descriptor.IsSingleLayer)
        {
            func = true;
            return func;
        }

        Rq.SerialNumber.Value = kcdir.Descriptor.ToString();

        // Fabrikationsnummer muss nicht überprüft werden, da Perso-Client immer mit TIRIS-Mini erfolgt und diese immer nur DESFire-Karten unterstützt.

        // Perso-Client erzeugen
        GKDLibCS.Coding.Loyalty.bm_client Client = default;
        // Conversion.Val reads the leading number of the text, so "0004711" gives 4711, and text
        // with no number gives 0.
        Client.nClientCode = (int)Math.Round(Conversion.Val(Rq.PersoClient.ClientCode));
        Client.nCardType = (byte)Rq.PersoClient.CardType;
        Client.ContractCode = Rq.PersoClient.ContractCode;
        RFDataCarrier dc = new(kcdir);
        // The new layer is built in memory before the old entry is deleted, so deletion happens
        // only once the replacement exists.
        CodeLoyalty.MakeNewLayer(dc, nCompID, false, Client, Rq.PersoClient.EndValidityDate);

        // Find and delete (if present) an existing entry/layer for this company.
        // We don't need to think about if the endvaliditydate on the layer has passed. If it did, then it couldn't even reach this screen.
        // (An encoding job that has passed the effective date isn't shown in the jobs overview, either as a "pending job" or "job conflict")
        DirectoryEntry? readPermEnt = kcdir.FindEntry(27, nCompID);
        try
        {
            // If the delete succeeds and the update then throws, the card is left with no loyalty
            // layer for this company.
            if (readPermEnt is not null)
            {
                // das Recht wurde schon geschrieben, ersetze es
                bll.DeleteDirectoryEntry(readPermEnt);
            }

            // Permission-Entry dem Data-Carrier update
            bll.UpdateDataCarrier(dc);
        }
        catch (Exception ex)
        {
            DevStatusAndInfo.UpdateRequestWithException(Rq, ex);
            return default;
        }

        func = true;
        return func;
    }
    #endregion

    #region Identify tags (perhaps move to a new class)
    /// <summary>
    /// Collects the chip details that are known; each missing or empty value is left out, so the
    /// array can be empty.
    /// </summary>
    public static DisplayProperty[] GetSerialNumberInfo(Directory kcdir)
    {
        string serial = kcdir.SerialNumber.ToString();

        List<DisplayProperty> values = new();

        TorvoZo.CP.KeyProducts.Iso15693ChipTypeInfo chip = TorvoZo.CP.KeyProducts.ChipTypeInfo.GetIso15693ChipTypeInformation(serial);
        if (chip is not null)
        {
            if (!string.IsNullOrEmpty(chip.Name))
            {
                values.Add(new DisplayProperty(FindMsg(ELabel.ChipName), chip.Name));
            }

            if (chip.Manufacturer is not null)
            {
                values.Add(new DisplayProperty(FindMsg(ELabel.ChipManufacturer), chip.Manufacturer.Name));
            }

            if (chip.MemorySizeInBytes > 0)
            {
                values.Add(new DisplayProperty(FindMsg(ELabel.ChipSize), chip.MemorySizeInBytes.ToString()));
            }
        }

        if (kcdir.ChipFlags is not null)
        {
            TorvoZo.CP.KeyProducts.DataCarrierInfo rfdc = TorvoZo.CP.KeyProducts.DataCarrierInfo.ParseCardFlags(kcdir.ChipFlags);
            // Shows the manufacturer name followed by its numeric code, e.g. "Name (4)".
            values.Add(new DisplayProperty(FindMsg(ELabel.Manufacturer), rfdc.Manufacturer.Name + " (" + Conversions.ToString((int)rfdc.Manufacturer.Code) + ")"));
        }

        return values.ToArray();
    }
    #endregion
}
