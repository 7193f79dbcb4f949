Friend Module Extentions


    ''' <summary>
    ''' Uses a 24-hour clock with milliseconds; ':' follows the current culture's time separator.
    ''' </summary>
    Public Function ToSQLLongDateFormat(ByVal dt As Date) As String
        Return dt.ToString("yyyy-MM-dd HH:mm:ss.fff")
    End Function

    Public Function ToSQLShortDateFormat(ByVal dt As Date) As String
        Return dt.ToString("yyyy-MM-dd")
    End Function
End Module
