namespace Torvozo.Services
{
    /// <summary>
    /// Action code signalizes that dispatch has to be called in action service
    /// </summary>
    public enum ActionPadActionEnum : int
    {
        None = 0, // action is not interesting for the application - just ignore it

        // cash desk container
        SwitchActionPad = 1,
        /// <summary>
        /// The numeric values may be stored or exchanged, so keep existing values unchanged and
        /// append new members at the end.
        /// </summary>
        SwitchToMainActionPad = 2,
        ProcessKeyboardKey = 3,
        CloseWindow = 4,

        // b2c customers container
        ShowB2CCustomersObjectPad = 5,
        ShowB2CCustomersList = 6,
        ShowB2CCustomersActionPad = 7,
        SelectB2CCustomer = 8,
        ShowSelectedB2CCustomerOnButton = 9,
        ShowB2CCustomerFromDataCarrier = 10,

        // family members container
        ShowFamilyMembersObjectPad = 11,
        ShowSelectedFamilyOnButton = 12,

        // b2c customer creation wizard container
        ShowGroupWizard = 13,

        // orders container
        ShowOrdersObjectPad = 14,
        ShowProducedOrdersObjectPad = 15,
        ShowPendingOrdersObjectPad = 16,                
        ShowOrdersOfB2c = 17,
        SelectOrder = 18,

        // produce orders container
        ProduceOrdersReports = 19,
        StartProduction = 20,
        StopProduction = 21,

        // b2b customers container
        ShowB2BCustomersObjectPad = 22,
        ShowB2BCustomersList = 23,
        ShowB2BCustomersActionPad = 24,
        SelectB2BCustomer = 25,
        ShowSelectedB2BCustomerOnButton = 26,

        // catalogs container
        ShowCatalogsObjectPad = 27,
        ShowCatalogsList = 28,
        ShowCatalogsActionPad = 29,
        SelectCatalog = 30,
        ShowSelectedCatalogOnButton = 31,

        // price categories container
        ShowPriceCategoriesObjectPad = 32,
        ShowPriceCategoriesList = 33,
        ShowPriceCategoriesActionPad = 34,
        SelectPriceCategory = 35,
        ShowSelectedPriceCategoryOnButton = 36,        

        // product categories container
        ShowProductCategoriesObjectPad = 37,
        ShowProductCategoriesList = 38,
        ShowProductCategoriesActionPad = 39,
        SelectProductCategory = 40,
        ShowSelectedProductCategoryOnButton = 41,

        // validity categories container
        ShowValidityCategoriesObjectPad = 42,
        ShowValidityCategoriesList = 43,
        ShowValidityCategoriesActionPad = 44,
        SelectValidityCategory = 45,
        ShowSelectedValidityCategoryOnButton = 46,

        // consumer categories container
        ShowConsumerCategoriesObjectPad = 47,
        ShowConsumerCategoriesList = 48,
        ShowConsumerCategoriesActionPad = 49,
        SelectConsumerCategory = 50,
        ShowSelectedConsumerCategoryOnButton = 51,

        // products container
        ShowProductsObjectPad = 52,
        ShowProductsList = 53,
        ShowProductsActionPad = 54,
        SelectProduct = 55,
        ShowSelectedProductOnButton = 56,
        ShowProductsObjectPadFromCategories = 57,
        ShowProductsListFromCategories = 58,
        ShowProductsActionPadFromCategories = 59,

        // tickets container        
        ShowTicketsObjectPadFromCategories = 60,
        ShowTicketsListFromCategories = 61,
        ShowTicketsActionPadFromCategories = 62,
        ShowSelectedTicketOnButton = 63,

        // packages container
        ShowPackagesObjectPadFromCategories = 64,
        ShowPackagesListFromCategories = 65,
        ShowPackagesActionPadFromCategories = 66,
        ShowSelectedPackageOnButton = 67,

        // merchandises container
        ShowMerchandisesObjectPadFromCategories = 68,
        ShowMerchandisesListFromCategories = 69,
        ShowMerchandisesActionPadFromCategories = 70,
        ShowSelectedMerchandiseOnButton = 71,

        // validity dates container
        SetValidityStartDateToTomorrow = 72,
        SetValidityStartDateToSpecific = 73,
        SetValidityStartTimeToSpecific = 74,
        SetDeposit = 75,

        // favorites container
        ShowFavoriteCustomPad = 76,

        // generic operation actions (injecting to operation pipe)
        SetFrontalFeedingPosition = 77,

        // generic operation actions (injecting to operation pipe)
        SetPreferredTicketMediaToKeycard = 78,
        SetPreferredTicketMediaToBarcode = 79,
        SetPreferredTicketMediaToSwatch = 80,

        /// <summary>
        /// This member has no group comment; it sits with the operation actions above.
        /// </summary>
        AddCurrentProductOperation = 81,

        // payment types container
        ShowPayments = 82,
        ShowPaymentTypesObjectPad = 83,
        ShowPaymentTypesActionPad = 84,
        SelectPaymentType = 85,
        ShowSelectedPaymentTypeOnButton = 86,

        // generic operation actions (injecting to operation pipe)
        AddCurrentPaymentOperation = 87,
        PayBySpecifiedPaymentType = 88,
        PayByCash = 89,
        PayByCreditCard = 90,
        OpenCashDrawer = 91,

        // shift history container
        ShowShiftHistory = 92,
        ShowSalesTrackingObjectPad = 93,

        // generic operation actions (injecting to operation pipe)
        ChangeB2BCustomerInOperation = 94,
        ChangeAttributesInOperation = 95,
        PrintDuplicateOfOperation = 96,
        PrintReducedInvoiceOfTransaction = 97,
        PrintInvoiceOfTransaction = 98,

        // reports container
        ShowReports = 99,

        // data carrier view and containers
        ShowDataCarrierViewFromLastUsedMedium = 100,
        ShowDataCarrierViewFromAvailableMedia = 101,
        ShowDataCarrierViewFromUserCapture = 102,
        ReadAndSelectDataCarrier = 103,
        RecycleInSeries = 104,
        RecycleDataCarriers = 105,

        // preferences container
        ModifyCurrentPreferences = 106,
        ShowPreferencesObjectPad = 107,

        // utilities container
        ConnectAsSupervisor = 108,
        LaunchApplicationWithPath = 109,
        ShowTraceData = 110,
        MailTo = 111,
        ShowCoderMaintenance = 112,
        UpdateSoftware = 113,
        ShowAboutBox = 114,
        ShowHelp = 115,
        ReconnectServer = 116,

        // configuration container
        ShowOnLineConfiguration = 117,
        ShowAutoLogonConfiguration = 118,
        ShowIssuingConfiguration = 119,
        ShowTransactionConfiguration = 120,
        ShowTraceConfiguration = 121,
        ShowEMailConfiguration = 122,
        ShowReceiptConfiguration = 123,
        ShowFiscalPrinterConfiguration = 124,
        ShowPaymentTerminalConfiguration = 125,
        ShowCustomerDisplayConfiguration = 126,
        ShowCashDeskPreferences = 127,

        /// <summary>
        /// The last three members have no container group comment.
        /// </summary>
        PrintVariableTextOnTicket = 128,

        ShowMoneyMovement = 129,
        ShowMoneyCorrection = 130
    }
}
