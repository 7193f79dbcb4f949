' Shared module-level state for the filing flow: project, client, contact, company, folder and
' save-path values. One routine writes these and another reads them, so each value persists until
' it is overwritten. The module also declares the ANSI GetTempPath API.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.File


Partial Module modPrintToOTP
    ''' <summary>
    ''' The API writes the temp folder path into the StringBuilder, up to nBufferLength characters,
    ''' and returns the length copied. If the buffer is too small, it returns the size it needs
    ''' instead.
    ''' </summary>
    Public Declare Function GetTempPath Lib "kernel32.dll" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As System.Text.StringBuilder) As Integer

    Public DatFldFilingTemplate As String
    Public DatFldClientFolderNumber, DatFldFilingTypeSub, DatFldFileType, DatFldWorkType As String
    ''' <summary>
    ''' Set by the project-name form's OK handler from the first matching row.
    ''' </summary>
    Public DatFldProjectNum As String
    Public GetFileDirResult As IO.DirectoryInfo
    Public DatFldSaveFolder As String
    Public MyColl As Collection
    Public SQL As String
    Public SourceFile As String
    Public oApplication As Object
    Public intSaveCancel As Integer
    Public intFilingStatus As Integer
    Public rtfFiles As List(Of String)
    Public strInitialOpenFolder As String
    Public strFileFilter As String
    Public blnUsePelriNorSharing As Boolean
    Public strRelativePath As String
    Public strRelativePartialPath As String
    Public strUserName As String
    Public intCompanyType As Integer
    Public datNextRenewal As DateTime
    Public blnOverridePath As Boolean
    Public intClientID As Integer
    Public intContactID As Integer
    ''' <summary>
    ''' Set by the same handler. A value of 0 means the project was not resolved.
    ''' </summary>
    Public intInvoiceProjectID As Integer
    Public intProjectType As Integer
    Public intProjectPhase As Integer
    Private iBrowser As IWin32Window

    Public sFinalFolderPath As String
    Public strMainFolderPath As String
    Public LastDate As Date
    Public lngLastHwnd As IntPtr
    Public strLastSavePath As String
    Public strLastShortSavePath As String
    Public lngCompanyID As Integer
    Public strTitle As String
    Public intFileID As Integer

End Module
