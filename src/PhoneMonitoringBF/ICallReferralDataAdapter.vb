' Defines the dataset operations for call referrals: update, whole-table count, full and paged
' fill, and lookup by callReferralID.
Namespace PhoneMonitoringBF

    ''' <summary>
    ''' This class is a generated data adapter interface. 
    ''' </summary>
    Public Interface ICallReferralDataAdapter

        Function Update(ByVal dataSet As System.Data.DataSet) As Integer


        'Generic method
        Function GetRecordCount() As Integer
        Function FillPage(ByVal dataSet As CallReferralDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' GetByForeign methods
        Function FillByCallReferralID(ByVal dataSet As CallReferralDataSet, ByVal callReferralID As Long) As Boolean
        Function Fill(ByVal dataSet As CallReferralDataSet) As Integer
        ''' <summary>
        ''' This has the same arguments as FillByCallReferralID, but the result is Integer rather
        ''' than Boolean. A return type alone cannot distinguish overloads, so the names differ.
        ''' </summary>
        Function Fill(ByVal dataSet As CallReferralDataSet, ByVal callReferralID As Long) As Integer
    End Interface 'ICallReferralDataAdapter

End Namespace
