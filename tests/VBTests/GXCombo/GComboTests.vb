' Builds a form with a GCombo configured as designer code would configure it, plus a TextBox to
' move the focus to. On Load the combo is filled from a query of three inline companies, with the
' trimmed code as the bound column and code plus name as the label. Each test hosts a fresh form,
' types real keys into it and waits for the combo to settle with AssertSoon. The Closed handler
' calls GConnectClose for the DSN the combo was given.
Imports GXCombo

''' <summary>The code combo as frmConnect's designer and its LoadCombo set it up, on the GData database.</summary>
<Collection("GXKeyboard")>
Public Class GComboTests

    ''' <summary>The company combo of frmConnect: codes and "code name" labels of the companies.</summary>
    Private Shared Function NewForm() As Form
        Dim form As New Form()
        Dim GComboExp As New GCombo()
        CType(GComboExp, System.ComponentModel.ISupportInitialize).BeginInit()
        GComboExp.BoundColumn = Nothing
        GComboExp.BoundText = ""
        GComboExp.DSN = Nothing
        GComboExp.FontSize = 10
        GComboExp.GEnabled = True
        GComboExp.ListField = Nothing
        GComboExp.Location = New System.Drawing.Point(10, 10)
        GComboExp.Mask = Nothing
        GComboExp.MaxLength = 0
        GComboExp.Name = "GComboExp"
        GComboExp.SelectedIndex = -1
        GComboExp.Size = New System.Drawing.Size(234, 24)
        GComboExp.SQL = Nothing
        GComboExp.Tabul = False
        GComboExp.TextProportion = 0.25R
        GComboExp.UpperLower = True
        GComboExp.VisibleText = True
        Dim mskUserCode As New TextBox() With {.Name = "mskUserCode", .Location = New System.Drawing.Point(10, 50)}
        form.Controls.Add(GComboExp)
        form.Controls.Add(mskUserCode)
        CType(GComboExp, System.ComponentModel.ISupportInitialize).EndInit()
        AddHandler form.Load, Sub()
                                  ' LoadCombo, on companies given in the query itself.
                                  GComboExp.DSN = "GData"
                                  ' The codes carry a trailing space, so 'B2 ' + ' ' + 'Beta'
                                  ' gives the label "B2  Beta" with two spaces, while trim gives
                                  ' the bound code "B2". ORDER BY Code lists A1, B2, C3, which
                                  ' makes B2 the second label.
                                  GComboExp.SQL = "SELECT trim(Code) as CCode,Code+' '+Name As CodeLabel" &
                                      " FROM (VALUES ('B2 ', 'Beta'), ('A1 ', 'Alpha'), ('C3 ', 'Gamma')) AS Company(Code, Name)" &
                                      " ORDER BY Code,Name"
                                  GComboExp.BoundColumn = "CCode"
                                  GComboExp.ListField = "CodeLabel"
                              End Sub
        ' Runs when the form closes, so each test's form ends its combo's connection as it is
        ' disposed.
        AddHandler form.Closed, Sub() GComboExp.GConnectClose()
        Return form
    End Function

    Private Shared Function Combo(ByVal host As FormHost) As GCombo
        Return host.Invoke(Function() CType(host.Form.Controls("GComboExp"), GCombo))
    End Function

    <Fact>
    Public Sub ChosenLabel_GivesItsCode()
        Using host As New FormHost(AddressOf NewForm)
            Dim GComboExp As GCombo = Combo(host)
            Dim changes As Integer = 0
            host.Invoke(Sub() AddHandler GComboExp.Change, Sub() changes += 1)
            ' The list part: the second label.
            TypeKeys(host, host.Invoke(Function() GComboExp.Controls(1)), "{DOWN}{DOWN}")
            AssertSoon(host, "B2", Function() GComboExp.BoundText)
            Assert.Equal("B2  Beta", host.Invoke(Function() GComboExp.defText))
            Assert.Equal("B2", host.Invoke(Function() GComboExp.Text))
            ' Controls(1) is the list part. The first DOWN reaches A1 and the second B2, and each
            ' move raises Change, hence the count of 2.
            Assert.Equal(2, host.Invoke(Function() changes))
        End Using
    End Sub

    <Fact>
    Public Sub TypedCode_ChoosesItsLabel_AndIsSpelledAsListedOnLeaving()
        Using host As New FormHost(AddressOf NewForm)
            Dim GComboExp As GCombo = Combo(host)
            TypeKeys(host, GComboExp, "c3")
            AssertSoon(host, "C3  Gamma", Function() GComboExp.defText)
            Assert.Equal("C3", host.Invoke(Function() GComboExp.BoundText))
            Assert.Equal("c3", host.Invoke(Function() GComboExp.Text))
            ' While the focus stays in the combo, Text keeps the typed case "c3". Focusing
            ' mskUserCode with no keys leaves the combo, and after that Text reads the listed
            ' spelling "C3".
            TypeKeys(host, host.Invoke(Function() host.Form.Controls("mskUserCode")), "")
            AssertSoon(host, "C3", Function() GComboExp.Text)
        End Using
    End Sub
End Class
