' Builds a SQL Server connection string from per-user registry values and uses it for a set of
' lookups that share one pattern. Each lookup opens its own connection, runs a one-column query
' keyed by an integer ID, and takes the value from the first row only. The result is preset to an
' empty string, so a missing row or any exception returns "" instead of throwing. The module also
' has string helpers for digits-only and path-safe text, recursive folder creation, and an
' append-only log in the roaming application-data folder.
Imports System.Data.SqlClient
Imports System.IO


Friend Module Utility

    ''' <summary>
    ''' Reads the server, instance, database, user and password values from a fixed subkey of the
    ''' current-user hive, and uses a default for each value that is absent. The key itself must
    ''' exist: OpenSubKey returns Nothing for a missing key, and the first GetValue call then
    ''' throws.
    ''' </summary>
    Function GetSQLConnectionString() As String

        'Read from Registry
        Using regPelriNorKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Dormetro\SecAttr")

        Dim strDBServer As String
        ' An empty Instance value means the default instance, so Data Source holds the server name
        ' alone. Otherwise it takes the form server\instance.
        If (regPelriNorKey.GetValue("Instance", "") = "") Then
            strDBServer = String.Format("Data Source={0};", regPelriNorKey.GetValue("SQLServer", "LocalHost"))
        Else
            strDBServer = String.Format("Data Source={0}\{1};", regPelriNorKey.GetValue("SQLServer", "LocalHost"), regPelriNorKey.GetValue("Instance", "DormetroSystems"))
        End If
        Dim strDatabase As String = String.Format("Initial Catalog={0};", regPelriNorKey.GetValue("Database", "PelriNorPro"))
        Dim strAuthentication As String = String.Format("User ID={0};Password={1};", regPelriNorKey.GetValue("SQLUser", "sa"), regPelriNorKey.GetValue("SQLPass", "YOUR_SQL_PASSWORD"))
        ' Example: with SQLServer "SRV1" and no Instance value, the result starts "Data
        ' Source=SRV1;Initial Catalog=" and continues with the database and credential pairs, each
        ' ending in ";".
        Return String.Format("{0}{1}{2}", strDBServer, strDatabase, strAuthentication)
        End Using

    End Function

    ''' <summary>
    ''' The parameters are untyped, so any value can be passed. For example, NZ(DBNull.Value, 0)
    ''' gives 0, and NZ(5, 0) gives 5 unchanged. The project-name form uses this to turn a null
    ''' project ID into 0.
    ''' </summary>
    Public Function NZ(ByVal Value, ByVal ValueIfNull)

        If Value Is System.DBNull.Value Then
            Return ValueIfNull
        ElseIf Value Is Nothing Then
            Return ValueIfNull
        Else
            Return Value
        End If

    End Function

    ''' <summary>
    ''' Returns "" when there is no matching contact, when the connection or query fails, or when
    ''' the column is null. The ID is an Integer, so it can only add digits and a sign to the SQL
    ''' text.
    ''' </summary>
    Public Function GetCompanyName(ByVal ContactID As Integer) As String

        Dim CompanySQL As String
        Dim SQLCnx As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim sdrCompany As SqlDataReader

        CompanySQL = "SELECT fldCompanyName FROM tblContacts WHERE fldContactID = " & ContactID
        SQLCnx = New SqlConnection(GetSQLConnectionString)
        SQLCmd = New SqlCommand(CompanySQL, SQLCnx)
        GetCompanyName = ""
        Try
            SQLCnx.Open()
            sdrCompany = SQLCmd.ExecuteReader
            If sdrCompany.HasRows Then
                sdrCompany.Read()
                ' Assigning a DBNull column to the String result throws InvalidCastException. The
                ' empty Catch swallows it, so the preset "" stays in place.
                GetCompanyName = sdrCompany("fldCompanyName")
            End If
        Catch ex As Exception

        End Try

        ' This cleanup sits after the Try, so it runs on both the success and the exception path.
        ' Close is called only if Open got as far as opening.
        If SQLCnx.State = ConnectionState.Open Then
            SQLCnx.Close()
        End If
        SQLCnx.Dispose()
        SQLCmd.Dispose()

    End Function

    ''' <summary>
    ''' Keeps only the characters in the range "0" to "9", in their original order. For example,
    ''' "(555) 123-4567" becomes "5551234567", and text with no digits gives "". The For Each needs
    ''' a non-Nothing string.
    ''' </summary>
    Public Function StripNumber(ByVal value As String) As String
        Dim numvalue As String
        numvalue = String.Empty
        For Each c In value
            Select Case c
                Case "0" To "9"
                    numvalue += c
            End Select
        Next
        Return numvalue
    End Function

    ''' <summary>
    ''' Same pattern as GetCompanyName, reading ProjectDesc for the project ID. It returns "" for no
    ''' row, a null value or any failure.
    ''' </summary>
    Function GetProjectDisplayAs(ByVal ProjectID As Integer) As String

        Dim ProjSQL As String
        Dim SQLCnx As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim sdrProject As SqlDataReader

        GetProjectDisplayAs = ""
        ProjSQL = "SELECT ProjectDesc FROM tblProjectDescriptions WHERE fldProjectID = " & ProjectID
        SQLCnx = New SqlConnection(GetSQLConnectionString)
        SQLCmd = New SqlCommand(ProjSQL, SQLCnx)
        Try
            SQLCnx.Open()
            sdrProject = SQLCmd.ExecuteReader
            If sdrProject.HasRows Then
                sdrProject.Read()
                GetProjectDisplayAs = sdrProject("ProjectDesc")
            End If
        Catch ex As Exception

        End Try

        If SQLCnx.State = ConnectionState.Open Then
            SQLCnx.Close()
        End If
        SQLCnx.Dispose()
        SQLCmd.Dispose()

    End Function

    ''' <summary>
    ''' Returns the description, and appends " - alias" when the alias is not blank. For example,
    ''' "Main St Office" with alias "Phase 2" gives "Main St Office - Phase 2".
    ''' </summary>
    Function GetProjectDisplayAsNoYear(ProjectID As Integer) As String
        Dim strSQL As String
        Dim SQLCnx As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim dtr As SqlDataReader
        Dim strTitle As String

        GetProjectDisplayAsNoYear = ""
        strSQL = "SELECT fldProjectDescription, fldProjectAlias FROM tblProjectDescriptions WHERE fldProjectID = " & ProjectID
        SQLCnx = New SqlConnection(GetSQLConnectionString)
        SQLCmd = New SqlCommand(strSQL, SQLCnx)
        Try
            SQLCnx.Open()
            dtr = SQLCmd.ExecuteReader
            If dtr.HasRows Then
                dtr.Read()
                GetProjectDisplayAsNoYear = dtr("fldProjectDescription")
                ' If the alias is DBNull, this assignment throws after the description is already
                ' stored. The swallowed exception then leaves the description alone as the result.
                strTitle = dtr("fldProjectAlias")
                If Not String.IsNullOrWhiteSpace(strTitle) Then
                    GetProjectDisplayAsNoYear &= String.Format(" - {0}", strTitle)
                End If
            End If
        Catch ex As Exception

        End Try

        If SQLCnx.State = ConnectionState.Open Then
            SQLCnx.Close()
        End If
        SQLCnx.Dispose()
        SQLCmd.Dispose()
    End Function

    ''' <summary>
    ''' Looks up the category text for a file type ID. As with the other lookups, it returns "" for
    ''' no row, a null value or any error.
    ''' </summary>
    Public Function GetCategoryDescription(ByVal FileTypeID As Integer) As String

        Dim sSQL As String
        Dim SQLCnx As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim sdr As SqlDataReader

        sSQL = "SELECT fldFileTypeDescription FROM valtblFileType WHERE fldFileTypeID = " & FileTypeID
        SQLCnx = New SqlConnection(GetSQLConnectionString)
        SQLCmd = New SqlCommand(sSQL, SQLCnx)
        GetCategoryDescription = ""
        Try
            SQLCnx.Open()
            sdr = SQLCmd.ExecuteReader
            If sdr.HasRows Then
                sdr.Read()
                GetCategoryDescription = sdr("fldFileTypeDescription")
            End If
        Catch ex As Exception
        End Try

        If SQLCnx.State = ConnectionState.Open Then
            SQLCnx.Close()
        End If
        SQLCnx.Dispose()
        SQLCmd.Dispose()

    End Function


    ''' <summary>
    ''' Returns the staff member's full name, or "" when there is no row, a null value or any error.
    ''' </summary>
    Public Function GetStaffFullName(ByVal EmployeeID As Integer) As String

        Dim sSQL As String
        Dim SQLCnx As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim sdr As SqlDataReader

        sSQL = "SELECT FullName FROM tblEmployees WHERE fldEmployeeID = " & EmployeeID
        SQLCnx = New SqlConnection(GetSQLConnectionString)
        SQLCmd = New SqlCommand(sSQL, SQLCnx)
        GetStaffFullName = ""
        Try
            SQLCnx.Open()
            sdr = SQLCmd.ExecuteReader
            If sdr.HasRows Then
                sdr.Read()
                GetStaffFullName = sdr("FullName")
            End If
        Catch ex As Exception
        End Try

        If SQLCnx.State = ConnectionState.Open Then
            SQLCnx.Close()
        End If
        SQLCnx.Dispose()
        SQLCmd.Dispose()

    End Function

    ''' <summary>
    ''' Returns the staff member's initials, or "" when there is no row, a null value or any error.
    ''' </summary>
    Public Function GetStaffInitials(ByVal EmployeeID As Integer) As String

        Dim sSQL As String
        Dim SQLCnx As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim sdr As SqlDataReader

        sSQL = "SELECT fldInitials FROM tblEmployees WHERE fldEmployeeID = " & EmployeeID
        SQLCnx = New SqlConnection(GetSQLConnectionString)
        SQLCmd = New SqlCommand(sSQL, SQLCnx)
        GetStaffInitials = ""
        Try
            SQLCnx.Open()
            sdr = SQLCmd.ExecuteReader
            If sdr.HasRows Then
                sdr.Read()
                GetStaffInitials = sdr("fldInitials")
            End If
        Catch ex As Exception
        End Try

        If SQLCnx.State = ConnectionState.Open Then
            SQLCnx.Close()
        End If
        SQLCnx.Dispose()
        SQLCmd.Dispose()

    End Function

    ''' <summary>
    ''' The recursion climbs to the first ancestor that exists, then creates the missing folders on
    ''' the way back down, parent before child. A path whose drive root does not exist reaches a
    ''' root with no parent, and the Parent access there throws.
    ''' </summary>
    Sub CreateDirectory(ByVal Path As String)
        Dim info As New DirectoryInfo(Path)
        If Not (info.Parent.Exists) Then
            CreateDirectory(info.Parent.FullName)
        End If

        If Not (info.Exists) Then
            Try
                info.Create()
            Catch ex As Exception
                ' Any creation exception gets this same message and is then swallowed. The caller
                ' gets no error back and must check for the folder itself.
                MsgBox(String.Format("Access to the path {0} is denied. Please re-map your document management folder to an accessible path.", info.FullName), MsgBoxStyle.Critical)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' CompanyID is untyped and defaults to 0. Passing Nothing sends DBNull as the parameter, and
    ''' the equality comparison then matches no row, so the result is "".
    ''' </summary>
    Function GetMainDocManagementFolder(Optional ByVal CompanyID = 0) As String

        Dim strSQL As String
        Dim SQLCnx As SqlConnection
        Dim SQLCommand As SqlCommand
        Dim sdr As SqlDataReader

        strSQL = "SELECT fldDocumentManageFoldersPath FROM tblMyCompanyInfo WHERE fldCompanyID = @CompanyID"
        SQLCnx = New SqlConnection(GetSQLConnectionString)
        SQLCommand = New SqlCommand(strSQL, SQLCnx)
        SQLCommand.Parameters.AddWithValue("@CompanyID", If(CompanyID, DBNull.Value))
        GetMainDocManagementFolder = ""
        Try
            SQLCnx.Open()
            sdr = SQLCommand.ExecuteReader
            If sdr.HasRows Then
                sdr.Read()
                GetMainDocManagementFolder = sdr("fldDocumentManageFoldersPath")
            End If
        Catch ex As Exception
        End Try

        If SQLCnx.State = ConnectionState.Open Then
            SQLCnx.Close()
        End If
        SQLCnx.Dispose()
        SQLCommand.Dispose()

    End Function

    ''' <summary>
    ''' Removes the listed characters, strips leading and trailing dots, and then trims spaces. For
    ''' example, "Acme: Q1/Report..." becomes "Acme Q1Report". Nothing or "" gives "", because Len
    ''' returns 0 and the loops do not run.
    ''' </summary>
    Public Function MakeStringPathFriendly(ByVal strString As String) As String

        Dim strValidChars As String
        Dim strFilteredString As String
        Dim strNextChar As String
        Dim intCount As Integer
        Dim strOutputString As String = ""

        strFilteredString = strString
        For intCount = 1 To Len(strFilteredString)
            strNextChar = Mid(strFilteredString, intCount, 1)
            Select Case strNextChar
                ' Each test is against one character, so line breaks are removed through vbCr and
                ' vbLf. The two-character vbCrLf never equals a single character.
                Case "\", "/", ":", "*", "?", """", "'", "<", ">", "|", vbCrLf, vbCr, vbLf
                Case Else
                    strOutputString = strOutputString & strNextChar
            End Select
        Next

        ' Trailing dots are removed first, then leading dots. Each loop stops at an empty string,
        ' because Left and Right of "" return "" and not ".".
        Do While Right(strOutputString, 1) = "."
            strOutputString = Left(strOutputString, Len(strOutputString) - 1)
        Loop

        Do While Left(strOutputString, 1) = "."
            strOutputString = Right(strOutputString, Len(strOutputString) - 1)
        Loop

        ' Trim runs only after the dot stripping. So " .name" comes out as ".name", with its
        ' leading dot kept.
        Return Trim(strOutputString)

    End Function

    ''' <summary>
    ''' Appends one line to PrintToOTPLog.log in the folder from GetAppDataDir. If opening or
    ''' writing fails, the line is silently dropped.
    ''' </summary>
    Public Sub WriteToFile(ByVal str As String)
        Dim writer As StreamWriter
        Dim assemblyName As String = Application.LocalUserAppDataPath

        Dim appDataName As String = GetAppDataDir.FullName
        Try
            ' AppendText creates the log file if it is missing. Windows accepts the "/" separator
            ' in this path.
            writer = System.IO.File.AppendText(appDataName + "/PrintToOTPLog.log")
            writer.WriteLine(str)
            writer.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the "PelriNor Professional" folder under roaming AppData and creates it on first
    ''' use.
    ''' </summary>
    Private Function GetAppDataDir() As DirectoryInfo
        ' Both branches return the same subfolder path. The Else branch builds it from the parent
        ' path instead of reusing the enumerated entry.
        Dim appDir = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
        ' Create if it doesn't exist:
        If appDir.GetDirectories().Where(
            Function(dir) dir.Name = "PelriNor Professional").Count = 0 Then
            appDir = appDir.CreateSubdirectory("PelriNor Professional")
        Else
            appDir = New DirectoryInfo(
           appDir.FullName + "\" + "PelriNor Professional"
            )
        End If

        Return appDir
    End Function

    ''' <summary>
    ''' This set is wider than the one MakeStringPathFriendly removes: it also contains # + ! % @ $.
    ''' Each Get builds a new array.
    ''' </summary>
    Public ReadOnly Property InvalidOTFileChars As Char()
        Get
            Return "\/:*?""'<>|#+!%@$".ToArray
        End Get
    End Property

End Module
