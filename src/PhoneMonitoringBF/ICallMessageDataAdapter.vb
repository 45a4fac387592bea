' Defines the dataset operations for call messages. Update and one Fill take an untyped DataSet,
' and there are whole-table count, fill and page calls. For each of xUsersToUserID,
' xUsersFromUserID and CallStatusID there is a count, a paged fill and a full fill. A single
' message is looked up by callMessageID in a Boolean form and an Integer form.
Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface ICallMessageDataAdapter

        ''' <summary>
        ''' Update accepts any System.Data.DataSet at compile time, while most fill methods here
        ''' require a CallMessageDataSet.
        ''' </summary>
        Function Update(ByVal dataSet As System.Data.DataSet) As Integer


        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As CallMessageDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function GetRecordCountByxUsersToUserID(ByVal xUsersToUserID As Long) As Integer
        ''' <summary>
        ''' Each foreign-key group takes one Long key, and startRow and maxRows always come last. To
        ''' page through one key's data, pass the same xUsersToUserID to
        ''' GetRecordCountByxUsersToUserID and to this method.
        ''' </summary>
        Function FillPageByxUsersToUserID(ByVal dataSet As CallMessageDataSet, ByVal xUsersToUserID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByxUsersToUserID(ByVal dataSet As CallMessageDataSet, ByVal xUsersToUserID As Long) As Integer
        Function GetRecordCountByxUsersFromUserID(ByVal xUsersFromUserID As Long) As Integer
        Function FillPageByxUsersFromUserID(ByVal dataSet As CallMessageDataSet, ByVal xUsersFromUserID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByxUsersFromUserID(ByVal dataSet As CallMessageDataSet, ByVal xUsersFromUserID As Long) As Integer
        Function GetRecordCountByCallStatusID(ByVal callStatusID As Long) As Integer
        Function FillPageByCallStatusID(ByVal dataSet As CallMessageDataSet, ByVal callStatusID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByCallStatusID(ByVal dataSet As CallMessageDataSet, ByVal callStatusID As Long) As Integer
        ''' <summary>
        ''' The parameter list matches the two-argument Fill below, but this returns Boolean.
        ''' Because Visual Basic cannot overload by return type, the two forms need different names.
        ''' </summary>
        Function FillByCallMessageID(ByVal dataSet As CallMessageDataSet, ByVal callMessageID As Long) As Boolean
        Function Fill(ByVal dataSet As CallMessageDataSet) As Integer
        Function Fill(ByVal dataSet As CallMessageDataSet, ByVal callMessageID As Long) As Integer
    End Interface 'ICallMessageDataAdapter

End Namespace
