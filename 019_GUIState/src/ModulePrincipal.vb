' Declares ANSI entry points of the Win32 registry API from advapi32.dll and holds program-wide
' state that any code in the project can reach without qualification. RegQueryValueEx is declared
' twice, and both names bind to RegQueryValueExA. The Integer form reads a four-byte value into
' lpData, while RegQueryValueExs marshals lpData as an ANSI BSTR for string data. In both,
' lpcbData carries the buffer size in and the byte count out, so callers pick the name that
' matches the stored value's type. The query, set and value-delete calls act on the key handle
' passed in, such as one returned through phkResult by RegCreateKey.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
'-------------------------------------------------------------------------------
' Registry functions (Use Gregistry class for simple
' reading/writing of registry data)
'-------------------------------------------------------------------------------
Module ModulePrincipal
    ''' <summary>
    ''' All declarations use the ANSI ("A") exports. A return of 0 means success, and any other
    ''' value is a Win32 error code.
    ''' </summary>
    Public Declare Function RegCreateKey Lib "advapi32.dll" Alias "RegCreateKeyA" (ByVal HKey As Integer, ByVal lpSubKey As String, ByRef phkResult As Integer) As Integer
    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Public Declare Function RegDeleteKey Lib "advapi32.dll" Alias "RegDeleteKeyA" (ByVal HKey As Integer, ByVal lpSubKey As String) As Integer
    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Public Declare Function RegDeleteValue Lib "advapi32.dll" Alias "RegDeleteValueA" (ByVal HKey As Integer, ByVal lpSubKey As String) As Integer
    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Public Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal HKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Integer, ByRef lpcbData As Integer) As Integer
    '
    Public Declare Function RegQueryValueExs Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal HKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef lpData As String, ByRef lpcbData As Integer) As Integer

    '
    '-------------------------------------------------------------------------------
    '
    '-------------------------------------------------------------------------------
    Public Declare Function RegSetValueEx Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal HKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef lpData As String, ByVal cbData As Integer) As Integer


    ''' <summary>
    ''' Module fields are shared by every form in the program.
    ''' </summary>
    Public AC As New GBasic.GMDB
    ''' <summary>
    ''' Declared without an initializer, so it stays Nothing until some code assigns it. As a module
    ''' member there is one copy for the whole program, and any assignment is seen by every reader.
    ''' </summary>
    Public group As String
    ''' <summary>
    ''' Nothing until assigned, like group, and shared program-wide.
    ''' </summary>
    Public adulte As String
    ''' <summary>
    ''' Nothing until assigned and shared program-wide.
    ''' </summary>
    Public enfant As String
    ''' <summary>
    ''' Nothing until assigned, so code that builds a path from it must handle the unassigned case.
    ''' </summary>
    Public PathFile As String
End Module
