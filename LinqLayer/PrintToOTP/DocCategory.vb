' The document category's ID in this database (valtblFileType.fldFileTypeID), under which 021 PrintToOTP files a
' printed document (tblDocuments.fldDocumentFileTypeID).
Partial Public Class DocCategory
    Public Property FileTypeID As Integer
End Class
