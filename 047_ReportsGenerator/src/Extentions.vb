Friend Module Extentions


    ''' <summary>
    ''' Uses a 24-hour clock with milliseconds; formatted with the invariant culture.
    ''' </summary>
    Public Function ToSQLLongDateFormat(ByVal dt As Date) As String
        Return dt.ToString("yyyy-MM-dd HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Function ToSQLShortDateFormat(ByVal dt As Date) As String
        Return dt.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
    End Function
End Module
