Public Class rptAddressBookContactName1
    Inherits LayoutReport
End Class
