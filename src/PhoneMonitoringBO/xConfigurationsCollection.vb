' Presents the rows of a typed xConfigurations table as an IList of xConfigurations wrappers, so
' records can be indexed, searched, added and removed like list items. Every read through the
' indexer or the enumerator builds a fresh wrapper over the stored row, so a record's identity
' lies in its row, not in the wrapper. Loading and saving use an adapter fetched from
' DataAdapterFactoryProxy on each call, and each of these calls works on m_DataSet, the dataset
' that owns m_DataTable. The expected order is Fill or FillPage, then edits through the list
' members, then Update to send the pending changes.
Option Strict Off
Option Explicit On 

Imports System.Collections
Namespace PhoneMonitoringBO
        Public Class xConfigurationsCollection
            Implements ICollection, IList

            Private m_DataTable As PhoneMonitoringBF.xConfigurationsDataSet.xConfigurationsDataTable
            ''' <summary>
            ''' Owner of m_DataTable; the adapter calls receive this dataset, so loading and saving
            ''' act on it as a whole rather than on the table alone.
            ''' </summary>
            Private m_DataSet As PhoneMonitoringBF.xConfigurationsDataSet

            ''' <summary>
            ''' Shares the given table instead of copying it, so edits made here are seen by every
            ''' other holder of it; the cast fails unless the table sits in an
            ''' xConfigurationsDataSet.
            ''' </summary>
            Public Sub New(ByVal dataTable As PhoneMonitoringBF.xConfigurationsDataSet.xConfigurationsDataTable)

                m_DataTable = dataTable
                m_DataSet = DirectCast(m_DataTable.DataSet, PhoneMonitoringBF.xConfigurationsDataSet)

            End Sub

            Public Sub New()

                m_DataSet = New PhoneMonitoringBF.xConfigurationsDataSet()
                m_DataTable = m_DataSet.xConfigurations

            End Sub

            Public Function NewxConfigurations() As xConfigurations

                Return New xConfigurations(m_DataTable.NewxConfigurationsRow)

            End Function

            ''' <summary>
            ''' Searches only rows already loaded into the table, using its key lookup; a miss gives
            ''' Nothing instead of an exception.
            ''' </summary>
            Public Function FindByConfigurationKey(ByVal _ConfigurationKey As String) As xConfigurations

                Dim dataRow As PhoneMonitoringBF.xConfigurationsDataSet.xConfigurationsRow = m_DataTable.FindByConfigurationKey(_ConfigurationKey)

                If dataRow Is Nothing Then
                    Return Nothing
                Else
                    Return New xConfigurations(dataRow)
                End If

            End Function

            Public ReadOnly Property xConfigurationsDataSet() As PhoneMonitoringBF.xConfigurationsDataSet

                Get
                    Return m_DataSet
                End Get

            End Property

            Public ReadOnly Property xConfigurationsDataTable() As PhoneMonitoringBF.xConfigurationsDataSet.xConfigurationsDataTable

                Get
                    Return m_DataTable
                End Get

            End Property

            Public Function Update() As Integer

                Dim dataAdapter As PhoneMonitoringBF.IxConfigurationsDataAdapter = DataAdapterFactoryProxy.Instance.GetxConfigurationsDataAdapter()
                Return dataAdapter.Update(m_DataSet)

            End Function

            ''' <summary>
            ''' Asks the adapter directly and never touches m_DataTable, so the result can differ
            ''' from Count, which reflects only loaded rows.
            ''' </summary>
            Public Function GetRecordCount() As Integer

                Dim dataAdapter As PhoneMonitoringBF.IxConfigurationsDataAdapter = DataAdapterFactoryProxy.Instance.GetxConfigurationsDataAdapter()
                Return dataAdapter.GetRecordCount()

            End Function

            Public Function FillPage(ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

                Dim dataAdapter As PhoneMonitoringBF.IxConfigurationsDataAdapter = DataAdapterFactoryProxy.Instance.GetxConfigurationsDataAdapter()
                Return dataAdapter.FillPage(m_DataSet, startRow, maxRows)

            End Function

            Public Function Fill() As Integer

                Dim dataAdapter As PhoneMonitoringBF.IxConfigurationsDataAdapter = DataAdapterFactoryProxy.Instance.GetxConfigurationsDataAdapter()
                Return dataAdapter.Fill(m_DataSet)

            End Function

            ''' <summary>
            ''' Private, so it is reachable only through an IList reference; the cast in the setter
            ''' throws InvalidCastException for any value that is not an xConfigurations.
            ''' </summary>
            Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
                Get
                    Return Me(index)
                End Get
                Set(ByVal value As Object)
                    Me(index) = CType(value, xConfigurations)
                End Set
            End Property

            Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
                Insert(index, CType(value, xConfigurations))
            End Sub

            Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
                Remove(CType(value, xConfigurations))
            End Sub

            Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
                Return Contains(CType(value, xConfigurations))
            End Function

            Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
                Return IndexOf(CType(value, xConfigurations))
            End Function

            Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
                Return Add(CType(value, xConfigurations))
            End Function

            Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
                Get
                    Return False
                End Get
            End Property

            ''' <summary>
            ''' The getter wraps the stored row anew on each read, so two reads at one index give
            ''' different objects over the same row. The setter copies all column values from
            ''' Value's row into the row already at index; that row keeps its place, and Value's row
            ''' is not added.
            ''' </summary>
            Default Public Property Item(ByVal index As Integer) As xConfigurations
                Get
                    Return New xConfigurations(m_DataTable(index))
                End Get
                Set(ByVal Value As xConfigurations)
                    m_DataTable(index).ItemArray = Value.xConfigurationsRow.ItemArray
                End Set
            End Property

            ''' <summary>
            ''' Delete removes a row still in the Added state from the table at once, shifting later
            ''' indexes down; a loaded row is only marked Deleted, stays at its index and is dropped
            ''' from the database by the next Update.
            ''' </summary>
            Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
                m_DataTable(index).Delete()
            End Sub

            Public Sub Insert(ByVal index As Integer, ByVal value As xConfigurations)
                m_DataTable.Rows.InsertAt(value.xConfigurationsRow, index)

            End Sub

            Public Sub Remove(ByVal value As xConfigurations)
                value.xConfigurationsRow.Delete()
            End Sub

            ''' <summary>
            ''' Works with any wrapper over a stored row, including a fresh one from the indexer,
            ''' because IndexOf matches rows, not wrappers.
            ''' </summary>
            Public Function Contains(ByVal value As xConfigurations) As Boolean
                Return IndexOf(value) <> -1
            End Function

            ''' <summary>
            ''' Walks from the last index down because deleting an Added row removes it and shifts
            ''' the rows after it; with three new rows, indexes 2, 1 and 0 each stay valid, while an
            ''' upward walk would run past the end.
            ''' </summary>
            Public Sub Clear() Implements IList.Clear
                For index As Integer = m_DataTable.Count - 1 To 0 Step -1
                    m_DataTable(index).Delete()
                Next
            End Sub

            ''' <summary>
            ''' Linear scan; DataRow does not override Equals, so this finds the first position
            ''' holding the very same row object, or -1.
            ''' </summary>
            Public Function IndexOf(ByVal value As xConfigurations) As Integer

                Dim rowCount As Integer = m_DataTable.Count()
                For index As Integer = 0 To (rowCount - 1)

                    ' use the Equals method.
                    If m_DataTable(index).Equals(value.xConfigurationsRow) Then
                        Return index
                    End If
                Next index

                ' if you get here there is no match.
                Return -1

            End Function

            Public Function Add(ByVal value As xConfigurations) As Integer

                ' The Add method of the DataTable will append value to the end of the 
                ' collection.
                m_DataTable.AddxConfigurationsRow(value.xConfigurationsRow)
                ' The row went to the end, so its index is Count - 1: with four rows present,
                ' Count becomes 5 and 4 is returned.
                Return Count() - 1

            End Function

            Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
                Get
                    Return False
                End Get
            End Property

            Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
                Get
                    Return False
                End Get
            End Property

            Public ReadOnly Property Count() As Integer Implements ICollection.Count
                Get
                    Return m_DataTable.Count
                End Get
            End Property

            ''' <summary>
            ''' Copies xConfigurations wrappers, not the underlying typed rows.
            ''' </summary>
            Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
                ' Needs Count free slots in array from index onward; each slot gets a new wrapper
                ' from Item, in table order.
                For i As Integer = 0 To m_DataTable.Count - 1
                    array.SetValue(Item(i), index + i)
                Next
            End Sub

            Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
                Get
                    Return Me
                End Get
            End Property

            Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

                Return New CollectionEnumerator(m_DataTable)

            End Function 'GetEnumerator

            ''' <summary>
            ''' Reads the live row count on every MoveNext and holds no snapshot, so rows added or
            ''' removed while enumerating change what is visited.
            ''' </summary>
            Private Class CollectionEnumerator
                Implements System.Collections.IEnumerator

                Private position As Integer = -1
                Private t As PhoneMonitoringBF.xConfigurationsDataSet.xConfigurationsDataTable

                Public Sub New(ByVal t As PhoneMonitoringBF.xConfigurationsDataSet.xConfigurationsDataTable)

                    Me.t = t

                End Sub 'New

                Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                    ' With two rows, the first two calls move position from -1 to 0 and from 0 to
                    ' 1 and return True, and the third returns False with position left at 1;
                    ' Current is valid only after a True.
                    If (position < (t.Rows.Count - 1)) Then
                        position = position + 1
                        Return True
                    Else
                        Return False
                    End If
                End Function 'MoveNext

                Public Sub Reset() Implements System.Collections.IEnumerator.Reset
                    position = -1
                End Sub 'Reset

                Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
                    Get
                        Return New xConfigurations(DirectCast(t.Rows(position), PhoneMonitoringBF.xConfigurationsDataSet.xConfigurationsRow))
                    End Get
                End Property 'Current

            End Class 'CollectionEnumerator

        End Class


End Namespace
