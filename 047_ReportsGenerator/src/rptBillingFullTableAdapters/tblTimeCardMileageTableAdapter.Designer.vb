Option Strict On
Option Explicit On


Namespace rptBillingFullTableAdapters
    Public Class tblTimeCardMileageTableAdapter
    End Class

End Namespace
