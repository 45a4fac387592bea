Namespace PhoneMonitoringBF

''' <summary>
''' This class is a generated "reference" data adapter interface. 
''' <remarks>A "reference" data adapter does not implement the update functionality.</remarks>
''' </summary>
    Public Interface IsLogonDataAdapter

        ''' <summary>
        ''' VB picks among these overloads by the argument's declared type, so a typed set held in a
        ''' DataSet variable reaches the untyped overload.
        ''' </summary>
        Function FillPage(ByVal dataSet As sLogonDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As sLogonDataSet) As Integer

        Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

        Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

        ' Search methods
        Function GetRecordCount(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer
        ''' <summary>
        ''' blnIsActive is a Boolean, so every search passes True or False.
        ''' </summary>
        Function FillPage(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
        Function Fill(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer
        Property Filter() As String

    End Interface 'IsLogonDataAdapter 
End Namespace
