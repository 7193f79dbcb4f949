''' <summary>A company's e-mail template: body and closing, each as plain text and as HTML.</summary>
Partial Public Class EmailTemplate
    Inherits BusinessObject(Of tblEmailTemplate)

    Public Sub New(row As tblEmailTemplate)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property EmailTemplateTable As tblEmailTemplate
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property StandardTemplateID As TemplateTypes
        Get
            Return CType(Row.fldStandardTemplateID.GetValueOrDefault(), TemplateTypes)
        End Get
    End Property

    Public Property EmailBody As String
        Get
            Return Row.fldEmailBody
        End Get
        Set(value As String)
            Row.fldEmailBody = value
        End Set
    End Property

    Public Property EmailBodyHTML As String
        Get
            Return Row.fldEmailBodyHTML
        End Get
        Set(value As String)
            Row.fldEmailBodyHTML = value
        End Set
    End Property

    Public Property EmailClosing As String
        Get
            Return Row.fldEmailClosing
        End Get
        Set(value As String)
            Row.fldEmailClosing = value
        End Set
    End Property

    Public Property EmailClosingHTML As String
        Get
            Return Row.fldEmailClosingHTML
        End Get
        Set(value As String)
            Row.fldEmailClosingHTML = value
        End Set
    End Property
End Class
