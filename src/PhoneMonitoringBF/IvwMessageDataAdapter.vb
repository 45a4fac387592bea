' Defines a search-only contract for message view data: typed and untyped fills and pages, plus a
' six-criteria search offered as a count, a paged fill and a full fill. It has neither a Filter
' property nor Update.
Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IvwMessageDataAdapter

        Function FillPage(ByVal dataSet As vwMessageDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As vwMessageDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal dateStart As Date, ByVal dateEnd As Date, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long) As Integer
        ''' <summary>
        ''' The six criteria come in the same order as in GetRecordCount, followed by startRow and
        ''' maxRows. Pass the same criteria to both when the count should match the pages. Date is a
        ''' value type, so dateStart and dateEnd always carry some value, including when
        ''' blnIsUseDateRange is False.
        ''' </summary>
        Function FillPage(ByVal dataSet As vwMessageDataSet, ByVal dateStart As Date, ByVal dateEnd As Date, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As vwMessageDataSet, ByVal dateStart As Date, ByVal dateEnd As Date, ByVal blnIsUseDateRange As Boolean, ByVal lngToUserID As Long, ByVal strKeyword As String, ByVal lngStatusID As Long) As Integer
    End Interface 'IvwMessageDataAdapter 
End Namespace
