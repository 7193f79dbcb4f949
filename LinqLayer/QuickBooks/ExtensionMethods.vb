Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>Text helpers for descriptions that may be stored as RTF.</summary>
Partial Public Module ExtensionMethods
    Public Function IsRTF(s As String) As Boolean
        Return Utility.IsTextRTF(s)
    End Function

    ''' <summary>The plain text of RTF: paragraphs and line breaks as new lines, without the font, colour and other tables.</summary>
    Public Function FromRTF(s As String) As String
        If Not IsRTF(s) Then Return s
        Dim plain As New StringBuilder()
        Dim skipDepth = -1, depth = 0, i = 0
        While i < s.Length
            Dim c = s(i)
            If c = "{"c Then
                depth += 1
                If skipDepth < 0 AndAlso s.Substring(i + 1).StartsWith("\*") Then skipDepth = depth
            ElseIf c = "}"c Then
                If depth = skipDepth Then skipDepth = -1
                depth -= 1
            ElseIf c = "\"c AndAlso i + 1 < s.Length Then
                Dim word = Regex.Match(s.Substring(i + 1), "^([a-zA-Z]+)(-?\d+)? ?|^'([0-9a-fA-F]{2})|^.")
                i += word.Length
                If skipDepth < 0 Then
                    Select Case word.Groups(1).Value
                        Case "par", "line" : plain.AppendLine()
                        Case "tab" : plain.Append(vbTab)
                        Case "fonttbl", "colortbl", "stylesheet", "info", "pict" : skipDepth = depth
                        Case "" : plain.Append(If(word.Groups(3).Success, ChrW(Convert.ToInt32(word.Groups(3).Value, 16)), word.Value))
                    End Select
                End If
            ElseIf skipDepth < 0 AndAlso c <> vbCr AndAlso c <> vbLf Then
                plain.Append(c)
            End If
            i += 1
        End While
        Return plain.ToString().Trim()
    End Function
End Module
