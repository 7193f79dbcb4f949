''' <summary>
''' One company's settings: its tblMyCompanyInfo row (MyCompany1) and tblMyCompanyInfo2 row (MyCompany2), over
''' its own data context. Cache(companyID) keeps one loaded instance per company; -1 is the main company.
''' </summary>
Partial Public Class MyCompany
    Implements IDisposable

    Private Shared ReadOnly loaded As New Dictionary(Of Integer, MyCompany)
    Private ReadOnly db As PelriNorDataContext

    Public ReadOnly Property MyCompany1 As MyCompanyInfo1
    Public ReadOnly Property MyCompany2 As MyCompanyInfo2

    ''' <summary>Loads the company's two rows; -1 loads the main company (the lowest company ID).</summary>
    Public Sub New(companyID As Integer)
        db = New PelriNorDataContext(Utility.GetSQLConnectionString())
        Dim info = If(companyID = -1,
                      db.tblMyCompanyInfos.OrderBy(Function(x) x.fldCompanyID).FirstOrDefault(),
                      db.tblMyCompanyInfos.FirstOrDefault(Function(x) x.fldCompanyID = companyID))
        If info Is Nothing Then Throw New ArgumentException("No company with ID " & companyID & " in tblMyCompanyInfo.")
        Dim id = info.fldCompanyID
        Dim info2 = db.tblMyCompanyInfo2s.FirstOrDefault(Function(x) x.fldCompanyID = id)
        If info2 Is Nothing Then
            info2 = New tblMyCompanyInfo2 With {.fldCompanyID = id}
            db.tblMyCompanyInfo2s.InsertOnSubmit(info2)
        End If
        MyCompany1 = New MyCompanyInfo1(info)
        MyCompany2 = New MyCompanyInfo2(info2)
    End Sub

    ''' <summary>The loaded company, kept for the life of the process.</summary>
    Public Shared ReadOnly Property Cache(companyID As Integer) As MyCompany
        Get
            SyncLock loaded
                Dim company As MyCompany = Nothing
                If Not loaded.TryGetValue(companyID, company) Then
                    company = New MyCompany(companyID)
                    loaded.Add(companyID, company)
                End If
                Return company
            End SyncLock
        End Get
    End Property

    ''' <summary>Writes the changes of both rows.</summary>
    Public Sub Save()
        db.SubmitChanges()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ''' <summary>The company's tblMyCompanyInfo row.</summary>
    Partial Public Class MyCompanyInfo1
        Public Sub New(row As tblMyCompanyInfo)
            MyCompanyInfoTable = row
        End Sub

        Public ReadOnly Property MyCompanyInfoTable As tblMyCompanyInfo

        Public Property CompanyID As Integer
            Get
                Return MyCompanyInfoTable.fldCompanyID
            End Get
            Set(value As Integer)
                MyCompanyInfoTable.fldCompanyID = value
            End Set
        End Property

        Public Property CompanyName As String
            Get
                Return MyCompanyInfoTable.fldCompanyName
            End Get
            Set(value As String)
                MyCompanyInfoTable.fldCompanyName = value
            End Set
        End Property
    End Class

    ''' <summary>The company's tblMyCompanyInfo2 row.</summary>
    Partial Public Class MyCompanyInfo2
        Public Sub New(row As tblMyCompanyInfo2)
            MyCompanyInfo2Table = row
        End Sub

        Public ReadOnly Property MyCompanyInfo2Table As tblMyCompanyInfo2

        Public Property CompanyID As Integer
            Get
                Return MyCompanyInfo2Table.fldCompanyID
            End Get
            Set(value As Integer)
                MyCompanyInfo2Table.fldCompanyID = value
            End Set
        End Property
    End Class
End Class
