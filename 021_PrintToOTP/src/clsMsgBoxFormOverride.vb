''' <summary>A message box form of the program's own, as modPrintToOTP.MF holds it; nothing here shows one.</summary>
Public Class clsMsgBoxFormOverride
End Class
