Option Explicit On
Option Strict On

''' <summary>
''' Data object for one heel assignment. A row is keyed by CompanyCode, BindingCode and SoleLength,
''' and HeelCode is the only column UpdateHeel changes.
''' </summary>
Public Class GHeel

    ' copy local variable(s) to allow Property Let check
    Private mvarCompanyCode As New GBasic.GBString
    Private mvarBindingCode As New GBasic.GBString
    Private mvarSoleLength As New GBasic.GBInteger
    Private mvarHeelCode As New GBasic.GBString

    '**********************************************************************
    ' GHeel
    '
    ' Description: 
    '   handles attributes of the Heel objects
    '
    '***********************************************************************

    Public Property CompanyCode() As GBasic.GBString
        Get
            ' Returns the held GBString itself, so a caller that changes its value changes this
            ' heel too.
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode = Value
        End Set
    End Property

    Public Property BindingCode() As GBasic.GBString
        Get
            BindingCode = mvarBindingCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarBindingCode = Value
        End Set
    End Property

    Public Property SoleLength() As GBasic.GBInteger
        Get
            SoleLength = mvarSoleLength
        End Get
        Set(ByVal Value As GBasic.GBInteger)
            mvarSoleLength = Value
        End Set
    End Property

    Public Property HeelCode() As GBasic.GBString
        Get
            HeelCode = mvarHeelCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarHeelCode = Value
        End Set
    End Property

    '**********************************************************************
    ' AddNew
    '
    ' Description: 
    '   adds a GHeel object to the Heels table
    '
    ' In:
    '   GCommit: commit changes
    ' Out:
    '   AddNew: return value: true if success
    '
    '***********************************************************************
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        ' Forwards to the shared GMHeel. With GCommit True the statement runs in its own
        ' transaction; with False no transaction is begun or ended, so it can join one the caller
        ' manages.
        AddNew = GGlobal.MHeel.AddNewHeel(Me, GCommit)
    End Function

    '**********************************************************************
    ' Delete
    '
    ' Description: 
    '   deletes an Heel object from the Heels table
    '
    ' In:
    '   GCommit: commit changes
    ' Out:
    '   Delete: return value: true if success
    '
    '***********************************************************************
    Public Function Delete(ByRef GCommit As Boolean) As Boolean
        ' Matches on the three key columns only; HeelCode is not compared.
        Delete = GGlobal.MHeel.DeleteHeel(Me, GCommit)
    End Function

    '**********************************************************************
    ' Find
    '
    ' Description: 
    '   find a Heel
    '
    ' Out:
    '   Find: return value: true if Heel found
    '
    '***********************************************************************
    Public Function Find(ByRef CompanyCode As GBasic.GBString, _
                ByRef BindingCode As GBasic.GBString, _
                ByRef SoleLength As GBasic.GBInteger) As Boolean
        ' Fills this object's properties in place from the row found. They keep their old values
        ' when it returns False.
        Find = GGlobal.MHeel.FindHeel(CompanyCode, BindingCode, SoleLength, Me)
    End Function

    '**********************************************************************
    ' Update
    '
    ' Description: 
    '   updates an Heel object in the Heels table
    '
    ' In:
    '   GCommit: commit changes
    ' Out:
    '   Update: return value: true if success
    '
    '***********************************************************************
    Public Function Update(ByRef GCommit As Boolean) As Boolean
        Update = GGlobal.MHeel.UpdateHeel(Me, GCommit)
    End Function

End Class
