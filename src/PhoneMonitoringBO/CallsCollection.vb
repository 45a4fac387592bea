' Exposes the rows of a typed CallDataTable as a non-generic IList of Calls wrappers. It adds
' loading and counting calls, one set per filter column, that all go through the adapter from
' DataAdapterFactoryProxy. Loading writes into the held CallsDataSet, list edits change rows in
' its table, and Update hands that whole dataset back to the adapter, so a typical flow is fill,
' edit through the list, then Update. Each item read builds a new Calls around the stored row, so
' identity lives in the rows, not in the wrappers.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections

Namespace PhoneMonitoringBO

	Public Class CallsCollection
		Implements IList, ICollection, IEnumerable

#Region "Member Variables"

Private m_DataTable As PhoneMonitoringBF.CallsDataSet.CallDataTable
Private m_DataSet As PhoneMonitoringBF.CallsDataSet

#End Region

#Region "Constructors"

Public Sub New (ByVal dataTable As PhoneMonitoringBF.CallsDataSet.CallDataTable)
			m_DataTable = dataTable
			' Takes the dataset from the table itself, so edits made here and elsewhere on that
			' table go out together in one Update.
			m_DataSet = CType(m_DataTable.DataSet, PhoneMonitoringBF.CallsDataSet)
End Sub

Public Sub New ()
			m_DataSet = New PhoneMonitoringBF.CallsDataSet
			' Starts empty, and nothing is loaded until a Fill method runs.
			m_DataTable = m_DataSet.Call
End Sub

#End Region

		Public Function NewCalls() As Calls
' The row is created from this table's schema but stays detached until Add or Insert puts it in
' the table.
Return New Calls(m_DataTable.NewCallRow())
End Function

Public Function FindBycallID(ByVal _callID As Long) As Calls
' Searches by primary key only among rows already loaded, and returns Nothing when no loaded row
' has that callID.
Dim dr As PhoneMonitoringBF.CallsDataSet.CallRow = m_DataTable.FindBycallID(_callID)
If dr Is Nothing Then
  Return Nothing
Else
  Return New Calls(dr)
End If
End Function


Public ReadOnly Property CallsDataSet() As PhoneMonitoringBF.CallsDataSet
Get
Return m_DataSet
End Get
End Property

Public ReadOnly Property CallDataTable() As PhoneMonitoringBF.CallsDataSet.CallDataTable
Get
Return m_DataTable
End Get
End Property

Public Function Update() As Integer
  Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
  ' Passes the whole dataset, including rows marked Deleted by Remove, RemoveAt or Clear, and
  ' returns whatever the adapter returns.
  Return ad.Update(m_DataSet)
End Function

        Public Function GetRecordCount() As Integer
            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            ' No dataset goes to the adapter here, so this count does not reflect loaded or edited
            ' rows; Count does.
            Return ad.GetRecordCount()
        End Function

        Public Function FillPage(startRow As Integer, maxRows As Integer) As Integer
            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            ' startRow and maxRows pass straight through, and their meaning and any bounds checks
            ' belong to the adapter.
            Return ad.FillPage(m_DataSet, startRow, maxRows)
        End Function

        ''' <summary>
        ''' Each filter key from here on comes as a triple: a count method that passes only the key,
        ''' plus a page method and a full fill method that both pass the key along with m_DataSet.
        ''' </summary>
        Public Function GetRecordCountByCallEnquiryTypeID(callEnquiryTypeID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.GetRecordCountByCallEnquiryTypeID(callEnquiryTypeID)

        End Function

        Public Function FillPageByCallEnquiryTypeID(callEnquiryTypeID As Long, startRow As Integer, maxRows As Integer) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            ' The page is written into the dataset this collection already holds, which is not
            ' cleared first, so rows from earlier fills stay alongside it.
            Return ad.FillPageByCallEnquiryTypeID(m_DataSet, callEnquiryTypeID, startRow, maxRows)

        End Function

        Public Function FillByCallEnquiryTypeID(callEnquiryTypeID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            ' Mixing filters on one collection can therefore leave rows from several keys in the
            ' table. A new collection per filter keeps each set apart.
            Return ad.FillByCallEnquiryTypeID(m_DataSet, callEnquiryTypeID)

        End Function

        ''' <summary>
        ''' The xUserLoggedByUserID, CompanyTradeAsID, ContactID, UserID, CallReferralID,
        ''' CallPriorityID and CallStatusID triples repeat this shape; only the key and the adapter
        ''' method differ.
        ''' </summary>
        Public Function GetRecordCountByxUserLoggedByUserID(xUserLoggedByUserID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.GetRecordCountByxUserLoggedByUserID(xUserLoggedByUserID)

        End Function

        Public Function FillPageByxUserLoggedByUserID(xUserLoggedByUserID As Long, startRow As Integer, maxRows As Integer) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillPageByxUserLoggedByUserID(m_DataSet, xUserLoggedByUserID, startRow, maxRows)

        End Function

        Public Function FillByxUserLoggedByUserID(xUserLoggedByUserID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillByxUserLoggedByUserID(m_DataSet, xUserLoggedByUserID)

        End Function

        ''' <summary>
        ''' companyTradeAsID is passed as given, with no check here that such a CompanyTradeAs
        ''' exists.
        ''' </summary>
        Public Function GetRecordCountByCompanyTradeAsID(companyTradeAsID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.GetRecordCountByCompanyTradeAsID(companyTradeAsID)

        End Function

        Public Function FillPageByCompanyTradeAsID(companyTradeAsID As Long, startRow As Integer, maxRows As Integer) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillPageByCompanyTradeAsID(m_DataSet, companyTradeAsID, startRow, maxRows)

        End Function

        Public Function FillByCompanyTradeAsID(companyTradeAsID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillByCompanyTradeAsID(m_DataSet, companyTradeAsID)

        End Function

        Public Function GetRecordCountByContactID(contactID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.GetRecordCountByContactID(contactID)

        End Function

        Public Function FillPageByContactID(contactID As Long, startRow As Integer, maxRows As Integer) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillPageByContactID(m_DataSet, contactID, startRow, maxRows)

        End Function

        Public Function FillByContactID(contactID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillByContactID(m_DataSet, contactID)

        End Function

        Public Function GetRecordCountByUserID(userID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.GetRecordCountByUserID(userID)

        End Function

        Public Function FillPageByUserID(userID As Long, startRow As Integer, maxRows As Integer) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillPageByUserID(m_DataSet, userID, startRow, maxRows)

        End Function

        Public Function FillByUserID(userID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillByUserID(m_DataSet, userID)

        End Function

        Public Function GetRecordCountByCallReferralID(callReferralID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.GetRecordCountByCallReferralID(callReferralID)

        End Function

        Public Function FillPageByCallReferralID(callReferralID As Long, startRow As Integer, maxRows As Integer) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillPageByCallReferralID(m_DataSet, callReferralID, startRow, maxRows)

        End Function

        Public Function FillByCallReferralID(callReferralID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillByCallReferralID(m_DataSet, callReferralID)

        End Function

        Public Function GetRecordCountByCallPriorityID(callPriorityID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.GetRecordCountByCallPriorityID(callPriorityID)

        End Function

        Public Function FillPageByCallPriorityID(callPriorityID As Long, startRow As Integer, maxRows As Integer) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillPageByCallPriorityID(m_DataSet, callPriorityID, startRow, maxRows)

        End Function

        Public Function FillByCallPriorityID(callPriorityID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillByCallPriorityID(m_DataSet, callPriorityID)

        End Function

        Public Function GetRecordCountByCallStatusID(callStatusID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.GetRecordCountByCallStatusID(callStatusID)

        End Function

        Public Function FillPageByCallStatusID(callStatusID As Long, startRow As Integer, maxRows As Integer) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillPageByCallStatusID(m_DataSet, callStatusID, startRow, maxRows)

        End Function

        Public Function FillByCallStatusID(callStatusID As Long) As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            Return ad.FillByCallStatusID(m_DataSet, callStatusID)

        End Function


        Public Function Fill() As Integer

            Dim ad As PhoneMonitoringBF.ICallsDataAdapter = DataAdapterFactoryProxy.Instance.GetCallsDataAdapter()
            ' Loads without a filter into the same dataset, and rows from earlier filtered fills
            ' are not removed.
            Return ad.Fill(m_DataSet)

        End Function


Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
Get
  ' The Object indexer forwards to the typed Item, so IList users get the same wrappers and the
  ' same copy-on-set behaviour.
  Return Me(index)
End Get
Set(ByVal value As Object)
  ' A value that is not a Calls throws InvalidCastException here.
  Me(index) = CType(value, Calls)
End Set
End Property

''' <summary>
''' These IList_ forwarders are Public as well as interface members, so they can also be called
''' directly with Object arguments.
''' </summary>
Public Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
  Insert(index, CType(value, Calls))
End Sub

Public Sub IList_Remove(ByVal value As Object) Implements IList.Remove
  Remove(CType(value, Calls))
End Sub

Public Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
  Return Contains(CType(value, Calls))
End Function

Public Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
  Return IndexOf(CType(value, Calls))
End Function

Public Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
  Return Add(CType(value, Calls))
End Function

Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
Get
  Return False
End Get
End Property

		Default Public Property Item(ByVal index As Integer) As Calls
Get
  ' A new Calls is built on every read. Holding it keeps a live link to the row, not a snapshot.
  Return new Calls(m_DataTable.Item(index))
End Get
Set
  ' Only the values move: the row at index takes value's ItemArray, while value keeps its own
  ' separate row, which is not added to the table.
  m_DataTable.Item(index).ItemArray = value.CallRow.ItemArray
End Set
End Property

Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
  ' Delete keeps a loaded row in the table as Deleted, so Count and the indexes do not change
  ' until changes are accepted. A row added since the last accept is removed at once, and later
  ' rows shift down.
  m_DataTable.Item(index).Delete
End Sub

Public Sub Insert(ByVal index As Integer, ByVal value As Calls)
  ' InsertAt needs a row that belongs to no table, such as one from NewCalls; a row already in a
  ' table throws.
  m_DataTable.Rows.InsertAt(value.CallRow, index)
End Sub

Public Sub Remove(ByVal value As Calls)
  ' Works on the row itself, so it deletes the row even if value came from another collection's
  ' table.
  value.CallRow.Delete
End Sub

Public Function Contains(ByVal value As Calls) As Boolean
  ' Membership is decided by IndexOf's row comparison, not by the wrapper.
  Return Not(IndexOf(value) = -1)
End Function


Public Sub Clear() Implements IList.Clear
  Dim dr As DataRow

  ' Walks backward because deleting an Added row removes it from Rows. With Added rows at 0 and 1,
  ' a forward loop would delete row 0, then ask for index 1 in a one-row table and throw.
  For i As Integer = m_DataTable.Rows.Count - 1 To 0 Step -1
    dr = m_DataTable.Rows(i)
    dr.Delete
  Next

End Sub

Public Function IndexOf(ByVal value As Calls) As Integer
  Dim i As Integer = 0
  
  For i = 0 To m_DataTable.Count - 1
    ' DataRow.Equals is reference equality, so any wrapper around the same row object matches,
    ' while a different row with equal values does not.
    If m_DataTable.Item(i).Equals(value.CallRow) Then
      Return i
    End If
  Next
  
  Return -1
End Function

Public Function Add(ByVal value As Calls) As Integer

  m_DataTable.AddCallRow(value.CallRow)
  ' AddCallRow appends, so the new row sits at Count - 1: with three rows already present, it
  ' returns 3.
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
  ' Also counts rows marked Deleted, since Delete keeps loaded rows in the table.
  Return m_DataTable.Count
End Get
End Property

''' <summary>
''' Copies Calls wrappers rather than the DataRow objects, so the target array must be able to hold
''' Calls items.
''' </summary>
Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
  For i As Integer = 0 To m_DataTable.Count - 1
    ' Writes slots index through index + Count - 1. With index 2 and three rows that is 2, 3 and
    ' 4, and a shorter array throws.
    array.SetValue(Item(i), index + i)
  Next
End Sub

Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
Get
  ' Returns the collection itself. IsSynchronized is False, so callers do their own locking.
  Return Me
End Get
End Property

Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
  ' The enumerator reads the live table rather than a copy.
  Return New CollectionEnumerator(m_DataTable)
End Function

Private Class CollectionEnumerator
  Implements IEnumerator

  Dim position As Integer = -1
  Dim t As PhoneMonitoringBF.CallsDataSet.CallDataTable

  Public Sub New(ByVal t As PhoneMonitoringBF.CallsDataSet.CallDataTable)
    Me.t = t
  End Sub

  Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
    ' Checks the current row count each time, so a row added mid-loop is visited, and no change
    ' makes the enumerator fail.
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
		' Before the first MoveNext or after Reset, position is -1 and Rows(-1) throws.
		Return New Calls(CType(t.Rows(position), PhoneMonitoringBF.CallsDataSet.CallRow))
    End Get
  End Property

End Class

	End Class

End Namespace
