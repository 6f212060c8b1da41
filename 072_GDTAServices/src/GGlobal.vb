Imports System.IO
Imports System.Xml.Serialization
Imports GBasic

''' <summary>
''' What the transaction service shares with the cash desk that hosts it: the libraries the cash
''' desk has started (GB, GD, GSL, GGC), this part's messages (Message\GMGDTAServices.mdb), its log
''' (GLocalPath\Log\GDTAServices.log) and the price rule the cash desk applied last.
''' </summary>
Public Module GGlobal

    ''' <summary>The price rule the cash desk applied to the sale last (its Name is recorded); Nothing when none.</summary>
    Public lastPriceRule As Object

    Private mvarMessage As GMMessage
    Private mvarLogFile As GDTALogFile

    Friend ReadOnly Property MyGBasic() As GGBasic
        Get
            Return GBasicGlobal.GB
        End Get
    End Property

    Friend ReadOnly Property MyGData() As GData.GGData
        Get
            Return GData.GDataGlobal.GD
        End Get
    End Property

    Friend ReadOnly Property MyGSale() As GSale.GGSale
        Get
            Return GSale.GSaleGlobal.GSL
        End Get
    End Property

    Friend ReadOnly Property MyGClient() As GGCLient.GGGCLient
        Get
            Return GGCLient.GGCLientGlobal.GGC
        End Get
    End Property

    Friend ReadOnly Property MyGMessage() As GMMessage
        Get
            If mvarMessage Is Nothing Then
                mvarMessage = New GMMessage
                mvarMessage.Init(MyGBasic.G7Path & "\Message\GMGDTAServices.mdb")
            End If
            Return mvarMessage
        End Get
    End Property

    Friend ReadOnly Property logFile() As GDTALogFile
        Get
            If mvarLogFile Is Nothing Then
                mvarLogFile = New GDTALogFile(MyGBasic.GLocalPath & "\Log\GDTAServices.log")
            End If
            Return mvarLogFile
        End Get
    End Property

End Module

''' <summary>
''' The service's log: sections and chapters around each call, and the requests and answers sent to
''' and received from the back office written as their XML.
''' </summary>
Friend Class GDTALogFile
    Private ReadOnly mvarLog As New GLogFile

    Public Sub New(ByVal FileName As String)
        mvarLog.Init(FileName)
    End Sub

    Public Sub LogSection(ByVal Text As String)
        mvarLog.Log("===== " & Text & " =====")
    End Sub

    Public Sub LogChapter(ByVal Text As String)
        mvarLog.Log("--- " & Text)
    End Sub

    ''' <summary>A text, or an object as its XML; with StartTime, the milliseconds since then.</summary>
    Public Sub Log(ByVal Level As GBasicCS.TraceLevel, ByVal Value As Object, Optional ByVal StartTime As Date = Nothing)
        Dim text As String
        If Value Is Nothing OrElse TypeOf Value Is String Then
            text = CStr(Value)
        Else
            Try
                Using w As New StringWriter()
                    Dim serializer As New XmlSerializer(Value.GetType())
                    serializer.Serialize(w, Value)
                    text = w.ToString()
                End Using
            Catch ex As Exception
                text = Value.ToString()
            End Try
        End If
        If StartTime <> Nothing Then
            text &= Environment.NewLine & "(" & CLng((Now - StartTime).TotalMilliseconds) & " ms)"
        End If
        mvarLog.Log(Level.ToString() & " " & text)
    End Sub
End Class
