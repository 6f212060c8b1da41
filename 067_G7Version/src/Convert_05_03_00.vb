''' <summary>
''' Performs no conversion steps, because Conversion_05_03_00 has an empty body.
''' </summary>
Module Convert_05_03_00
    Public Sub Conversion_05_03_00()
    End Sub
End Module
