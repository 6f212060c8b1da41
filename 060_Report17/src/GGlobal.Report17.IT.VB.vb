Module GGlobal
  Public UI As GGUIReport17
Public MRToutCompris As New GMRToutCompris
Public MDB As GBasic.GMDB
Public RPath As String

  'Instance de la form MDI
  Public mdiMainForm As New frmReport17


  <STAThread()>
  Sub main()

    Dim cNbInstances As Integer
    Dim cInstances() As Process
    ' Lance l'application "Instance Unique"

    Application.EnableVisualStyles()

    ' Récupéré le tableau d'instance du processus de l'application
    cInstances = Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName)

    ' The array includes this process, so one running copy gives UBound 0. A second copy gives 1
    ' and exits quietly.
    cNbInstances = UBound(cInstances)

    If cNbInstances <= 0 Then

      UI = New GGUIReport17
      ' A failed setup or a cancelled login ends the program before the main window opens.
      If UI.Init = False Then Exit Sub

      Dim zFormConnect As New frmConnect()
      If zFormConnect.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
        Exit Sub
      End If
      Application.Run(mdiMainForm)

    End If

  End Sub

End Module
