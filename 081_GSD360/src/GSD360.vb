' Holds machine settings: six per-source recycle flags, switches for pre-insert and for deleting
' expired levels, and a minimum temperature taken from the device head. Flags persist through a
' config object under the "Param" section. Load and LoadDefaultValues both query the head's target
' temperature and fall back to 57 when the read fails. IsAutoRecycle maps a paper source to its
' recycle flag. A module holds shared instances of several library globals, and an enumeration
' lists coder sources.
Option Strict Off

Friend Class GParam
    Public RecycleUp As Boolean
    Public RecycleFront As Boolean
    Public RecycleBack As Boolean
    Public RecycleStack1 As Boolean
    Public RecycleStack2 As Boolean
    Public RecycleStack3 As Boolean

    Public PreInsert As Boolean
    Public DeleteExpiredLevels As Boolean

    Public MinTemperature As Integer

    ''' <summary>
    ''' Writes only the eight Boolean flags; MinTemperature is not written because Load and
    ''' LoadDefaultValues recompute it from the device. The result is always True.
    ''' </summary>
    Public Function Save(ByVal cfg As GBasic.GConfig) As Boolean
        'Param
        cfg.WriteBoolean("Param", "RecycleUp", RecycleUp)
        cfg.WriteBoolean("Param", "RecycleFront", RecycleFront)
        cfg.WriteBoolean("Param", "RecycleBack", RecycleBack)
        cfg.WriteBoolean("Param", "RecycleStack1", RecycleStack1)
        cfg.WriteBoolean("Param", "RecycleStack2", RecycleStack2)
        cfg.WriteBoolean("Param", "RecycleStack3", RecycleStack3)

        cfg.WriteBoolean("Param", "PreInsert", PreInsert)
        cfg.WriteBoolean("Param", "DeleteExpiredLevels", DeleteExpiredLevels)

        Return True
    End Function

    Public Function Load(ByVal cfg As GBasic.GConfig) As Boolean
        Dim hr As GKDLibCS.CO_ERROR
        Dim target As Integer
        Dim dummy As Integer

        'Param

        cfg.ReadBoolean("Param", "RecycleUp", False, RecycleUp)
        cfg.ReadBoolean("Param", "RecycleFront", False, RecycleFront)
        cfg.ReadBoolean("Param", "RecycleBack", False, RecycleBack)
        cfg.ReadBoolean("Param", "RecycleStack1", False, RecycleStack1)
        cfg.ReadBoolean("Param", "RecycleStack2", False, RecycleStack2)
        cfg.ReadBoolean("Param", "RecycleStack3", False, RecycleStack3)

        ' When these keys are absent, both default to True here, whereas LoadDefaultValues sets
        ' PreInsert to False and DeleteExpiredLevels to True.
        cfg.ReadBoolean("Param", "PreInsert", True, PreInsert)
        cfg.ReadBoolean("Param", "DeleteExpiredLevels", True, DeleteExpiredLevels)
        ' Only the second output, the target temperature, is used; the first output lands in dummy
        ' and is ignored.
        hr = GGlobal.GetCo370().CO_ReadHeadTemperature(dummy, target)
        If hr <> GKDLibCS.CO_ERROR.NOERROR Then
            target = 57
        End If
        ' The working minimum is three degrees below the head's target temperature. For example, a
        ' failed read gives 57 - 3 = 54.
        MinTemperature = target - 3

        Return True
    End Function

    Public Sub LoadDefaultValues()
        Dim hr As GKDLibCS.CO_ERROR
        Dim target As Integer
        Dim dummy As Integer

        RecycleUp = False
        RecycleFront = False
        RecycleBack = False
        RecycleStack1 = False
        RecycleStack2 = False
        RecycleStack3 = False

        PreInsert = False
        DeleteExpiredLevels = True

        ' Same derivation as in Load, so MinTemperature is set whichever of the two initialisation
        ' paths runs.
        hr = GGlobal.GetCo370().CO_ReadHeadTemperature(dummy, target)
        If hr <> GKDLibCS.CO_ERROR.NOERROR Then
            target = 57
        End If
        MinTemperature = target - 3
    End Sub

    ''' <summary>
    ''' Stack1 also covers its ascending variant and LSM box 1, and Stack2 covers its ascending
    ''' variant; any source not listed returns False.
    ''' </summary>
    Public Function IsAutoRecycle(ByVal paperSource As GDevice.GDeclaration.EPaperSource) As Boolean
        Dim result As Boolean
        Select Case paperSource
            Case GDevice.GDeclaration.EPaperSource.CurrencyBack
                result = RecycleBack
            Case GDevice.GDeclaration.EPaperSource.CurrencyFront
                result = RecycleFront
            Case GDevice.GDeclaration.EPaperSource.CurrencyUp
                result = RecycleUp
            Case GDevice.GDeclaration.EPaperSource.CurrencyStack1, GDevice.GDeclaration.EPaperSource.CurrencyStack1Ascending, GDevice.GDeclaration.EPaperSource.CurrencyLSMBox1
                result = RecycleStack1
            Case GDevice.GDeclaration.EPaperSource.CurrencyStack2, GDevice.GDeclaration.EPaperSource.CurrencyStack2Ascending
                result = RecycleStack2
            Case GDevice.GDeclaration.EPaperSource.CurrencyStack3
                result = RecycleStack3
            Case Else
                result = False
        End Select

        Return result
    End Function
End Class

Module UpgradeSupport
    ''' <summary>
    ''' Each field is a module-wide instance of a library's global object, created when the module
    ''' is initialised and shared by the rest of the program.
    ''' </summary>
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal()
    Friend GDataGDGlobal_definst As New GData.GDGlobal()
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal()
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal()
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal()
    Friend GSDKeyDGSDKDGlobal_definst As New GSDKeyD.GSDKDGlobal()
    Friend GSDControlGSDGlobal_definst As New GSDControl.GSDGlobal()
End Module

''' <summary>
''' Values count up from Front = 0 by implicit increment, so Up is 5.
''' </summary>
Enum CoderSourceEnum
    Front = 0
    Rear
    Stack1
    Stack2
    Stack3
    Up
End Enum
