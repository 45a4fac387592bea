Namespace PhoneMonitoringBF

''' <summary>
''' Finds postcodes by number, in number order.
''' </summary>
Public Class vwPostcodesDataAdapter
    Inherits SearchDataAdapter
    Implements IvwPostcodesDataAdapter

    Public Sub New()
        ' The select list, the column names and the vwPostcodesDataSet columns all list PostcodeID
        ' and then PostcodeNumber. The ORDER BY adds PostcodeID after the number, so rows with
        ' equal numbers keep a fixed order from one page to the next. The NOLOCK hint reads
        ' without shared locks, so uncommitted rows can appear.
        MyBase.New("xPostcodes", New String() {"PostcodeID", "PostcodeNumber"}, "TM1.[PostcodeID], TM1.[PostcodeNumber]", "[xPostcodes] TM1 WITH (NOLOCK)", "TM1.[PostcodeNumber], TM1.[PostcodeID]")
    End Sub

    ''' <summary>
    ''' Filter is overridden only to carry the Implements clause for the interface, and both
    ''' accessors pass through to the base.
    ''' </summary>
    Public Overrides Property Filter() As String Implements IvwPostcodesDataAdapter.Filter
        Get
            Return MyBase.Filter
        End Get
        Set(ByVal Value As String)
            MyBase.Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' The typed argument widens to DataSet. MyBase sends it straight to the base overload and
    ''' skips this class's override.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPostcodesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwPostcodesDataSet) As Integer Implements IvwPostcodesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' This override and Fill below only forward to the base. They give the interface's DataSet
    ''' overloads a member declared here.
    ''' </summary>
    Public Overrides Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPostcodesDataAdapter.FillPage
        Return MyBase.FillPage(dataSet, startRow, maxRows)
    End Function

    Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwPostcodesDataAdapter.Fill
        Return MyBase.Fill(dataSet)
    End Function

    ''' <summary>
    ''' strPostcodeNumber matches the start of the postcode, leading zeros included; an empty one
    ''' matches every postcode.
    ''' </summary>
    Public Function GetRecordCount(ByVal strPostcodeNumber As String) As Integer Implements IvwPostcodesDataAdapter.GetRecordCount
        ' The count uses the same Search as the filtered FillPage and Fill. The count therefore
        ' matches the rows those calls return.
        Return CountRows(Search(strPostcodeNumber))
    End Function

    Public Overloads Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPostcodesDataAdapter.FillPage
        Return FillRows(dataSet, Search(strPostcodeNumber), startRow, maxRows)
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String) As Integer Implements IvwPostcodesDataAdapter.Fill
        ' This is the same call as FillPage(dataSet, strPostcodeNumber, 0, -1).
        Return FillRows(dataSet, Search(strPostcodeNumber), 0, -1)
    End Function

    Private Shared Function Search(ByVal strPostcodeNumber As String) As SearchCondition
        ' Only PostcodeNumber is searched, so a PostcodeID cannot be looked up through this
        ' method. The column text relies on the TM1 alias from the constructor.
        Return New SearchCondition().StartsWith("TM1.[PostcodeNumber]", strPostcodeNumber)
    End Function
End Class
End Namespace
