Namespace PhoneMonitoringBF
''' <summary>
''' The factory that hands out the data adapters; Nothing until a caller or the proxy sets one.
''' </summary>
Public Class DataAdapterFactory
    Public Shared Property Provider() As IDataAdapterFactory
End Class
End Namespace
