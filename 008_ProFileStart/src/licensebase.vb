Imports System.Net.Mail
Imports System.IO
Imports ProFileStart.ExtensionMethods
Imports System.Security.AccessControl
Imports Microsoft.Win32
Imports ProFileStart.AdvRegSvc

''' <summary>
''' Works out the product's license state for the company in tblMyCompanyInfo by combining an
''' encrypted cache file, a SOAP registration service and three stored copies of the trial install
''' date. The constructor drives everything: it loads the cache file first, then asks the web
''' service, whose answer overwrites the file values. It then settles the install date across the
''' database, registry and file, and rewrites the cache with a fresh check time only when the web
''' call succeeded. The read-only properties then derive trial, expiry and registration status from
''' these fields, and a cache file checked within the last seven days is enough for isReg.
''' </summary>
<System.Reflection.Obfuscation(ApplyToMembers:=True, Exclude:=False, Feature:="renaming", StripAfterObfuscation:=True)> _
<System.Reflection.Obfuscation(ApplyToMembers:=True, Exclude:=False, Feature:="stringencryption", StripAfterObfuscation:=True)> _
<System.Reflection.Obfuscation(ApplyToMembers:=True, Exclude:=False, Feature:="controlflow", StripAfterObfuscation:=True)> _
Class LicenseBase
    Implements IDisposable
    Implements ILicenseProvider

    Dim pData As regNfo

    ''' <summary>
    ''' Holds the value CalculateMD5 returns for the company name; CheckWebRegistration sends the
    ''' raw company name bytes, not this value.
    ''' </summary>
    Private _acctID As String = ""
    ''' <summary>
    ''' Install date read from the cache file, or the earliest date found by SetInstallDate; it is
    ''' one of the three sources GetTrialInstallDate compares.
    ''' </summary>
    Private _TrialInstallDate As Date?
    ''' <summary>
    ''' Registration and renewal dates are held as OLE Automation day numbers, which is why renDate
    ''' is turned back into a date with Date.FromOADate.
    ''' </summary>
    Private _regDate As Long
    ''' <summary>
    ''' Total licensed users: base plus extra plus tax users from the web service, or field 3 of the
    ''' cache file.
    ''' </summary>
    Private _uCount As Integer
    ''' <summary>
    ''' The prim property is derived from this count being above zero, not from the _prim field.
    ''' </summary>
    Private _baseUser As Integer
    Private _extraUser As Integer
    Private _taxUser As Integer
    Private _renDate As Long
    Private _portalGB As Integer

    Private _prim As Boolean = False
    Private _add1 As Boolean = False
    Private _add2 As Boolean = False
    Private _add3 As Boolean = False
    Private _add4 As Boolean = False
    Private _add5 As Boolean = False
    Private _add6 As Boolean = False
    Private _add7 As Boolean = False
    Private _add8 As Boolean = False
    Private _add9 As Boolean = False
    Private _add10 As Boolean = False
    Private _add11 As Boolean = False
    Private _add12 As Boolean = False
    Private _add13 As Boolean = False
    Private _add14 As Boolean = False
    Private _add15 As Boolean = False
    Private _webReg As Boolean = False
    Private _fileReg As Boolean = False
    ''' <summary>
    ''' Stays True unless a successful web lookup supplies the real value.
    ''' </summary>
    Private _IsPortalLite As Boolean = True

    ''' <summary>
    ''' OLE Automation day of the last successful web check; it stays 0 until the file or the web
    ''' sets it, and 0 makes RequiresWebVerification true.
    ''' </summary>
    Private LastChecked As Long
    Private cSucceed As Boolean = False
    Private cReq As Boolean = True
    Private VerifiedLocal As Boolean = False
    Private VerifiedWebServer As Boolean = False

    Public Sub New()
        ' The company row with fldCompanyID = 0 identifies the account for the whole class.
        _acctID = CalculateMD5(DLookup("fldCompanyName", "tblMyCompanyInfo", "fldCompanyID = 0").ToString)

        ' The file is read before the web check so that a successful web answer overwrites the
        ' cached values, while a failed one leaves the file values in place.
        VerifiedLocal = GetFromRegFile()
        Try
            ' Any exception from the service call, such as a timeout or an unreachable host,
            ' counts as not verified, so construction still succeeds offline.
            VerifiedWebServer = CheckWebRegistration()
        Catch ex As Exception
            VerifiedWebServer = False
        End Try

        ' Runs after GetFromRegFile because the file may set _TrialInstallDate, one of the three
        ' dates SetInstallDate compares.
        SetInstallDate()

        If VerifiedWebServer Then
            ' ToOADate returns a Double and LastChecked is a Long, so the time of day is rounded
            ' into a whole day number before it is saved in the cache.
            LastChecked = Date.Now.ToOADate
            WriteToRegFile()
        End If
    End Sub

    Public ReadOnly Property acctID As String Implements ILicenseProvider.acctID
        Get
            Return _acctID
        End Get
    End Property
    Public ReadOnly Property add1 As Boolean Implements ILicenseProvider.add1
        Get
            Return _add1
        End Get
    End Property
    Public ReadOnly Property add2 As Boolean Implements ILicenseProvider.add2
        Get
            Return _add2
        End Get
    End Property
    Public ReadOnly Property add3 As Boolean Implements ILicenseProvider.add3
        Get
            Return _add3
        End Get
    End Property
    Public ReadOnly Property add4 As Boolean Implements ILicenseProvider.add4
        Get
            Return _add4
        End Get
    End Property
    Public ReadOnly Property add5 As Boolean Implements ILicenseProvider.add5
        Get
            Return _add5
        End Get
    End Property
    Public ReadOnly Property add6 As Boolean Implements ILicenseProvider.add6
        Get
            Return _add6
        End Get
    End Property
    Public ReadOnly Property add7 As Boolean Implements ILicenseProvider.add7
        Get
            Return _add7
        End Get
    End Property
    Public ReadOnly Property add8 As Boolean Implements ILicenseProvider.add8
        Get
            Return _add8
        End Get
    End Property
    Public ReadOnly Property add9 As Boolean Implements ILicenseProvider.add9
        Get
            Return _add9
        End Get
    End Property
    Public ReadOnly Property add10 As Boolean Implements ILicenseProvider.add10
        Get
            Return _add10
        End Get
    End Property
    Public ReadOnly Property add11 As Boolean Implements ILicenseProvider.add11
        Get
            Return _add11
        End Get
    End Property
    Public ReadOnly Property add12 As Boolean Implements ILicenseProvider.add12
        Get
            Return _add12
        End Get
    End Property
    Public ReadOnly Property add13 As Boolean Implements ILicenseProvider.add13
        Get
            Return _add13
        End Get
    End Property
    Public ReadOnly Property add14 As Boolean Implements ILicenseProvider.add14
        Get
            Return _add14
        End Get
    End Property
    Public ReadOnly Property add15 As Boolean Implements ILicenseProvider.add15
        Get
            Return _add15
        End Get
    End Property

    ''' <summary>
    ''' Trial days remaining, -1 when expired, otherwise days until renewal.
    ''' </summary>
    Public ReadOnly Property DaysLeft As Long Implements ILicenseProvider.DaysLeft
        Get
            ' Example: a start day 10 days before today gives 30 - 10 = 20; a licensed install
            ' (prim) skips the trial branch even inside the 30 days.
            If IsInTrialPeriod And Not prim Then
                Return 30 - (Date.Now.Date.ToOADate - TrialPeriodStart)
            ElseIf IsExpired Then
                Return -1
            Else
                ' Example: a renewal day 45 days after today gives 45; the fractional TotalDays is
                ' converted to Long.
                Return Date.FromOADate(renDate).Subtract(Date.Now.Date).TotalDays
            End If

        End Get
    End Property
    Public ReadOnly Property IsExpired As Boolean Implements ILicenseProvider.IsExpired
        Get
            ' Compares against today's midnight, so a license is still valid on its renewal day
            ' itself.
            Return Date.FromOADate(Me.renDate) < Date.Now.Date
        End Get
    End Property
    Public ReadOnly Property IsInTrialPeriod As Boolean Implements ILicenseProvider.IsInTrialPeriod
        Get
            Dim it As Boolean = False
            ' Uses the earliest known install date; once 30 days have passed since that moment,
            ' the trial is over.
            If GetTrialInstallDate.AddDays(30) > Date.Now Then
                it = True
            Else
                it = False
            End If
            Return it
        End Get
    End Property
    Public ReadOnly Property isReg As Boolean Implements ILicenseProvider.isReg
        Get
            ' With no check in the last seven days and no successful web call in this session, the
            ' license is refused even when prim is true.
            If RequiresWebVerification And VerifiedWebServer = False Then
                Return False
            End If

            Return prim
        End Get
    End Property
    Public ReadOnly Property IsRegistered As Boolean Implements ILicenseProvider.IsRegistered
        Get
            ' True when either a fresh cache file with a primary license or a successful web
            ' lookup vouched for the license.
            Return _fileReg Or _webReg
        End Get
    End Property
    Public ReadOnly Property prim As Boolean Implements ILicenseProvider.prim
        Get
            Return _baseUser > 0
        End Get
    End Property
    Public ReadOnly Property regDate As Long Implements ILicenseProvider.regDate
        Get
            Return Me._regDate
        End Get
    End Property
    Public ReadOnly Property renDate As Long Implements ILicenseProvider.renDate
        Get
            Return Me._renDate
        End Get
    End Property
    Public ReadOnly Property RequiresWebVerification As Boolean Implements ILicenseProvider.RequiresWebVerification
        Get
            ' Example: if today is day 100, a LastChecked below day 93 forces a new web check; a
            ' LastChecked of 0 always does.
            If LastChecked < Date.Now.AddDays(-7).Date.ToOADate Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public ReadOnly Property TrialPeriodStart As Long Implements ILicenseProvider.TrialPeriodStart
        Get
            Return GetTrialInstallDate.ToOADate
        End Get
    End Property
    Public ReadOnly Property uCount As Integer Implements ILicenseProvider.uCount
        Get
            Return Me._uCount
        End Get
    End Property
    Public ReadOnly Property IsPortalLite As Boolean
        Get
            Return Me._IsPortalLite
        End Get
    End Property
    Public ReadOnly Property PortalGB As Integer
        Get
            Return Me._portalGB
        End Get
    End Property

    Private Function GetTrialInstallDate() As Date
        ' Each source goes through nz with Date.Now as the fallback, so a missing source can never
        ' be earlier than a real one.
        Dim m_SQL As Date = CDate(nz(DoGetTrialInstallDateFromDatabase, Date.Now))
        Dim m_OTR As Date = CDate(nz(DoGetTrialInstallDateFromOTR, Date.Now))
        Dim m_Reg As Date = CDate(nz(DoGetTrialInstallDateFromRegistry, Date.Now))

        ' Returns the smallest of the three dates. Example: with database day 10, file day 5 and
        ' registry day 12, the database date is greater than the file date, and the file date is
        ' not greater than the registry date, so day 5 is returned.
        If m_SQL > m_OTR Then
            If m_OTR > m_Reg Then Return m_Reg Else Return m_OTR
        Else
            If m_SQL > m_Reg Then Return m_Reg Else Return m_SQL
        End If
    End Function
    Private Function DoGetTrialInstallDateFromOTR() As Date?
        Return _TrialInstallDate
    End Function
    Private Function DoGetTrialInstallDateFromDatabase() As Date?
        Dim m_Return As Date
        Dim m_Val As Date
        Try
            ' A database value whose year is 1970 is treated as unset and replaced by now.
            m_Val = nz(Utility.DLookup("fldInstallDate", "tblMyCompanyInfo", "fldCompanyID = 0"), Date.Now)
            If m_Val.Year = 1970 Then m_Val = Date.Now
        Catch ex As Exception
        End Try
        m_Return = m_Val
        Return m_Return
    End Function
    Private Function DoGetTrialInstallDateFromRegistry() As Date?
        Try
            ' The registry value named "tid" holds the encrypted short-date text written by
            ' SetInstallDate.
            Dim m_Val = GetRegistryEntry("tid")

            If m_Val Is Nothing Then Return Nothing

            If m_Val = "" Then Return Nothing

            ' Chr(7) characters and surrounding spaces are removed after decryption before
            ' parsing; a value that cannot be decrypted or parsed yields Nothing, as if absent.
            Return Date.Parse(Trim(Decrypt(m_Val).Replace(Chr(7), "")))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Private Sub SetInstallDate()
        ' Caches the earliest date so that later reads of the file source return it.
        _TrialInstallDate = GetTrialInstallDate()

        ' Only a database install date in 1970, treated as unset, is overwritten, so an existing
        ' date is kept.
        If CDate(Utility.nz(Utility.DLookup("fldInstallDate", "tblMyCompanyInfo", "fldCompanyID = 0"), NullDate)).Year = 1970 Then
            ' The date is written as culture-dependent short-date text, so reading it back relies
            ' on the same culture settings.
            LinqLayer.ScalarConnection.RunSQL(String.Format("UPDATE tblMyCompanyInfo SET fldInstallDate = '{0}'", _TrialInstallDate.Value.ToShortDateString))
        End If

        If DoGetTrialInstallDateFromRegistry.HasValue = False Then
            ' Writes the registry copy only when none can be read back, so an earlier stored date
            ' is never replaced.
            SetRegistryEntry("tid", Encrypt(_TrialInstallDate.Value.ToShortDateString))
        End If
    End Sub

    Private Sub WriteToRegFile()
        Dim regFileLoc = GetAppDataDir()

        Try
            Dim f As New FileInfo(Combine(regFileLoc.FullName, "reg.otr"))
            ' Deleting first means a shorter new record cannot leave bytes of the old file at its
            ' end.
            If f.Exists Then f.Delete()
            Dim fs = f.OpenWrite
            ' The record from GetRegNfoString is encrypted and written as ASCII bytes;
            ' GetFromRegFile reads it back with OpenText and Decrypt.
            Dim d = System.Text.Encoding.ASCII.GetBytes(GetRegNfoString.Encrypt)
            fs.Write(d, 0, d.Length)
            fs.Flush()
            fs.Close()
            fs.Dispose()
        Catch
            ''Do Nothing...
        End Try


    End Sub

    ''' <summary>
    ''' Returns the vendor subfolder of the roaming application-data folder, creating it the first
    ''' time.
    ''' </summary>
    Private Shared Function GetAppDataDir() As DirectoryInfo
        Dim dInfo As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
        Dim dirs = From dir In dInfo.GetDirectories Where dir.Name = "Example Vendor"
        Dim d As DirectoryInfo

        If dirs.Count = 0 Then
            d = dInfo.CreateSubdirectory("Example Vendor")
        Else
            d = New DirectoryInfo(dInfo.FullName & "\Example Vendor")

        End If

        Return d
    End Function

    Private Function GetRegNfoString() As String
        ' Each of the 23 values (arguments 1 to 23) is followed by argument 0, the line break, so
        ' the text ends with a separator.
        Dim tv As String = "{1}{0}{2}{0}{3}{0}{4}{0}{5}{0}{6}{0}{7}{0}{8}{0}{9}{0}{10}{0}{11}{0}{12}{0}{13}{0}{14}{0}{15}{0}{16}{0}{17}{0}{18}{0}{19}{0}{20}{0}{21}{0}{22}{0}{23}{0}"
        ' Makes sure a trial date exists, because .Value below would throw on an empty Date?.
        If _TrialInstallDate.HasValue = False Then _TrialInstallDate = GetTrialInstallDate()
        ' CInt of a Boolean gives -1 for True and 0 for False, and GetFromRegFile turns these
        ' strings back into Booleans.
        Dim v As String() = {vbCrLf, CInt(Me.isReg), acctID _
                 , regDate _
                 , uCount _
                 , renDate _
                 , LastChecked _
                 , CInt(Me.prim) _
                 , CInt(Me.add1) _
                 , CInt(Me.add2) _
                 , CInt(Me.add3) _
                 , CInt(Me.add4) _
                 , CInt(Me.add5) _
                 , CInt(Me.add6) _
                 , CInt(Me.add7) _
                 , CInt(Me.add8) _
                 , CInt(Me.add9) _
                 , CInt(Me.add10) _
                 , CInt(Me.add11) _
                 , CInt(Me.add12) _
                 , CInt(Me.add13) _
                 , CInt(Me.add14) _
                 , CInt(Me.add15) _
                , _TrialInstallDate.Value.ToShortDateString _
                }
        tv = String.Format(tv, v)
        Return tv
    End Function
    Private Function GetFromRegFile() As Boolean
        GetFromRegFile = False

        Dim x As StreamReader
        Dim c = vbCrLf
        Try
            Dim regFileLoc = GetAppDataDir()

            Dim xx As New FileInfo(Combine(regFileLoc.FullName, "reg.otr"))

            ' Falls back to a reg.otr in the current working directory when the application-data
            ' copy is missing.
            If xx.Exists = False Then xx = New FileInfo("reg.otr")
            If xx.Exists = False Then Return False

            x = xx.OpenText
            Dim td = Decrypt(x.ReadToEnd)
            x.Close()
            x.Dispose()
            ' The 23 values plus the trailing separator split into 24 pieces, so any other count
            ' means a damaged or foreign file.
            Dim dd = td.Split(c)

            If dd.Count = 24 Then
                '   REGISTERED         0
                '   ACCT ID            1
                '   REGISTRATION DATE  2
                '   USER COUNT         3
                '   RENEWAL DATE       4
                '   LAST CHECKED       5
                '   HAS PRIMARY        6
                '   ADD 1              7
                '   ADD 2              8
                '   ADD 3              9
                '   ADD 4              10
                '   ADD 5              11
                '   ADD 6              12
                '   ADD 7              13
                '   ADD 8              14
                '   ADD 9              15
                '   ADD 10             16
                '   ADD 11             17
                '   ADD 12             18
                '   ADD 13             19
                '   ADD 14             20
                '   ADD 15             21
                '   TRIAL INSTALL      22
                _regDate = dd(2)
                _uCount = dd(3)
                ' Base users are loaded from the total user count, so after a file load prim is
                ' true whenever the stored total is above zero.
                _baseUser = dd(3)
                _renDate = CType(dd(4), Long)
                LastChecked = dd(5)
                _prim = dd(6)
                _add1 = dd(7)
                _add2 = dd(8)
                _add3 = dd(9)
                _add4 = dd(10)
                _add5 = dd(11)
                _add6 = dd(12)
                _add7 = dd(13)
                _add8 = dd(14)
                _add9 = dd(15)
                _add10 = dd(16)
                _add11 = dd(17)
                _add12 = dd(18)
                _add13 = dd(19)
                _add14 = dd(20)
                _add15 = dd(21)
                ' Uses the culture-dependent short-date text that GetRegNfoString wrote.
                _TrialInstallDate = Date.Parse(dd(22))
                GetFromRegFile = True
                ' A record older than seven days still fills in the fields but reports failure, so
                ' isReg then depends on the web check.
                If LastChecked < Date.Now.AddDays(-7).Date.ToOADate Then GetFromRegFile = False
                ' The file counts as registration only when it is both fresh and holds a primary
                ' license.
                _fileReg = (prim And GetFromRegFile = True)
            Else
                GetFromRegFile = False
                _fileReg = False
            End If
        Catch
            ' On any read, decrypt or conversion error the file is rejected, but fields assigned
            ' before the error keep their new values.
            GetFromRegFile = False
            _fileReg = False
        Finally
            If x IsNot Nothing Then x.Dispose()
        End Try
    End Function
    Private Function CheckWebRegistration() As Boolean
        ' Sends the company name as plain ASCII bytes, together with the product code from
        ' tblMyCompanyInfo2, or "0" when none is stored.
        Dim acctID = System.Text.Encoding.ASCII.GetBytes(Utility.DLookup("fldCompanyName", "tblMyCompanyInfo", "fldCompanyID = 0").ToString)
        Dim hashid = System.Text.Encoding.ASCII.GetBytes(Utility.nz(Utility.DLookup("prodCode", "tblMyCompanyInfo2", "fldCompanyID = 0"), 0).ToString)

        Dim ws As regNfo
        ' The AppSettings key "RegistrationServiceUrl" overrides the built-in default endpoint.
        Dim x As New System.ServiceModel.EndpointAddress(If(System.Configuration.ConfigurationManager.AppSettings("RegistrationServiceUrl"), "https://license.example/advRegSvc.asmx"))

        Dim y As New System.ServiceModel.BasicHttpBinding
        y.Name = "UpdateRequestSoap"
        y.CloseTimeout = System.TimeSpan.FromMinutes(1)
        y.OpenTimeout = System.TimeSpan.FromMinutes(1)
        y.ReceiveTimeout = System.TimeSpan.FromMinutes(1)
        y.AllowCookies = False
        y.BypassProxyOnLocal = False
        y.HostNameComparisonMode = System.ServiceModel.HostNameComparisonMode.StrongWildcard
        y.MaxBufferSize = 65536
        y.MaxBufferPoolSize = CType(524288, Long)
        y.MessageEncoding = System.ServiceModel.WSMessageEncoding.Text
        y.TextEncoding = System.Text.Encoding.UTF8
        y.TransferMode = System.ServiceModel.TransferMode.Buffered
        y.ReaderQuotas.MaxDepth = 12
        y.ReaderQuotas.MaxStringContentLength = 8192
        y.ReaderQuotas.MaxArrayLength = 16384
        y.ReaderQuotas.MaxBytesPerRead = 4096
        y.ReaderQuotas.MaxNameTableCharCount = 16384
        ' Transport security is used only for an https address; a plain http address would fail
        ' with Transport mode.
        y.Security.Mode = If(x.Uri.Scheme = Uri.UriSchemeHttps, System.ServiceModel.BasicHttpSecurityMode.Transport, System.ServiceModel.BasicHttpSecurityMode.None)
        y.Security.Transport.ClientCredentialType = System.ServiceModel.HttpClientCredentialType.None
        y.Security.Transport.ProxyCredentialType = System.ServiceModel.HttpProxyCredentialType.None
        y.Security.Transport.Realm = ""
        y.Security.Message.ClientCredentialType = System.ServiceModel.BasicHttpMessageCredentialType.UserName
        y.Security.Message.AlgorithmSuite = System.ServiceModel.Security.SecurityAlgorithmSuite.Default


        ' Open and GetRegistrationInfo are outside the Try below, so their exceptions reach the
        ' caller, which the constructor catches.
        Dim z As New advRegSvcSoapClient(y, x)
        z.Open()
        ws = z.GetRegistrationInfo(acctID, hashid)
        z.Close()
        Try
            ' An empty ExceptionDescription means success: all license fields are replaced and
            ' _uCount becomes the sum of the three user counts.
            If String.IsNullOrEmpty(ws.ExceptionDescription) Then
                _regDate = ws.PurchaseDate
                _uCount = ws.BaseUserCount + ws.ExtraUserCount + ws.TaxUserCount
                _portalGB = ws.PortalGB
                _baseUser = ws.BaseUserCount
                _extraUser = ws.ExtraUserCount
                _taxUser = ws.TaxUserCount
                _IsPortalLite = ws.IsPortalLite
                _renDate = ws.ExpirationDate
                _add1 = ws.Addin1
                _add2 = ws.Addin2
                _add3 = ws.Addin3
                _add4 = ws.Addin4
                _add5 = ws.Addin5
                _add6 = ws.Addin6
                _add7 = ws.Addin7
                _add8 = ws.Addin8
                _add9 = ws.Addin9
                _add10 = ws.Addin10
                _add11 = ws.Addin11
                _add12 = ws.Addin12
                _add13 = ws.Addin13
                _add14 = ws.Addin14
                _add15 = ws.Addin15
                _webReg = True
            ElseIf ws.ExceptionDescription = "License Info not found." Then
                _webReg = False
                _prim = False
                _add1 = False
                _add2 = False
                _add3 = False
                _add4 = False
                _add5 = False
                _add6 = False
                _add7 = False
                _add8 = False
                _add9 = False
                _add10 = False
                _add11 = False
                _add12 = False
                _add13 = False
                _add14 = False
                _add15 = False
                _regDate = 0
                _uCount = 0
                _renDate = 0
            Else
            End If
        Catch ex As Exception

        End Try
        ' Reflects the outcome above: True only after a successful answer in this instance.
        Return _webReg
    End Function

    ''' <summary>
    ''' Returns a string representation of this object
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Builds a readable summary of expiry, user count, portal settings and the first seven
        ' add-in flags; add8 to add15 are not listed.
        Dim m_sb As String = "Licenseing Info for " & Utility.DLookup("fldCompanyName", "tblMyCompanyInfo", "fldCompanyID = 0").ToString & vbCrLf
        m_sb &= String.Format("Expiration Date : '{0}'", Date.FromOADate(renDate).ToShortDateString) & vbCrLf
        m_sb &= String.Format("User Count : '{0}'", uCount) & vbCrLf
        m_sb &= String.Format("Portal GB : '{0}'", PortalGB) & vbCrLf
        m_sb &= String.Format("Portal Lite : '{0}'", IsPortalLite) & vbCrLf

        m_sb &= String.Format("QuickBooks Sync : '{0}'", add1) & vbCrLf
        m_sb &= String.Format("Outlook Sync : '{0}'", add2) & vbCrLf
        m_sb &= String.Format("Excel Importer : '{0}'", add3) & vbCrLf
        m_sb &= String.Format("Selrirex Sync : '{0}'", add4) & vbCrLf
        m_sb &= String.Format("eMerchant : '{0}'", add5) & vbCrLf
        m_sb &= String.Format("DemandForce Sync : '{0}'", add6) & vbCrLf
        m_sb &= String.Format("ProFile Sync : '{0}'", add7) & vbCrLf
        Return m_sb
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' There are no owned resources to release, so the flag is the only state this pattern
        ' keeps.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Me.Dispose(True)
        ' Harmless here, because the class declares no finalizer.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
