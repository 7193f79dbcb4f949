Public Class rptCustomFieldReportsCompanyListing
    Inherits LayoutReport
End Class
