' Hosts four GNumeric boxes configured like the boxes of several forms, plus a button to move the
' focus to, and types real keys into them. One test checks what a box with Negative off keeps from
' keys mixing signs and letters, and that a box with Negative on takes a minus. The other checks
' what each box reads after the focus leaves: 0 for an empty box that may not stay empty, an empty
' text for one that may, and the ViewFormat display for the price while its Text keeps the plain
' number.
Imports GXNumeric

''' <summary>The number box as the forms' designers set it up, typed into.</summary>
<Collection("GXKeyboard")>
Public Class GNumericTests

    ''' <summary>
    ''' A form holding the boxes of frmFlow (a quantity that may be negative), mdiPayment (an amount
    ''' that may not), frmPaymentList (an amount filter that may stay empty) and RallaVel's mdiContract
    ''' (a price shown formatted), with a button to leave them for.
    ''' </summary>
    Private Shared Function NewForm() As Form
        Dim form As New Form()
        Dim GnumQuantity As New GNumeric()
        CType(GnumQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        GnumQuantity.FontSize = CType(10, Short)
        GnumQuantity.GAllowEmpty = False
        GnumQuantity.GEnabled = True
        GnumQuantity.Location = New System.Drawing.Point(10, 10)
        GnumQuantity.Name = "GnumQuantity"
        GnumQuantity.Negative = True
        GnumQuantity.ViewFormat = ""
        Dim mskAmount As New GNumeric()
        mskAmount.GAllowEmpty = False
        mskAmount.Location = New System.Drawing.Point(10, 40)
        mskAmount.Name = "mskAmount"
        mskAmount.Negative = False
        mskAmount.ViewFormat = ""
        Dim mskFilter As New GNumeric()
        mskFilter.GAllowEmpty = True
        mskFilter.Location = New System.Drawing.Point(10, 70)
        mskFilter.Name = "mskFilter"
        mskFilter.Negative = True
        mskFilter.ViewFormat = ""
        Dim mskPrice As New GNumeric()
        mskPrice.GAllowEmpty = False
        mskPrice.Location = New System.Drawing.Point(120, 10)
        mskPrice.Name = "mskPrice"
        mskPrice.Negative = False
        mskPrice.ViewFormat = "#####,##0.00 "
        Dim cmdOK As New Button() With {.Name = "cmdOK", .Location = New System.Drawing.Point(10, 100)}
        form.Controls.Add(GnumQuantity)
        form.Controls.Add(mskAmount)
        form.Controls.Add(mskFilter)
        form.Controls.Add(mskPrice)
        form.Controls.Add(cmdOK)
        CType(GnumQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        Return form
    End Function

    Private Shared Function Box(ByVal host As FormHost, ByVal name As String) As GNumeric
        Return host.Invoke(Function() CType(host.Form.Controls(name), GNumeric))
    End Function

    <Fact>
    Public Sub Amount_TakesNoMinusSignNorLetter_WhereNegativeIsOff()
        Using host As New FormHost(AddressOf NewForm)
            Dim quantity As GNumeric = Box(host, "GnumQuantity")
            Dim amount As GNumeric = Box(host, "mskAmount")
            Dim told As String = Nothing
            ' The text carried by the last Change event is kept so it can be compared with the
            ' box's final Text.
            host.Invoke(Sub() AddHandler amount.Change, Sub(sender As Object, e As GNumeric.ChangeEventArgs) told = e.Text)
            ' From "-1a2.5-" both minus signs and the a are dropped, which leaves 1, 2, the
            ' separator and 5, read as 12.5.
            TypeKeys(host, amount, "-1a2.5-")
            ' The text is parsed with IsNumeric and CDbl. A text that does not parse gives NaN,
            ' which never equals 12.5, so the wait goes on until the value arrives or the time
            ' runs out.
            AssertSoon(host, 12.5, Function() If(IsNumeric(amount.Text), CDbl(amount.Text), Double.NaN))
            Assert.Equal(host.Invoke(Function() amount.Text), told)
            TypeKeys(host, quantity, "-3")
            AssertSoon(host, -3.0, Function() If(IsNumeric(quantity.Text), CDbl(quantity.Text), Double.NaN))
        End Using
    End Sub

    <Fact>
    Public Sub Left_ABoxShowsItsFormat_AndReads0WhenEmpty_UnlessItMayStayEmpty()
        Using host As New FormHost(AddressOf NewForm)
            Dim amount As GNumeric = Box(host, "mskAmount")
            Dim filter As GNumeric = Box(host, "mskFilter")
            Dim ok As Control = host.Invoke(Function() host.Form.Controls("cmdOK"))
            TypeKeys(host, amount, "")
            ' Focusing cmdOK takes the focus out of the amount box, which then writes 0 in place
            ' of its empty text.
            TypeKeys(host, ok, "")
            AssertSoon(host, "0", Function() amount.Text)
            TypeKeys(host, filter, "")
            TypeKeys(host, ok, "")
            ' DoEvents drains the form's queue, so any leave handling has run before the filter is
            ' read without a wait.
            host.Invoke(Sub() Application.DoEvents())
            Assert.Equal("", host.Invoke(Function() filter.Text))
            Dim price As GNumeric = Box(host, "mskPrice")
            TypeKeys(host, price, "1234,5")
            TypeKeys(host, ok, "")
            ' Controls(0) is the inner box that shows the formatted value. The expected text uses
            ' the same format string, so it follows the current culture's separators.
            AssertSoon(host, Format(1234.5, "#####,##0.00 "), Function() price.Controls(0).Text)
            ' Text still gives the number itself, which parses back to 1234.5.
            Assert.Equal(1234.5, CDbl(host.Invoke(Function() price.Text)))
        End Using
    End Sub
End Class
