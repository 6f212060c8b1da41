Imports VB = Microsoft.VisualBasic
''' <summary>
''' Reads, writes and deletes string values under one registry key. The key is given as a root key
''' plus a subkey path. Init stores the root and path. Each later call opens the key, does one
''' operation, closes the handle and returns True on success. While HKey is still HKEY_NONE, every
''' operation returns False without touching the registry.
''' </summary>
Friend Class Gregistry
    ''' <summary>
    ''' Apart from HKEY_NONE, the values are the standard Win32 predefined root key handles.
    ''' </summary>
    Public Enum HKEY_REGISTRY
        HKEY_NONE = 0
        HKEY_CLASSES_ROOT = &H80000000
        HKEY_CURRENT_USER = &H80000001
        HKEY_LOCAL_MACHINE = &H80000002
        HKEY_USERS = &H80000003
        HKEY_PERFORMANCE_DATA = &H80000004
        HKEY_CURRENT_CONFIG = &H80000005
        HKEY_DYN_DATA = &H80000006
    End Enum
    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Public HKey As HKEY_REGISTRY

    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Public Path As String 'To the directory end the \

    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal KeyHandle As Integer) As Integer

    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Public Function Init(ByRef Key As HKEY_REGISTRY, ByRef Chemin As String) As Boolean
        ' Format:
        ' Path
        HKey = Key
        ' No value is assigned to Init, so it returns False; callers should not test its result.
        Path = Chemin
    End Function
    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Public Function ReadString(ByRef Key As String, ByRef Value As String) As Boolean
        Dim I As Integer, KeyHandle As Integer, ValueType As Integer, ValueSize As Integer, ValueBuffer As String
        ReadString = True
        ' Guards against use before Init, since the constructor leaves HKey at HKEY_NONE.
        If HKey = HKEY_REGISTRY.HKEY_NONE Then ReadString = False
        If ReadString Then
            ' RegCreateKey opens the key and creates it if it is absent, so even a read can create
            ' the key path.
            I = RegCreateKey(HKey, Path, KeyHandle)
            If I <> 0 Then
                ReadString = False
            Else
                ' This first query passes no buffer and only fills ValueSize with the byte count,
                ' terminator included. A missing value leaves ValueSize at 0.
                I = RegQueryValueEx(KeyHandle, Key, 0, 1, System.Convert.ToInt32(False), ValueSize)
                ' A size below 2 means the value is missing or holds only the terminator. In that
                ' case the function returns False and leaves Value unchanged.
                If ValueSize < 2 Then
                    ReadString = False
                Else
                    ValueBuffer = Space(ValueSize + 1)
                    I = RegQueryValueExs(KeyHandle, Key, 0, 1, ValueBuffer, ValueSize)
                    ' Drops the terminating null. For example, ValueSize 4 allocates a 5-character
                    ' buffer, and Left keeps 3 characters.
                    ValueBuffer = Left(ValueBuffer, ValueSize - 1)
                    Value = ValueBuffer
                End If
                ' The handle is closed whether or not the value was found.
                RegCloseKey(KeyHandle)
            End If
        End If
    End Function

    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Public Function WriteString(ByRef Key As String, ByRef Value As String) As Boolean
        Dim I As Integer
        Dim KeyHandle As Integer
        WriteString = True
        If HKey = HKEY_REGISTRY.HKEY_NONE Then WriteString = False
        If WriteString Then
            I = RegCreateKey(HKey, Path, KeyHandle)
            If I <> 0 Then
                WriteString = False
            Else
                ' Type 1 is REG_SZ. The length adds one for the terminator, so "ABC" is written
                ' with size 4.
                I = RegSetValueEx(KeyHandle, Key, 0, 1, Value, Len(Value) + 1)
                If I <> 0 Then WriteString = False
                RegCloseKey(KeyHandle)
            End If
        End If
    End Function

    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Public Function Delete(ByRef Key As String) As Boolean
        Dim I As Integer
        Dim KeyHandle As Integer
        Delete = True
        If HKey = HKEY_REGISTRY.HKEY_NONE Then Delete = False
        If Delete Then
            I = RegCreateKey(HKey, Path, KeyHandle)
            If I <> 0 Then
                Delete = False
            Else
                ' Removes only the named value; the key itself stays.
                I = RegDeleteValue(KeyHandle, Key)
                If I <> 0 Then Delete = False
                RegCloseKey(KeyHandle)
            End If
        End If
    End Function
    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Private Sub Class_Initialize_Renamed()
        HKey = HKEY_REGISTRY.HKEY_NONE
        Path = ""
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

End Class
