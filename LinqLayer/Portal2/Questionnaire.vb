Imports System.Runtime.Serialization.Json
Imports System.Text

' Questionnaires, their questions and choices (each kept as JSON in its row) and the links from an answer to a
' follow-up questionnaire, as 037 Portal2 sends them to Portal 2 (DDL in Schema/portal2.sql).

<Table(Name:="dbo.tblQuestionnaires")>
Partial Public Class tblQuestionnaire
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldQuestionnaireID As Integer
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldQuestionnaireData As String
End Class

<Table(Name:="dbo.tblQuestionnaireQuestions")>
Partial Public Class tblQuestionnaireQuestion
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldQuestionID As Integer
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldQuestionData As String
End Class

<Table(Name:="dbo.tblQuestionnaireChoices")>
Partial Public Class tblQuestionnaireChoice
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldChoiceID As Integer
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldChoiceData As String
End Class

<Table(Name:="dbo.tblQuestionnaireLinks")>
Partial Public Class tblQuestionnaireLink
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldLinkID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldParentQuestionnaireID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldOnQuestionID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldOnAnswerID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldLinkedQuestionnaireID As Integer
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property tblQuestionnaires As Table(Of tblQuestionnaire)
        Get
            Return GetTable(Of tblQuestionnaire)()
        End Get
    End Property

    Public ReadOnly Property tblQuestionnaireQuestions As Table(Of tblQuestionnaireQuestion)
        Get
            Return GetTable(Of tblQuestionnaireQuestion)()
        End Get
    End Property

    Public ReadOnly Property tblQuestionnaireChoices As Table(Of tblQuestionnaireChoice)
        Get
            Return GetTable(Of tblQuestionnaireChoice)()
        End Get
    End Property

    Public ReadOnly Property tblQuestionnaireLinks As Table(Of tblQuestionnaireLink)
        Get
            Return GetTable(Of tblQuestionnaireLink)()
        End Get
    End Property
End Class

''' <summary>A questionnaire: the entity types it is for and its questions (by ID).</summary>
Partial Public Class QuestionnaireObject
    Public Property ID As Integer
    Public Property Name As String
    Public Property EntityTypeIDs As List(Of Integer)
    Public Property Questions As List(Of QuestionObject)
End Class

''' <summary>A question and its choices (by ID).</summary>
Partial Public Class QuestionObject
    Public Property ID As Integer
    Public Property Text As String
    Public Property Choices As List(Of ChoiceObject)
End Class

Partial Public Class ChoiceObject
    Public Property ID As Integer
    Public Property Text As String
End Class

''' <summary>Which questionnaire follows when a question gets an answer.</summary>
Partial Public Class QuestionnaireLinkDetails
    Public Sub New(onQuestionID As Integer, onAnswerID As Integer, linkedQuestionnaireID As Integer)
        Me.OnQuestionID = onQuestionID
        Me.OnAnswerID = onAnswerID
        Me.LinkedQuestionnaireID = linkedQuestionnaireID
    End Sub

    Public Property OnQuestionID As Integer
    Public Property OnAnswerID As Integer
    Public Property LinkedQuestionnaireID As Integer
End Class

Partial Public Class Questionnaire
    Inherits BusinessObject(Of tblQuestionnaire)

    Public Sub New(row As tblQuestionnaire)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property QuestionnaireTable As tblQuestionnaire
        Get
            Return Row
        End Get
    End Property

    ''' <summary>The questionnaire read from its JSON, with the row's ID.</summary>
    Public ReadOnly Property Deserialized As QuestionnaireObject
        Get
            Dim result = QuestionnaireJson.Read(Of QuestionnaireObject)(Row.fldQuestionnaireData)
            result.ID = Row.fldQuestionnaireID
            Return result
        End Get
    End Property
End Class

Partial Public Class QuestionnaireQuestion
    Inherits BusinessObject(Of tblQuestionnaireQuestion)

    Public Sub New(row As tblQuestionnaireQuestion)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property QuestionTable As tblQuestionnaireQuestion
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property Deserialized As QuestionObject
        Get
            Dim result = QuestionnaireJson.Read(Of QuestionObject)(Row.fldQuestionData)
            result.ID = Row.fldQuestionID
            Return result
        End Get
    End Property
End Class

Partial Public Class QuestionnaireChoice
    Inherits BusinessObject(Of tblQuestionnaireChoice)

    Public Sub New(row As tblQuestionnaireChoice)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ChoiceTable As tblQuestionnaireChoice
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property Deserialized As ChoiceObject
        Get
            Dim result = QuestionnaireJson.Read(Of ChoiceObject)(Row.fldChoiceData)
            result.ID = Row.fldChoiceID
            Return result
        End Get
    End Property
End Class

Partial Public Class QuestionnaireLink
    Inherits BusinessObject(Of tblQuestionnaireLink)

    Public Sub New(row As tblQuestionnaireLink)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property QuestionnaireLinkTable As tblQuestionnaireLink
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property OnQuestionID As Integer
        Get
            Return Row.fldOnQuestionID
        End Get
    End Property

    Public ReadOnly Property OnAnswerID As Integer
        Get
            Return Row.fldOnAnswerID
        End Get
    End Property

    Public ReadOnly Property LinkedQuestionnaireID As Integer
        Get
            Return Row.fldLinkedQuestionnaireID
        End Get
    End Property
End Class

Partial Public Class QuestionnaireManager
    Inherits ManagerBase(Of Questionnaire, tblQuestionnaire)

    ' Through Select rather than the bare table: VB passes a bare table converted to IQueryable, which LINQ to SQL
    ' then reads as a single row.
    Public Sub New()
        LoadQuery(Function(d) d.tblQuestionnaires.Select(Function(x) x))
    End Sub

    Public Sub New(questionnaireID As Integer)
        LoadQuery(Function(d) d.tblQuestionnaires.Where(Function(x) x.fldQuestionnaireID = questionnaireID))
    End Sub

    Protected Overrides Function Wrap(row As tblQuestionnaire) As Questionnaire
        Return New Questionnaire(row)
    End Function
End Class

Partial Public Class QuestionnaireQuestionManager
    Inherits ManagerBase(Of QuestionnaireQuestion, tblQuestionnaireQuestion)

    Public Sub New()
        LoadQuery(Function(d) d.tblQuestionnaireQuestions.Select(Function(x) x))
    End Sub

    Protected Overrides Function Wrap(row As tblQuestionnaireQuestion) As QuestionnaireQuestion
        Return New QuestionnaireQuestion(row)
    End Function
End Class

Partial Public Class QuestionnaireChoiceManager
    Inherits ManagerBase(Of QuestionnaireChoice, tblQuestionnaireChoice)

    Public Sub New()
        LoadQuery(Function(d) d.tblQuestionnaireChoices.Select(Function(x) x))
    End Sub

    Protected Overrides Function Wrap(row As tblQuestionnaireChoice) As QuestionnaireChoice
        Return New QuestionnaireChoice(row)
    End Function
End Class

Partial Public Class QuestionnaireLinkManager
    Inherits ManagerBase(Of QuestionnaireLink, tblQuestionnaireLink)

    Public Enum IDTypes
        ParentQuestionnaireID
    End Enum

    Public Sub New(id As Integer, idType As IDTypes)
        LoadQuery(Function(d) d.tblQuestionnaireLinks.Where(Function(x) x.fldParentQuestionnaireID = id))
    End Sub

    Protected Overrides Function Wrap(row As tblQuestionnaireLink) As QuestionnaireLink
        Return New QuestionnaireLink(row)
    End Function
End Class

Friend NotInheritable Class QuestionnaireJson
    Private Sub New()
    End Sub

    ''' <summary>The object of the JSON text (its public properties by name); a new one when there is no text.</summary>
    Public Shared Function Read(Of T As New)(json As String) As T
        If String.IsNullOrEmpty(json) Then Return New T()
        Using stream As New MemoryStream(Encoding.UTF8.GetBytes(json))
            Return CType(New DataContractJsonSerializer(GetType(T)).ReadObject(stream), T)
        End Using
    End Function
End Class
