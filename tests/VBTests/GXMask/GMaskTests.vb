' Hosts a form with three GMask boxes set up the way the designers set them: a date mask with
' literal slashes, a five-character code mask, and a box with no mask limited by MaxLength. The
' tests type real keys into them through the GXKeyboard helpers. They check that refused
' characters are dropped, that the box writes the literals itself, that typing resumes at the
' first free slot after a click past the text, and that letters come out upper-case up to the box
' length.
Imports GXMask

''' <summary>The mask box as the forms' designers set it up, typed into.</summary>
<Collection("GXKeyboard")>
Public Class GMaskTests

    ''' <summary>A form holding the boxes of a designer: a date (mdiArticle.mskDate), a code
    ''' (mskCode of the management models) and a user code (frmConnect.mskUserCode).</summary>
    Private Shared Function NewForm() As Form
        Dim form As New Form()
        Dim mskDate As New GMask()
        CType(mskDate, System.ComponentModel.ISupportInitialize).BeginInit()
        mskDate.BorderStyle = CType(1, Short)
        mskDate.FontSize = CType(10, Short)
        mskDate.GEnabled = True
        mskDate.Location = New System.Drawing.Point(10, 10)
        mskDate.Mask = "##/##/####"
        mskDate.MaxLength = CType(0, Short)
        mskDate.Name = "mskDate"
        mskDate.PasswordChar = Nothing
        mskDate.PromptInclude = True
        mskDate.Size = New System.Drawing.Size(91, 23)
        mskDate.UpperLower = True
        Dim mskCode As New GMask()
        mskCode.Location = New System.Drawing.Point(10, 40)
        mskCode.Mask = "AAAAA"
        mskCode.MaxLength = CType(0, Short)
        mskCode.Name = "mskCode"
        mskCode.PromptInclude = False
        mskCode.UpperLower = False
        Dim mskUserCode As New GMask()
        mskUserCode.Location = New System.Drawing.Point(10, 70)
        mskUserCode.Mask = Nothing
        mskUserCode.MaxLength = 5
        mskUserCode.Name = "mskUserCode"
        mskUserCode.PromptInclude = False
        mskUserCode.UpperLower = False
        form.Controls.Add(mskDate)
        form.Controls.Add(mskCode)
        form.Controls.Add(mskUserCode)
        CType(mskDate, System.ComponentModel.ISupportInitialize).EndInit()
        Return form
    End Function

    Private Shared Function Box(ByVal host As FormHost, ByVal name As String) As GMask
        Return host.Invoke(Function() CType(host.Form.Controls(name), GMask))
    End Function

    <Fact>
    Public Sub DateMask_RefusesLetters_AndWritesItsSlashes()
        Using host As New FormHost(AddressOf NewForm)
            Dim mskDate As GMask = Box(host, "mskDate")
            Dim changes As Integer = 0
            host.Invoke(Sub() AddHandler mskDate.Change, Sub() changes += 1)
            ' The empty date, as mdiArticle tests it.
            Assert.Equal("  /  /    ", host.Invoke(Function() mskDate.Text))
            ' The empty date reads a space for each free slot with the slashes kept, ten
            ' characters in all. In "0x1.02a2024" the x, the dot and the a are refused, which
            ' leaves the eight digits 01022024. Each accepted digit raises Change once, hence 8,
            ' and the box places the slashes between them.
            TypeKeys(host, mskDate, "0x1.02a2024")
            AssertSoon(host, "01/02/2024", Function() mskDate.Text)
            Assert.Equal(8, host.Invoke(Function() changes))
        End Using
    End Sub

    ''' <summary>A click into the empty end of the box puts the caret there: the keys fill the mask from the first free slot on.</summary>
    <Fact>
    Public Sub DateMask_ClickedPastItsText_TypesRightAfterIt()
        Using host As New FormHost(AddressOf NewForm)
            Dim mskDate As GMask = Box(host, "mskDate")
            ' Select(10, 0) on the inner TextBox puts the caret after the tenth character, the
            ' very end of the box, as a click there would.
            Dim clickAtEnd As Action = Sub() host.Invoke(Sub() mskDate.Controls.OfType(Of TextBox)().Single().Select(10, 0))
            ' Only focuses the box; the keys are typed after the caret has been moved.
            TypeKeys(host, mskDate, "")
            clickAtEnd()
            TypeInto(host, "0102")
            ' The four digits fill the slots from the first free one rather than from position 10,
            ' giving 01/02 and then 2024.
            AssertSoon(host, "01/02/    ", Function() mskDate.Text)
            clickAtEnd()
            TypeInto(host, "2024")
            AssertSoon(host, "01/02/2024", Function() mskDate.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CodeBoxes_TakeCapitalsUpToTheirLength()
        Using host As New FormHost(AddressOf NewForm)
            Dim mskCode As GMask = Box(host, "mskCode")
            Dim mskUserCode As GMask = Box(host, "mskUserCode")
            ' The dash is refused, and the letters come out as capitals.
            TypeKeys(host, mskCode, "ab-c")
            AssertSoon(host, "ABC", Function() mskCode.Text)
            ' The mask holds five characters, so after ABC only 1 and 2 fit and the 3 is dropped.
            TypeKeys(host, mskCode, "123")
            AssertSoon(host, "ABC12", Function() mskCode.Text)
            ' With no mask, MaxLength 5 cuts admin1 to five characters, written in capitals.
            TypeKeys(host, mskUserCode, "admin1")
            AssertSoon(host, "ADMIN", Function() mskUserCode.Text)
        End Using
    End Sub
End Class
