' Partial declaration of the global configuration form, holding its shared flags, counters and
' fixed index constants for the rest of the class to use.
Imports GXMask
Imports GXCombo
Imports C1.Win.C1TrueDBGrid
Imports GXECombo
Imports GUI
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmGlobalConfig
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
#End Region 

	Public Modify As Boolean
	Public cal As Boolean
	Dim dt As String
	''' <summary>
	''' The X and Y sets both number code, label and value as 0, 1 and 2, so one position means the
	''' same thing in either set.
	''' </summary>
	Private Const XCODE As Short = 0
	Private Const XLAB As Short = 1
	Private Const XVAL As Short = 2
	Private Const YCODE As Short = 0
	Private Const YLAB As Short = 1
	Private Const YVAL As Short = 2
	Private Const CICGroup As Short = 0
	Private Const CICCODE As Short = 1
	Private Const CICNUM As Short = 2
	''' <summary>
	''' Tab indices run from 0 to 8 without gaps; inserting a tab means renumbering every constant
	''' after it.
	''' </summary>
	Private Const TABGENERAL As Short = 0
	Private Const TABTOTALAMOUNT As Short = 1
	Private Const TABLETTERS As Short = 2
	Private Const TABLEGALTEXT As Short = 3
	Private Const TABPAYMENTDATE As Short = 4
	Private Const TABADJUSTEMENT As Short = 5
	Private Const TABMAIL As Short = 6
	Private Const TABDUNNING As Short = 7
	Private Const TABUI As Short = 8
	
	Dim NbrX As Integer
	Dim NbrIC As Integer
	Dim NbrY As Integer
	Dim NbrTicket As Integer
	Dim frmLoaded As Boolean
	Dim AllowUpd As Boolean
    Private Const ROOTDIR As String = "LetterTemplate"


End Class
