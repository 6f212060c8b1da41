Imports System.Drawing

Partial Public Class GGDrvWinPrinter
    ''' <summary>
    ''' Prints a barcode's human-readable text 3 mm beside its bars, turned as the bars are: X, Y
    ''' the barcode field's place (millimetres), drawn in the barcodes' pass on the page's Graphics.
    ''' </summary>
    Private Sub EditReadableBC(ByVal Text As String, ByVal X As Single, ByVal Y As Single, ByVal Direction As GDevice.GDeclaration.EFieldWritingDirection)
        If String.IsNullOrEmpty(Text) OrElse MyGraphics Is Nothing Then Exit Sub
        Select Case Direction
            Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight : X += 3
            Case GDevice.GDeclaration.EFieldWritingDirection.RightLeft : X -= 3
            Case GDevice.GDeclaration.EFieldWritingDirection.BottomUp : Y -= 3
            Case GDevice.GDeclaration.EFieldWritingDirection.TopDown : Y += 3
        End Select
        Dim field As New GDevice.GRField With {.FieldType = GDevice.GDeclaration.EFieldType.Text, .Info = Text, .YDim = 2, .WritingDirection = CShort(Direction)}
        Dim param As GBasicCS.PrintTextParam = field.MakePrintTextParam()
        Dim state As Drawing2D.GraphicsState = MyGraphics.Save()
        Try
            MyGraphics.TranslateTransform(X + Printer.dx, Y + Printer.dy)
            MyGraphics.RotateTransform(-param.Angle)
            Using f As New Font(param.FontName, CSng(param.FontHeight), GraphicsUnit.Millimeter)
                MyGraphics.DrawString(Text, f, Brushes.Black, 0, 0)
            End Using
        Finally
            MyGraphics.Restore(state)
        End Try
    End Sub
End Class
