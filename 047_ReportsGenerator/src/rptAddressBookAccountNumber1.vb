Public Class rptAddressBookAccountNumber1
    Inherits LayoutReport
End Class
