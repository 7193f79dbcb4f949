Public Class rptBillToContacts
    Inherits LayoutReport
End Class
