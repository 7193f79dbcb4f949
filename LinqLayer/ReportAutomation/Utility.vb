Partial Public NotInheritable Class Utility
    ''' <summary>The date that stands for "no date" (as 047's ReportGenerator.nullDate).</summary>
    Public Shared ReadOnly NullDate As Date = #1/1/1970#
End Class
