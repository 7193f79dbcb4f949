''' <summary>A company's e-mail templates; Save writes the changed ones.</summary>
Partial Public Class EmailTemplateManager
    Inherits ManagerBase(Of EmailTemplate, tblEmailTemplate)

    Public Enum TemplateType
        ''' <summary>The standard templates (those with a TemplateTypes value), with their closings.</summary>
        StandardWithClosing
    End Enum

    Public Sub New(companyID As Integer, type As TemplateType)
        AddRange(db.tblEmailTemplates.Where(Function(x) x.fldCompanyID = companyID AndAlso x.fldStandardTemplateID IsNot Nothing).
                 AsEnumerable().Select(Function(x) Wrap(x)))
    End Sub

    Protected Overrides Function Wrap(row As tblEmailTemplate) As EmailTemplate
        Return New EmailTemplate(row)
    End Function
End Class
