Public Class AttachmentsTests
    Inherits DatabaseTest

    Private Shared Function AddType(description As String, isActive As Boolean) As Long
        Dim ds As New xAttachmentTypeDataSet()
        Dim row As xAttachmentTypeDataSet.xAttachmentTypeRow = ds.xAttachmentType.NewxAttachmentTypeRow()
        row.AttachmentTypeDescription = description
        row.AttachmentTypeIsActive = isActive
        ds.xAttachmentType.AddxAttachmentTypeRow(row)
        Dim adapter As IxAttachmentTypeDataAdapter = New xAttachmentTypeDataAdapter()
        adapter.Update(ds)
        Return row.AttachmentTypeID
    End Function

    Private Shared Function AddAttachment(foreignID As Short, fileName As String, typeID As Long) As Long
        Dim ds As New xAttachmentDataSet()
        Dim row As xAttachmentDataSet.xAttachmentRow = ds.xAttachment.NewxAttachmentRow()
        row.ForeignID = foreignID
        row.AttachmentFileName = fileName
        row.AttachmentTypeID = typeID
        ds.xAttachment.AddxAttachmentRow(row)
        Dim adapter As IxAttachmentDataAdapter = New xAttachmentDataAdapter()
        adapter.Update(ds)
        Return row.AttachmentID
    End Function

    <Fact>
    Public Sub AttachmentsAreKeptListedForTheirRecordAndLookedUp()
        Dim document As Long = AddType("Document", True)
        Dim picture As Long = AddType("Picture", True)
        AddType("Fax", False)
        Dim letter As Long = AddAttachment(7, "letter.doc", document)
        AddAttachment(7, "photo.jpg", picture)
        AddAttachment(8, "other.doc", document)
        Assert.True(letter > 0)

        Dim adapter As IxAttachmentDataAdapter = New xAttachmentDataAdapter()
        Dim one As New xAttachmentDataSet()
        adapter.Fill(one, letter)
        Assert.Equal(CShort(7), one.xAttachment(0).ForeignID)
        Assert.Equal(2, adapter.GetRecordCountByAttachmentTypeID(document))
        one.xAttachment(0).AttachmentFileName = "letter2.doc"
        one.xAttachment(0).AttachmentTypeID = picture
        adapter.Update(one)

        Dim list As New sAttachmentDataSet()
        Dim lister As IsAttachmentDataAdapter = New sAttachmentDataAdapter()
        Assert.Equal(2, lister.GetRecordCount(7))
        lister.Fill(list, 7)
        Assert.Equal(New String() {"letter2.doc", "photo.jpg"}, list.xAttachment.Rows.Cast(Of sAttachmentDataSet.xAttachmentRow).Select(Function(r) r.AttachmentFileName))
        Assert.Equal("Picture", list.xAttachment(0).AttachmentTypeDescription)

        Dim found As New vwAttachmentDataSet()
        Dim lookup As IvwAttachmentDataAdapter = New vwAttachmentDataAdapter()
        Assert.Equal(1, lookup.Fill(found, CInt(letter)))
        Assert.Equal("letter2.doc", found.xAttachment(0).AttachmentFileName)
        Assert.Equal(picture, found.xAttachment(0).AttachmentTypeID)

        Dim types As New vwAttachmentTypeDataSet()
        Dim typeLookup As IvwAttachmentTypeDataAdapter = New vwAttachmentTypeDataAdapter()
        typeLookup.Fill(types, "", True)
        Assert.Equal(New String() {"Document", "Picture"}, types.xAttachmentType.Rows.Cast(Of vwAttachmentTypeDataSet.xAttachmentTypeRow).Select(Function(r) r.AttachmentTypeDescription))

        one.xAttachment(0).Delete()
        adapter.Update(one)
        Assert.Equal(2, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub SearchesLeaveOutOtherRecordsKeysDescriptionsAndActiveStates()
        Dim document As Long = AddType("Document", True)
        AddType("Draft", False)
        AddType("Picture", True)
        Dim letter As Long = AddAttachment(7, "letter.doc", document)
        AddAttachment(8, "other.doc", document)

        Assert.Equal(1, New sAttachmentDataAdapter().GetRecordCount(8))
        Assert.Equal(0, New sAttachmentDataAdapter().GetRecordCount(9))
        Assert.Equal(1, New vwAttachmentDataAdapter().GetRecordCount(CInt(letter)))
        Dim typeLookup As IvwAttachmentTypeDataAdapter = New vwAttachmentTypeDataAdapter()
        Assert.Equal(1, typeLookup.GetRecordCount("d", True))
        Assert.Equal(1, typeLookup.GetRecordCount("D", False))
        Assert.Equal(0, typeLookup.GetRecordCount("Pic", False))
    End Sub

    <Fact>
    Public Sub PagesHoldTheirWindow()
        Dim document As Long = AddType("Document", True)
        Dim picture As Long = AddType("Picture", True)
        For Each name As String In {"a.doc", "b.jpg", "c.doc", "d.doc"}
            AddAttachment(7, name, If(name.EndsWith(".doc"), document, picture))
        Next

        Dim adapter As IxAttachmentDataAdapter = New xAttachmentDataAdapter()
        Dim page As New xAttachmentDataSet()
        Assert.Equal(2, adapter.FillPage(page, 1, 2))
        Assert.Equal(New String() {"b.jpg", "c.doc"}, page.xAttachment.Rows.Cast(Of xAttachmentDataSet.xAttachmentRow).Select(Function(r) r.AttachmentFileName))
        Dim byType As New xAttachmentDataSet()
        Assert.Equal(1, adapter.FillPageByAttachmentTypeID(byType, document, 2, 5))
        Assert.Equal("d.doc", byType.xAttachment(0).AttachmentFileName)

        Dim list As New sAttachmentDataSet()
        Assert.Equal(1, New sAttachmentDataAdapter().FillPage(list, 7, 3, 1))
        Assert.Equal("d.doc", list.xAttachment(0).AttachmentFileName)
    End Sub

    <Fact>
    Public Sub StaleRowsMissingTypesAndUsedTypesAreRefused()
        Dim document As Long = AddType("Document", True)
        Dim letter As Long = AddAttachment(7, "letter.doc", document)
        Dim adapter As IxAttachmentDataAdapter = New xAttachmentDataAdapter()
        Dim stale As New xAttachmentDataSet()
        adapter.Fill(stale, letter)
        Dim other As New xAttachmentDataSet()
        adapter.Fill(other, letter)
        other.xAttachment(0).ForeignID = 8
        adapter.Update(other)
        stale.xAttachment(0).AttachmentFileName = "mine.doc"
        Assert.Throws(Of Deklarit.DataChangedException)(Function() adapter.Update(stale))

        Assert.Throws(Of Deklarit.ForeignKeyNotFoundException)(Function() AddAttachment(7, "lost.doc", document + 100))

        Dim typeAdapter As IxAttachmentTypeDataAdapter = New xAttachmentTypeDataAdapter()
        Dim types As New xAttachmentTypeDataSet()
        typeAdapter.Fill(types, document)
        types.xAttachmentType(0).Delete()
        Assert.Throws(Of Deklarit.InvalidDeleteException)(Function() typeAdapter.Update(types))
        Assert.Equal(1, typeAdapter.GetRecordCount())
    End Sub
End Class
