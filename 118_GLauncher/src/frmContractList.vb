Option Strict Off
Option Explicit On
Imports GBasic
Imports GData

''' <summary>
''' The contracts of a contract component, as the data application listed them: the company's
''' contracts (FindAllContracts); New, Copy and Open hide the list and open the contract's window
''' in the main window (the window shows the list again when the last of its kind closes); Delete
''' asks, then deletes the contract; Print prints the component's contract list.
''' </summary>
Public Class frmContractList
    Inherits Form

    Private ReadOnly Component As GAbstractSYSALIXComponent
    Private ReadOnly Main As frmMain
    Private Contracts As GCollectionGAbstractGContract

    Friend WithEvents lstContract As New ListBox With {.Location = New Point(12, 12), .Size = New Size(420, 300), .Font = New Font(FontFamily.GenericMonospace, 9)}
    Friend WithEvents cmdNew As New Button With {.Location = New Point(444, 12)}
    Friend WithEvents cmdCopy As New Button With {.Location = New Point(444, 44)}
    Friend WithEvents cmdOpen As New Button With {.Location = New Point(444, 76)}
    Friend WithEvents cmdDelete As New Button With {.Location = New Point(444, 108)}
    Friend WithEvents cmdPrint As New Button With {.Location = New Point(444, 140)}
    Friend WithEvents cmdClose As New Button With {.Location = New Point(444, 288)}

    Public Sub New(ByVal Component As GAbstractSYSALIXComponent, ByVal Main As frmMain)
        Me.Component = Component
        Me.Main = Main
        Text = Component.GetContractTypeName()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(534, 324)
        Dim T As GUI.GTranslator = GUI.GUIGlobal.GU.Translator
        cmdNew.Text = T.GetCleanMessage(T.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EMenuCreate))
        cmdCopy.Text = T.GetCleanMessage(T.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EMenuCopy))
        cmdOpen.Text = T.GetCleanMessage(T.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOpen))
        cmdDelete.Text = T.GetCleanMessage(T.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete))
        cmdPrint.Text = T.GetCleanMessage(T.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EPrint))
        cmdClose.Text = T.GetCleanMessage(T.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EClose))
        Controls.AddRange(New Control() {lstContract, cmdNew, cmdCopy, cmdOpen, cmdDelete, cmdPrint, cmdClose})
        cmdNew.Enabled = Component.IsUpdateAllowed(Program.Cashier)
        cmdCopy.Enabled = cmdNew.Enabled
        cmdDelete.Enabled = cmdNew.Enabled
    End Sub

    ''' <summary>The list is read again each time it shows.</summary>
    Private Sub frmContractList_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        lstContract.Items.Clear()
        If Not Component.FindAllContracts(Program.Company, Contracts) Then Exit Sub
        For Each Contract As GAbstractGContract In Contracts
            lstContract.Items.Add(Contract.Code.Value.PadRight(12) & Contract.Label.Value)
        Next
    End Sub

    ''' <summary>The selected contract read afresh, so that a copy leaves the listed one as it is.</summary>
    Private Function SelectedContract() As GAbstractGContract
        Dim Contract As GAbstractGContract = Nothing
        If lstContract.SelectedIndex < 0 Then Return Nothing
        With Contracts.Item(lstContract.SelectedIndex + 1)
            If Not Component.FindContract(.CompanyCode, .Code, Contract) Then Return Nothing
        End With
        Return Contract
    End Function

    ''' <summary>
    ''' Ends the list's modal loop, and opens the contract's window once the main window's loop
    ''' runs again: a window opened within the modal loop would stay disabled.
    ''' </summary>
    Private Sub Edit(ByVal Contract As GAbstractGContract, ByVal CreateFrom As Boolean)
        If Contract Is Nothing Then Exit Sub
        DialogResult = DialogResult.OK
        Main.BeginInvoke(New Action(Sub() Contract.GetType().GetMethod("ShowContract").Invoke(Contract, New Object() {Main, Me, Program.Cashier, CreateFrom, Program.Company})))
    End Sub

    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNew.Click
        Edit(Component.CreateContract(), False)
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCopy.Click
        Edit(SelectedContract(), True)
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpen.Click, lstContract.DoubleClick
        Edit(SelectedContract(), False)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelete.Click
        Dim Contract As GAbstractGContract = SelectedContract()
        If Contract Is Nothing OrElse GUI.GMessageBox.Display() <> MsgBoxResult.Yes Then Exit Sub
        If Not CObj(Contract).Delete(True) Then GUI.GErrorMessage.Display(CObj(Component).Error_Renamed)
        frmContractList_VisibleChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Prints the company's contracts; a component that prints contract sheets gets the selected contract.</summary>
    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrint.Click
        Dim Codes As New GCollectionGCodeAndCompany
        If lstContract.SelectedIndex >= 0 Then
            Dim Contract As GAbstractGContract = Contracts.Item(lstContract.SelectedIndex + 1)
            Codes.Add(New GCodeAndCompany With {.Code = Contract.Code.Value, .CompanyCode = Contract.CompanyCode.Value})
        End If
        Component.PrintReport(Program.Company, Codes, "*", "Contract.Code")
    End Sub

    ''' <summary>Ends the launcher: the main window closes once the contract window that showed the list has closed too.</summary>
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Dim Wait As New Timer With {.Interval = 100}
        Close()
        AddHandler Wait.Tick, Sub()
                                  If Main.MdiChildren.Length > 0 Then Exit Sub
                                  Wait.Dispose()
                                  Main.Close()
                              End Sub
        Wait.Start()
    End Sub
End Class
