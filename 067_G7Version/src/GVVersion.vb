''' <summary>
''' Pairs a version string with the conversion routine for that version; Convert invokes the
''' routine, and a Nothing delegate makes Convert do nothing.
''' </summary>
Friend Class GVVersion

    Public Delegate Sub DelegateConvert()

    Private m_value As String
    Private m_convert As DelegateConvert

    Public ReadOnly Property Value As String
        Get
            Return m_value
        End Get
    End Property

    Public Sub New(value As String, convert As DelegateConvert)
        m_value = value
        m_convert = convert
    End Sub

    Public Sub Convert()
        If (m_convert IsNot Nothing) Then
            m_convert.Invoke()
        End If
    End Sub

End Class
