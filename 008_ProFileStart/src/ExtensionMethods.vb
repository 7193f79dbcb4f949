Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO

Module ExtensionMethods
    ''' <summary>
    ''' Gets the bytes.
    ''' </summary>
    ''' <param name="s">The s.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function GetBytes(ByVal s As String) As Byte()
        ' ASCII encoding replaces every non-ASCII character with "?", so such text does not
        ' survive a round trip through GetBytes and GetString.
        Return System.Text.ASCIIEncoding.ASCII.GetBytes(s)
    End Function
    ''' <summary>
    ''' Gets the MemoryStream from the passed string.
    ''' </summary>
    ''' <param name="s">The s.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function GetMemoryStream(ByVal s As String) As MemoryStream
        Dim msReturn As New MemoryStream
        Dim bytes() As Byte = s.GetBytes
        msReturn.Write(bytes, 0, bytes.Length)
        ' Position is left at the end of the written bytes, so callers must seek to 0 before
        ' reading.
        Return msReturn
    End Function
    ''' <summary>
    ''' Copies to.
    ''' </summary>
    ''' <param name="inStream">The in stream.</param>
    ''' <param name="outStream">The out stream.</param>
    <Extension()>
    Public Sub CopyTo(ByVal inStream As Stream, ByVal outStream As Stream)
        Dim pos As Integer = 0
        ' VB array bounds are inclusive, so this buffer holds 8193 bytes.
        Dim buffer As Byte() = New Byte(8192) {}
        Dim numBytesRead As Int32 = -1
        ' Read returns 0 only at end of stream, and partial reads are written as they arrive.
        Do Until numBytesRead = 0
            numBytesRead = inStream.Read(buffer, 0, buffer.Length)
            If numBytesRead > 0 Then 'safety
                outStream.Write(buffer, 0, numBytesRead)
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Determines whether the specified file is locked by another process.
    ''' </summary>
    ''' <param name="f">The f.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function Locked(ByVal f As FileInfo) As Boolean
        Dim isLocked As Boolean
        If Not f.Exists Then
            isLocked = False
        ElseIf f.IsReadOnly Then
            isLocked = False
        Else
            Try
                ' Opening for write with FileShare.None fails while any other handle is open.
                ' Every failure, including access denied, is reported as locked.
                Dim fs As FileStream = f.Open(FileMode.Open, FileAccess.Write, FileShare.None)
                fs.Close()
                isLocked = False
            Catch ioEx As IOException
                isLocked = True
            Catch ex As Exception
                isLocked = True
            End Try
        End If
        Return isLocked
    End Function
    ''' <summary>
    ''' Determines whether the specified directory is locked by another process.
    ''' </summary>
    ''' <param name="d">The d.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function Locked(ByVal d As DirectoryInfo) As Boolean
        Dim isLocked As Boolean
        If Not d.Exists Then
            isLocked = False
        Else
            Try
                ' MoveTo updates d to the new path, so the second rename strips the three
                ' characters "tmp" to get back to the original name. A failure of either rename is
                ' reported as locked.
                d.MoveTo(d.FullName & "tmp")
                d.MoveTo(d.FullName.Substring(0, d.FullName.Length - 3))
                isLocked = False
            Catch ex As Exception
                isLocked = True
            End Try
        End If
        Return isLocked
    End Function
    ''' <summary>
    ''' Gets the MemoryStream from the passed FileInfo object.
    ''' </summary>
    ''' <param name="f">The f.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function GetMemoryStream(ByVal f As FileInfo) As MemoryStream
        Dim ms As New MemoryStream
        Using fs As FileStream = f.OpenRead
            Dim buf(2048) As Byte
            Dim pos As Integer = 0
            Dim numBytesRead As Int32 = -1  ' Start it out to make sure that we get into the Do Until loop
            Do Until numBytesRead = 0
                numBytesRead = fs.Read(buf, 0, buf.Length)
                ms.Write(buf, 0, numBytesRead)
            Loop
            fs.Close()
        End Using
        ' As with the string overload, Position is left at the end, so callers must seek to 0
        ' before reading.
        Return ms
    End Function
    ''' <summary>
    ''' To the delimited string.
    ''' </summary>
    ''' <param name="value">The value.</param>
    ''' <param name="delimiter">The delimiter.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function ToDelimitedString(ByVal value() As Integer, Optional ByVal delimiter As String = ",") As String
        ' A Nothing or empty array returns "" instead of throwing.
        If value Is Nothing OrElse value.Length = 0 Then Return ""
        Dim s As String = ""
        For Each i As Integer In value
            s &= delimiter & i.ToString
        Next
        ' Every item is preceded by the delimiter, and the first delimiter is cut off: {1, 2, 3}
        ' builds ",1,2,3" and returns "1,2,3".
        Return s.Substring(delimiter.Length)
    End Function
    ''' <summary>
    ''' To the delimited string.
    ''' </summary>
    ''' <param name="value">The value.</param>
    ''' <param name="delimiter">The delimiter.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function ToDelimitedString(ByVal value() As String, Optional ByVal delimiter As String = ",") As String
        If value Is Nothing OrElse value.Length = 0 Then Return ""
        Dim s As String = ""
        For Each i As String In value
            ' An element that is Nothing throws here.
            s &= delimiter & i.ToString
        Next
        Return s.Substring(delimiter.Length)
    End Function
    ''' <summary>
    ''' Determines whether [is null or empty] [the specified s].
    ''' </summary>
    ''' <param name="s">The s.</param>
    ''' <returns>
    '''   <c>true</c> if [is null or empty] [the specified s]; otherwise, <c>false</c>.
    ''' </returns>
    <Extension()>
    Public Function IsNullOrEmpty(ByVal s As String) As Boolean
        Return String.IsNullOrEmpty(s)
    End Function
    ''' <summary>
    ''' Gets a string from the passed byte() array.
    ''' </summary>
    ''' <param name="buffer">The buffer.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function GetString(ByVal buffer() As Byte) As String
        Dim enc As ASCIIEncoding = ASCIIEncoding.ASCII
        Return enc.GetString(buffer)
    End Function
    ''' <summary>
    ''' Encrypts the specified in string.
    ''' </summary>
    ''' <param name="inString">The in string.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function Encrypt(ByVal inString As String) As String
        Dim output As String = ""
        ' Empty input returns "" without calling the cipher.
        If nz(inString, "") <> "" Then
            output = otCryptoProvider.otCipher.EncryptString(inString)
        End If
        Return output
    End Function
    ''' <summary>
    ''' Decrypts the specified in string.
    ''' </summary>
    ''' <param name="inString">The in string.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function Decrypt(ByVal inString As String) As String
        Dim output As String = ""
        If nz(inString, "") <> "" Then
            Using cipher As New otCryptoProvider.otCipher
                output = otCryptoProvider.otCipher.DecryptString(inString)
            End Using
        End If
        Return output
    End Function
    ''' <summary>
    ''' Calculates the MD5 of the passed string.
    ''' </summary>
    ''' <param name="s">The s.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function CalculateMD5(ByVal s As String) As String
        Dim sb As String = String.Empty
        Using MD5provider As New MD5CryptoServiceProvider()
            ' The hash is computed over ASCII bytes, so strings that differ only in non-ASCII
            ' characters get the same hash. The output is 32 lowercase hex digits.
            Dim bytes() As Byte = System.Text.ASCIIEncoding.ASCII.GetBytes(s)
            bytes = MD5provider.ComputeHash(bytes)
            For Each b As Byte In bytes
                sb &= b.ToString("x2")
            Next
            bytes = Nothing
        End Using
        Return sb
    End Function
    ''' <summary>
    ''' To the base64 string.
    ''' </summary>
    ''' <param name="instring">The instring.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function ToBase64String(ByVal instring As String) As String
        ' Goes through ASCII, so non-ASCII characters come back from FromBase64String as "?".
        Return Convert.ToBase64String(instring.GetBytes)
    End Function

    ''' <summary>
    ''' Froms the base64 string.
    ''' </summary>
    ''' <param name="inString">The in string.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function FromBase64String(ByVal inString As String) As String
        Return GetString(Convert.FromBase64String(inString))
    End Function
    ''' <summary>
    ''' Determines whether the specified string is numeric.
    ''' </summary>
    ''' <param name="s">The s.</param>
    ''' <returns>
    '''   <c>true</c> if the specified string is numeric; otherwise, <c>false</c>.
    ''' </returns>
    <Extension()>
    Public Function IsNumeric(ByVal s As String) As Boolean
        ' Commas are removed first, so "1,234" passes. Text with a decimal point is tested as
        ' Double and anything else as Integer, so "3000000000" and "1e5" both fail. Both parses
        ' use the current culture.
        s = s.Replace(",", "")
        If s.Contains(".") Then
            Dim d As Double = 0.0
            Return Double.TryParse(s, d)
        Else
            Dim i As Integer = 0
            Return Integer.TryParse(s, i)
        End If
    End Function
    ''' <summary>
    ''' Combines two strings into a path.
    ''' </summary>
    ''' <param name="SourceDir">The source dir.</param>
    ''' <param name="RelativePath">The relative path.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function Combine(ByVal SourceDir As String, ByVal RelativePath As String) As String
        Return My.Computer.FileSystem.CombinePath(SourceDir, RelativePath)
    End Function
    ''' <summary>
    ''' Re-arranges the passed string so it can be re-built into a comma separated list, used for rearranging columsn
    ''' </summary>
    ''' <param name="str">The comma separated list values in the first parameter.</param>
    ''' <param name="newOrder">The new order.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function Reorder(ByVal str As String, ByVal newOrder As String) As String
        Dim strArr As New List(Of String)(str.Split(","))
        Dim i As Integer
        For i = 0 To strArr.Count - 1
            strArr(i) = strArr(i).Trim
        Next
        Dim order As New List(Of String)(newOrder.Split(","))
        For i = 0 To order.Count - 1
            order(i) = order(i).Trim
        Next
        ' Only the first "..." is expanded. Items of str that are missing from newOrder are
        ' inserted there in their original order. Example: str "a, b, c, d" with newOrder "c, ...,
        ' a" gives "c,b,d,a". Without "...", the result is newOrder alone and unlisted items are
        ' dropped.
        If order.Contains("...") Then
            order.InsertRange(order.IndexOf("..."), (From s In strArr Where Not order.Contains(s)).ToArray)
            order.Remove("...")
        End If
        strArr = order
        Dim returnStr As String = ""
        For Each s As String In strArr
            returnStr &= "," & s
        Next
        Return returnStr.Substring(1)
    End Function
    ''' <summary>
    ''' Applies a weak type handler to see if the underlying data type is not an empty string
    ''' </summary>
    ''' <param name="source">The instance of the type that this method extends.</param>
    ''' <returns><c>true</c> if the string is neither Nothing nor empty; otherwise, <c>false</c>.</returns>
    <Extension()>
    Public Function HasValue(ByVal source As String)
        Return (Not source Is Nothing AndAlso source <> "")
    End Function
    ''' <summary>
    ''' Rounds the specified DBL.
    ''' </summary>
    ''' <param name="dbl">The DBL.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function Round(ByVal dbl As Double) As Double
        Return Math.Round(dbl, 2)
    End Function
    ''' <summary>
    ''' Rounds the specified DBL.
    ''' </summary>
    ''' <param name="dbl">The DBL.</param>
    ''' <param name="decPlaces">The dec places.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function Round(ByVal dbl As Double, ByVal decPlaces As Integer) As Double
        Return Math.Round(dbl, decPlaces)
    End Function
    ''' <summary>
    ''' Rounds the specified SNG.
    ''' </summary>
    ''' <param name="sng">The SNG.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function Round(ByVal sng As Single) As Single
        Return Math.Round(sng, 2)
    End Function
    ''' <summary>
    ''' Rounds the specified SNG.
    ''' </summary>
    ''' <param name="sng">The SNG.</param>
    ''' <param name="decPlaces">The dec places.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function Round(ByVal sng As Single, ByVal decPlaces As Integer) As Single
        Return Math.Round(sng, decPlaces)
    End Function
    ''' <summary>
    ''' Converts To value if possible. A value of 0 is returned if the string cannot be converted to a dbl.
    ''' </summary>
    ''' <param name="value">The value.</param>
    ''' <param name="alt">The alt.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function ToDouble(ByVal value As String, Optional ByVal alt As Double = 0.0) As Double
        Dim d As Double = 0.0
        value = value.Replace("$", "").Trim
        ' Accounting style input is accepted: "$(1,234.50)" becomes -1234.5. Parentheses count as
        ' a negative sign only when they wrap the whole value. Text that cannot be parsed returns
        ' alt.
        If Double.TryParse(value.Replace(",", "").Replace("(", "").Replace(")", ""), d) Then
            If value.StartsWith("(") AndAlso value.EndsWith(")") Then d *= -1
        Else
            d = alt
        End If
        Return d
    End Function
    ''' <summary>
    ''' Overrides the/ operator so it rounds up correctly.
    ''' </summary>
    ''' <param name="i">The i.</param>
    ''' <param name="divisor">The divisor.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function DivideBy(ByVal i As Integer, ByVal divisor As Integer) As Integer
        ' Integer "/" produces a Double, and converting it back to Integer rounds half to even, so
        ' 7.DivideBy(2) = 4 but 5.DivideBy(2) = 2. A zero divisor gives Infinity or NaN, and the
        ' conversion then throws an OverflowException.
        Return i / divisor
    End Function
    ''' <summary>
    ''' Divides bies the specified l.
    ''' </summary>
    ''' <param name="l">The l.</param>
    ''' <param name="divisor">The divisor.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function DivideBy(ByVal l As Long, ByVal divisor As Long) As Long
        ' Same rounding as the Integer overload, applied to Long: 9L.DivideBy(2) = 4 and
        ' 11L.DivideBy(2) = 6.
        Return l / divisor
    End Function
    ''' <summary>
    ''' Divides bies the specified d.
    ''' </summary>
    ''' <param name="d">The d.</param>
    ''' <param name="divisor">The divisor.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function DivideBy(ByVal d As Double, ByVal divisor As Double) As Double
        Return d / divisor
    End Function
    ''' <summary>
    ''' Overrides the* operator so it rounds up correctly.
    ''' </summary>
    ''' <param name="i">The i.</param>
    ''' <param name="multiplier">The multiplier.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function MultiplyBy(ByVal i As Integer, ByVal multiplier As Integer) As Integer
        Return i * multiplier
    End Function
    ''' <summary>
    ''' Multiplies bies the specified l.
    ''' </summary>
    ''' <param name="l">The l.</param>
    ''' <param name="multiplier">The multiplier.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function MultiplyBy(ByVal l As Long, ByVal multiplier As Long) As Long
        Return l * multiplier
    End Function
    ''' <summary>
    ''' Multiplies bies the specified d.
    ''' </summary>
    ''' <param name="d">The d.</param>
    ''' <param name="multiplier">The multiplier.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function MultiplyBy(ByVal d As Double, ByVal multiplier As Double) As Double
        Return d * multiplier
    End Function
    ''' <summary>
    ''' 'Steals' the datetime of the portion of a given datetime and combines it with a datepart from another datetime.
    ''' For example: Pass a date of 4/1/2017 13:25 and a target of 1/1/1900 and the return is 1/1/1900 13:25.
    ''' </summary>
    <Extension()>
    Public Function StealTime(ByVal dt As Date, ByVal time As Date) As Date
        Dim d As Date = dt.Date
        ' Only hours and minutes are copied. Seconds and milliseconds of time are dropped, so
        ' 13:25:40 becomes 13:25:00.
        d = d.AddHours(time.Hour)
        d = d.AddMinutes(time.Minute)
        Return d
    End Function
    Public Function StealTime(ByVal dt As Date, ByVal time As DateTime?) As Date
        ' Without a time, the result is midnight of dt.
        If Not time.HasValue Then Return dt.Date
        Dim d As Date = dt.Date
        d = d.AddHours(time.Value.Hour)
        d = d.AddMinutes(time.Value.Minute)
        Return d
    End Function
    ''' <summary>
    ''' Returns a date of 23:59:59.999
    ''' </summary>
    ''' <param name="value">The value.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function EndOfDay(ByVal value As Date) As Date
        Dim ed As Date = value.Date
        ed = ed.AddHours(23)
        ed = ed.AddMinutes(59)
        ed = ed.AddSeconds(59)
        ' The value ends exactly at .999 milliseconds, so ticks beyond that, such as
        ' 23:59:59.9995, still compare greater.
        Return ed.AddMilliseconds(999)
    End Function
    ''' <summary>
    ''' Used to convert a DateTime into a number for storing in database applications.
    ''' </summary>
    ''' <param name="dt">The dt.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function ToLinuxDate(ByVal dt As DateTime) As Int32
        ' TotalSeconds is rounded to the nearest Int32, not truncated. Moments more than
        ' 2,147,483,647 seconds from the epoch throw an OverflowException. ToUniversalTime treats
        ' a Kind of Unspecified as local time.
        Return dt.ToUniversalTime().Subtract(New DateTime(1970, 1, 1, 0, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds
    End Function
    ''' <summary>
    ''' Converts a date back to .NET.
    ''' </summary>
    ''' <param name="ldate">The ldate.</param>
    ''' <returns></returns>
    Public Function FromLinuxDate(ByVal ldate As Int32) As DateTime
        Dim theDate As New DateTime(1970, 1, 1, 0, 0, 0, 0, DateTimeKind.Utc)
        theDate = theDate.AddSeconds(ldate)
        ' The result is converted to local time.
        Return theDate.ToLocalTime
    End Function
    ''' <summary>
    ''' Converts a date back to .NET.
    ''' </summary>
    ''' <param name="ldate">The ldate.</param>
    ''' <returns></returns>
    Public Function FromLinuxDate(ByVal ldate As Int64) As DateTime
        Dim theDate As New DateTime(1970, 1, 1, 0, 0, 0, 0, DateTimeKind.Utc)
        theDate = theDate.AddSeconds(ldate)
        Return theDate.ToLocalTime
    End Function
    ''' <summary>
    ''' Set the datetime default to be just a Time value
    ''' </summary>
    ''' <param name="dt">The dt.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function TimeOnly(ByVal dt As DateTime) As DateTime
        ' The date part is fixed at 1899-01-01, so values differ only by time of day.
        Return ExtensionMethods.StealTime(New DateTime(1899, 1, 1), dt)
    End Function
    ''' <summary>
    ''' Set the datetime default to be just a Time value
    ''' </summary>
    ''' <param name="dt">The dt.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function TimeOnly(ByVal dt As DateTime?) As DateTime?
        ' Nothing becomes midnight on the fixed date, not Nothing.
        If Not dt.HasValue Then Return New Date(1899, 1, 1)
        Return ExtensionMethods.StealTime(New DateTime(1899, 1, 1), dt)
    End Function
    ''' <summary>
    ''' Returns a DateTimeDuration object.
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <param name="duration"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function ToDateTimeDuration(ByVal dt As DateTime, ByVal duration As TimeSpan) As LinqLayer.DateTimeDuration
        Return New LinqLayer.DateTimeDuration(dt, duration)
    End Function
    ''' <summary>
    ''' Returns a DateTimeDuration object.
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <param name="dt2"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function ToDateTimeDuration(ByVal dt As DateTime, ByVal dt2 As DateTime) As LinqLayer.DateTimeDuration
        Return New LinqLayer.DateTimeDuration(dt, dt2)
    End Function
    ''' <summary>
    ''' Returns the beginning of the week for the current DateTime object.
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function BeginningOfWeek(ByVal dt As DateTime) As DateTime
        ' DayOfWeek counts Sunday as 0, so this steps back to Sunday and keeps the time of day.
        ' Example: a Wednesday at 14:00 minus 3 days gives Sunday at 14:00.
        Return dt.AddDays(dt.DayOfWeek * -1)
    End Function
    ''' <summary>
    ''' Returns the end of the week for the current DateTime object.
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function EndOfWeek(ByVal dt As DateTime) As DateTime
        ' Adds 7 - DayOfWeek. A Wednesday moves ahead 4 days to the next Sunday, and a Sunday
        ' moves a full 7 days. The time of day is kept.
        Return dt.AddDays(7 - dt.DayOfWeek)
    End Function
    ''' <summary>
    ''' Returns the beginning of the month for the current DateTime object.
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function BeginningOfMonth(ByVal dt As DateTime) As DateTime
        ' The result is at midnight with Kind Unspecified, whatever dt.Kind was.
        Return New DateTime(dt.Year, dt.Month, 1)
    End Function
    ''' <summary>
    ''' Returns the end of the month for the current DateTime object.
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function EndOfMonth(ByVal dt As DateTime) As DateTime
        ' Returns midnight on the last day. Pair it with EndOfDay so that day's times fall inside
        ' a range.
        Return New DateTime(dt.Year, dt.Month, DateTime.DaysInMonth(dt.Year, dt.Month))
    End Function
    ''' <summary>
    ''' Returns the FormCollection as a list.
    ''' </summary>
    ''' <param name="col">The collection.</param>
    ''' <returns>The list of forms.</returns>
    <Extension()>
    Public Function ToList(col As FormCollection) As List(Of Form)
        Dim list = New List(Of Form)()
        Dim e As System.Collections.IEnumerator = col.GetEnumerator()
        While e.MoveNext()
            ' Copies into a new list, so forms can be closed while looping over it without
            ' changing the collection being enumerated.
            list.Add(CType(e.Current, Form))
        End While
        Return list
    End Function
    ''' <summary>
    ''' Read values from bindings
    ''' </summary>
    ''' <param name="o">The o.</param>
    <Extension>
    Public Sub ReadValuesFromBindings(ByVal o As Control)
        If o.DataBindings.Count > 0 Then
            Dim bElement As Binding
            For Each bElement In o.DataBindings
                ' ReadValue pulls the current value from the data source into the bound control
                ' property.
                bElement.ReadValue()
            Next bElement
        End If
    End Sub
    ''' <summary>
    ''' Wrapper to FindAll
    ''' </summary>
    ''' <param name="control">The control.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function GetAll(Of T As Control)(ByVal control As Control) As IEnumerable(Of T)
        Dim controls = control.Controls.Cast(Of Control)()
        ' For each child, the matches among its descendants come first, and then the direct
        ' children of type T are appended. The query is lazy and walks the tree again on each
        ' enumeration.
        Return controls.SelectMany(Function(ctrl) GetAll(Of T)(ctrl).OfType(Of T)()).Concat(controls.OfType(Of T)())
    End Function
    ''' <summary>
    ''' Wrapper for PointToScreen
    ''' </summary>
    ''' <param name="control">The control.</param>
    ''' <returns></returns>
    <Extension()>
    Public Function Offset(ByVal control As Control) As Point
        Return control.PointToScreen(New Point(0, 0))
    End Function
    ''' <summary>
    ''' Used when setting control values in a multi-threaded process
    ''' </summary>
    <Extension>
    Public Sub Safe(ByVal control As Control, ByVal method As System.Action)
        ' InvokeRequired is False when the control has no handle yet, even on a worker thread. The
        ' handle check below is what rejects calls made before the control is created. Invoke runs
        ' the delegate synchronously on the UI thread, so a UI thread that is waiting on this
        ' worker will deadlock.
        If control.InvokeRequired Then
            control.Invoke(method)
        Else
            If control.IsHandleCreated Then
                method.Invoke()
            Else
                Throw New InvalidOperationException("Cannot call the `Safe` extension method on a control whose handle as not been created.")
            End If
        End If
    End Sub
    <Extension>
    Public Function Safe(Of T)(ByVal control As Control, ByVal method As Func(Of T)) As T
        ' Same rules as the Sub overload. The delegate's result comes back through Invoke as
        ' Object and is cast to T.
        If control.InvokeRequired Then
            Return CType(control.Invoke(method), T)
        Else
            If control.IsHandleCreated Then
                Return method.Invoke()
            Else
                Throw New InvalidOperationException("Cannot call the `Safe` extension method on a control whose handle as not been created.")
            End If
        End If
    End Function
    <Extension>
    Public Sub ReadDataBindingsRecursive(ByVal ctl As Control)
        If (ctl.DataBindings.Count > 0) Then
            Dim bElement As Binding
            For Each bElement In ctl.DataBindings
                bElement.ReadValue()
            Next bElement
        End If

        'Recursively loop thru any child controls
        Dim cElement As Control
        ' Depth-first: this control's bindings are read before any child's.
        For Each cElement In ctl.Controls
            ReadDataBindingsRecursive(cElement)
        Next
    End Sub
    ''' <summary>
    ''' Used to export to a csv file
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function ToCSV(ByVal dt As DataTable) As String
        Dim sb = New StringBuilder()
        Dim i As Integer = 0
        For i = 0 To dt.Columns.Count - 1 Step 1
            sb.Append(dt.Columns(i).ColumnName)
            sb.Append(If(i = dt.Columns.Count - 1, System.Environment.NewLine, ","))
        Next
        For Each row As DataRow In dt.Rows
            For i = 0 To dt.Columns.Count - 1 Step 1
                ' Values that IsNumeric accepts are written bare. All others, including empty
                ' values, are wrapped in double quotes. Header names are written unquoted.
                sb.Append(If(IsNumeric(row(i).ToString()), row(i).ToString(), String.Format("""{0}""", row(i).ToString.Replace("""", """"""))))
                sb.Append(If(i = dt.Columns.Count - 1, System.Environment.NewLine, ","))
            Next i
        Next
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Exports the DataTable to xml.
    ''' </summary>
    ''' <param name="dt">The dt.</param>
    ''' <returns></returns>
    <Extension>
    Friend Function ToXML(ByVal dt As DataTable) As String
        Dim sb As String = dt.TableName
        ' A table with no name gets the root element "Results".
        If sb.IsNullOrEmpty Then sb = "Results"
        Dim x As New XElement(XName.Get(sb))
        Dim i As Integer = 0
        For Each row As DataRow In dt.Rows
            For i = 0 To dt.Columns.Count - 1 Step 1
                ' Every field becomes a direct child of the root, with no element per row. A
                ' column name that is not a valid XML name makes XName.Get throw.
                x.Add(New XElement(XName.Get(dt.Columns(i).ColumnName), row(i).ToString))
            Next i
        Next
        Return x.ToString
    End Function
    ''' <summary>
    ''' Used for custom sorting
    ''' </summary>
    ''' <param name="o"></param>
    ''' <param name="propert"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function GetValue(ByVal o As Object, ByVal propert As String) As Object
        ' Looks up the exact, case-sensitive name among public properties. A missing property
        ' raises ArgumentException naming the type.
        If o.GetType.GetProperty(propert) IsNot Nothing Then
            Return o.GetType.GetProperty(propert).GetValue(o, Nothing)
        Else
            Throw New ArgumentException(String.Format("The property '{0}' does not exist on the object '{1}'", propert, o.GetType.Name))
        End If
    End Function
    <Extension()>
    Public Sub Kill(ByVal t As Threading.Thread)
        Try
            If (t IsNot Nothing) AndAlso t.IsAlive AndAlso (t.ManagedThreadId <> Threading.Thread.CurrentThread.ManagedThreadId) Then
                t.Abort()
                t.Join()
                t = Nothing
            End If
        Catch se As System.Security.SecurityException
            se.GetHashCode()
        Catch tse As System.Threading.ThreadStateException
            tse.GetHashCode()
        Catch ex As Exception
            DebugPrint(String.Format("{0} : {1}", t.Name, ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Apportions the specified time.
    ''' </summary>
    ''' <param name="time">The time.</param>
    ''' <param name="amount">The amount.</param>
    <Extension()>
    Public Sub Apportion(ByVal time As IEnumerable(Of LinqLayer.TimeCard), ByVal amount As Double)
        ' The manager lives only for this call and is cleared before returning.
        Dim tm As New LinqLayer.TimeCardManager(-1)
        tm.AddRange(time)
        tm.ApportionAllTimeCards(amount)
        tm.Clear()
    End Sub
    ''' <summary>
    ''' Overrides the specified time.
    ''' </summary>
    ''' <param name="time">The time.</param>
    ''' <param name="amount">The amount.</param>
    <Extension()>
    Public Sub Override(ByVal time As IEnumerable(Of LinqLayer.TimeCard), ByVal amount As Double)
        Dim tm As New LinqLayer.TimeCardManager(-1)
        tm.AddRange(time)
        tm.OverRideAllTimeCards(amount)
        tm.Clear()
    End Sub
    ''' <summary>
    ''' Decrypts the specified DT.
    ''' </summary>
    ''' <param name="dt">The dt.</param>
    ''' <param name="columns">The columns.</param>
    <Extension()>
    Public Sub Decrypt(ByVal dt As DataTable, ByVal columns() As String)
        For Each dr As DataRow In dt.Rows
            For Each s As String In columns
                ' Column names that are not in the table are skipped.
                If dt.Columns.Contains(s) Then
                    Dim data As String = nz(dr(s), "")
                    If data.GetType Is GetType(String) Then
                        dr(s) = data.Decrypt
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Converts a Listbox.SelectedObjectCollection into a list
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function ToList(ByVal source As ListBox.SelectedObjectCollection) As List(Of Object)
        Dim result As New List(Of Object)
        ' Copies the selection, so later selection changes do not alter the returned list.
        For Each obj As Object In source
            result.Add(obj)
        Next
        Return result
    End Function

End Module
