Namespace PhoneMonitoringBF
''' <summary>
''' The settings the adapters and readers are built with. The connection string is the
''' "PhoneMonitoring" entry of the program's .config file.
''' </summary>
Public Class Configuration
    Implements Deklarit.Configuration.IDeklaritConfiguration

    Private Shared ReadOnly m_Instance As New Configuration()

    Public Shared ReadOnly Property Instance() As Deklarit.Configuration.IDeklaritConfiguration
        Get
            Return m_Instance
        End Get
    End Property

    Public Shared ReadOnly Property ConnectionString() As String
        Get
            Return System.Configuration.ConfigurationManager.ConnectionStrings("PhoneMonitoring").ConnectionString
        End Get
    End Property

    ''' <summary>
    ''' A reader opened outside a transaction closes its connection when it is closed.
    ''' </summary>
    Public Shared ReadOnly Property ReaderCommandBehavior() As CommandBehavior
        Get
            Return CommandBehavior.CloseConnection
        End Get
    End Property
End Class
End Namespace
