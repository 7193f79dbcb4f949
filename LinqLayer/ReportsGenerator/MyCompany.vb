Imports System.Data.SqlClient

' Company settings that 047 ReportsGenerator reads, straight from their columns (DDL in Schema/reports.sql).
Partial Public Class MyCompany
    Private Shared Function Setting(table As String, column As String, companyID As Integer) As Object
        Dim row = ScalarConnection.DRow("SELECT " & column & " FROM " & table & " WHERE fldCompanyID = @id", New SqlParameter("@id", companyID))
        Return If(row Is Nothing, Nothing, Utility.nz(row(0)))
    End Function

    Partial Public Class MyCompanyInfo1
        ''' <summary>Invoices age the balance as of today rather than the invoice date.</summary>
        Public ReadOnly Property AgingToday As Boolean
            Get
                Return CBool(If(Setting("tblMyCompanyInfo", "fldAgingToday", CompanyID), False))
            End Get
        End Property

        ''' <summary>The first-page footer of invoices is text rather than a picture.</summary>
        Public ReadOnly Property UseTextForFooter As Boolean
            Get
                Return CBool(If(Setting("tblMyCompanyInfo", "fldUseTextForFooter", CompanyID), True))
            End Get
        End Property
    End Class

    Partial Public Class MyCompanyInfo2
        Public ReadOnly Property CompanyCountryID As Integer?
            Get
                Dim value = Setting("tblMyCompanyInfo2", "fldCompanyCountryID", CompanyID)
                Return If(value Is Nothing, CType(Nothing, Integer?), CInt(value))
            End Get
        End Property

        Public ReadOnly Property IncludeStatementOnInvoice As Boolean
            Get
                Return CBool(If(Setting("tblMyCompanyInfo2", "fldIncludeStatementOnInvoice", CompanyID), False))
            End Get
        End Property

        Public ReadOnly Property IncludeWipReportOnInvoice As Boolean
            Get
                Return CBool(If(Setting("tblMyCompanyInfo2", "fldIncludeWipReportOnInvoice", CompanyID), False))
            End Get
        End Property

        ''' <summary>Width of the letterhead picture in twips; 0 for the default.</summary>
        Public ReadOnly Property LetterheadCustomWidth As Integer
            Get
                Return CInt(If(Setting("tblMyCompanyInfo2", "fldLetterheadCustomWidth", CompanyID), 0))
            End Get
        End Property

        ''' <summary>Height of the letterhead picture in twips; 0 for the default.</summary>
        Public ReadOnly Property LetterheadCustomHeight As Integer
            Get
                Return CInt(If(Setting("tblMyCompanyInfo2", "fldLetterheadCustomHeight", CompanyID), 0))
            End Get
        End Property

        ''' <summary>Left of the letterhead picture in twips; -1 centres it.</summary>
        Public ReadOnly Property LetterheadCustomXPosition As Integer
            Get
                Return CInt(If(Setting("tblMyCompanyInfo2", "fldLetterheadCustomXPosition", CompanyID), 0))
            End Get
        End Property

        ''' <summary>Top of the letterhead picture in twips.</summary>
        Public ReadOnly Property LetterheadCustomYPosition As Integer
            Get
                Return CInt(If(Setting("tblMyCompanyInfo2", "fldLetterheadCustomYPosition", CompanyID), 0))
            End Get
        End Property

        Public ReadOnly Property LetterheadUseCustomPosition As Boolean
            Get
                Return CBool(If(Setting("tblMyCompanyInfo2", "fldLetterheadUseCustomPosition", CompanyID), False))
            End Get
        End Property
    End Class
End Class
