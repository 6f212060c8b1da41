''' <summary>
''' Enums naming the message-lookup domain for each form and the outcomes the photo dialog reports.
''' </summary>
Public Module GDeclaration
    Public Enum EGDDomain
        EGDPGGPicture
        EGDPfrmPhoto
        EGDPfrmPhotoClient
    End Enum

    Public Enum EGPShowResult
        EGPCancelOperation
        EGPOK
        EGPCancel
        EGPCancelAll
    End Enum
End Module
