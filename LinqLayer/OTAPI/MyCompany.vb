' The company's time card rules that 048 OTAPI.Module sends the mobile app (DDL in Schema/otapi.sql).
Partial Public Class tblMyCompanyInfo
    ''' <summary>A time card must name a project.</summary>
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldProjectRequire As Boolean
End Class

Partial Public Class tblMyCompanyInfo2
    ''' <summary>A time card must name a project only when its contact has one.</summary>
    <Column(DbType:="Bit NOT NULL")>
    Public Property RequireProjectOnlyIfExists As Boolean
    ''' <summary>A contact's only project is filled in on a new time card.</summary>
    <Column(DbType:="Bit NOT NULL")>
    Public Property AutoPopulateProjects As Boolean
    ''' <summary>Minutes the actual time of a time card is rounded to (0: not rounded).</summary>
    <Column(DbType:="Int NOT NULL")>
    Public Property RoundActualTime As Integer
End Class

Partial Public Class MyCompany
    Partial Public Class MyCompanyInfo1
        Public ReadOnly Property ProjectRequire As Boolean
            Get
                Return MyCompanyInfoTable.fldProjectRequire
            End Get
        End Property
    End Class

    Partial Public Class MyCompanyInfo2
        Public ReadOnly Property TCRequireProjectIfExists As Boolean
            Get
                Return MyCompanyInfo2Table.RequireProjectOnlyIfExists
            End Get
        End Property

        Public ReadOnly Property TCAutoPopulateProjects As Boolean
            Get
                Return MyCompanyInfo2Table.AutoPopulateProjects
            End Get
        End Property

        Public ReadOnly Property RoundActualTime As Integer
            Get
                Return MyCompanyInfo2Table.RoundActualTime
            End Get
        End Property
    End Class
End Class
