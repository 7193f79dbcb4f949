' The delivery schedule columns of dbo.ReportsCustom (047's automated reports; DDL in Schema/reports.sql).
Partial Public Class ReportsCustom
    <Column(DbType:="Int NOT NULL")>
    Public Property DeliveryRecurrenceType As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property DeliveryInterval As Integer = 1
    <Column(DbType:="Int NOT NULL")>
    Public Property DeliveryDayOfMonth As Integer = 1
    <Column(DbType:="Int NOT NULL")>
    Public Property DeliveryInstance As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property DeliveryDayOfTheWeekMask As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property DeliveryMonthOfYear As Integer
    <Column(DbType:="DateTime NOT NULL")>
    Public Property DeliveryTime As DateTime = New DateTime(1970, 1, 1, 8, 0, 0)
End Class
