Imports CALRERA.CALRERAClient.CWGPR
Imports CALRERA.CALRERAClient.CWGS
Imports CALRERA.CALRERAClient.CWGBO

Partial Friend Class mdiCardGroup
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents picBoy As System.Windows.Forms.PictureBox
    Public WithEvents mskLabel As GXMask.GMask
    Public WithEvents GMaskOwnerCompany As GXMask.GMask
    Public WithEvents lblOwnerCompany As System.Windows.Forms.Label
    Public WithEvents lblLabel As System.Windows.Forms.Label
    Public WithEvents fraId As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents txtClientName As System.Windows.Forms.TextBox
    Public WithEvents txtClientCode As System.Windows.Forms.TextBox
    Public WithEvents cmdClient As System.Windows.Forms.Button
    Public WithEvents ChkMaxDebitForCard As System.Windows.Forms.CheckBox
    Public WithEvents GNumMaxDebitForCard As GXNumeric.GNumeric
    Public WithEvents ChkOneDebitOnly As System.Windows.Forms.CheckBox
    Public WithEvents ChkInputSecretCode As System.Windows.Forms.CheckBox
    Public WithEvents chkFamilyCard As System.Windows.Forms.CheckBox
    Public WithEvents GComboCurrency As GXCombo.GCombo
    Public WithEvents GNuminitialCredit As GXNumeric.GNumeric
    Public WithEvents GComboCal As GXCombo.GCombo
    Public WithEvents GcmbManagementModel As GXCombo.GCombo

    Public CardGroup As GCard.GCardGroup
    Public CreateFromIRef As GBasic.GBDouble ''apres enregistrement d'un GCardGroup dans mdiCardGroupTaille, recupere l'iref du GCardGroup, et le passe a mdiCard pour creer les cartes en mode creation (d'ou l'absence de CardLoad)
    Public Create As Boolean ''indique si la page est en mode création (pas moyen de decider depuis CardGroup.IRef=0 car CardGroup est definie avant l'appel a la page pour la liaison avec les autres grilles des MDIS
    Private CardComponent As GBCard.GCardComponent
    Private CardSystemComponent As GGCardSystem.GCardSystem

    Private modify As Boolean
    ''' <summary>
    ''' Kept apart from modify, so a cancel request is tracked separately from whether the data
    ''' changed.
    ''' </summary>
    Private _cancelRequested As Boolean

    ''Declaration de const a utiliser pour l'acces au tableau 
    Private Const CREF As Short = 0
    ''' <summary>
    ''' These constants are fixed positions within one row of the array, with CREF as 0 and the rest
    ''' following. Changing any value shifts every read and write that uses them.
    ''' </summary>
    Private Const CSTART As Short = 1
    Private Const CEND As Short = 2
    Private Const CMESSAGE As Short = 3
    Private nbrp As Integer

    ''Declaration des tableaux 
    Private CDMs As Collection
    Private CDs As Collection

    Private secret As Short
    Private tcurrency As Boolean

    Private Pass As Boolean
    Private Family As Boolean
    Private CardLabel As String

    Private TopNew As Boolean

    ''' <summary>
    ''' The values 0 to 2 follow the suffixes of _SSTabGroup_TabPage0 to _SSTabGroup_TabPage2. Keep
    ''' the two in step if the tabs are reordered.
    ''' </summary>
    Private Const TABPARAM As Short = 0
    Private Const TABNUMBERING As Short = 1
    Private Const TABLIMIT As Short = 2

    Private m_oldCode As String
    Private UpdateInterval As Boolean
    Private OneNumberAllowed As Boolean
    Private bComponentsLoaded As Boolean ''initialisations des composants introduite dans Load, mais peut être appele par CmdAdd_Click s'il reste en mode "Ajout"

    ''' <summary>
    ''' Every WithEvents control field is Nothing until InitializeComponent has run, so no control
    ''' may be touched before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed members are released only when Disposing is True. On the finalizer path they may
        ' already have been finalized. components stays Nothing when the designer added no
        ' component needing disposal, hence the check.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not components existed, so the form always releases its
        ' own window handle and child controls.
        MyBase.Dispose(Disposing)
    End Sub

End Class
