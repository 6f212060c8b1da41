''' <summary>
''' An empty friend class with no members, fields or behaviour.
''' </summary>
Friend Class frmProgress

End Class
