' Lists the other companies with a box each, ticked when a saved credit link to CompanyCode
' exists. OK saves the ticked ones and closes only when the save succeeds. Load reads CompanyCode
' for the title, the saved list and the query, so it must be set before the window is shown.
Option Strict Off
Option Explicit On

''' <summary>
''' The companies whose returned tickets may be credited on the cards of CompanyCode (table
''' CreditCompany, through FindConfigTempo and SaveConfigTempo): one box a company; OK saves the
''' ticked ones, Cancel keeps the list as it was. Texts: message domain EGTEMPOfrmAuthorization.
''' </summary>
Friend Class frmAuthorization
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be assigned before Show or ShowDialog, since Load reads it.
    ''' </summary>
    Public CompanyCode As GBasic.GBString

    ''' <summary>
    ''' Each value is the message number inside domain EGTEMPOfrmAuthorization.
    ''' </summary>
    Private Enum ELabel
        ETitle = 0
        ElblCompanies = 1
        EcmdOK = 2
        EcmdCancel = 3
    End Enum

    Friend WithEvents lblCompanies As New System.Windows.Forms.Label
    Friend WithEvents lstCompanies As New System.Windows.Forms.CheckedListBox
    Friend WithEvents cmdOK As New System.Windows.Forms.Button
    Friend WithEvents cmdCancel As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Name = "frmAuthorization"
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New System.Drawing.Size(320, 300)
        lblCompanies.SetBounds(12, 12, 296, 20)
        lstCompanies.SetBounds(12, 36, 296, 212)
        lstCompanies.Name = "lstCompanies"
        ' One click ticks or unticks a company, rather than one click to select and a second to
        ' tick.
        lstCompanies.CheckOnClick = True
        cmdOK.SetBounds(132, 260, 84, 28)
        cmdOK.Name = "cmdOK"
        cmdCancel.SetBounds(224, 260, 84, 28)
        cmdCancel.Name = "cmdCancel"
        Controls.AddRange(New System.Windows.Forms.Control() {lblCompanies, lstCompanies, cmdOK, cmdCancel})
        ' Enter runs OK and Escape runs Cancel, which closes without saving anything.
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub frmAuthorization_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CreditCompanies As Collection = Nothing
        Dim Companies As GBasic.GMDBResultSet = Nothing
        Dim Code As String
        Dim Domain As Integer = GDeclaration.EGTEMPODomain.EGTEMPOfrmAuthorization

        Text = GGlobal.MMessage.FindMessage(Domain, ELabel.ETitle) & " " & CompanyCode.Value
        lblCompanies.Text = GGlobal.MMessage.FindMessage(Domain, ELabel.ElblCompanies)
        cmdOK.Text = GGlobal.MMessage.FindMessage(Domain, ELabel.EcmdOK)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(Domain, ELabel.EcmdCancel)

        ' Its result is not checked. CreditCompanies may stay Nothing, which the tick test below
        ' allows for.
        GGlobal.GTEMPI.FindConfigTempo(CompanyCode, CreditCompanies)
        ' The company's own tickets are always credited (IsCompanyAllowedForCredit), so it is not listed.
        If UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr("SELECT Code, Name FROM Company WHERE Code" & CompanyCode.VBtoSQLDiff & " ORDER BY Code", Companies) Then
            ' Runs only when the query succeeded; otherwise the list stays empty.
            Do While Not Companies.EOF
                ' Codes are trimmed so they match the keys saved by cmdOK_Click, which uses the
                ' same trimmed code.
                Code = Trim(CStr(Companies.rdoColumns("Code").Value))
                ' Collection.Contains tests keys, so a company is ticked only when the saved
                ' collection is keyed by its code. Adding "" turns a null name into "", e.g. code
                ' "ABC" with no name shows "ABC ".
                lstCompanies.Items.Add(New GBasic.GItem(Code, "", Code & " " & Trim(CStr(Companies.rdoColumns("Name").Value & ""))), CreditCompanies IsNot Nothing AndAlso CreditCompanies.Contains(Code))
                Companies.MoveNext()
            Loop
            Companies.Close()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim CreditCompanies As New Collection
        For Each Item As GBasic.GItem In lstCompanies.CheckedItems
            ' Each saved item is keyed by its code, the key Load looks up when it ticks the boxes.
            CreditCompanies.Add(New GBasic.GBString(Item.Code), Item.Code)
        Next
        ' On failure the window stays open with its ticks, so the user can try again or cancel.
        If GGlobal.GTEMPI.SaveConfigTempo(CompanyCode, CreditCompanies) Then
            Close()
        Else
            GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
End Class
