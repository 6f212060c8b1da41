Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.IO


Public Class GGPicture

    ''' <summary>
    ''' Loads the libraries, the settings file and the message store. Each step runs only if the one
    ''' before succeeded, so the first failure leaves the result False.
    ''' </summary>
    Public Function Init() As Boolean
        Dim SError As String = ""

        Init = True
        ' Already initialized: report success without repeating the loads.
        If InitOK Then Exit Function
        Init = GBasicGBGlobal_definst.GB.Init(True)
        If Init Then Init = GDeviceGDevGlobal_definst.GDev.Init
        If Init Then Init = GDataGDGlobal_definst.GD.Init
        If Init Then Config.Init(GBasicGBGlobal_definst.GB.GPath & "\Ini\GPicture.ini")
        If Init Then
            ' The Message entry of the Database section gives the message store file name,
            ' received in SError. A missing entry fails Init.
            Init = Config.ReadString("Database", "Message", "", SError, False)
            If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GPicture.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
            If Init Then
                ' The message store file name is taken relative to G7Path.
                Init = MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & SError)
                If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GPicture.mdb", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
            End If
        End If

        If Init Then
            'lay duong dan chung
            SError = GBasicGBGlobal_definst.GB.GLocalPath & "\PHOTO"
            ' Make sure the PHOTO folder under the local path exists before photos are written
            ' there.
            If Not Directory.Exists(SError) Then Directory.CreateDirectory(SError)
        End If

        ' Runs whatever Init holds. InitOK is then set to the result, so later calls return True at once only after a success.
        GDeviceGDevGlobal_definst.GDev.FindCamera(MyCamera)
        InitOK = Init
    End Function

    'Muc dich: chon va tra lai hinh anh dang file
    'Tham so: 
    '  frm          Trong Visual Basic, phương thức ShowDialog hiển thị biểu mẫu được chỉ định dưới dạng một hộp thoại. Dialog được định nghĩa là một biểu mẫu đặc biệt, chặn người dùng cho đến khi hoàn tất (usually with an OK, Cancel, Yes, or No response). Ví dụ, dialog được sử dụng với một biểu mẫu ứng dụng của một số loại khi vận hành cài đặt liên quan đến các hoạt động của biểu mẫu. Nút cancel (hủy) của dialog thoát ra khỏi dialog (và có thể giữ nguyên thuộc tính cài đặt) hoặc ảnh hưởng đến biểu mẫu. Trong Visual Basic 2010 , ShowDialog phương pháp trả về một DialogResult giá trị được áp dụng để xác định dialog tiếp theo chuỗi gọi và có thể sử dụng các tham số trong mã gọi bằng cách sử dụng DialogResult giường. Trong Visual Basic 2010 , biểu mẫu không được đóng lại theo mặc định khi hiển thị như một dialog bật ra. Nó phải được đóng theo cách thủ công bằng phương pháp dispose.
    'Title        Là tiêu đề của chương trình
    'PPrinterCode Là mã máy in (cũng có nghĩa là hệ thống thư mục) muốn lưu hồ sơ vào đâu
    'PObligatory  Là xem người gọi có buộc cứ chọn đại một file nào hay không (True-phải chọn một file)
    '
    Public Function Show(ByRef frm As Form, _
        ByVal Title As String, _
        ByVal PPrinterCode As Short, _
        ByVal PObligatory As Boolean, _
        ByVal PFileName As String) As EGPShowResult

        ' Shows frmPhoto modally. The result is whatever the shared ShowResult holds after the
        ' dialog closes.
        Dim frmPhoto As New frmPhoto
        frmPhoto.frmMain = frm
        ' A printer code of zero or less leaves the dialog's Printer unset.
        If PPrinterCode > 0 Then frmPhoto.Printer = GDevice.GPrinter.GetPrinter(PPrinterCode)
        frmPhoto.Obligatory = PObligatory
        frmPhoto.FileName = PFileName
        frmPhoto.Text = Title
        frmPhoto.ShowDialog()
        Show = ShowResult
        frmPhoto.Dispose()
        frmPhoto = Nothing
    End Function

    ''' <summary>
    ''' Shows the webcam dialog modally. On OK with a capture, the JPEG is saved to PathFile.Value.
    ''' </summary>
    Public Sub Show_frmPhotoClient(ByRef frmMain As Form, ByRef PathFile As GBasic.GBString)
        Dim Pho As New frmPhotoClient
        Pho.PathFile = PathFile
        Pho.frmMain = frmMain
        Pho.ShowDialog()
        Pho.Dispose()
    End Sub
    Public Function PrepareToEdit(ByVal Printer As GDevice.GPrinter, ByVal Source As String, ByVal Dest As String) As Boolean
        ' Copies Source into the printer's PRINT\PHOTO folder as Dest.jpg. For example, Dest "12"
        ' gives Connection\PRINT\PHOTO\12.jpg.
        PrepareToEdit = GBasicGBGlobal_definst.GB.CopyFile(Source, Printer.Connection & "\PRINT\PHOTO\" & Dest & ".jpg", True)
    End Function

End Class
