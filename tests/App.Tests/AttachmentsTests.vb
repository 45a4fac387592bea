Imports PhoneMonitoringBO

Public Class AttachmentsTests
    Inherits DatabaseTest

    Private Shared Function AddType(description As String, isActive As Boolean) As Long
        Dim type As New xAttachmentType()
        type.AttachmentTypeDescription = description
        type.AttachmentTypeIsActive = isActive
        type.Update()
        Return type.AttachmentTypeID
    End Function

    ''' <summary>
    ''' ForeignID is a Short that groups attachments; the tests use 7 and 8.
    ''' </summary>
    Private Shared Function AddAttachment(foreignID As Short, fileName As String, typeID As Long) As Long
        Dim attachment As New xAttachment()
        attachment.ForeignID = foreignID
        attachment.AttachmentFileName = fileName
        attachment.AttachmentTypeID = typeID
        attachment.Update()
        Return attachment.AttachmentID
    End Function

    <Fact>
    Public Sub AttachmentsAreKeptListedForTheirRecordAndLookedUp()
        Dim document As Long = AddType("Document", True)
        Dim picture As Long = AddType("Picture", True)
        Dim fax As Long = AddType("Fax", False)
        ' Record 7 gets a document and a picture, and record 8 a document, so each filter below
        ' leaves one attachment out.
        Dim letter As Long = AddAttachment(7, "letter.doc", document)
        AddAttachment(7, "photo.jpg", picture)
        AddAttachment(8, "other.doc", document)

        Dim attachments As New xAttachmentCollection()
        Assert.Equal(3, attachments.GetRecordCount())
        Assert.Equal(2, attachments.GetRecordCountByAttachmentTypeID(document))
        attachments.FillByAttachmentTypeID(document)
        Assert.Equal(New String() {"letter.doc", "other.doc"}, attachments.Cast(Of xAttachment).Select(Function(a) a.AttachmentFileName))
        Dim one As New xAttachment()
        one.Fill(letter)
        Assert.Equal(CShort(7), one.ForeignID)
        one.AttachmentFileName = "letter2.doc"
        ' The list below shows this change of type through the description it joins in.
        one.AttachmentTypeID = picture
        one.Update()

        Dim list As New sAttachmentCollection()
        Assert.Equal(2, list.GetRecordCount(7))
        list.Fill(7)
        Assert.Equal(New String() {"letter2.doc", "photo.jpg"}, list.Cast(Of sAttachment).Select(Function(a) a.AttachmentFileName))
        Assert.Equal("Picture", list(0).AttachmentTypeDescription)
        Dim found As New vwAttachmentCollection()
        ' The view finds one attachment by its key, narrowed with CInt, and shows the type set at
        ' the last update.
        Assert.Equal(1, found.GetRecordCount(CInt(letter)))
        Assert.Equal(1, found.FillPage(CInt(letter), 0, 1))
        Assert.Equal(picture, found(0).AttachmentTypeID)

        Dim type As New xAttachmentType()
        type.Fill(fax)
        ' Once Fax is active, all three types are listed by description, not in the order they
        ' were added (Document, Picture, Fax).
        type.AttachmentTypeIsActive = True
        type.Update()
        Dim active As New vwAttachmentTypeCollection()
        active.Fill("", True)
        Assert.Equal(New String() {"Document", "Fax", "Picture"}, active.Cast(Of vwAttachmentType).Select(Function(t) t.AttachmentTypeDescription))
        ' No attachment uses Fax, so it can be deleted; the two types left come in the order they
        ' were added.
        type.Delete()
        Dim types As New xAttachmentTypeCollection()
        Assert.Equal(2, types.GetRecordCount())
        types.Fill()
        Assert.Equal("Picture", types(1).AttachmentTypeDescription)

        one.Delete()
        Dim rest As New xAttachmentCollection()
        rest.Fill()
        Assert.Equal(New String() {"photo.jpg", "other.doc"}, rest.Cast(Of xAttachment).Select(Function(a) a.AttachmentFileName))
        Assert.Throws(Of Deklarit.DataNotFoundException)(Sub() one.Fill(letter))
    End Sub

    <Fact>
    Public Sub SearchesLeaveOutOtherRecordsKeysDescriptionsAndActiveStates()
        Dim document As Long = AddType("Document", True)
        AddType("Draft", False)
        AddType("Picture", True)
        Dim letter As Long = AddAttachment(7, "letter.doc", document)
        AddAttachment(8, "other.doc", document)

        Dim list As New sAttachmentCollection()
        Assert.Equal(1, list.GetRecordCount(8))
        Assert.Equal(0, list.GetRecordCount(9))
        ' The filter adds to the record condition, so record 8 has nothing left.
        list.Filter = "TM1.[AttachmentFileName] <> 'other.doc'"
        Assert.Equal(0, list.Fill(8))
        Dim lookup As New vwAttachmentCollection()
        Assert.Equal(1, lookup.GetRecordCount(CInt(letter)))
        ' letter belongs to record 7, so asking for record 8 empties the lookup.
        lookup.Filter = "TM1.[ForeignID] = 8"
        Assert.Equal(0, lookup.Fill(CInt(letter)))
        Dim types As New vwAttachmentTypeCollection()
        ' Descriptions match from their start, regardless of case, and the Boolean picks types
        ' whose active flag equals it. Picture is active, so "Pic" with False finds nothing.
        Assert.Equal(1, types.GetRecordCount("d", True))
        Assert.Equal(1, types.GetRecordCount("D", False))
        Assert.Equal(0, types.GetRecordCount("Pic", False))
        types.Filter = "TM1.[AttachmentTypeDescription] <> 'Document'"
        types.Fill("", True)
        Assert.Equal("Picture", Assert.Single(types.Cast(Of vwAttachmentType)).AttachmentTypeDescription)
    End Sub
End Class
