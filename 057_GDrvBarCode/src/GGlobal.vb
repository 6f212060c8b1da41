' Holds the shared state and startup logic for the barcode driver classes: a config reader, a
' message store and an init flag. Init initializes the four library globals in order, each only if
' the previous one succeeded. It then makes sure a local ini folder (season-specific when a season
' is active) and a GDrvBarCode.ini exist, copying the file from a model when absent. Finally it
' reads the message file name from that ini and loads the messages. A failure leaves bInitOK
' False, so the next call retries the whole sequence.
Option Explicit On
Option Strict On

Imports GBasic.GGBasic.EInitMessages
Imports GBasic.GDeclaration.EErrorLevel
Imports GSDControl.GDeviceFamilyDefinition

Module GGlobal

    'Errors
    Public Enum EGDrvBarCodeDomain
        ''' <summary>
        ''' These members are the error domains; the reader class reports under EGGDrvBarCode.
        ''' </summary>
        EConfigTest
        EReadBarCode
        EGGDrvBarCode

    End Enum

    Public Config As New GBasic.GConfig
    ''' <summary>
    ''' Set only at the end of Init; once True, later Init calls return immediately.
    ''' </summary>
    Public bInitOK As Boolean
    ''' <summary>
    ''' Loaded by Init from the file named in the ini; ReadCard's cancellation error is built with
    ''' it.
    ''' </summary>
    Public MMessage As New GBasic.GMMessage

    Public Function ConfigureAndTest() As Boolean
        Dim frm As New frmConfigureAndTest
        frm.ShowDialog()
        frm.Dispose()
        ' Success is reported whatever the user did in the dialog.
        Return True
    End Function

    Public Function Init() As Boolean
        Dim Dir As New GBasic.GDirectory
        Dim MessageFile As String
        Dim MessageFileName As String = ""
        Dim File1 As GBasic.GBasicFile = New GBasic.GBasicFile
        Dim File2 As GBasic.GBasicFile = New GBasic.GBasicFile

        If bInitOK Then
            Return True
        End If

        ' From here each stage runs only if Init is still True, so the first failure skips all
        ' later stages.
        Init = GBasicGBGlobal_definst.GB.Init()

        If Init Then
            Init = GDeviceGDevGlobal_definst.GDev.Init()
        End If

        If Init Then
            Init = GUIGUIGlobal_definst.GU.Init()
        End If
        If Init Then
            Init = GSDControlGSDGlobal_definst.GGSDC.Init()
        End If

        If Init Then
            '-----------------
            'GDrvBarCode.ini'
            '-----------------
            Dir.Root = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni")
            ' With no active season the folder is neither checked nor created, and Init stays
            ' True.
            If GBasicGBGlobal_definst.GB.ActiveSeasonCode <> "" Then
                Dir.Root = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(Dir.Root, GBasicGBGlobal_definst.GB.ActiveSeasonCode)
                Init = Dir.IsAccessible
                If Not Init Then
                    Init = Dir.Create()
                End If
                If Not Init Then
                    ' A failed folder creation is both shown to the user and recorded as an init
                    ' error.
                    MsgBox("Impossible de créer le répertoire """ & Dir.Root & """")
                End If
                If Not Init Then
                    GBasicGBGlobal_definst.GB.ErrorInitMessage("Impossible de créer le répertoire """ & Dir.Root & """", _
                                        "GGlobal", System.Reflection.MethodBase.GetCurrentMethod.Name)
                End If
            End If
            If Init Then
                File1.Path = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(Dir.Root, "GDrvBarCode.ini")
                ' An existing ini is kept; the model copy is used only when the file is not
                ' accessible, and it overwrites any leftover.
                Init = File1.IsAccessible()
                If Not Init Then
                    File2.Path = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.G7Path, "ModelLocalINI\GDrvBarCode.ini")
                    Init = File2.Copy(File1.Path, True)
                    If Not Init Then
                        MsgBox("Impossible de copier le fichier """ & File2.Path & """ vers """ & File1.Path _
                            & """")
                    End If
                    If Not Init Then
                        GBasicGBGlobal_definst.GB.ErrorInitMessage("Impossible de copier le fichier """ & File2.Path & _
                                            """ vers """ & File1.Path & """", "GGlobal", System.Reflection.MethodBase.GetCurrentMethod.Name)
                    End If
                End If
            End If
            If Init Then
                MessageFile = File1.Path
                Config.Init(MessageFile)
                ' The result reflects whether the key was read; "" is the default written into
                ' MessageFileName.
                Init = Config.ReadString("Database", "Message", "", MessageFileName)
            End If
            ' This also fires after a folder or copy failure, because Init is already False, so
            ' those cases record a second, generic message.
            If Not Init Then
                GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(EInitMessages.EIMMessage) & _
                                    " GDrvBarCode.ini", "GGlobal", System.Reflection.MethodBase.GetCurrentMethod.Name)
            End If
            If Init Then
                ' The ini value is a path relative to G7Path.
                MessageFileName = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.G7Path, MessageFileName)
                Init = MMessage.Init(MessageFileName)
                If Not Init Then
                    GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(EInitMessages.EIMMessage) & _
                                        " GDrvBarCode", "GGlobal", System.Reflection.MethodBase.GetCurrentMethod.Name)
                End If
            End If
        End If

        ' The function's result is Init, and the flag mirrors it, so a failure is retried next
        ' time.
        bInitOK = Init

    End Function
End Module
