Module GDeclaration

    ''' <summary>
    ''' Frame delimiters added around every reply by SendPC.
    ''' </summary>
    Public Const STX As Short = 2 'Start of text

    Public Const ETX As Short = 3 'End of text

    Public Const FCT_GET_LIBEL As String = "L"
    Public Const FCT_GET_TALON As String = "T"
    Public Const FCT_VALIDE_LOC As String = "V"
    Public Const FCT_TEST_ARTICLE As String = "A"

    ''' <summary>
    ''' Family characters sent to the terminal in label and article replies.
    ''' </summary>
    Public Const FAM_BATONS As String = "B"
    Public Const FAM_CHAUSSURES As String = "C"
    Public Const FAM_SKIS As String = "S"
    Public Const FAM_DIVERS As String = "X"

    ''' <summary>
    ''' Context characters read from article test and rental frames.
    ''' </summary>
    Public Const CTX_RETRAIT As String = "R"
    Public Const CTX_MODIF As String = "M"
    Public Const CTX_ECHANGE As String = "E"
    Public Const CTX_AJOUT As String = "A"

    Public Enum EUIRentalDomain
        EUIGServerKT

        EUIGGlobal
    End Enum


End Module

''' <summary>
''' Messages of the server's own texts (message file [Database] Message of GTSKRental.ini): the
''' object is the message domain, after the EUIRentalDomain ones, and the context its number.
''' </summary>
Module Messages
    Public Enum mObjects
        EKey = 2 ' a server's serial port
        EUnknownStatus = 3 ' an article status missing from the status list
    End Enum

    Public Enum mContexts
        ENoComment = 0
        ECarriageField = 1 ' the port is open
    End Enum
End Module
