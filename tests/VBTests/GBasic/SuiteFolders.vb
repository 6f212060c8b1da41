''' <summary>
''' Points the suite at the repository's data folder (data/: INI\, Message\, ...) as
''' data/register.sh does: the registry values GB.Init reads.
''' </summary>
Public Module SuiteFolders
    Public ReadOnly Property DataFolder() As String
        Get
            Dim dir As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until dir Is Nothing OrElse IO.Directory.Exists(IO.Path.Combine(dir.FullName, "data", "INI"))
                dir = dir.Parent
            Loop
            Return IO.Path.Combine(dir.FullName, "data")
        End Get
    End Property

    Public Sub Register()
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GBasic.GGBasic.REGISTRY_KEY)
            For Each name As String In New String() {"G7Path", "GPath", "GCurrentPath", "GLocalPath"}
                k.SetValue(name, DataFolder)
            Next
        End Using
    End Sub

    ''' <summary>Sets this machine's key (registry Installation\KM, data/register.sh's; Nothing: none) and gives back the one it had.</summary>
    Public Function SetMachineKey(ByVal Key As Object) As Object
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(".Default\Software\IXNOREL\Installation")
            SetMachineKey = k.GetValue("KM")
            If Key Is Nothing Then k.DeleteValue("KM", False) Else k.SetValue("KM", Key)
        End Using
    End Function
End Module
