' Declares the working fields that the CallsDataAdapter methods share during one Fill, count or
' Update: the target data set, the current row, the scan column list, command and reader pairs,
' mode flags and the original column values. The steps pass data to each other through these
' fields rather than through parameters, so overlapping calls on one instance would disturb each
' other.
Option Strict Off
Option Explicit On 

Namespace PhoneMonitoringBF


Partial Public Class CallsDataAdapter


#Region "DataSets/DataAdapters declaration"

    Dim CallsSet As CallsDataSet

    ''' <summary>
    ''' Current row. Fill methods seed it with the filter value that the Scan query binds, and
    ''' Update's loop walks the table through it.
    ''' </summary>
    Dim rowCall As CallsDataSet.CallRow

#End Region

#Region "Transact-SQL Statement constant definitions"

	''' <summary>
	''' Column order fixes the reader indexes in ScanLoadCall: index 12 is the joined user name and
	''' indexes 13 to 20 are the foreign keys.
	''' </summary>
	Private ReadOnly m_SelectString34 As String = "TM1.[callID], TM1.[CallDate], TM1.[CallEnquiry], TM1.[CallNotes], TM1.[CustomerID], TM1.[CallCompletedDate], TM1.[CallPendingDate], TM1.[CallFollowupDate], TM1.[CallContactPhone], TM1.[CallContactFax], TM1.[CallContactMobile], TM1.[CallContactEmail], T2.[UserName] AS xUserLoggedByUserName, TM1.[CallReferralID], TM1.[CallPriorityID], TM1.[CallStatusID], TM1.[UserID], TM1.[xUserLoggedByUserID] AS xUserLoggedByUserID, TM1.[ContactID], TM1.[CompanyTradeAsID], TM1.[CallEnquiryTypeID]"

#End Region

#Region "Dynamic SQL and Cursor variables"

    ''' <summary>
    ''' 1 after a row was loaded and 0 otherwise; FillBycallID turns it into its Boolean result.
    ''' </summary>
    Dim RcdFound34 As Short
    Dim IsModified As Short
    Dim recordCount As Integer
    Dim scmdbuf As String
    Dim _Gxremove As Boolean
    ''' <summary>
    ''' Carries a concurrency mismatch across the chained tests in CheckOptimisticConcurrencyCall.
    ''' </summary>
    Dim _Condition As Boolean
    Dim dsDefault As DataStore
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    Dim cmCallSelect1 As Deklarit.Data.ReadWriteCommand
    Dim CallSelect1 As IDataReader
    Dim cmCallSelect2 As Deklarit.Data.ReadWriteCommand
    Dim CallSelect2 As IDataReader
    Dim cmCallSelect3 As Deklarit.Data.ReadWriteCommand
    Dim CallSelect3 As IDataReader
    Dim cmCallSelect4 As Deklarit.Data.ReadWriteCommand
    Dim CallSelect4 As IDataReader
    Dim cmCallSelect5 As Deklarit.Data.ReadWriteCommand
    Dim CallSelect5 As IDataReader
    Dim cmCallSelect6 As Deklarit.Data.ReadWriteCommand
    Dim CallSelect6 As IDataReader
    Dim cmCallSelect7 As Deklarit.Data.ReadWriteCommand
    Dim CallSelect7 As IDataReader
    Dim cmCallSelect8 As Deklarit.Data.ReadWriteCommand
    Dim CallSelect8 As IDataReader
    Dim cmCallSelect9 As Deklarit.Data.ReadWriteCommand
    Dim CallSelect9 As IDataReader
    Dim cmCallSelect12 As Deklarit.Data.ReadWriteCommand
    Dim CallSelect12 As IDataReader
    Dim Gx_mode As StatementType
    Dim sMode34 As StatementType
    ''' <summary>
    ''' Column values as they were loaded, compared with the stored row before an update or delete.
    ''' </summary>
    Dim m__CallDateOriginal As Object
    Dim m__CallEnquiryOriginal As Object
    Dim m__CallNotesOriginal As Object
    Dim m__CustomerIDOriginal As Object
    Dim m__CallCompletedDateOriginal As Object
    Dim m__CallPendingDateOriginal As Object
    Dim m__CallFollowupDateOriginal As Object
    Dim m__CallContactPhoneOriginal As Object
    Dim m__CallContactFaxOriginal As Object
    Dim m__CallContactMobileOriginal As Object
    Dim m__CallContactEmailOriginal As Object
    Dim m__CallReferralIDOriginal As Object
    Dim m__CallPriorityIDOriginal As Object
    Dim m__CallStatusIDOriginal As Object
    Dim m__UserIDOriginal As Object
    Dim m__xUserLoggedByUserIDOriginal As Object
    Dim m__ContactIDOriginal As Object
    Dim m__CompanyTradeAsIDOriginal As Object
    Dim m__CallEnquiryTypeIDOriginal As Object
#End Region

End Class

End Namespace
