' Wraps one xPostcodesRow of a vwPostcodesDataSet, passing PostcodeID and PostcodeNumber straight
' through to the row. No copy is held, so all wrappers over one row share its values. The row is
' either adopted from an existing table or created fresh in a private DataSet.
Option Strict On
Option Explicit On

Imports PhoneMonitoringBF

Namespace PhoneMonitoringBO
    Public Class vwPostcodes

#Region " Constructors "

        Public Sub New(ByVal dataRow As vwPostcodesDataSet.xPostcodesRow)
            m_DataRow = dataRow
            m_DataSet = CType(dataRow.Table.DataSet, vwPostcodesDataSet)
        End Sub

        ''' <summary>
        ''' The new row stays out of the private table until a collection's Add or Insert places it
        ''' in one.
        ''' </summary>
        Public Sub New()
            m_DataSet = New vwPostcodesDataSet
            m_DataRow = m_DataSet.xPostcodes.NewxPostcodesRow
        End Sub

#End Region

#Region " Properties "

        Public ReadOnly Property vwPostcodesDataSet() As vwPostcodesDataSet
            Get
                Return m_DataSet
            End Get
        End Property

        Public ReadOnly Property xPostcodesRow() As vwPostcodesDataSet.xPostcodesRow
            Get
                Return m_DataRow
            End Get
        End Property

#End Region

#Region " Methods "

        Public Sub Remove()
            ' An Added row leaves its table at once. A loaded row is only marked Deleted until
            ' AcceptChanges.
            m_DataRow.Delete()
        End Sub

#End Region

#Region " RowType Properties "

            Public Property PostcodeID() As Long
                Get
                    Return m_DataRow.PostcodeID
                End Get
                Set(ByVal Value As Long)
                    m_DataRow.PostcodeID = Value
                End Set
            End Property

            Public Property PostcodeNumber() As String
                Get
                    Return m_DataRow.PostcodeNumber
                End Get
                Set(ByVal Value As String)
                    m_DataRow.PostcodeNumber = Value
                End Set
            End Property

#End Region

#Region " Fields "

        Private m_DataRow As vwPostcodesDataSet.xPostcodesRow
        Private m_DataSet As vwPostcodesDataSet

#End Region

    End Class
End Namespace
