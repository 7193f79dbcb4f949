' Builds a Crystal Reports parameter collection that a report can be given as one object. The
' constructor can pre-fill company-name and version parameters, the AddNew overloads append one
' parameter each with a single discrete value, and ChangeParameter later swaps that value. A
' parameter is identified by its name together with its report name, where an empty report name
' means the main report.
Imports CrystalDecisions.Shared

Public Class CrystalParams
    Inherits ParameterFields

    Public Sub New()
        MyBase.New
    End Sub


    ''' <summary>
    ''' Each flag adds its parameter independently, so passing False for both leaves the collection
    ''' empty, just like the parameterless constructor.
    ''' </summary>
    Public Sub New(AddCompanyName As Boolean, AddVersion As Boolean, companyName As String, version As String)

        If AddCompanyName Then
            AddNew("CompanyName", companyName)
        End If

        If AddVersion Then
            AddNew("Version", version)
        End If

    End Sub


    ''' <summary>
    ''' Only the first field whose Name and ReportName both match exactly is changed. If nothing
    ''' matches, the call does nothing. To reach a subreport parameter, pass the same SubreportName
    ''' that was given to AddNew.
    ''' </summary>
    Public Sub ChangeParameter(ParameterName As String, ParameterValue As Object, Optional SubreportName As String = "")

        For Each ParamField As ParameterField In Me
            If ParamField.Name = ParameterName AndAlso ParamField.ReportName = SubreportName Then
                Dim dv As New ParameterDiscreteValue
                dv.Value = ParameterValue

                ' The first current value is removed before the new one is added, so a field
                ' created by AddNew still holds exactly one value. The field must hold at least
                ' one value when this runs.
                ParamField.CurrentValues.RemoveAt(0)
                ParamField.CurrentValues.Add(dv)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' AddNew does not check for an existing field with the same name, so duplicates can be added.
    ''' ChangeParameter will then update only the earliest of them.
    ''' </summary>
    Public Sub AddNew(ParameterName As String, ParameterValue As String, Optional SubreportName As String = "")
        Dim ParamField As New ParameterField()
        ParamField.Name = ParameterName

        ' ReportName is left unset for an empty SubreportName, so the parameter belongs to the
        ' main report.
        If SubreportName <> "" Then
            ParamField.ReportName = SubreportName
        End If

        Dim dv As New ParameterDiscreteValue()
        dv.Value = ParameterValue

        ParamField.CurrentValues.Add(dv)

        Me.Add(ParamField)
    End Sub

    ''' <summary>
    ''' This overload matches the String version, except that the discrete value keeps its Boolean
    ''' type. The other overloads below do the same for their own types.
    ''' </summary>
    Public Sub AddNew(ParameterName As String, ParameterValue As Boolean, Optional SubreportName As String = "")
        Dim ParamField As New ParameterField()
        ParamField.Name = ParameterName

        If SubreportName <> "" Then
            ParamField.ReportName = SubreportName
        End If

        Dim dv As New ParameterDiscreteValue()
        dv.Value = ParameterValue

        ParamField.CurrentValues.Add(dv)

        Me.Add(ParamField)
    End Sub

    Public Sub AddNew(ParameterName As String, ParameterValue As Integer, Optional SubreportName As String = "")
        Dim ParamField As New ParameterField()
        ParamField.Name = ParameterName

        If SubreportName <> "" Then
            ParamField.ReportName = SubreportName
        End If

        Dim dv As New ParameterDiscreteValue()
        dv.Value = ParameterValue

        ParamField.CurrentValues.Add(dv)

        Me.Add(ParamField)
    End Sub

    Public Sub AddNew(ParameterName As String, ParameterValue As Date, Optional SubreportName As String = "")
        Dim ParamField As New ParameterField()
        ParamField.Name = ParameterName

        If SubreportName <> "" Then
            ParamField.ReportName = SubreportName
        End If

        Dim dv As New ParameterDiscreteValue()
        dv.Value = ParameterValue

        ParamField.CurrentValues.Add(dv)

        Me.Add(ParamField)
    End Sub

    Public Sub AddNew(ParameterName As String, ParameterValue As Double, Optional SubreportName As String = "")
        Dim ParamField As New ParameterField()
        ParamField.Name = ParameterName

        If SubreportName <> "" Then
            ParamField.ReportName = SubreportName
        End If

        Dim dv As New ParameterDiscreteValue()
        dv.Value = ParameterValue

        ParamField.CurrentValues.Add(dv)

        Me.Add(ParamField)

    End Sub

End Class
