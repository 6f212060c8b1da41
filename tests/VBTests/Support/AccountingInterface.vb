Imports System.IO
Imports DAO

''' <summary>
''' The accounting interface of an export program (facvt, regvt) as its settings
''' data/specific/interfac/IniName name it: the folder of the interface database (path_db,
''' Interfac.mdb, kept aside and put back at Dispose) and the export file FileName in path_bil
''' (deleted at the start).
''' </summary>
Public NotInheritable Class AccountingInterface
    Implements IDisposable

    Public ReadOnly Folder, ExportFile As String

    Public Sub New(ByVal IniName As String, ByVal FileName As String)
        SuiteFolders.Register()
        For Each line As String In File.ReadAllLines(Path.Combine(SuiteFolders.DataFolder, "specific", "interfac", IniName))
            If line.StartsWith("path_db=") Then Folder = line.Substring(8).Trim()
            If line.StartsWith("path_bil=") Then ExportFile = Path.Combine(line.Substring(9).Trim(), FileName)
        Next
        File.Copy(Database, Database & ".test", True)
        File.Delete(ExportFile)
    End Sub

    Private ReadOnly Property Database() As String
        Get
            Return Path.Combine(Folder, "Interfac.mdb")
        End Get
    End Property

    ''' <summary>Runs the queries on the interface database.</summary>
    Public Sub Execute(ByVal ParamArray queries() As String)
        Dim base As Database = New DBEngine().OpenDatabase(Database)
        Try
            For Each q As String In queries
                base.Execute(q)
            Next
        Finally
            base.Close()
        End Try
    End Sub

    ''' <summary>The value of the setting Name in the interface's General table.</summary>
    Public Function General(ByVal Name As String) As String
        Dim base As Database = New DBEngine().OpenDatabase(Database)
        Try
            Return CStr(base.OpenRecordset("SELECT Valeur FROM General WHERE Nom='" & Name & "'").Fields(0).Value)
        Finally
            base.Close()
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Copy(Database & ".test", Database, True)
        File.Delete(Database & ".test")
    End Sub
End Class
