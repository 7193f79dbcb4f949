' Runs when the print spooler launches it with arguments naming an INI-style group file (index 1),
' a section holding the page count (index 2) and a single-file flag (index 3). It reads the page
' count through GetPrivateProfileString, then walks the "Page N" sections. In each section it
' offers existing files from the FileName, TextFileName and MailMergeFileName keys, one at a time,
' to a Form1 dialog. The first dialog confirmed with OK closes this form; otherwise the form
' closes after the last candidate.
Imports System.Runtime.InteropServices

Public Class tmpForm
  ''' <summary>
  ''' The ANSI API copies into a caller-allocated string buffer and returns the number of characters
  ''' copied; 0 means the key is missing or empty.
  ''' </summary>
  Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpRetunedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Int32

  Private Sub tmpForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    If My.Application.CommandLineArgs.Count = 0 Then
      MsgBox("This application is meant to be used by the Print Spooler. Please do not open this file directly." & vbCrLf & vbCrLf & "This program will now close.")

      Me.Close()
      Exit Sub
    End If
    Dim nCount As Integer
    Dim fSaveSingleFileMultiPgOTP As Boolean
    Dim szMultiPgOutputFilePath As String
    ' The code reads argument indices 1 to 3, so the spooler must pass at least four arguments.
    If My.Application.CommandLineArgs(3) = "1" Then
      fSaveSingleFileMultiPgOTP = True
    Else
      fSaveSingleFileMultiPgOTP = False
    End If
    Dim szGroupFileName As String = My.Application.CommandLineArgs(1)
    Dim nslPageName As String = My.Application.CommandLineArgs(2)
    ' The 50-char buffer with size 49 leaves room for the terminating null, which TrimEnd strips
    ' before CInt.
    Dim tmpString As New String(vbNullChar, 50)
    If (GetPrivateProfileString(nslPageName, "Total number of pages", "", tmpString, 49, szGroupFileName)) > 0 Then
      tmpString = tmpString.TrimEnd(ControlChars.NullChar)
      nCount = CInt(tmpString)
    Else
      MsgBox("The " & szGroupFileName & " group file is either missing or damaged!", MsgBoxStyle.Critical, "Save As Dialog VB Sample")

      Me.Close()
      Exit Sub
    End If
    ' Single-file mode visits only Page 1, because that one file holds every page; a count of 5
    ' becomes 1.
    If fSaveSingleFileMultiPgOTP And (nCount > 0) Then nCount = 1
    Dim fTextFileNameExists As Boolean
    Dim fMailMergeFileNameExists As Boolean
    Dim szPageX As String
    Dim szFileName As New String(vbNullChar, 250)
    szPageX = "Page 1"
    ' Only Page 1 is probed, and the results decide whether every page is checked for these keys.
    ' The value read here is discarded.
    If (GetPrivateProfileString(szPageX, "TextFileName", "", szFileName, 250, szGroupFileName)) > 0 Then
      fTextFileNameExists = True
    Else
      fTextFileNameExists = False
    End If
    If (GetPrivateProfileString(szPageX, "MailMergeFileName", "", szFileName, 250, szGroupFileName)) > 0 Then
      fMailMergeFileNameExists = True
    Else
      fMailMergeFileNameExists = False
    End If
    For i = 1 To nCount
      szPageX = "Page " & i
      ' The buffer is refilled because the previous TrimEnd shortened it below the 250 characters
      ' the API is told it has.
      szFileName = New String(vbNullChar, 250)
      GetPrivateProfileString(szPageX, "FileName", "", szFileName, 250, szGroupFileName)
      szFileName = szFileName.TrimEnd(ControlChars.NullChar)
      If ((szFileName.Length > 0) And System.IO.File.Exists(szFileName)) Then
        ' A confirmed dialog ends the whole run; a cancelled one falls through to the next
        ' candidate.
        If SaveAs(szFileName, szGroupFileName) = True Then
          Me.Close()


          Exit Sub
        End If
      End If
      If fTextFileNameExists Then
        szFileName = New String(vbNullChar, 250)
        GetPrivateProfileString(szPageX, "TextFileName", "", szFileName, 250, szGroupFileName)
        szFileName = szFileName.TrimEnd(ControlChars.NullChar)
        If ((szFileName.Length > 0) And System.IO.File.Exists(szFileName)) Then
          If SaveAs(szFileName, szGroupFileName) = True Then
            Me.Close()


            Exit Sub
          End If
        End If
      End If
      If fMailMergeFileNameExists Then
        szFileName = New String(vbNullChar, 250)
        GetPrivateProfileString(szPageX, "MailMergeFileName", "", szFileName, 250, szGroupFileName)
        szFileName = szFileName.TrimEnd(ControlChars.NullChar)
        If ((szFileName.Length > 0) And System.IO.File.Exists(szFileName)) Then
          If SaveAs(szFileName, szGroupFileName) = True Then
            Me.Close()


            Exit Sub
          End If
        End If
      End If
    Next i
    Me.Close()


  End Sub
  Private Function SaveAs(ByVal szFileName As String, ByVal szGroupFileName As String) As Boolean
    ' The group path is set before ShowDialog, and Using disposes the dialog whatever the outcome.
    ' Only DialogResult.OK returns True.
    Using f1 As New Form1(szFileName)
      f1._groupFilePath = szGroupFileName
      If f1.ShowDialog() = Windows.Forms.DialogResult.OK Then
        Utility.WriteToFile("Returned True in SaveAs in tmpForm.vb")
        Return True
      Else
        Utility.WriteToFile("Returned False in SaveAs in tmpForm.vb")
        Return False
      End If
    End Using
  End Function
End Class
