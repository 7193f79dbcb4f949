' The time card columns and members that 048 OTAPI.Module reads and writes (DDL in Schema/otapi.sql). Start and
' end times are times of day on 30 December 1899, the date in TimeCardDate.
Partial Public Class tblTimeCard
    <Column(DbType:="Int NULL")>
    Public Property fldTimeCardWorkCodeID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldTimeCardProjectID As Integer?
    ''' <summary>The project assignment (tblProjectStatus) the time is for.</summary>
    <Column(DbType:="Int NULL")>
    Public Property fldProjectStatusID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldTimeCardStartTime As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldTimeCardEndTime As DateTime?
    <Column(DbType:="Float NULL")>
    Public Property fldTimeCardTotalTime As Double?
    <Column(DbType:="Float NULL")>
    Public Property fldTimeCardBillableTime As Double?
    <Column(DbType:="Money NULL")>
    Public Property fldTimeCardBillableRate As Decimal?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTimeCardBillable As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTimeCardInvoiced As Boolean
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldModifiedDate As DateTime?
End Class

Partial Public Class TimeCard
    ''' <summary>The creation date the mobile app gives.</summary>
    Public Property _otApiCreatedDate As DateTime
        Get
            Return If(Row.fldCreatedDate, DateTime.MinValue)
        End Get
        Set(value As DateTime)
            Row.fldCreatedDate = value
        End Set
    End Property

    ''' <summary>The modification date the mobile app gives.</summary>
    Public Property _otApiModifedDate As DateTime
        Get
            Return If(Row.fldModifiedDate, DateTime.MinValue)
        End Get
        Set(value As DateTime)
            Row.fldModifiedDate = value
        End Set
    End Property

    Public ReadOnly Property CreatedDate As DateTime
        Get
            Return If(Row.fldCreatedDate, DateTime.MinValue)
        End Get
    End Property

    Public Property TimeCardDate As DateTime
        Get
            Return If(Row.fldTimeCardDate, DateTime.MinValue)
        End Get
        Set(value As DateTime)
            Row.fldTimeCardDate = value
        End Set
    End Property

    Public Property StartTime As DateTime?
        Get
            Return Row.fldTimeCardStartTime
        End Get
        Set(value As DateTime?)
            Row.fldTimeCardStartTime = value
        End Set
    End Property

    Public Property EndTime As DateTime?
        Get
            Return Row.fldTimeCardEndTime
        End Get
        Set(value As DateTime?)
            Row.fldTimeCardEndTime = value
        End Set
    End Property
End Class
