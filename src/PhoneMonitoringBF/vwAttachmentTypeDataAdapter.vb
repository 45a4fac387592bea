Namespace PhoneMonitoringBF

''' <summary>
''' Finds attachment types by description and active flag, in description order.
''' </summary>
Public Class vwAttachmentTypeDataAdapter
    Inherits SearchDataAdapter
    Implements IvwAttachmentTypeDataAdapter

    Public Sub New()
        ' The two names match the select expressions in order. Rows are ordered by description and
        ' then by ID, so types with the same description keep a fixed order between pages.
        ' AttachmentTypeIsActive is not selected, so loaded rows do not carry the flag that Search
        ' tests.
        MyBase.New("xAttachmentType", New String() {"AttachmentTypeID", "AttachmentTypeDescription"}, "TM1.[AttachmentTypeID], TM1.[AttachmentTypeDescription]",
                   "[xAttachmentType] TM1 WITH (NOLOCK)", "TM1.[AttachmentTypeDescription], TM1.[AttachmentTypeID]")
    End Sub

    ''' <summary>
    ''' Passes straight through to the base so that the interface can expose Filter.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwAttachmentTypeDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' This typed overload only narrows the parameter and ends in the same base FillPage.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentTypeDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwAttachmentTypeDataSet) As Integer Implements IvwAttachmentTypeDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentTypeDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwAttachmentTypeDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strAttachmentTypeDescription matches the start of the description (an empty one matches
    ''' every type); blnIsActive keeps the active types or the inactive ones.
    ''' </summary>
    Public Function GetRecordCount(ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean) As Integer Implements IvwAttachmentTypeDataAdapter.GetRecordCount
        ' Search builds a new condition on each call, so the count agrees with the rows the fill
        ' overloads load for the same arguments.
        Return CountRows(Search(strAttachmentTypeDescription, blnIsActive))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentTypeDataAdapter.FillPage
        ' startRow and maxRows pass to FillRows unchanged.
        Return FillRows(dataSet, Search(strAttachmentTypeDescription, blnIsActive), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean) As Integer Implements IvwAttachmentTypeDataAdapter.Fill
        ' Differs from the FillPage above only in passing 0 and -1 as startRow and maxRows.
        Return FillRows(dataSet, Search(strAttachmentTypeDescription, blnIsActive), 0, -1)
    End Function

    Private Shared Function Search(ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean) As SearchCondition
        ' StartsWith tests only the start of the description. For example, "Ima" matches "Image"
        ' but not "Scanned Image". Equal on AttachmentTypeIsActive means that False finds only
        ' inactive types, never every type.
        Return New SearchCondition().StartsWith("TM1.[AttachmentTypeDescription]", strAttachmentTypeDescription).Equal("TM1.[AttachmentTypeIsActive]", blnIsActive)
    End Function
End Class
End Namespace
