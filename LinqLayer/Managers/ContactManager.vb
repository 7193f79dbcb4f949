''' <summary>
''' Contacts, with their alternate contacts (tblAltContacts) and dependants (tblFamilyInfo). New alternates and
''' dependants are attached to their parent contact, and saving the contact through any ContactManager saves them.
''' </summary>
Partial Public Class ContactManager
    Inherits ManagerBase(Of Contact, tblContact)

    Private ReadOnly altContacts As New List(Of AltContact)
    Private ReadOnly dependants As New List(Of ContactDependant)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New()
    End Sub

    Protected Overrides Function Wrap(row As tblContact) As Contact
        Return New Contact(row)
    End Function

    Public Overrides Sub Save(bo As Contact)
        SaveItem(bo)
        SaveChildren({bo})
    End Sub

    Public Overrides Sub Save()
        MyBase.Save()
        SaveChildren(Me)
    End Sub

    Private Sub SaveChildren(contacts As IEnumerable(Of Contact))
        Dim added As New List(Of Object)
        For Each contact In contacts
            For Each alt In contact.AltContacts.Where(Function(x) x.IsNew)
                alt.AltContactTable.fldContactID = contact.ContactID
                db.tblAltContacts.InsertOnSubmit(alt.AltContactTable)
                added.Add(alt)
            Next
            For Each dependant In contact.Dependants.Where(Function(x) x.IsNew)
                dependant.FamilyInfoTable.fldContactID = contact.ContactID
                db.tblFamilyInfos.InsertOnSubmit(dependant.FamilyInfoTable)
                added.Add(dependant)
            Next
        Next
        If added.Count = 0 Then Return
        db.SubmitChanges()
        For Each child In added
            child.IsNew = False
            child.NeedSave = False
        Next
    End Sub

    ''' <summary>
    ''' Deletes the contact with its alternate contacts and dependants, or, when markNotCurrent is set, keeps it
    ''' and clears its fldCurrent flag.
    ''' </summary>
    Public Overloads Sub Delete(bo As Contact, markNotCurrent As Boolean)
        If markNotCurrent Then
            bo.ContactTable.fldCurrent = False
            SaveItem(bo)
            Return
        End If
        If Not bo.IsNew Then
            Dim id = bo.ContactID
            db.tblAltContacts.DeleteAllOnSubmit(db.tblAltContacts.Where(Function(x) x.fldContactID = id))
            db.tblFamilyInfos.DeleteAllOnSubmit(db.tblFamilyInfos.Where(Function(x) x.fldContactID = id))
        End If
        Delete(bo)
    End Sub

    Public Overloads Function LoadQuery(query As Expression(Of Func(Of PelriNorDataContext, IQueryable(Of tblAltContact))),
                                        Optional applyAfterCompilation As Func(Of IQueryable(Of tblAltContact), IQueryable(Of tblAltContact)) = Nothing,
                                        Optional options As DataLoadOptions = Nothing) As IList(Of AltContact)
        Return LoadInto(altContacts, query, applyAfterCompilation, options, Function(r) New AltContact(r))
    End Function

    Public Overloads Function LoadQuery(query As Expression(Of Func(Of PelriNorDataContext, IQueryable(Of tblFamilyInfo))),
                                        Optional applyAfterCompilation As Func(Of IQueryable(Of tblFamilyInfo), IQueryable(Of tblFamilyInfo)) = Nothing,
                                        Optional options As DataLoadOptions = Nothing) As IList(Of ContactDependant)
        Return LoadInto(dependants, query, applyAfterCompilation, options, Function(r) New ContactDependant(r))
    End Function

    ''' <summary>A new, unsaved alternate contact attached to the parent contact.</summary>
    Public Function AddAltContact(parent As Contact) As AltContact
        Dim alt As New AltContact(New tblAltContact With {.fldContactID = parent.ContactID}) With {.IsNew = True, .NeedSave = True}
        parent.AltContacts.Add(alt)
        altContacts.Add(alt)
        Return alt
    End Function

    Public Sub SaveAltContact(alt As AltContact)
        SaveItem(alt)
    End Sub

    ''' <summary>Deletes the alternate contact and detaches it from its parent, when given.</summary>
    Public Sub DeleteAltContact(contact As Contact, alt As AltContact)
        DeleteItem(alt)
        altContacts.Remove(alt)
        If contact IsNot Nothing Then contact.AltContacts.Remove(alt)
    End Sub

    ''' <summary>A new, unsaved dependant attached to the parent contact.</summary>
    Public Function AddDependent(parent As Contact) As ContactDependant
        Dim dependant As New ContactDependant(New tblFamilyInfo With {.fldContactID = parent.ContactID}) With {.IsNew = True, .NeedSave = True}
        parent.Dependants.Add(dependant)
        dependants.Add(dependant)
        Return dependant
    End Function

    Public Sub SaveDependent(dependant As ContactDependant)
        SaveItem(dependant)
    End Sub

    ''' <summary>Deletes the dependant and detaches it from its parent, when given.</summary>
    Public Sub DeleteDependent(contact As Contact, dependant As ContactDependant)
        DeleteItem(dependant)
        dependants.Remove(dependant)
        If contact IsNot Nothing Then contact.Dependants.Remove(dependant)
    End Sub
End Class
