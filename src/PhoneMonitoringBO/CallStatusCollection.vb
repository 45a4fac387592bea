' Exposes the rows of a typed CallStatusDataTable as a non-generic IList of CallStatus wrappers,
' so list-based code can add, insert, remove and enumerate call statuses while every value lives
' in the table. Reads build a fresh CallStatus around the stored row each time, and removals only
' call Delete on rows. Changes therefore stay pending in the shared dataset until Update passes it
' to the adapter from DataAdapterFactoryProxy. Fill, FillPage and GetRecordCount reach the same
' adapter for loading and counting.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections

Namespace PhoneMonitoringBO

	Public Class CallStatusCollection
		Implements IList, ICollection, IEnumerable

#Region "Member Variables"

Private m_DataTable As PhoneMonitoringBF.CallStatusDataSet.CallStatusDataTable
Private m_DataSet As PhoneMonitoringBF.CallStatusDataSet

#End Region

#Region "Constructors"

Public Sub New (ByVal dataTable As PhoneMonitoringBF.CallStatusDataSet.CallStatusDataTable)
			m_DataTable = dataTable
			' Uses the table's own dataset, so this collection and any other holder of that table
			' share rows and pending changes.
			m_DataSet = CType(m_DataTable.DataSet, PhoneMonitoringBF.CallStatusDataSet)
End Sub

Public Sub New ()
			m_DataSet = New PhoneMonitoringBF.CallStatusDataSet
			m_DataTable = m_DataSet.CallStatus
End Sub

#End Region

		Public Function NewCallStatus() As CallStatus
' The new row is detached and joins this table only through Add or Insert.
Return New CallStatus(m_DataTable.NewCallStatusRow())
End Function

Public Function FindByCallStatusID(ByVal _CallStatusID As Long) As CallStatus
' Looks the row up by primary key among rows already in memory, so rows not yet filled are not
' found.
Dim dr As PhoneMonitoringBF.CallStatusDataSet.CallStatusRow = m_DataTable.FindByCallStatusID(_CallStatusID)
If dr Is Nothing Then
  Return Nothing
Else
  Return New CallStatus(dr)
End If
End Function


Public ReadOnly Property CallStatusDataSet() As PhoneMonitoringBF.CallStatusDataSet
Get
Return m_DataSet
End Get
End Property

Public ReadOnly Property CallStatusDataTable() As PhoneMonitoringBF.CallStatusDataSet.CallStatusDataTable
Get
Return m_DataTable
End Get
End Property

Public Function Update() As Integer
  Dim ad As PhoneMonitoringBF.ICallStatusDataAdapter = DataAdapterFactoryProxy.Instance.GetCallStatusDataAdapter()
  Return ad.Update(m_DataSet)
End Function

        Public Function GetRecordCount() As Integer
            ' The adapter is not given m_DataSet, so this count does not reflect the rows loaded
            ' here, unlike Count.
            Dim ad As PhoneMonitoringBF.ICallStatusDataAdapter = DataAdapterFactoryProxy.Instance.GetCallStatusDataAdapter()
            Return ad.GetRecordCount()
        End Function

        Public Function FillPage(startRow As Integer, maxRows As Integer) As Integer
            Dim ad As PhoneMonitoringBF.ICallStatusDataAdapter = DataAdapterFactoryProxy.Instance.GetCallStatusDataAdapter()
            ' Rows are written into the held dataset, which is not cleared first.
            Return ad.FillPage(m_DataSet, startRow, maxRows)
        End Function


        Public Function Fill() As Integer

            Dim ad As PhoneMonitoringBF.ICallStatusDataAdapter = DataAdapterFactoryProxy.Instance.GetCallStatusDataAdapter()
            Return ad.Fill(m_DataSet)

        End Function


Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
Get
  Return Me(index)
End Get
Set(ByVal value As Object)
  Me(index) = CType(value, CallStatus)
End Set
End Property

Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
  Insert(index, CType(value, CallStatus))
End Sub

Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
  Remove(CType(value, CallStatus))
End Sub

Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
  Return Contains(CType(value, CallStatus))
End Function

Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
  Return IndexOf(CType(value, CallStatus))
End Function

Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
  Return Add(CType(value, CallStatus))
End Function

Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
Get
  Return False
End Get
End Property

		Default Public Property Item(ByVal index As Integer) As CallStatus
Get
  Return new CallStatus(m_DataTable.Item(index))
End Get
Set
  ' Copies the column values of value's row into the row at index. Value's own row stays separate
  ' and is not added.
  m_DataTable.Item(index).ItemArray = value.CallStatusRow.ItemArray
End Set
End Property

Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
  ' A loaded row stays in the table marked Deleted and still counts. A row added since the last
  ' accept leaves at once, shifting later indexes down.
  m_DataTable.Item(index).Delete
End Sub

Public Sub Insert(ByVal index As Integer, ByVal value As CallStatus)
  m_DataTable.Rows.InsertAt(value.CallStatusRow, index)
End Sub

Public Sub Remove(ByVal value As CallStatus)
  value.CallStatusRow.Delete
End Sub

Public Function Contains(ByVal value As CallStatus) As Boolean
  Return Not(IndexOf(value) = -1)
End Function


Public Sub Clear() Implements IList.Clear
  Dim dr As DataRow

  ' Runs from the end because deleting an Added row removes it from Rows. In a forward loop this
  ' would shift rows below the index and run past the end.
  For i As Integer = m_DataTable.Rows.Count - 1 To 0 Step -1
    dr = m_DataTable.Rows(i)
    dr.Delete
  Next

End Sub

Public Function IndexOf(ByVal value As CallStatus) As Integer
  Dim i As Integer = 0
  
  For i = 0 To m_DataTable.Count - 1
    ' Compares rows by reference, so two CallStatus wrappers around the same row match.
    If m_DataTable.Item(i).Equals(value.CallStatusRow) Then
      Return i
    End If
  Next
  
  Return -1
End Function

Public Function Add(ByVal value As CallStatus) As Integer

  m_DataTable.AddCallStatusRow(value.CallStatusRow)
  ' AddCallStatusRow appends, so the new row's index is Count - 1: with two rows already present,
  ' it returns 2.
  Return Count - 1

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
  ' Includes rows marked Deleted by Remove, RemoveAt or Clear.
  Return m_DataTable.Count
End Get
End Property

''' <summary>
''' Copies CallStatus wrappers, not DataRow objects.
''' </summary>
Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
  For i As Integer = 0 To m_DataTable.Count - 1
    array.SetValue(Item(i), index + i)
  Next
End Sub

Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
Get
  Return Me
End Get
End Property

Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
  Return New CollectionEnumerator(m_DataTable)
End Function

Private Class CollectionEnumerator
  Implements IEnumerator

  Dim position As Integer = -1
  Dim t As PhoneMonitoringBF.CallStatusDataSet.CallStatusDataTable

  Public Sub New(ByVal t As PhoneMonitoringBF.CallStatusDataSet.CallStatusDataTable)
    Me.t = t
  End Sub

  Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
    ' Reads the live row count on every step, so rows added or removed during a loop change what
    ' is visited.
    If position < t.Rows.Count - 1 Then
      position += 1
      Return True
    Else
      Return False
    End If
  End Function

  Public Sub Reset() Implements IEnumerator.Reset
    position = -1
  End Sub

  Public ReadOnly Property Current() As Object Implements IEnumerator.Current
    Get
		' Reading Current before the first MoveNext uses index -1 and throws. Each read gives a
		' new wrapper.
		Return New CallStatus(CType(t.Rows(position), PhoneMonitoringBF.CallStatusDataSet.CallStatusRow))
    End Get
  End Property

End Class

	End Class

End Namespace
