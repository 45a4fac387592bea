' Stand-in for the DeKlarit runtime: the exception bases that the adapters' own exceptions derive from.
Imports System.Runtime.Serialization

Namespace Deklarit
    <Serializable()> Public Class DataNotFoundException
        Inherits Exception
        Public Sub New()
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
        End Sub
    End Class

    <Serializable()> Public Class DataLockedException
        Inherits Exception
        Public Sub New()
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
        End Sub
    End Class

    <Serializable()> Public Class DataChangedException
        Inherits Exception
        Public Sub New()
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
        End Sub
    End Class

    <Serializable()> Public Class InvalidDeleteException
        Inherits Exception
        Public Sub New()
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
        End Sub
    End Class

    <Serializable()> Public Class ForeignKeyNotFoundException
        Inherits Exception
        Public Sub New()
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
        End Sub
    End Class
End Namespace
