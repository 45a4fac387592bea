' Defines the dataset operations for user info: update, whole-table count and fills, a group keyed
' on userID with count, paged fill and full fill, and lookup by userInfoID.
Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface IUserInfoDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer


        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As UserInfoDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function GetRecordCountByUserID(ByVal userID As Long) As Integer
        ''' <summary>
        ''' When paging by one user, pass the same userID here as to GetRecordCountByUserID. The key
        ''' is Long, while startRow and maxRows are Integer.
        ''' </summary>
        Function FillPageByUserID(ByVal dataSet As UserInfoDataSet, ByVal userID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function FillByUserID(ByVal dataSet As UserInfoDataSet, ByVal userID As Long) As Integer
        ''' <summary>
        ''' userInfoID and userID are different keys: this method looks up by userInfoID, and the
        ''' group above filters by userID. It returns Boolean, unlike the Integer-returning
        ''' two-argument Fill.
        ''' </summary>
        Function FillByUserInfoID(ByVal dataSet As UserInfoDataSet, ByVal userInfoID As Long) As Boolean
        Function Fill(ByVal dataSet As UserInfoDataSet) As Integer
        Function Fill(ByVal dataSet As UserInfoDataSet, ByVal userInfoID As Long) As Integer
    End Interface 'IUserInfoDataAdapter

End Namespace
