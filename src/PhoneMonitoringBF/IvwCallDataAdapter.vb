Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data


Namespace PhoneMonitoringBF
''' <summary>
''' The vwCallDataAdapter interface
''' </summary>
Public Interface IvwCallDataAdapter
End Interface 'IvwCallDataAdapter
End Namespace
