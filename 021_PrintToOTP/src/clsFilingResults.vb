''' <summary>The answer of a filing prompt, as modPrintToOTP.GetFileDescResult holds it; nothing here fills it.</summary>
Public Class clsFilingResults
End Class
