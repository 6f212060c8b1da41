Option Strict Off
Option Explicit On

Imports System.IO
Imports Word = Microsoft.Office.Interop.Word

''' <summary>The Word mail merge of the dunning letters.</summary>
Partial Friend Class GGUIInvoicing

    ''' <summary>
    ''' Merges the data file (dictionaryFileName: a delimited text file whose first line names the
    ''' fields) into the letter template and saves the merged letters as mergeFileName, which an
    ''' earlier run's file no longer holds. With Visible the merged letters stay open in a visible
    ''' Word. A Word error goes into Error_Renamed and leaves no merged file.
    ''' </summary>
    Public Sub ProduceWordDocument(ByVal dictionaryFileName As String, ByVal templateFileName As String, ByVal mergeFileName As String, ByVal Visible As Boolean)
        Dim DoNotSave As Object = Word.WdSaveOptions.wdDoNotSaveChanges
        Dim Template As Word.Document = Nothing
        Dim Merged As Word.Document

        Try
            If File.Exists(mergeFileName) Then File.Delete(mergeFileName)
            appWord.Visible = Visible
            appWord.DisplayAlerts = Word.WdAlertLevel.wdAlertsNone
            Template = appWord.Documents.Open(templateFileName)
            Template.MailMerge.MainDocumentType = Word.WdMailMergeMainDocType.wdFormLetters
            Template.MailMerge.OpenDataSource(dictionaryFileName)
            Template.MailMerge.Destination = Word.WdMailMergeDestination.wdSendToNewDocument
            Template.MailMerge.Execute()
            Merged = appWord.ActiveDocument
            Merged.SaveAs(mergeFileName)
            If Not Visible Then Merged.Close(DoNotSave)
        Catch ex As Exception
            Error_Renamed.InitWithString(String.Format("Error ProduceWordDocument {0} with {1} : {2}", templateFileName, dictionaryFileName, ex.Message), _
                                       GBasic.GDeclaration.EErrorLevel.EError, "GGUIInvoicing", "ProduceWordDocument", "", "", 0, "")
        Finally
            If Template IsNot Nothing Then Template.Close(DoNotSave)
        End Try
    End Sub
End Class
