Imports LinqLayer
Imports profile

''' <summary>
''' One ProFile client file, read and written through ProFile, and the export of PelriNor contacts into client files.
''' A client file's extension is its year and return type: "Smith, Ann.15T" is a 2015 T1 return ("2" T2, "R" T3,
''' "X" FX). The contact a file is linked to is kept in the file's user data ContactId.
''' </summary>
Public Class ProFileFieldCode
    ''' <summary>The last error and the client it happened on, for the caller's message.</summary>
    Public Shared errorMessage As String = ""
    Public Shared errorCompanyName As String = ""
    ''' <summary>When set, password-protected files are passed over without being listed in filesSkipped.</summary>
    Public Shared skipPasswords As Boolean = False
    ''' <summary>The password-protected files met since the caller last reset the list.</summary>
    Public Shared filesSkipped As New List(Of String)
    ''' <summary>The client files exported since the caller last reset the list.</summary>
    Public Shared addedList As New List(Of String)

    Private Shared ReadOnly services As New ProfileServices()
    Private ReadOnly fileName As String
    Private client As IProfileClient

    ''' <summary>A file that is a ProFile client file and could be opened.</summary>
    Public ReadOnly validFile As Boolean
    ''' <summary>A file that is not read: not a client file, or password protected.</summary>
    Public ReadOnly skipFile As Boolean

    ''' <summary>
    ''' Opens the client file, or, with create, starts a new one of the return type its extension gives (a corporation's or
    ''' trust's tax year ending on 31 December of year).
    ''' </summary>
    Public Sub New(fileName As String, create As Boolean, year As Integer)
        Me.fileName = fileName
        If Not IsClientFileName(fileName) Then
            skipFile = True
            Return
        End If
        If create Then
            client = services.NewClient(fileName, TaxType(fileName))
            If year > 0 AndAlso TaxType(fileName) <> "T1" AndAlso TaxType(fileName) <> "FX" Then client.set_Field(TaxType(fileName) & "Info[2]", New Date(year, 12, 31))
            validFile = True
            Return
        End If
        validFile = loadFile(True, False)
        skipFile = Not validFile
    End Sub

    ''' <summary>The client open in ProFile.</summary>
    Friend Sub New(client As IProfileClient)
        Me.client = client
        fileName = client.ProFileFile.FileName
        validFile = True
    End Sub

    ''' <summary>Whether the name ends in a two-digit year and a return type, as "x.15T".</summary>
    Private Shared Function IsClientFileName(fileName As String) As Boolean
        Dim ext = Path.GetExtension(fileName).TrimStart("."c).ToUpperInvariant()
        Return ext.Length = 3 AndAlso Char.IsDigit(ext(0)) AndAlso Char.IsDigit(ext(1)) AndAlso "T2RX".Contains(ext(2))
    End Function

    Private Shared Function TaxType(fileName As String) As String
        Select Case Path.GetExtension(fileName).ToUpperInvariant().Last()
            Case "2"c : Return "T2"
            Case "R"c : Return "T3"
            Case "X"c : Return "FX"
            Case Else : Return "T1"
        End Select
    End Function

    ''' <summary>
    ''' Opens the file through ProFile; False, with errorMessage set, when it can't be read (a password-protected file is
    ''' also added to filesSkipped unless skipPasswords is set). showErrors shows the error too. asReadOnly is kept for
    ''' closeProFileFile.
    ''' </summary>
    Public Function loadFile(asReadOnly As Boolean, showErrors As Boolean) As Boolean
        Try
            client = services.OpenClient(fileName)
            Return True
        Catch ex As UnauthorizedAccessException
            If Not skipPasswords AndAlso Not filesSkipped.Contains(fileName) Then filesSkipped.Add(fileName)
            SetError(ex)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is OutOfMemoryException
            SetError(ex)
        End Try
        If showErrors Then Windows.Forms.MessageBox.Show(errorMessage, "ProFile")
        Return False
    End Function

    Private Sub SetError(ex As Exception)
        errorCompanyName = Path.GetFileName(fileName) & ": "
        errorMessage = ex.Message
    End Sub

    ''' <summary>Saves the client unless asReadOnly, and lets it go.</summary>
    Public Sub closeProFileFile(asReadOnly As Boolean)
        If client IsNot Nothing AndAlso Not asReadOnly Then client.Save()
        client = Nothing
    End Sub

    ''' <summary>
    ''' Writes the link to the contact (contactID above 0), the contact's names (when contact is given), its entity
    ''' type and the exporting employee (above 0) into the file, and saves it.
    ''' </summary>
    Public Sub saveFile(contactID As Integer, contact As Contact, entityTypeID As Integer, employeeID As Integer)
        If contactID > 0 Then Me.ContactId = contactID
        If contact IsNot Nothing Then
            Dim row = contact.ContactTable
            Select Case FileType
                Case "T2", "T3"
                    client.set_Field(FileType & "Info.S[1]", If(row.fldCompanyName, ""))
                Case Else
                    client.set_Field("T1Info.S[3]", If(row.fldFirstName, ""))
                    client.set_Field("T1Info.S[4]", If(row.fldLastName, ""))
            End Select
        End If
        If entityTypeID > 0 Then client.set_UserData("EntityTypeId", entityTypeID)
        If employeeID > 0 Then client.set_UserData("EmployeeId", employeeID)
        client.Save()
    End Sub

    ''' <summary>The return type of the file: T1, T2, T3 or FX.</summary>
    Public ReadOnly Property FileType As String
        Get
            Dim description = client.ProFileFile.ProfileModule.FileDescription
            For Each t In {"T2", "T3", "FX"}
                If description.Contains(t) Then Return t
            Next
            Return "T1"
        End Get
    End Property

    Public ReadOnly Property isValidFile As Boolean
        Get
            Return validFile
        End Get
    End Property

    ''' <summary>The folder of the file.</summary>
    Public ReadOnly Property Dir As String
        Get
            Return Path.GetDirectoryName(Path.GetFullPath(fileName))
        End Get
    End Property

    ''' <summary>The tax year, from the file's extension (".15T" is 2015).</summary>
    Public ReadOnly Property Year As Integer
        Get
            Return 2000 + CInt(Path.GetExtension(fileName).Substring(1, 2))
        End Get
    End Property

    ''' <summary>The client file as ProFile names it; the contact it is linked to keeps it as its ProFileID.</summary>
    Public ReadOnly Property ProFileId As String
        Get
            Return client.ProFileFile.FileName
        End Get
    End Property

    Public ReadOnly Property FirstName As String
        Get
            Return CStr(client.get_Field("T1Info.S[3]"))
        End Get
    End Property

    Public ReadOnly Property LastName As String
        Get
            Return CStr(client.get_Field("T1Info.S[4]"))
        End Get
    End Property

    ''' <summary>The corporation's or trust's name, else "Last, First".</summary>
    Public ReadOnly Property CompanyName As String
        Get
            If FileType = "T2" OrElse FileType = "T3" Then Return CStr(client.get_Field(FileType & "Info.S[1]"))
            Return String.Join(", ", {LastName, FirstName}.Where(Function(x) x <> ""))
        End Get
    End Property

    ''' <summary>The contact the file is linked to; 0 when none.</summary>
    Public Property ContactId As Integer
        Get
            Dim value As Integer
            Return If(Integer.TryParse(CStr(client.get_UserData("ContactId")), value), value, 0)
        End Get
        Set(value As Integer)
            client.set_UserData("ContactId", value)
        End Set
    End Property

    ''' <summary>
    ''' Exports the contact into a ProFile client file of the return type (T1, T2, T3, FX) and year: a new file in the
    ''' folder dir, or, with update, the client file dir it is linked to. The contact is then linked to the file.
    ''' False, with errorMessage set, when the contact can't be written (a new file's name is taken, the linked file
    ''' can't be read).
    ''' </summary>
    Public Shared Function updateClient(dir As String, year As Integer, update As Boolean, contactID As Integer, entityTypeID As Integer,
                                        employeeID As Integer, companyID As Integer, type As String) As Boolean
        Using contacts As New ContactManager(contactID, ContactManager.ID_Type.ContactID, companyID)
            If contacts.Count = 0 Then Return False
            Dim contact = contacts(0)
            Dim name = New ContactNameManager(contactID).First().Name
            errorCompanyName = name & ": "
            Dim fileName = dir
            If Not update Then
                Dim safeName = String.Concat(name.Where(Function(c) Not "\/:*?""<>|.".Contains(c)))
                fileName = Path.Combine(dir, safeName & "." & (year Mod 100).ToString("00") & ExtensionType(type))
                If File.Exists(fileName) Then
                    errorMessage = "The client file " & fileName & " already exists."
                    Return False
                End If
            End If
            Dim pf As New ProFileFieldCode(fileName, Not update, year)
            If Not pf.validFile Then Return False
            pf.saveFile(contactID, contact, entityTypeID, employeeID)
            contact.ProFileID = pf.ProFileId
            contacts.Save(contact)
            pf.closeProFileFile(True)
            addedList.Add(fileName)
            Return True
        End Using
    End Function

    Private Shared Function ExtensionType(type As String) As String
        Select Case type
            Case "T2" : Return "2"
            Case "T3" : Return "R"
            Case "FX" : Return "X"
            Case Else : Return "T"
        End Select
    End Function
End Class
