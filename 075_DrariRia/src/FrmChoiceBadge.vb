' Shows badges paired with their client codes in a list and hands the chosen badge back through
' GRentI.SelectBadge. The caller must fill Allbadges and AllClients before the form loads.
' Double-click and Enter share the same selection-and-close steps.
Imports GBasic
Imports GGlobal

Friend Class FrmChoiceBadge
	Inherits System.Windows.Forms.Form
	
	Public Allbadges As GCollectionString
	Public AllClients As GCollectionString
	Public ChoiceBadge As GBString
	
	Private Enum EfrmChoiceBadge
		ETitle = 0
		ElblCliCode
		ElblBadge
	End Enum
	
	Private Sub LoadMessage()
		Me.Text = MMessage.FindMessage(14, EfrmChoiceBadge.ETitle)
	End Sub
	
	Private Sub FrmChoiceBadge_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		Me.ListBadge.Focus()
		' Moving down once highlights a row, so Enter works without clicking first.
		System.Windows.Forms.SendKeys.Send("{DOWN}")
	End Sub
	
	Private Sub FrmChoiceBadge_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Short
        Dim w_Num As String

        ' Both collections are read 1-based by the same index, so AllClients needs at least as
        ' many items as Allbadges.
        For i = 1 To Allbadges.Count
            ' Each key is "a" plus the index; Mid(key, 2) later strips the prefix, so "a3" yields
            ' "3".
            w_Num = "a" & CStr(i)
            ListBadge.ListItems.Add(, w_Num, AllClients.Item(i) & "  :  " & Allbadges.Item(i))
        Next i
		
		
		Call LoadMessage()
	End Sub
	
    Private Sub ListBadge_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBadge.DblClick

        GRentI.SelectBadge = New GBString
        GRentI.SelectBadge.Value = Allbadges.Item(Mid(Me.ListBadge.SelectedItem.Key, 2))

        ' Both collections are dropped before closing.
        AllClients = Nothing
        Allbadges = Nothing
        Me.Close()

    End Sub

    Private Sub ListBadge_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSComctlLib.ListViewEvents_KeyPressEvent) Handles ListBadge.KeyPressEvent

        If eventArgs.keyAscii = System.Windows.Forms.Keys.Return Then

            GRentI.SelectBadge = New GBString
            GRentI.SelectBadge.Value = Allbadges.Item(Mid(Me.ListBadge.SelectedItem.Key, 2))

            AllClients = Nothing
            Allbadges = Nothing
            Me.Close()

        End If

    End Sub

End Class
