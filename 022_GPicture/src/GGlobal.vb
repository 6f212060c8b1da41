''' <summary>
''' Shared state for the module: message and config stores, the picture singleton, its init flag,
''' the last dialog result and the camera settings.
''' </summary>
Module GGlobal
    Public Const KEY As String = "XrXatXU9e"
    Public MMessage As New GBasic.GMMessage
    Public Config As New GBasic.GConfig
    Public InitOK As Boolean
    Public GPI As GGPicture
    Public ShowResult As EGPShowResult
    Public MyCamera As New GDevice.GCamera

End Module
