' Gives the framework base class this assembly's configuration, Enterprise Library configuration
' source, data adapter provider and transactions, all through one shared Instance. Each
' GetDeklaritTransaction call returns a new transaction, with or without a chosen isolation level.
Option Strict Off
Option Explicit On

Imports Deklarit.Configuration
Imports System.Configuration
Imports PhoneMonitoringBF
Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration

Namespace PhoneMonitoringBF
Public Class BusinessFrameworkContext
	Inherits BusinessFrameworkContextBase
	
	''' <summary>
	''' Public and shared, so every caller works with the same context object, created when the
	''' class is first used.
	''' </summary>
	Public Shared Instance As New BusinessFrameworkContext()
	
	Overrides ReadOnly Property DeklaritConfiguration() As IDeklaritConfiguration
		Get
			Return Configuration.Instance
		End Get
	End Property
	
	Overrides ReadOnly Property EnterpriseLibraryConfigurationSource() As Object
		Get
			Return EnterpriseLibrary.Instance.ConfigurationContext
		End Get
	End Property
	
	Overrides ReadOnly Property DataAdapterFactory() As Object
		Get
			Return PhoneMonitoringBF.DataAdapterFactory.Provider
		End Get
	End Property
	
	Public Overrides Function GetDeklaritTransaction() As Deklarit.Data.IDeklaritTransaction
		Return New DeklaritTransaction()
	End Function
	
	Public Overrides Function GetDeklaritTransaction(ByVal isolationLevel As System.Data.IsolationLevel) As Deklarit.Data.IDeklaritTransaction
		Return New DeklaritTransaction(isolationLevel)
	End Function
End Class
End Namespace
