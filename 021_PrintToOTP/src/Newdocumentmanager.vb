' Files a Document into a per-company folder tree, moves its file there and records it in
' tblDocuments with a history row. SaveToDocManagement drives the flow: MoveDocToDocManagement
' asks GetContactRoot for the target folder, which reads company settings through DLookup, then
' renames the file on a name clash and moves it. The stored path is rewritten before SaveRecord
' inserts the row using the parameters built by GetValues. SaveRecord then reads back the new ID
' and calls AddDocumentHistoryEntry. The class is also a list of Documents, and Dispose disposes
' each one it holds.
Imports System.Data.SqlClient

Public Class NewDocumentManager
    Inherits List(Of Document)
    Implements IDisposable

    Private conn As New SqlConnection(Utility.GetSQLConnectionString)
    Private cmd As New SqlCommand

#Region "Public Functions"
    Public Enum DocumentHistoryType

        DOCUMENT_CREATED = 1
        DOCUMENT_MODIFIED = 2
        DOCUMENT_ACCESSED = 3
        DOCUMENT_EMAILED = 4
        DOCUMENT_PRINTED = 5
        DOCUMENT_DELETED = 6
        PROFILE_VIEWED = 7
        PROFILE_CHANGED = 8
        DOCUMENT_REMOVED = 9
        DOCUMENT_COPIED = 10
        DOCUMENT_ADDED = 11
        FILE_NAME_CHANGED = 12
        DOCUMENT_ARCHIVED = 13
        DOCUMENT_UPLOADED = 14
        DOCUMENT_DOWNLOADED = 15


    End Enum
    ''' <summary>
    ''' Adding the new Document to this list means Dispose will later dispose it too.
    ''' </summary>
    Public Function AddNew() As Document
        Dim d As New Document
        Me.Add(d)

        Return d

    End Function
    ''' <summary>
    ''' Returns True only when the move succeeded and the insert ran. A document marked missing
    ''' makes MoveDocToDocManagement return "", so this logs the move problem and returns False.
    ''' </summary>
    Public Function SaveToDocManagement(d As Document) As Boolean
        Try


            Dim path As String = MoveDocToDocManagement(d)
            If path <> "" Then
                ' Stores the file name and the full path, each followed by '#', e.g.
                ' "a.pdf#C:\Docs\Co\a.pdf#". The move above reads the old DocumentPath as the
                ' source, so this assignment must come after it.
                d.DocumentPath = d.FileName & "#" & path & "#"
                If d.IsMissing = False Then
                    Try
                        SaveRecord(d)
                        Return True

                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Return False
                    End Try

                End If
            Else
                Utility.WriteToFile("Problem : Unable to Move File")
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the new full path and updates d.FileName and d.ScanPath in place, which is why d is
    ''' passed ByRef.
    ''' </summary>
    Public Function MoveDocToDocManagement(ByRef d As Document, Optional ForReindex As Boolean = False) As String
        If d.IsMissing = True Then
            Return ""
        End If

        Dim root As String = GetContactRoot(d)
        Try
            ' If the folder cannot be created, the error is only shown and the method carries on
            ' to the move.
            Utility.CreateDirectory(root)
        Catch ex As Exception
            MsgBox(String.Format("Access to the path {0} is denied. Please re-map your document management folder to an accessible path.", root), MsgBoxStyle.Critical)
        End Try
        Dim currentFilePath As String = d.DocumentPath
        ' A rename is tried only when the file is not already at its target. If "a.pdf" exists
        ' there, the loop tries "a(1).pdf", then "a(2).pdf", and so on until a name is free.
        ' FileName must contain a dot for the Substring call.
        If currentFilePath <> root & d.FileName Then
            If IO.File.Exists(root & d.FileName) Then
                Dim counter As Integer = 1
                Dim newName As String = Utility.MakeStringPathFriendly(d.FileName.Substring(0, d.FileName.LastIndexOf(".")))
                newName &= "(" & CStr(counter) & ")" & d.FileExtension
                Do While (IO.File.Exists(root & newName))
                    counter += 1
                    newName = Utility.MakeStringPathFriendly(d.FileName.Substring(0, d.FileName.LastIndexOf(".")))
                    newName &= "(" & CStr(counter) & ")" & d.FileExtension

                Loop
                d.FileName = newName
            End If
        End If

        ' GetContactRoot always ends the folder with "\", so dropping the last character gives the
        ' folder without its trailing separator.
        d.ScanPath = root.Substring(0, root.Length - 1)
        root &= d.FileName
        Dim returnFilePath As String = ""
        Try


            ' Moving is skipped when the file already sits at the destination. Any move error is
            ' rethrown to SaveToDocManagement, which shows it and returns False.
            If currentFilePath <> root Then
                My.Computer.FileSystem.MoveFile(currentFilePath, root)
            End If
            returnFilePath = root
        Catch ex As Exception
            Throw
        End Try

        Return returnFilePath
    End Function
    ''' <summary>
    ''' The folder is the main root, then the account number (or the company name if that is blank
    ''' or not enabled), then subfolders chosen by Mode, which defaults to 3. For example, Mode 3
    ''' with Year&gt;0, project "Roof", category "Bills" and catSup True gives
    ''' root\&lt;company&gt;\&lt;year&gt;\Roof\Bills\. Each of the three lookups runs its own
    ''' GetContactCompanyID query.
    ''' </summary>
    Friend Function GetContactRoot(d As Document) As String

        Dim UseAcctNumberInDocMgmt As Boolean = Utility.NZ(DLookup("UseAcctNumberInDocMgmt", "tblMyCompanyInfo2", "fldCompanyID = " & GetContactCompanyID(d.ContactID)), False)
        Dim Mode As Integer = Utility.NZ(DLookup("fldDocumentManageFoldersSelection", "tblMyCompanyInfo", "fldCompanyID = " & GetContactCompanyID(d.ContactID)), 3)
        Dim catSup As Boolean = Utility.NZ(DLookup("fldDocManageFileType", "tblMyCompanyInfo", "fldCompanyID = " & GetContactCompanyID(d.ContactID)), False)

        Dim DocMgmtRoot As String = Utility.GetMainDocManagementFolder(0)

        If DocMgmtRoot.Substring(DocMgmtRoot.Length - 1) <> "\" Then DocMgmtRoot = DocMgmtRoot & "\"
        If UseAcctNumberInDocMgmt = True Then
            Dim AcctNum As String = GetCompanyAccountNumber(d.ContactID).Trim
            If AcctNum = "" Then AcctNum = Utility.GetCompanyName(d.ContactID)
            DocMgmtRoot &= Utility.MakeStringPathFriendly(AcctNum) & "\"
        Else
            DocMgmtRoot &= Utility.MakeStringPathFriendly(Utility.GetCompanyName(d.ContactID)) & "\"
        End If

        ' A Mode other than 1, 2 or 3 adds no subfolders below the company folder.
        Select Case Mode
            Case 1
                If catSup = True AndAlso d.CategoryString <> "" Then
                    DocMgmtRoot &= Utility.MakeStringPathFriendly(d.CategoryString) & "\"
                End If
            Case 2
                If d.YearProjectString <> "" Then DocMgmtRoot &= Utility.MakeStringPathFriendly(d.YearProjectString) & "\"
                If catSup = True AndAlso d.CategoryString <> "" Then
                    DocMgmtRoot &= Utility.MakeStringPathFriendly(d.CategoryString) & "\"
                End If
            Case 3
                If d.Year > 0 Then DocMgmtRoot &= Utility.MakeStringPathFriendly(d.Year.ToString) & "\"
                If d.ProjectString <> "" Then DocMgmtRoot &= Utility.MakeStringPathFriendly(d.ProjectString) & "\"
                If catSup = True AndAlso d.CategoryString <> "" Then
                    DocMgmtRoot &= Utility.MakeStringPathFriendly(d.CategoryString) & "\"
                End If


        End Select

        Return DocMgmtRoot
    End Function

    Private Function GetEmployeeCompanyID(ByVal empID As Integer) As Integer
        ' Returns 0 when the employee has no row or a NULL company.
        Return Utility.NZ(DLookup("fldCompanyID", "tblEmployees", "fldEmployeeID = " & empID), 0)

    End Function
    Private Function GetEmployeeID() As Integer

        ' OpenSubKey returns Nothing when the key is absent, and the GetValue call then throws. A
        ' missing value yields 0.
        Dim RportReg = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Dormetro\SecAttr")
        Dim rVal = RportReg.GetValue("EmployeeID", 0)
        RportReg.Close()
        Return rVal

    End Function

    ''' <summary>
    ''' Builds "SELECT field FROM table [WHERE ...]" and returns the first column of the first row.
    ''' That is Nothing when no row matches and DBNull for a NULL value, so callers wrap it in
    ''' Utility.NZ to get a default. The where argument is inserted as raw SQL text. Each call opens
    ''' and closes its own connection.
    ''' </summary>
    Public Function DLookup(ByVal field As String, ByVal table As String, Optional ByVal where As String = "") As Object
        If where <> "" Then where = " WHERE " & where
        Dim closeConn As Boolean = False
        Dim sql As String = "SELECT {0} FROM {1}" & where
        Dim lookupConn As New SqlConnection(Utility.GetSQLConnectionString)
        closeConn = True
        Dim lookupCmd As New SqlCommand(String.Format(sql, field, table), lookupConn)
        If Not lookupConn.State = ConnectionState.Open Then lookupConn.Open()
        Dim result As Object = lookupCmd.ExecuteScalar
        lookupCmd.Dispose()
        If closeConn Then
            lookupConn.Close()
            lookupConn.Dispose()
        End If
        Return result
    End Function

    Public Function GetContactCompanyID(ByVal ContactID As Integer) As Integer
        Return Utility.NZ(DLookup("fldCompanyID", "tblContacts", "fldContactID = " & ContactID), 0)
    End Function
    ''' <summary>
    ''' The insert returns no ID, so the ID is read back by matching DocumentPath. The document then
    ''' receives that ID and a DOCUMENT_ADDED history row.
    ''' </summary>
    Private Sub SaveRecord(ByRef d As Document)
        Dim conn As New SqlConnection(Utility.GetSQLConnectionString)
        Dim insertFields As String = "fldDocumentDate, fldDocumentStaffID, fldDocumentCompanyID, fldDocumentPath, fldDocumentNote, fldDocumentProjectID, fldDocumentFileType, fldDocumentFileTypeID, fldDocumentFileName, fldDocumentFileExtension, fldDocumentScanPath, fldDocumentYear, fldDocumentModifiedDate"
        Dim insertString As String = String.Empty

        Dim vals() = GetValues(d, insertString)

        Dim sql As String = String.Format("INSERT INTO tblDocuments ({0}) VALUES ({1})", insertFields, insertString)

        Try
            conn.Open()

            cmd = New SqlCommand(sql, conn)
            cmd.Parameters.AddRange(vals)
            cmd.ExecuteNonQuery()
            Dim newID As Integer = 0
            ' The insert's parameters stay attached to the reused command alongside @path. ORDER
            ' BY DESC picks the highest ID, so an older row with the same path is not returned.
            cmd.CommandText = "SELECT TOP 1 fldDocumentID FROM tblDocuments WHERE fldDocumentPath = @path ORDER BY fldDocumentID DESC"
            cmd.Parameters.AddWithValue("@path", d.DocumentPath)
            newID = Utility.NZ(cmd.ExecuteScalar, 0)
            d.DocumentID = newID
            AddDocumentHistoryEntry(newID, DocumentHistoryType.DOCUMENT_ADDED)

        Finally
            ' A failed insert or ID lookup reaches SaveToDocManagement, which shows it and returns False.
            If conn.State <> ConnectionState.Closed Then
                conn.Close()
            End If

            cmd.Dispose()
            conn.Dispose()
        End Try

    End Sub
    Private Function GetValues(d As Document, ByRef insertString As String) As SqlParameter()

        Dim params As New List(Of SqlParameter)

        params.AddRange(New SqlParameter() {
            New SqlParameter("@p0", d.DocumentDate), New SqlParameter("@p1", d.EmployeeID), New SqlParameter("@p2", d.ContactID)
            })

        params.AddRange(New SqlParameter() {
           New SqlParameter("@p3", d.DocumentPath), New SqlParameter("@p4", d.Note), New SqlParameter("@p5", d.ProjectID)
        })

        params.AddRange(New SqlParameter() {
           New SqlParameter("@p6", d.FileType), New SqlParameter("@p7", d.FileTypeID), New SqlParameter("@p8", d.FileName)
        })

        params.AddRange(New SqlParameter() {
           New SqlParameter("@p9", d.FileExtension), New SqlParameter("@p10", d.ScanPath), New SqlParameter("@p11", d.Year)
        })

        params.Add(New SqlParameter("@p12", Date.Now))

        Dim newInsertString As String = "@p0, @p1, @p2, "
        newInsertString &= "@p3, @p4, @p5, "
        newInsertString &= "@p6, @p7, @p8, "
        newInsertString &= "@p9, @p10, @p11, "
        newInsertString &= "@p12"

        ' The placeholder list is returned through the ByRef argument so SaveRecord can put it in
        ' its VALUES clause.
        insertString = newInsertString

        Return params.ToArray

    End Function
    Public Sub AddDocumentHistoryEntry(ByVal DocumentID As Integer, ByVal EntryType As DocumentHistoryType)
        Dim conn As SqlConnection = New SqlClient.SqlConnection(Utility.GetSQLConnectionString)
        Dim sql As String = "INSERT INTO tblDocumentHistory (fldDocumentID, fldEmployeeID, fldDateTime, fldType) " &
                           "VALUES (" & DocumentID & ", " & GetEmployeeID() & ", @dt, " & CStr(CInt(EntryType)) & ")"
        Try
            conn.Open()
            cmd = New SqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@dt", Date.Now)

            cmd.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        If conn.State <> ConnectionState.Closed Then conn.Close()
        cmd.Dispose()
        conn.Dispose()
    End Sub
    Public Function GetCompanyAccountNumber(ByVal ContactID As Integer) As String
        ' A contact without an account number gives "", which GetContactRoot replaces with the
        ' company name.
        Return Utility.NZ(DLookup("fldAccountNumber", "tblContacts", "fldContactID = " & ContactID), "")
    End Function
#End Region
#Region "IDisposable Pattern and Public Sub Dispose"

    Private disposedValue As Boolean = False

    ''' <summary>
    ''' Runs once per instance because of disposedValue. It disposes every held Document and empties
    ''' the list whether disposing is True or False.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
            For Each d As Document In Me
                d.Dispose()
            Next
            Me.Clear()

        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class
