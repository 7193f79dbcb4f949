' Converts text between plain and RTF forms by loading it into a temporary RichTextBox and reading
' back the other property. If the control throws, the input is returned unchanged.
Imports System.Drawing
Imports System.Windows.Forms

Public Class RTFConverter

    Public Shared Function ConvertToRTF(ByVal textString As String, ByVal textFont As Font) As String

        Dim ConvertRTFString As String = ""

        Try

            Using rtbConverter As New RichTextBox

                ' The font is set before the text so that the generated RTF carries this font.
                rtbConverter.Font = textFont
                rtbConverter.Text = textString
                ConvertRTFString = rtbConverter.Rtf

            End Using

        Catch

            ConvertRTFString = textString

        End Try

        Return ConvertRTFString

    End Function

    Public Shared Function ConvertToPlainText(ByVal rtfString As String) As String

        Dim ConvertPlainString As String = ""

        Try

            Using rtbConverter As New RichTextBox
                ' Invalid RTF makes this setter throw, which leads to the fallback below.
                rtbConverter.Rtf = rtfString
                ConvertPlainString = rtbConverter.Text
            End Using

        Catch

            ' The fallback returns the raw RTF markup, not extracted text.
            ConvertPlainString = rtfString

        End Try

        Return ConvertPlainString

    End Function

End Class
