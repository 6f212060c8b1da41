Option Strict Off
Option Explicit On

''' <summary>
''' The device layer's shared enumerations. A module, so that a file importing GDevice reaches
''' them unqualified. The numbers are stored: a request's status and type in the request tables,
''' a field's type, direction, style and format in the printing formats, the device types in
''' GDevice.ini. Every driver reads the same names.
''' </summary>
Public Module GDeclaration

    ''' <summary>
    ''' Where a request stands, from the cash desk's queue to the device's answer. The printing
    ''' task (GTskPrinting) moves it on; the drivers set what the device says. Ok and Printed end a
    ''' request well; Waiting, WaitToBeginTreatingRequest, InProcess, Printing, CodePossible,
    ''' WaitResult, ReRequest and DistantDeviceError leave it running; any other is a failure.
    ''' </summary>
    Public Enum ERequestStatus
        ''' <summary>Queued, not taken yet.</summary>
        Waiting = 0
        ''' <summary>The device is idle and answers (a status query).</summary>
        Ready = 1
        ''' <summary>The driver works on it (printing, encoding).</summary>
        InProcess = 2
        ''' <summary>No status given yet.</summary>
        GRequestUnvalued = 3
        ''' <summary>Done: every copy printed, the card read or written.</summary>
        Ok = 4
        ''' <summary>Taken by the printing task, the driver not started yet.</summary>
        WaitToBeginTreatingRequest = 5
        CodePossible = 6
        WaitResult = 7
        ''' <summary>The operator closed it after an error.</summary>
        TreatedByOperator = 8
        ''' <summary>The operator asked to try the distant device again.</summary>
        DistantDeviceError = 9
        ''' <summary>Sent again by the cash desk.</summary>
        ReRequest = 10
        ''' <summary>No device is configured under the request's printer.</summary>
        UnknownDevice = 11
        ''' <summary>The printer is busy printing.</summary>
        Printing = 12
        Paused = 13
        Cancelled = 14
        ''' <summary>The device did not answer in time.</summary>
        NoAnswer = 15
        ''' <summary>The device answered something the driver does not know.</summary>
        UnknownStatus = 16
        DeviceError = 17
        PrinterError = 18
        PrinterOff = 19
        DoorOpen = 20
        NoPaper = 21
        ''' <summary>Printed, waiting to be taken.</summary>
        Printed = 22
        CutError = 23
        CutterWarning = 24
        LoadError = 25
        MotorError = 26
        FeedError = 27
        InvalidBarCode = 28
        MissingBarCode = 29
        NotSeparated = 30
        NotInstalled = 31
        SpoolerError = 32
        InvalidSerialNumber = 33
        EmptySerialNumber = 34
        BadRequest = 35
        BadValue = 36
        MethodNotImplemented = 37
        SystemError = 38
        ErrorPrinterNotFound = 39
        ErrorCopyBMPToPrinterTray = 40
        ErrorCopyBMPToNetworkTray = 41
        ErrorCopyFileToPrinterTray = 42
        ErrorCreateReportJob = 43
        ''' <summary>The card in the device is not the one the request names.</summary>
        DataCarrierMismatch = 44
        MoneticCompNotFound = 45
        UnknownClient = 46
        ViZolutionRecycl = 47
        EStackerEmpty = 48
        ECardRetract = 49
        ECommandNotAllowedForSystemConfiguration = 50
    End Enum

    ''' <summary>What a request asks of its device; the printing task calls the driver for it.</summary>
    Public Enum ERequestType
        ''' <summary>Print (and encode) the request's fields.</summary>
        GConfirmedRequest = 1
        ''' <summary>Write the request's rentals on the card (IPrinterRental.RentalWrite).</summary>
        PrintRental = 2
        ''' <summary>Read the rentals on the card (IPrinterRental.RentalRead).</summary>
        DecodeRentals = 3
        ''' <summary>Read the permissions on the card (IPrinterReadPermission).</summary>
        ReadPermission = 4
        ''' <summary>Recycle the card (IPrinterRecycle).</summary>
        Recycle = 5
        ''' <summary>Read or write the card's purse (IPrinterMonetic).</summary>
        Monetic = 6
        ''' <summary>Cancel what an earlier request printed (the driver's Cancel).</summary>
        CancelRequest = 7
    End Enum

    ''' <summary>What a printing format's field prints (GRField.FieldType).</summary>
    Public Enum EFieldType
        ''' <summary>The field's text.</summary>
        Text = 1
        ''' <summary>A picture file of GLocalPath\PRINT\PHOTO (a customer's photo).</summary>
        Picture = 2
        BarCode = 3
        ''' <summary>The time of printing, in the format the field's text gives.</summary>
        [Date] = 4
        ''' <summary>A picture stored in the printer, named by the field's text.</summary>
        LoadedPicture = 5
        ''' <summary>A picture file, printed only when the field names one.</summary>
        StaticPicture = 6
        ''' <summary>The serial number with its Luhn key: prefix-code-key.</summary>
        SerialNumber = 7
        SerialNumberPrefix = 8
        SerialNumberCode = 9
        SerialNumberLuhnKey = 10
        ''' <summary>The serial number of the permission of the request's first ticket code.</summary>
        PermissionSerialNumber = 11
        ''' <summary>A text the sale fills (a name, a validity date).</summary>
        VariableText = 12
        ''' <summary>The serial number's prefix and code, without its key.</summary>
        SerialNumberWithoutKey = 13
        ''' <summary>The permit's number as the field's text gives it.</summary>
        UpidNumeric = 14
        ''' <summary>The access control's barcode.</summary>
        AccessControlBarCode = 15
    End Enum

    ''' <summary>How a field's text runs on the support.</summary>
    Public Enum EFieldWritingDirection
        BottomUp = 1
        TopDown = 2
        LeftRight = 3
        RightLeft = 4
        Rotate90 = 5
        Rotate270 = 6
    End Enum

    ''' <summary>A field's style, flags that add up.</summary>
    Public Enum EFieldStyle
        ''' <summary>A barcode's human-readable text (an underlined text).</summary>
        Readable = 1
        Bold = 2
        Italic = 4
        Reversed = 8
        StretchedFont = 16
    End Enum

    ''' <summary>A barcode field's symbology (GRField.Format).</summary>
    Public Enum EFieldFormat
        EAN8 = 1
        EAN13 = 2
        EAN128 = 3
        Code128 = 4
        UPCA = 5
        UPCE = 6
        QRCode = 7
        Code2of5Industrial = 8
        Code2of5Interleaved = 9
        Code39 = 10
        CicQ8 = 11
        CustomerCode = 12
        BCDCode = 13
    End Enum

    ''' <summary>Where a printer takes its support or a reader its card (a print or view support's source).</summary>
    Public Enum EPaperSource
        EPSNothing = 0
        ESourceA = 1
        EPSFront = 2
        EPSBack = 3
        EReader = 4
        EStackerRead = 5
        EStackerWrite = 6
        epsVirtual = 7
        epsPermit = 8
        epsRechargeTicket = 9
        PSChipOnFront = 10
        PSNoChipOnFront = 11
        PSNoChipOnRear = 12
        PSCardCollector = 13
        PSMiddleTransport = 14
        PSImprintOnChipOn = 15
        PSImprintOnNoChipOn = 16
        PSNoImprintOnChipOn = 17
        PSNoImprintOnNoChipOn = 18
        PSMSImprintOnChipOn = 19
        PSMSImprintOnNoChipOn = 20
        PSMSNoImprintOnChipOn = 21
        PSMSNoImprintOnNoChipOn = 22
        PSSPToMSChipOn = 23
        PSSPToMSNoChipOn = 24
        PSSPToSPChipOn = 25
        PSSPToSPNoChipOn = 26
        PSSPIBToMSChipOn = 27
        PSSPIBToMSNoChipOn = 28
        PSSPIBToSPChipOn = 29
        PSSPIBToSPNoChipOn = 30
        CurrencyFront = 31
        CurrencyBack = 32
        CurrencyUp = 33
        CurrencyStack1 = 34
        CurrencyStack2 = 35
        CurrencyStack3 = 36
        CurrencyStack1Ascending = 37
        CurrencyStack2Ascending = 38
        CurrencyLSMBox1 = 39
    End Enum

    ''' <summary>
    ''' A printer's model ([PrinterN] Type in GDevice.ini); GDriverFactory knows each one's driver.
    ''' The card coders (5, 6, 8, 9, 10) read cards too.
    ''' </summary>
    Public Enum EPrinterType
        None = 0
        IER411 = 1
        IER512 = 2
        MEC4100 = 3
        UBI401 = 4
        GSD360 = 5
        GSD370 = 6
        TM88 = 7
        GSD370TX = 8
        ''' <summary>A coder printing inside (COX70).</summary>
        Inner = 9
        ''' <summary>A thermal coder (CO460).</summary>
        Thermal = 10
        itPrinterUBI301 = 11
        INTERMEC_F4 = 12
        XML = 13
        WinPrinter = 14
        VirtualPrinter = 15
        BarCode = 16
    End Enum

    ''' <summary>A customer display's model ([Display] Type in GDevice.ini); 0: none.</summary>
    Public Enum EDisplayType
        EDTNone = 0
        EDTCitizen = 1
    End Enum

    ''' <summary>A reader's kind ([ReaderN] Type in GDevice.ini).</summary>
    Public Enum EReaderType
        ''' <summary>The TC42 magnetic card terminal.</summary>
        ERTTC42 = 1
        ''' <summary>A barcode typed or scanned in.</summary>
        ERTBarcode = 2
        ''' <summary>A card coder's contactless reader ([ReaderN] Param = PRINTER,n).</summary>
        ERTContactLess = 3
    End Enum

    ''' <summary>What a reader takes ([ReaderN] CardSupport).</summary>
    Public Enum ECardSupportType
        ESupportNone = 0
        ''' <summary>Cards (the customer cards of the card systems).</summary>
        ESupportCARD = 1
    End Enum

    ''' <summary>The kind of support a print support prints (PrintSupport.SupportType); EDevice: any.</summary>
    Public Enum SupportTypeEnum
        EDevice = 0
        Ticket = 1
        KeycardReaderWriter = 2
    End Enum

    ''' <summary>How a printer takes pictures ([PrinterN] PictureType).</summary>
    Public Enum EPictureType
        None = 0
        EpsonMonochrome = 1
    End Enum

    ''' <summary>The chip family of a data carrier: the first part of its serial number.</summary>
    Public Enum EChipType
        Unknown = 0
        SGETicket = 1
    End Enum

    ''' <summary>What a purse request does on the card (GRequest.MoneticFunction).</summary>
    Public Enum ERTRequestMoneticType
        RTMRead = 0
        RTMReadThenEraseTRW = 1
        RTMDebug = 2
        EjectCard = 3
    End Enum

    ''' <summary>The card systems' message domains asking to insert a card.</summary>
    Public Enum EMessageNo
        EMNInsertCardPrivate = 1
        EMNInsertCardLoyalty = 2
    End Enum

    ''' <summary>The domains of the device layer's messages (Message\GMGDevice.mdb).</summary>
    Public Enum EGDeviceDomain
        ''' <summary>The texts of the request statuses, coded by ERequestStatus.</summary>
        EGDDRequestStatus = 1
        EGDDError = 2
    End Enum

    ''' <summary>The device layer's errors (domain EGDDError).</summary>
    Public Enum EGDeviceError
        EGDENoDatabase = 1
        EGDEUnknownDevice = 2
        EGDENoDriver = 3
        EGDEDriverInit = 4
    End Enum

End Module
