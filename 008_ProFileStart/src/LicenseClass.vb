' Fetches the license record for one product from a SOAP license service and exposes its fields as
' typed properties. The constructor maps the chosen LicenseTypes value to a sku string, builds a
' binding and endpoint, calls GetLicenseForSku once and keeps the reply in data. Every property
' afterwards reads only that stored reply, so values don't refresh until a new instance is made.
' Reply fields are looked up by name, and a missing field or missing reply yields NullDate, zero,
' False or an empty string. PortalAccountNumber is the exception: it reads and writes the prodCode
' column of the company info table.
Imports System.ServiceModel
Imports ProFileStart.LicenseServer

<Reflection.Obfuscation(Feature:="renaming", ApplyToMembers:=True, StripAfterObfuscation:=True, Exclude:=False),
 Reflection.Obfuscation(Feature:="stringencryption", ApplyToMembers:=True, StripAfterObfuscation:=True, Exclude:=False),
 Reflection.Obfuscation(Feature:="controlflow", ApplyToMembers:=True, StripAfterObfuscation:=True, Exclude:=False)>
Public Class LicenseClass
  Dim _sku As String = ""
  ''' <summary>
  ''' Reply from the license server, set once by the constructor. Its Keys and Values lists are
  ''' parallel, so a field's value sits at the same index as its name, which is how every getter
  ''' below finds it.
  ''' </summary>
  Dim data As ProFileStart.LicenseServer.LicenseInfo

  ''' <summary>
  ''' Licensing Class
  ''' </summary>
  ''' <remarks>Returns all the fields known to the license server</remarks>
  Public Sub New(ByVal skutype As LicenseTypes)
    ' check the skuTypes
    Select Case skutype
      ' Each enum member maps to the sku string the server expects. The enum's order differs from
      ' this case order, so match them by name, not by position. A value outside the enum, such as
      ' a cast integer 42, reaches Case Else and throws before any network call.
      Case LicenseClass.LicenseTypes.PracticeManagement
        _sku = "pms"
      Case LicenseTypes.ClientPortal
        _sku = "acp"
      Case LicenseTypes.QuickBooksSync
        _sku = "addin001"
      Case LicenseTypes.OutlookSync
        _sku = "addin002"
      Case LicenseTypes.ExcelImporter
        _sku = "addin003"
      Case LicenseTypes.SelrirexSync
        _sku = "addin004"
      Case LicenseTypes.MerchantServices
        _sku = "addin005"
      Case LicenseTypes.DemandForceService
        _sku = "addin006"
      Case LicenseTypes.ProfileSync
        _sku = "addin007"
      Case Else
        Throw New ArgumentOutOfRangeException
    End Select

    ' The client is opened, queried once and closed. GetBinding picks its security mode from the
    ' scheme of the same endpoint that GetEndpoint returns here.
    Dim ws As LicenseSoapClient
    ws = New LicenseSoapClient(GetBinding, GetEndpoint)
    ws.Open()
    Dim res As LicenseInfo
    res = ws.GetLicenseForSku(CInt(PortalAccountNumber), CStr(DLookup("prodCode", "tblMyCompanyInfo2", "fldCompanyID = 0")), _sku)
    ws.Close()
    data = res

  End Sub

  Public Enum LicenseTypes
    PracticeManagement
    ClientPortal
    QuickBooksSync
    OutlookSync
    SelrirexSync
    ExcelImporter
    ProfileSync
    DemandForceService
    MerchantServices
  End Enum

  ''' <summary>
  ''' Reads prodCode from the company info table, giving "0" when it is null. Setting it writes the
  ''' new number, then checks registration through LicenseBase. If the check fails, the old value is
  ''' written back and NotRegisteredException is thrown, so a rejected number doesn't stay stored.
  ''' </summary>
  Public Property PortalAccountNumber() As String
    Get
      Return CStr(nz(Utility.DLookup("prodCode", "tblMyCompanyInfo2", ""), 0))
    End Get
    Set(ByVal value As String)
      Dim oldValue As String = PortalAccountNumber
      Dim probablyOk As Boolean = False
      Try
        LinqLayer.ScalarConnection.RunSQL(String.Format("UPDATE tblMyCompanyInfo2 SET prodCode = {0} WHERE fldCompanyID = 0", Long.Parse(value)))
      Catch
      Finally
        Using l As New LicenseBase()
          If Not l.isReg Then
            LinqLayer.ScalarConnection.RunSQL(String.Format("UPDATE tblMyCompanyInfo2 SET prodCode = {0} WHERE fldCompanyID = 0", oldValue))
          Else
            probablyOk = True
          End If
        End Using
      End Try
      If Not probablyOk Then Throw New NotRegisteredException
    End Set

  End Property
  Public ReadOnly Property Sku() As String
    Get
      Return _sku
    End Get
  End Property

  Public ReadOnly Property IsCurrentlyLicensed() As Boolean

    Get
      ' An error reply counts as unlicensed. A reply with no expirationdate never expires and
      ' counts as licensed whatever its purchase date. Otherwise today must fall between the
      ' purchase and expiration dates, both ends included, comparing calendar dates only.
      If data Is Nothing Then Return False
      If data.Keys.Contains("error") Then Return False
      If ExpirationDate = Utility.NullDate Then Return True
      Return (PurchaseDate.Date <= Date.Now.Date AndAlso ExpirationDate.Date >= Date.Now.Date)
    End Get
  End Property


  Public ReadOnly Property PurchaseDate() As Date
    Get
      If data Is Nothing OrElse Not data.Keys.Contains("purchasedate") Then Return Utility.NullDate
      ' Dates arrive as OLE Automation day numbers, where the fraction is the time of day, and are
      ' converted with FromOADate.
      Return Date.FromOADate(CDbl(data.Values(data.Keys.IndexOf("purchasedate"))))
    End Get
  End Property

  Public ReadOnly Property ExpirationDate() As Date
    Get
      If data Is Nothing OrElse Not data.Keys.Contains("expirationdate") Then Return Utility.NullDate
      Return Date.FromOADate(CDbl(data.Values(data.Keys.IndexOf("expirationdate"))))
    End Get
  End Property

  Public ReadOnly Property NotificationDays() As Integer
    Get
      If data Is Nothing OrElse Not data.Keys.Contains("notificationdays") Then Return 0
      Return CInt(data.Values(data.Keys.IndexOf("notificationdays")))
    End Get
  End Property
  ''' <summary>
  ''' For pms the quantity is the seat total: base 5 plus extra users 2 plus extra tax 1 gives 8,
  ''' and a missing extra adds nothing. If baseusercount is missing, the result is 0 even when
  ''' extras are present. For acp it is the portal gigabyte figure, and any other sku uses the
  ''' quantity field.
  ''' </summary>
  Public ReadOnly Property Quantity() As Integer
    Get
      If Sku = "pms" Then
        If data Is Nothing OrElse Not data.Keys.Contains("baseusercount") Then Return 0
        Dim qty As Integer = CInt(data.Values(data.Keys.IndexOf("baseusercount")))
        If data.Keys.Contains("extrausercount") Then qty = CInt(qty + data.Values(data.Keys.IndexOf("extrausercount")))
        If data.Keys.Contains("extrataxcount") Then qty = CInt(qty + data.Values(data.Keys.IndexOf("extrataxcount")))
        Return qty
      ElseIf Sku = "acp" Then
        If data Is Nothing OrElse Not data.Keys.Contains("portalgb") Then Return 0
        Return CInt(data.Values(data.Keys.IndexOf("portalgb")))
      End If

      If data Is Nothing OrElse Not data.Keys.Contains("quantity") Then Return 0
      Return CInt(data.Values(data.Keys.IndexOf("quantity")))
    End Get
  End Property
  Public ReadOnly Property ProductName() As String
    Get
      If data Is Nothing OrElse Not data.Keys.Contains("name") Then Return String.Empty
      Return CStr(data.Values(data.Keys.IndexOf("name")))
    End Get
  End Property
  Public ReadOnly Property Extras() As String
    Get
      If data Is Nothing OrElse Not data.Keys.Contains("extras") Then Return String.Empty
      Return CStr(data.Values(data.Keys.IndexOf("extras")))
    End Get
  End Property

#Region "pms"
  ''' <summary>
  ''' The pms-only properties return 0 or False when this instance was built for another sku, even
  ''' if the reply carries the field.
  ''' </summary>
  Public ReadOnly Property BaseUserCount() As Integer
    Get
      If data Is Nothing OrElse Not data.Keys.Contains("baseusercount") Then Return 0
      If Sku = "pms" Then Return CInt(data.Values(data.Keys.IndexOf("baseusercount")))
      Return 0
    End Get
  End Property
  Public ReadOnly Property ExtraUserCount() As Integer
    Get
      If data Is Nothing OrElse Not data.Keys.Contains("extrausercount") Then Return 0
      If Sku = "pms" Then Return CInt(data.Values(data.Keys.IndexOf("extrausercount")))
      Return 0
    End Get
  End Property
  Public ReadOnly Property TaxUserCount() As Integer
    Get
      If data Is Nothing OrElse Not data.Keys.Contains("extrataxcount") Then Return 0
      If Sku = "pms" Then Return CInt(data.Values(data.Keys.IndexOf("extrataxcount")))
      Return 0
    End Get
  End Property
  Public ReadOnly Property IsMultiOffice() As Boolean
    Get
      If data Is Nothing OrElse Not data.Keys.Contains("multioffice") Then Return False
      If Sku = "pms" Then Return CBool(data.Values(data.Keys.IndexOf("multioffice")))
      Return False
    End Get
  End Property
#End Region

#Region "acp"
  ''' <summary>
  ''' Like the pms region, these return 0 or False unless the sku is acp.
  ''' </summary>
  Public ReadOnly Property PortalGB() As Integer
    Get
      If data Is Nothing OrElse Not data.Keys.Contains("portalgb") Then Return 0
      If Sku = "acp" Then Return CInt(data.Values(data.Keys.IndexOf("portalgb")))
      Return 0
    End Get
  End Property
  Public ReadOnly Property IsPortalLite() As Boolean
    Get
      If data Is Nothing OrElse Not data.Keys.Contains("isliteversion") Then Return False
      If Sku = "acp" Then Return CBool(data.Values(data.Keys.IndexOf("isliteversion")))
      Return False
    End Get
  End Property
#End Region

  ''' <summary>
  ''' The address comes from the LicenseServiceUrl app setting, and the built-in address is used
  ''' only when that setting is absent.
  ''' </summary>
  Private Overloads Shared Function GetEndpoint() As EndpointAddress
    Return New EndpointAddress(If(System.Configuration.ConfigurationManager.AppSettings("LicenseServiceUrl"), "https://license.licensing-service.example/License.asmx"))
  End Function

  Private Overloads Shared Function GetBinding() As BasicHttpBinding

    ' Sets one-minute open, close and receive timeouts. Buffered replies are capped at 524288
    ' bytes (512 KB), with the reader quotas further limiting nesting depth and string and array
    ' sizes in the reply.
    Dim result As BasicHttpBinding = New BasicHttpBinding
    result.Name = "HotfixInfoAsp"
    result.Security.Transport.ClientCredentialType = HttpClientCredentialType.None
    result.CloseTimeout = TimeSpan.FromMinutes(1)
    result.OpenTimeout = TimeSpan.FromMinutes(1)
    result.ReceiveTimeout = TimeSpan.FromMinutes(1)
    result.AllowCookies = False
    result.BypassProxyOnLocal = False
    result.HostNameComparisonMode = HostNameComparisonMode.StrongWildcard
    result.MaxBufferSize = 524288
    result.MaxReceivedMessageSize = 524288
    result.MaxBufferPoolSize = 1048576
    result.MessageEncoding = WSMessageEncoding.Text
    result.TextEncoding = System.Text.Encoding.UTF8
    result.TransferMode = TransferMode.Buffered
    result.ReaderQuotas.MaxDepth = 12
    result.ReaderQuotas.MaxStringContentLength = 8192
    result.ReaderQuotas.MaxArrayLength = 16384
    result.ReaderQuotas.MaxBytesPerRead = 4096
    result.ReaderQuotas.MaxNameTableCharCount = 16384

    ' Transport security is used only for https endpoints, so an http address in configuration
    ' still connects, without TLS.
    result.Security.Mode = If(GetEndpoint().Uri.Scheme = Uri.UriSchemeHttps, BasicHttpSecurityMode.Transport, BasicHttpSecurityMode.None)
    result.Security.Transport.ClientCredentialType = HttpClientCredentialType.None
    result.Security.Transport.ProxyCredentialType = HttpProxyCredentialType.None
    result.Security.Transport.Realm = ""

    ' In WCF, message credential settings take effect only in message-level security modes, and
    ' neither mode chosen above is one.
    result.Security.Message.ClientCredentialType = BasicHttpMessageCredentialType.UserName
    result.Security.Message.AlgorithmSuite = System.ServiceModel.Security.SecurityAlgorithmSuite.Default

    Return result

  End Function

  ''' <summary>
  ''' A heading naming the company comes first, then each reply field on its own line as key :
  ''' value, in the order the server sent them.
  ''' </summary>
  Public Overrides Function ToString() As String
    Dim output As String = String.Format("Licensing Info for '{0}'", DLookup("fldCompanyName", "tblMyCompanyInfo", "fldCompanyID = 0").ToString)
    For t As Integer = 0 To data.Keys.Count - 1
      If output <> "" Then output &= vbNewLine
      output += data.Keys(t) & " : " & data.Values(t)
    Next
    Return output
  End Function

End Class
