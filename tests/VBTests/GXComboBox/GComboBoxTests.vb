' Fills a GComboBox, placed as designer code places it, with an item list that
' GData.GGData.MakeItemList builds on Load from an inline price-group query in which code P1
' appears for two companies. Each item carries a code, a suffix from CompanyCode and a label. The
' tests pick entries by keyboard, by typed code and by SelectItemByCodeAndSuffix, and read them
' back through GetSelectedCode, GetSelectedSuffix, SelectedItem and Text. GData is started once
' for the class through a shared field, and every test hosts a new form and reaches the control
' through Invoke.
Imports GXComboBox

''' <summary>The code-and-company pick list as RallaVel's mdiContract sets up its sale price group, on GData.</summary>
<Collection("GXKeyboard")>
Public Class GComboBoxTests

    ''' <summary>
    ''' Because the field is Shared and ReadOnly, StartGData runs once, when the class is first
    ''' used, before any form's Load calls MakeItemList.
    ''' </summary>
    Private Shared ReadOnly GD As GData.GGData = StartGData()

    Private Shared Function StartGData() As GData.GGData
        SuiteFolders.Register()
        Dim gd As GData.GGData = New GData.GDGlobal().GD
        ' A failed Init throws during the type's initialization, so every test of the class fails
        ' carrying GData's error text.
        If Not gd.Init() Then Throw New InvalidOperationException("GData did not start: " & gd.Error.ToString())
        Return gd
    End Function

    ''' <summary>
    ''' GComboSalePG as the designer places it, filled as LoadComboPG fills it for a company whose
    ''' configuration takes other suppliers' price groups: P1 stands in companies 1 and 2.
    ''' </summary>
    Private Shared Function NewForm() As Form
        Dim form As New Form()
        Dim GComboSalePG As New GComboBox()
        CType(GComboSalePG, System.ComponentModel.ISupportInitialize).BeginInit()
        GComboSalePG.BackColor = System.Drawing.SystemColors.Window
        GComboSalePG.FontSize = CType(10, Short)
        GComboSalePG.GEnabled = True
        GComboSalePG.Location = New System.Drawing.Point(10, 10)
        GComboSalePG.Mask = Nothing
        GComboSalePG.MaxLength = CType(0, Short)
        GComboSalePG.Name = "GComboSalePG"
        GComboSalePG.SelectedIndex = -1
        GComboSalePG.SelectedItem = Nothing
        GComboSalePG.Size = New System.Drawing.Size(343, 24)
        GComboSalePG.TabIndex = 1
        GComboSalePG.Tabul = True
        GComboSalePG.TextProportion = 0.25R
        GComboSalePG.UpperLower = True
        GComboSalePG.VisibleText = True
        form.Controls.Add(GComboSalePG)
        CType(GComboSalePG, System.ComponentModel.ISupportInitialize).EndInit()
        AddHandler form.Load, Sub()
                                  ' ORDER BY Code, CompanyCode lists P1 of company 1, P1 of
                                  ' company 2, then P2 of company 1. Index 1 is therefore P1 of
                                  ' company 2.
                                  Dim SqlRequest As String = "SELECT Code, CompanyCode, Label" &
                                      " FROM (VALUES ('P2', '1', 'Groups'), ('P1', '2', 'Public'), ('P1', '1', 'Public')) AS PriceGroup(Code, CompanyCode, Label)" &
                                      " ORDER BY Code, CompanyCode "
                                  ' Code, CompanyCode and Label name the code, suffix and label
                                  ' columns. As the checks show, the shown label is Label followed
                                  ' by the company in brackets, for example "Public (2)".
                                  GComboSalePG.SetItemList(GData.GGData.MakeItemList(True, True, SqlRequest, "Code", "CompanyCode", "Label"))
                              End Sub
        Return form
    End Function

    Private Shared Function Combo(ByVal host As FormHost) As GComboBox
        Return host.Invoke(Function() CType(host.Form.Controls("GComboSalePG"), GComboBox))
    End Function

    <Fact>
    Public Sub ChosenLabel_GivesItsCodeAndCompany()
        Using host As New FormHost(AddressOf NewForm)
            Dim GComboSalePG As GComboBox = Combo(host)
            Dim clicks As Integer = 0
            Dim changes As Integer = 0
            host.Invoke(Sub()
                            AddHandler GComboSalePG.Click, Sub() clicks += 1
                            AddHandler GComboSalePG.SelectedItemChanged, Sub() changes += 1
                        End Sub)
            ' The list part: the second label, P1 of company 2.
            TypeKeys(host, host.Invoke(Function() GComboSalePG.Controls(1)), "{DOWN}{DOWN}")
            AssertSoon(host, "2", Function() GComboSalePG.GetSelectedSuffix())
            Assert.Equal("P1", host.Invoke(Function() GComboSalePG.GetSelectedCode()))
            Assert.Equal("Public (2)", host.Invoke(Function() GComboSalePG.SelectedItem.Label))
            Assert.Equal("P1", host.Invoke(Function() GComboSalePG.Text))
            ' The first DOWN reaches P1 of company 1 and the second P1 of company 2. Each move
            ' raises Click and SelectedItemChanged once, hence both counts of 2.
            Assert.Equal(2, host.Invoke(Function() clicks))
            Assert.Equal(2, host.Invoke(Function() changes))
        End Using
    End Sub

    <Fact>
    Public Sub SelectItemByCodeAndSuffix_ChoosesThatCompanysEntry_AndNoneWhenAbsent()
        Using host As New FormHost(AddressOf NewForm)
            Dim GComboSalePG As GComboBox = Combo(host)
            Dim changes As Integer = 0
            host.Invoke(Sub()
                            AddHandler GComboSalePG.Change, Sub() changes += 1
                            ' Change is hooked before this call so that both selections in the
                            ' test are counted.
                            GComboSalePG.SelectItemByCodeAndSuffix("P1", "2")
                        End Sub)
            Assert.Equal(1, host.Invoke(Function() GComboSalePG.SelectedIndex))
            Assert.Equal("P1", host.Invoke(Function() GComboSalePG.GetSelectedCode()))
            Assert.Equal("2", host.Invoke(Function() GComboSalePG.GetSelectedSuffix()))
            Assert.Equal("P1", host.Invoke(Function() GComboSalePG.Text))
            ' P2 stands in company 1 only: nothing is chosen, and the form reads empty codes.
            host.Invoke(Sub() GComboSalePG.SelectItemByCodeAndSuffix("P2", "2"))
            Assert.Equal(-1, host.Invoke(Function() GComboSalePG.SelectedIndex))
            Assert.Equal("", host.Invoke(Function() GComboSalePG.GetSelectedCode()))
            Assert.Equal("", host.Invoke(Function() GComboSalePG.GetSelectedSuffix()))
            ' A code-and-suffix pair with no entry clears the choice rather than picking P2 of
            ' another company. It still raises Change, which accounts for the second of the two
            ' changes.
            Assert.Equal(2, host.Invoke(Function() changes))
        End Using
    End Sub

    <Fact>
    Public Sub TypedCode_ChoosesAnEntryOfThatCode()
        Using host As New FormHost(AddressOf NewForm)
            Dim GComboSalePG As GComboBox = Combo(host)
            ' Lower-case p2 matches the code P2, whose only entry is company 1, so the suffix is
            ' "1".
            TypeKeys(host, GComboSalePG, "p2")
            AssertSoon(host, "P2", Function() GComboSalePG.GetSelectedCode())
            Assert.Equal("1", host.Invoke(Function() GComboSalePG.GetSelectedSuffix()))
            Assert.Equal("Groups (1)", host.Invoke(Function() GComboSalePG.SelectedItem.Label))
        End Using
    End Sub
End Class
