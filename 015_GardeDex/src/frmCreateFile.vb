' Generates a Unicode text file of encoded card records, one line per card number in a range the
' user enters, for the card system of the cashier's company. The form's Load event resolves the
' card system and fills the card-type list, then sets the default range and an end-of-month
' validity date. Editing the number fields, month or year keeps the range count and EndValidity in
' step. The OK button resolves the selected card component and builds each line through
' MakeInfoCard, which relies on the Card, CardSystem and EndValidity fields set up before it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmCreateFile
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Values are message keys passed with this form's domain to FindMessage to get the title,
	''' captions and status texts.
	''' </summary>
	Private Enum Label
		ENoReader = 0
		ECreateFile = 1
		EInProgress = 2
		ETerminate = 3
		ElblType = 8
		ElblCompany = 9
		ElblFirstNumber = 10
		ElblLastNumber = 11
		ElblDate = 12
		EchkData = 13
		EcmdOK = 14
		EcmdCancel = 15
		ECmdHelp = 16
		EfraResult = 17
		EcmdSearchUnit = 18
		ETitle = 19
		ElblFile = 20
		ElblMonth = 21
		ElblYear = 22
		EmsgLetterNotAllowed = 23
		EmsgLetterNotAllowedTitle = 24
		ElblNumberOfCard = 25
	End Enum
	
	''' <summary>
	''' Resolved once in Load. It drives the card-type query, the encoding in MakeInfoCard and
	''' number formatting.
	''' </summary>
	Dim CardSystem As GGCardSystem.GCardSystem
	''' <summary>
	''' Reassigned while loading the list and again on each OK click from the selected item, so it
	''' always reflects the last lookup.
	''' </summary>
	Dim CardComponent As GBCard.GCardComponent
	Dim Card As GBCard.GMoneticCard
	
	''' <summary>
	''' Starts as today and is replaced by the last day of the chosen month in Load and
	''' UpdateEndValidity.
	''' </summary>
	Private EndValidity As New GBasic.GBDate(Today)
	
	''' <summary>
	''' Re-entrancy guard for the three linked number fields. It is cleared while one handler writes
	''' to another field, so the Change events raised by that write do nothing.
	''' </summary>
	Dim UpdateInterval As Boolean
	
	''' <summary>
	''' Set at the start of Load, so month and year changes made during Load already recompute
	''' EndValidity.
	''' </summary>
	Private bComponentsLoaded As Boolean
	
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub LoadMessage()
		
		Me.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.ETitle)
        
        cmdOK.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.EcmdOK)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.EcmdCancel)
		
		lblType.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.ElblType)
		lblCompany.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.ElblCompany)
		lblFirstNumber.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.ElblFirstNumber)
		lblLastNumber.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.ElblLastNumber)
		lblNumberOfCard.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.ElblNumberOfCard)
		lblDate.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.ElblDate)
		lblFile.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.ElblFile)
	End Sub
	
	''' <summary>
	''' Puts the card type, owner company text and number into the shared Card, then calls Reset and
	''' Reload with the current EndValidity in that order. CodeInfoCard then fills infocard by
	''' reference, and its success flag is returned.
	''' </summary>
	Private Function MakeInfoCard(ByRef CardNumber As String, ByRef infocard As String) As Boolean
		
		With Card
			
			.SetHeaderInfos(CardComponent.GetCardType, GMaskOwnerCompany.Text, CardNumber)
			
			.Reset()
			
			.Reload(EndValidity.Value)
			
		End With
		
		MakeInfoCard = GCardGCGlobal_definst.GC.MPrivateCard.CodeInfoCard(CardSystem, Card, infocard)
	End Function
	
	' Button OK
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		Dim Ok As Boolean
		
		Dim FormattedCard As String
        Dim FileConfig As New GBasic.GBasicFile
		Dim NumCard As Integer
		
		Dim InfoCard As String
		Dim ErrorText As String = ""
		
		Dim StreamFile As System.IO.StreamWriter = Nothing
		
		Dim TempDrive As New GBasic.GDrive
		
		InfoCard = String.Empty
		
		Me.Cursor = Windows.Forms.Cursors.WaitCursor
		
        ' The combo item data holds the card type stored by LoadCmbCardType. An unknown type
        ' leaves Ok False, which leads to the generic card error display below.
        CardComponent = GCardGCGlobal_definst.GC.GetCardComponent(VB6.GetItemData(cmbCardType, cmbCardType.SelectedIndex))

        Ok = Not (CardComponent Is Nothing)

        If Ok Then

            Card = CardComponent.CreateCard

            FileConfig.Path = txtFile.Text

            ' The target folder must exist before the StreamWriter opens the file.
            Ok = GBasicGBGlobal_definst.GB.MakeDirectory(FileConfig.GetDirPath)

        End If

		' On crée le fichier
        If Ok Then

            Try

                ' Append is False, so an existing file, including one picked through the browse
                ' dialog, is overwritten.
                StreamFile = New System.IO.StreamWriter(FileConfig.Path, False, System.Text.Encoding.Unicode)

                StatusBar1.SimpleText = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.ECreateFile) & "..." 'Création en cours...
                
                ' The range is inclusive, so first 5 and last 7 write lines for 5, 6 and 7. When
                ' last is below first the loop never runs, an empty file is written and success is
                ' reported.
                For NumCard = CInt(GNumFirstNumber.Text) To CDbl(GNumLastNumber.Text)

                    Ok = MakeInfoCard(CStr(NumCard), InfoCard)

                    ' A failed encoding stops the run with ErrorText empty, so the card component
                    ' error is shown. Lines already written stay in the file.
                    If Not Ok Then
                        Exit For

                    End If

                    FormattedCard = CStr(NumCard)
                    CardSystem.FormatCardNumber(FormattedCard)

                    ' Each line is the formatted card number immediately followed by the encoded
                    ' info, with no separator.
                    StreamFile.WriteLine(FormattedCard & InfoCard)

                Next NumCard

                StreamFile.Flush()
                StreamFile.Close()

            Catch ex As Exception

                Ok = False
                ErrorText = ex.Message

            Finally

                ' Runs after an exception too, so the file handle is released. Calling Close a
                ' second time after a normal run has no further effect on a StreamWriter.
                If Not (StreamFile Is Nothing) Then
                    StreamFile.Close()
                End If

            End Try

        End If

        StatusBar1.SimpleText = ""
        Me.Cursor = Windows.Forms.Cursors.Default

        If Ok Then

            MsgBox(GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreateFile, Label.ETerminate), MsgBoxStyle.Information, Me.Text) 'Terminé

        ElseIf ErrorText <> "" Then

            MsgBox(ErrorText, MsgBoxStyle.Critical, Me.Text)

        Else

            GUI.GErrorMessage.Display(GCardGCGlobal_definst.GC.Error, True, "")

        End If

	End Sub
	
	Private Sub LoadCmbCardType()
		
		Dim RowCount As Integer
		
		Dim rdo As GBasic.GMDBResultSet = Nothing
		
		Dim indice As Short
		
		Dim Query As String
		
		Call cmbCardType.Items.Clear()
		
		' Lists the card types configured for this company and card system, sorted by type.
		Query = "SELECT CardType,DefaultMMCode"
		Query = Query & " FROM CardSystemCardType"
		Query = Query & " WHERE CompanyCode" & CardSystem.CompanyCode.VBtoSQLEgal
		Query = Query & " AND CardSystem_Code=" & CStr(CardSystem.Code)
		Query = Query & " ORDER BY CardType"
		
		If GGCardSystemGCSGlobal_definst.GGCS.ExecuteQueryWithResult(Query, rdo, RowCount) Then
			
			For indice = 0 To RowCount - 1
                ' Types that the card component lookup cannot resolve are skipped. Each other type
                ' is added with its name as text and its type as item data.
                CardComponent = GCardGCGlobal_definst.GC.GetCardComponent(CInt(CDbl(CStr(rdo.rdoColumns("CardType").Value))))

                If Not (CardComponent Is Nothing) Then

                    Call cmbCardType.Items.Add(New VB6.ListBoxItem(CardComponent.GetCardTypeName, CardComponent.GetCardType))

                End If

                rdo.MoveNext()

            Next indice
            If cmbCardType.Items.Count > 0 Then
                cmbCardType.SelectedIndex = 0
            End If

        End If

        ' The result set is closed whenever one was returned, even if the query reported failure.
        If Not (rdo Is Nothing) Then

            rdo.Close()

        End If

	End Sub
	
	Private Sub cmdSearchUnit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearchUnit.Click
		
		With New System.Windows.Forms.OpenFileDialog
			
			.ShowReadOnly = False
			' Only an existing file can be chosen.
			.CheckFileExists = True
			.CheckPathExists = True
			If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
				
				txtFile.Text = .FileName
				
				UpdateContext()
				
			End If
			
		End With
		
	End Sub
	
	Private Sub frmCreateFile_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Counter As Integer
		Dim ValidityDate As Date
		
		bComponentsLoaded = True
		
		UpdateInterval = True
		
        CardSystem = New GGCardSystem.GCardSystem
        CardSystem.Find(GGlobal.Cashier.CompanyCode, GGCardSystem.GDeclaration.ECardSystem.ECSG7MagCard)

		LoadCmbCardType()
		
		GMaskOwnerCompany.Text = GGlobal.Cashier.CompanyCode.Value
		
		' Default range is a single card, number 1.
		GNumFirstNumber.Text = 1
		GNumLastNumber.Text = 1
		
		EndValidity.Value = EndValidity.EndOfMonth.Value
		
		ValidityDate = EndValidity.Value
		updnYear.Value = Year(ValidityDate)
		
		For Counter = 1 To 12
			
			cmbMonth.Items.Add(GUIGUIGlobal_definst.GU.Translator.GetMonthLabel(CType(Counter, GUI.GDeclaration.EGUIMonthLabel)))
			
		Next Counter
		
		' Month labels are added in order 1 to 12, so index = month - 1.
		cmbMonth.SelectedIndex = Month(ValidityDate) - 1
		
		LoadMessage()
		
		UpdateContext()
		
	End Sub
	
	Private Sub GMaskOwnerCompany_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskOwnerCompany.Change
		
		UpdateContext()
		
	End Sub
	
	Private Sub UpdateContext()
		
		Dim OkEnabled As Boolean
		
		OkEnabled = True
		
		' OK is enabled only when both the file path and the owner company are filled. Each
		' missing field's label turns red.
		If txtFile.Text = "" Then
			
			OkEnabled = False
			
		End If
		

        lblFile.ForeColor = CType(IIf(txtFile.Text = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText), System.Drawing.Color)

        If GMaskOwnerCompany.Text = "" Then

            OkEnabled = False

        End If
        lblCompany.ForeColor = CType(IIf(GMaskOwnerCompany.Text = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText), System.Drawing.Color)

		cmdOK.Enabled = OkEnabled
		
	End Sub
	
	Private Sub UpdateEndValidity()
		
		' Builds the first day of the chosen month and moves to its last day. For example, month
		' index 1 gives month 2, then the end of that month.
		EndValidity.Value = DateSerial(CInt(updnYear.Value), cmbMonth.SelectedIndex + 1, 1)
		EndValidity.Value = EndValidity.EndOfMonth.Value
		
	End Sub
	
	Private Sub cmbMonth_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMonth.SelectedIndexChanged
		
		If bComponentsLoaded Then
			
			UpdateEndValidity()
			
		End If
		
	End Sub
	
	Private Sub TxtFile_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFile.TextChanged
		
		If bComponentsLoaded Then
			
			UpdateContext()
			
		End If
		
	End Sub
	
	Private Sub GNumFirstNumber_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumFirstNumber.Change
		
		If UpdateInterval Then
			
			UpdateInterval = False
			
			' Changing the first number resets the range to one card: first 10 gives last 10 and a
			' count of 1.
			GNumLastNumber.Text = GNumFirstNumber.Text
			
			If IsNumeric(GNumLastNumber.Text) Then
				
				GNumNumberOfCard.Text = CStr(CDbl(GNumLastNumber.Text) - CInt(GNumFirstNumber.Text) + 1)
				
			End If
			
			UpdateContext()
			
			UpdateInterval = True
			
		End If
		
	End Sub
	
	Private Sub GNumLastNumber_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumLastNumber.Change
		
		If UpdateInterval Then
			
			UpdateInterval = False
			
			
			' Count = last - first + 1, so first 10 and last 14 give 5.
			If IsNumeric(GNumLastNumber.Text) And IsNumeric(GNumFirstNumber.Text) Then
				
				GNumNumberOfCard.Text = CStr(CDbl(GNumLastNumber.Text) - CInt(GNumFirstNumber.Text) + 1)
				
			End If
			
			UpdateContext()
			
			UpdateInterval = True
			
		End If
		
	End Sub
	
	Private Sub GNumNumberOfCard_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumNumberOfCard.Change
		
		If UpdateInterval Then
			
			UpdateInterval = False
			
			
			If IsNumeric(GNumNumberOfCard.Text) And IsNumeric(GNumFirstNumber.Text) Then
				
				' Last = first - 1 + count, so first 10 with count 5 gives 14.
				GNumLastNumber.Text = CStr(CInt(GNumFirstNumber.Text) - 1 + CInt(GNumNumberOfCard.Text))
				
			End If
			
			UpdateContext()
			
			UpdateInterval = True
			
		End If
		
	End Sub

	Private Sub updnYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnYear.ValueChanged
        If bComponentsLoaded Then
            UpdateEndValidity()
        End If
    End Sub

    Private Sub updnYear_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnYear.Validated
        Dim t As Decimal = updnYear.Value
    End Sub
End Class
