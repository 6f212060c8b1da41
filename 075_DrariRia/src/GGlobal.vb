''' <summary>
''' Holds the process-wide shared state of the rental library: an initialisation flag, the root
''' DrariRia object, the database, report, message and configuration handles, the rental, guarantee
''' and rental-book managers, and default start and end dates. It also holds four fixed ARGB
''' background colours, a Sleep that wraps Thread.Sleep, and an enum whose single member takes
''' ETypeDuration.ETDHour. Classes such as GMGuarantee use MDB, MMessage and GRentI without any null
''' check, so these fields must be assigned before those classes are used.
''' </summary>
Friend Module GGlobal

    Public InitOk As Boolean

    Public GRentI As DrariRia.GDrariRia
    Public MDB As GBasic.GMDB
    Public MDBReport As GBasic.GMDBDAO
    Public MMessage As GBasic.GMMessage
    Public Config As GBasic.GConfig

    Public MRental As GMRental
    Public MGuarantee As GMGuarantee
    Public MRRentalBook As GMRRentalBook
    Public defaultEndDate As GBasic.GBDate
    Public defaultStartDate As GBasic.GBDate

    ' Sleep as the Win API's, on any system
    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    Friend estimateBackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(&HFFD8EFFE)
    Friend realBackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(&HFFCFFECF)
    Friend diffBackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(&HFFFFFFC0)
    Friend articleBackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(&HFFD1D1D1)

    ''' <summary>Codes of the duration-type labels (domain EGRentTypeDuration): hour, then day.</summary>
    Public Enum EGeneral
        EGDDDay = GDeclaration.ETypeDuration.ETDHour
    End Enum

End Module
