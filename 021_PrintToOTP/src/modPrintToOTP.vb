' The rest of the shared module: a SendMessage import with two edit-control messages (select a
' range, scroll to the caret), a suffix constant for saved properties, and more shared fields.
' These include Resume, which the project-name form's Cancel sets to 0, and the save-file paths
' and collections of files to save or print.
Partial Module modPrintToOTP
    Public Const EM_SETSEL = &HB1
    Public Const EM_SCROLLCARET = &HB7
    Public Const RTF_PROPERTY_SAVE_SUFFIX = "OTRTF"

    Public Declare Auto Function SendMessage Lib "user32.dll" ( _
       ByVal hWnd As IntPtr, _
       ByVal Msg As Integer, _
       ByVal wParam As Integer, _
       ByVal lParam As Integer) As IntPtr

    Public datBillDate, datRecDate As Date
    Public SQLCmnd, SaveFile, SaveFilePDF As String
    Public iBillingFreq As Integer
    Public ProjectName As String
    Public blnRateEnforced As Boolean

    Public [Resume] As Integer

    Public CompanyName As String

    Public datLogDate As Date
    Public FilesToBeSaved As Collection
    Public FilesToBePrinted As Collection
    Public GetFileDescResult As clsFilingResults
    Public ProgramPath As String
    Public Registered As Boolean
    Public intMDBox As Integer
    Public SaveMapiFolder As String

    Public GetFileDescription As Boolean
    Public ExtFileType As String
    Public welcome As String
    Public WithEvents MF As clsMsgBoxFormOverride

End Module
