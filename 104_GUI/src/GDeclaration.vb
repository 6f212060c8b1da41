Option Strict Off
Option Explicit On

''' <summary>
''' GUI's enumerations. A module, so that its enums are reached unqualified by every file that
''' imports GUI. The texts they name are in GUI's message file (Message\GMGUI.mdb), by domain
''' (EGUIDomain) and code.
''' </summary>
Public Module GDeclaration

    ''' <summary>The domains of GUI's message file.</summary>
    Friend Enum EGUIDomain
        EGUIDGlobalMessages = 0
        EGUIDMessageBox = 1
        EGUIDErrorMessage = 2
        EGUIDMonth = 3
        EGUIDForms = 4
    End Enum

    ''' <summary>
    ''' The suite's global texts (buttons, labels, titles): each member is its code in domain
    ''' EGUIDomain.EGUIDGlobalMessages of GUI's message file (GU.Translator.GetGlobalMessage).
    ''' </summary>
    Public Enum EGGUIDglobalMessages
        EAdd = 0
        EOK = 1
        ECancel = 2
        EOpen = 3
        ENew = 4
        EClose = 5
        EDelete = 6
        ECmdSave = 7
        ECmdDisplay = 8
        EEditMessage = 9
        EPrint = 10
        EHelp = 11
        EGUID_LCMDEXIT = 12
        GGUIDcmdBack = 13
        ListButtonCaption = 14
        ResetButtonCaption = 15
        EMenuCreate = 16
        GCreateFrom = 17
        EMenuCopy = 18
        ECode = 19
        ELabel = 20
        ECompanyCode = 21
        EIdentification = 22
        EReadOnly = 23
        EGeneral = 24
        EStartDate = 25
        EEndDate = 26
        EPeriodField = 27
        EDay = 28
        ESeason = 29
        EGlobalNow = 30
        EGlobalYes = 31
        EGlobalNo = 32
        EGDTrue = 33
        EGDFalse = 34
        EFiltre = 35
        ELblFilterTitle = 36
        eDeSelection = 37
        EDGlblCodeAffected = 38
        EDGlblCodeNotAffected = 39
        EMEWNoName = 40
        GGUIDrefUnit = 41
    End Enum

    ''' <summary>The questions GMessageBox.Display asks: each member is its text's code in domain EGUIDMessageBox.</summary>
    Public Enum ETypeMessageBox
        EDeleteConfirm = 0
        Quitter = 1
        QuestionDiscardChanges = 2
    End Enum

    ''' <summary>The months, as GU.Translator.GetMonthLabel names them (1 to 12).</summary>
    Public Enum EGUIMonthLabel
        EJanuary = 1
        EFebruary = 2
        EMarch = 3
        EApril = 4
        EMay = 5
        EJune = 6
        EJuly = 7
        EAugust = 8
        ESeptember = 9
        EOctober = 10
        ENovember = 11
        EDecember = 12
    End Enum

    ''' <summary>The texts of GUI's own forms, in domain EGUIDForms.</summary>
    Friend Enum EGUIForms
        EFAboutTitle = 0
        EFPrintListTitle = 1
        EFPrintList = 2
        EFPrintSheet = 3
        EFScreen = 4
        EFPrinter = 5
        EFMail = 6
        EFDeleteListTitle = 7
        EFDeleteList = 8
        EFPeriodTitle = 9
        EFDayTitle = 10
        EFMailTitle = 11
        EFMailFrom = 12
        EFMailCc = 13
        EFMailBcc = 14
        EFMailSubject = 15
        EFFirmwareTitle = 16
        EFCalculateTitle = 17
        EFChooseTitle = 18
    End Enum

    ''' <summary>The texts of an error box, in domain EGUIDErrorMessage: its title by level, then the labels of its details.</summary>
    Friend Enum EGUIErrorMessage
        EEMInformation = 0
        EEMWarning = 1
        EEMError = 2
        EEMFatal = 3
        EEMClass = 10
        EEMMethod = 11
        EEMInfo = 12
        EEMSystem = 13
        EEMNumber = 14
    End Enum
End Module
