''' <summary>
''' Library entry object: Init starts the dependent modules and loads message texts, ShowPeriod and
''' ShowCriteria open modal dialogs over caller-owned values, InitLimitationsList fills grid
''' drop-downs with message texts, and ConnectDB and DisconnectDB pass through to the data and
''' article modules. Shared state lives in GGlobal (InitOK, MMessage, Config, GUIGI) and in the
''' UpgradeSupport instances. The lookups in InitLimitationsList use the messages that Init loads
''' into MMessage. GUIGlobal hands out one shared GGUIIxnorel through GUG.
''' </summary>
Public Class GGUIIxnorel


    ''' <summary>
    ''' Colour value set by Init from RGB(238, 238, 238); it stays 0 until Init first does its full
    ''' run.
    ''' </summary>
    Public GGrey As Integer

#Region "xxx Init - Terminate"
    ''' <summary>
    ''' Starts the modules in order, each only if the one before succeeded, then loads the messages.
    ''' Returns False at the first failure. Once Init has succeeded, later calls return True and
    ''' start nothing again.
    ''' </summary>
    Public Function Init() As Boolean
        ' Runs before the InitOK check, so every call rebuilds the module objects held in
        ' UpgradeSupport.
        InitUpgradeSupport()
        Dim Message As String = ""
        Init = True
        If Not InitOK Then
            Init = GBasicGBGlobal_definst.GB.Init(True)
            GGrey = RGB(238, 238, 238)
            If Init Then Init = GDataGDGlobal_definst.GD.Init
            If Init Then Init = GGPLApplication_definst.Init
            If Init Then Init = GUIGUIGlobal_definst.GU.Init
            If Init Then Init = GGArticleGArticleGlobal_definst.GART.Init
            If Init Then
                ' The INI path comes from GB.GPath, so GB.Init must succeed first; the Message key
                ' under Database names the message file, which is then opened relative to
                ' GB.G7Path.
                Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GUIIxnorel.ini")
                Init = Config.ReadString("Database", "Message", "", Message, False)
                If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GUIIxnorel.ini", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
                If Init Then
                    Init = MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & Message)
                    If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GUIIxnorel", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
                End If
            End If

            ' A failed Init leaves InitOK False, so the next call retries every step from the
            ' start.
            InitOK = Init
        End If
    End Function
#End Region

#Region "xxx Services"

    ''' <summary>
    ''' The caller's objects are handed to the form as they are, so any change the form makes to
    ''' their values is visible to the caller once the modal dialog returns.
    ''' </summary>
    Public Sub ShowPeriod(ByRef StartDate As GBasic.GBDate, ByRef EndDate As GBasic.GBDate, ByRef Canceled As GBasic.GBBoolean)
        Dim fp As frmPeriod
        fp = New frmPeriod
        fp.Canceled = Canceled
        fp.StartDate = StartDate
        fp.EndDate = EndDate
        fp.ShowDialog()
        ' Disposed explicitly because a form shown with ShowDialog is not disposed when it closes.
        fp.Dispose()
    End Sub

    ''' <summary>
    ''' The three overloads differ only in which frmCriteria.Init overload they call; this one also
    ''' passes the reportCriteria string. Each returns the dialog result and disposes the form.
    ''' </summary>
    Public Function ShowCriteria(ByVal icon As System.Drawing.Icon, ByVal company As GData.GCompany, ByVal reportCriteria As GBasic.GBString, ByRef pCriteria As GCriteria, ByRef pviList As C1.Win.C1TrueDBGrid.ValueItems, ByRef startDate As GBasic.GBDate, ByRef endDate As GBasic.GBDate) As System.Windows.Forms.DialogResult
        Dim crit As New frmCriteria
        crit.Init(icon, company, reportCriteria, pCriteria, pviList, startDate, endDate)
        ShowCriteria = crit.ShowDialog
        crit.Dispose()
    End Function

    Public Function ShowCriteria(ByVal icon As System.Drawing.Icon, ByVal company As GData.GCompany, ByRef pCriteria As GCriteria, ByRef pviList As C1.Win.C1TrueDBGrid.ValueItems, ByRef startDate As GBasic.GBDate, ByRef endDate As GBasic.GBDate) As System.Windows.Forms.DialogResult
        Dim crit As New frmCriteria
        crit.Init(icon, company, pCriteria, pviList, startDate, endDate)
        ShowCriteria = crit.ShowDialog
        crit.Dispose()
    End Function
    ''' <summary>
    ''' Without dates: only the criterion and its value list reach the form.
    ''' </summary>
    Public Function ShowCriteria(ByVal icon As System.Drawing.Icon, ByVal company As GData.GCompany, ByRef pCriteria As GCriteria, ByRef pviList As C1.Win.C1TrueDBGrid.ValueItems) As System.Windows.Forms.DialogResult
        Dim crit As New frmCriteria
        crit.Init(icon, company, pCriteria, pviList)
        ShowCriteria = crit.ShowDialog
        crit.Dispose()
    End Function

#End Region

#Region "xxx Init Functions"

    ''' <summary>
    ''' Each code in Limits gets a value item in the limit column showing its EGUIGDReportCriteria
    ''' message, then the comparison column gets EEgal and ENoEgal items. Translate makes the grid
    ''' show the text while cells keep the code, e.g. a Limits entry of 7 stores 7 (ERCPaymentType)
    ''' and shows message 7 of that domain.
    ''' </summary>
    Public Sub InitLimitationsList(ByVal List As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByVal LimitCol As Short, ByVal CompCol As Short, ByVal Limits As GBasic.GCollectionInteger)
        Dim I As Short
        Dim crit As EReportCriteria
        Dim ValueItemNoEgal As C1.Win.C1TrueDBGrid.ValueItem

        ' The collection is read from index 1 to Count; if it is empty the limit column gets no
        ' items but the comparison items are still added.
        For I = 1 To Limits.Count
            crit = Limits.Item(I)
            With List.Columns(LimitCol).ValueItems
                .Translate = True
                .Values.Add(New C1.Win.C1TrueDBGrid.ValueItem(crit, GGlobal.MMessage.FindMessage(GDeclaration.EGUIIxnorelDomain.EGUIGDReportCriteria, crit)))
            End With
        Next

        ' Items are appended, so a second call on the same grid lists each entry twice.
        With List.Columns(CompCol).ValueItems
            ValueItemNoEgal = New C1.Win.C1TrueDBGrid.ValueItem
            ValueItemNoEgal.Value = GDeclaration.EEgalCriteria.EEgal
            ValueItemNoEgal.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EGUIIxnorelDomain.EGUIGDEgalCriteria, GDeclaration.EEgalCriteria.EEgal)
            .Values.Add(ValueItemNoEgal)
            ValueItemNoEgal = New C1.Win.C1TrueDBGrid.ValueItem
            ValueItemNoEgal.Value = GDeclaration.EEgalCriteria.ENoEgal
            ValueItemNoEgal.DisplayValue = GGlobal.MMessage.FindMessage(GDeclaration.EGUIIxnorelDomain.EGUIGDEgalCriteria, GDeclaration.EEgalCriteria.ENoEgal)
            .Values.Add(ValueItemNoEgal)
            .Translate = True
        End With

    End Sub
#End Region

#Region "xxx Connect DB"
    ''' <summary>
    ''' The data module disconnects before the article module, and ConnectDB connects them in the
    ''' same order.
    ''' </summary>
    Public Sub DisconnectDB()
        GDataGDGlobal_definst.GD.DisconnectDB()
        GGArticleGArticleGlobal_definst.GART.DisconnectDB()
    End Sub

    Public Sub ConnectDB()
        GDataGDGlobal_definst.GD.ConnectDB()
        GGArticleGArticleGlobal_definst.GART.ConnectDB()
    End Sub
#End Region
End Class

''' <summary>
''' Every GUIGlobal instance returns the same GGUIIxnorel through GUG. Only the first construction
''' creates it and clears InitOK. Later constructions, including the one InitUpgradeSupport makes on
''' each Init call, leave both untouched.
''' </summary>
Public Class GUIGlobal
    Public ReadOnly Property GUG() As GGUIIxnorel
        Get
            GUG = GUIGI
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        If GUIGI Is Nothing Then
            GUIGI = New GGUIIxnorel
            InitOK = False
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
