Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace PhoneMonitoringBF
<Serializable()> _
Public Class vwCallDataSet
    Inherits DataSet

    Private tablevwCall As vwCallDataTable

#Region "Strongly typed table accessor"
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property vwCall() As vwCallDataTable
        Get
            Return Me.tablevwCall
        End Get
    End Property
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal Value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = Value
        End Set
    End Property
#End Region

#Region "Overridden properties from baseclass"
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal Value As Boolean)
            MyBase.EnforceConstraints = Value
        End Set
    End Property
#End Region

#Region "Overridden methods from baseclass"
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    Public Overrides Function Clone() As DataSet
        Dim ds As vwCallDataSet = CType(MyBase.Clone, vwCallDataSet)
        ds.InitVars()
        Return ds
    End Function

    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function


    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

#Region "Subtables stuff"
    Private Function ShouldSerializevwCall() As Boolean
        Return False
    End Function
#End Region

    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema Then
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)

            If Not (ds.Tables("vwCall") Is Nothing) Then
                Me.Tables.Add(New vwCallDataTable(ds.Tables("vwCall")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If

    End Sub

    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function
#End Region

#Region "Common methods for table initialization"
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tablevwCall = CType(MyBase.Tables("vwCall"), vwCallDataTable)
        If initTable Then
            If Not (Me.tablevwCall Is Nothing) Then
                Me.tablevwCall.InitVars()
            End If
        End If
    End Sub

    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If e.Action = System.ComponentModel.CollectionChangeAction.Remove Then
            Me.InitVars()
        End If
    End Sub
#End Region

#Region "Common methods for schema initialization"
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As vwCallDataSet = New vwCallDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable())
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function
#End Region

#Region "Serialization constructor"
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If IsBinarySerialized(info, context) = True Then
            InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If Not (ds.Tables("vwCall") Is Nothing) Then
                Tables.Add(New vwCallDataTable(ds.Tables("vwCall")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
#End Region

    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "vwCallDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2088")
        Me.ExtendedProperties.Add("DataSetName", "vwCallDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwCallDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwCall")
        Me.ExtendedProperties.Add("ObjectDescription", "vwCall")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "PhoneMonitoringBF")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("Deklarit.StoredProcedure", "SearchCall")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "false")
        Me.ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
        Me.ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
        Me.ExtendedProperties.Add("Deklarit.ExtendedView", "false")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
        Me.ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
    End Sub

    Private Sub InitClassBase()
        Me.DataSetName = "vwCallDataSet"
        Me.Namespace = "http://www.tempuri.org/vwCall"
        Me.tablevwCall = New vwCallDataTable
        Me.Tables.Add(Me.tablevwCall)
    End Sub

#Region "vwCallDataTable"
    <System.Serializable()> _
    Public Class vwCallDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnID As DataColumn
        Private columnCallDate As DataColumn
        Private columnCustomer As DataColumn
        Private columnEnquiryType As DataColumn
        Private columnReferTo As DataColumn
        Private columnPriority As DataColumn
        Private columnStatus As DataColumn
        Private columnPhone As DataColumn
        Private columnEnquiry As DataColumn
        Private columnLoggedByUserName As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "vwCall"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As vwCallRow
            Get
                Return CType(Me.Rows(index), vwCallRow)
            End Get
        End Property

        Public Event vwCallRowChanged As vwCallRowChangeEventHandler
        Public Event vwCallRowChanging As vwCallRowChangeEventHandler
        Public Event vwCallRowDeleted As vwCallRowChangeEventHandler
        Public Event vwCallRowDeleting As vwCallRowChangeEventHandler

        Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As DataTable
            Dim cln As vwCallDataTable = CType(MyBase.Clone, vwCallDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Overloads Sub AddvwCallRow(ByVal row As vwCallRow)
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function NewvwCallRow() As vwCallRow
            Dim rv As vwCallRow = CType(Me.NewRow, vwCallRow)
            Return rv
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New vwCallRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(vwCallRow)
        End Function

        Public Sub RemovevwCallRow(ByVal row As vwCallRow)
            Me.Rows.Remove(row)
        End Sub

        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As vwCallDataSet = New vwCallDataSet()
            xs.Add(ds.GetSchemaSerializable())
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "vwCallDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.columnID
            End Get
        End Property

        Public ReadOnly Property CallDateColumn() As DataColumn
            Get
                Return Me.columnCallDate
            End Get
        End Property

        Public ReadOnly Property CustomerColumn() As DataColumn
            Get
                Return Me.columnCustomer
            End Get
        End Property

        Public ReadOnly Property EnquiryTypeColumn() As DataColumn
            Get
                Return Me.columnEnquiryType
            End Get
        End Property

        Public ReadOnly Property ReferToColumn() As DataColumn
            Get
                Return Me.columnReferTo
            End Get
        End Property

        Public ReadOnly Property PriorityColumn() As DataColumn
            Get
                Return Me.columnPriority
            End Get
        End Property

        Public ReadOnly Property StatusColumn() As DataColumn
            Get
                Return Me.columnStatus
            End Get
        End Property

        Public ReadOnly Property PhoneColumn() As DataColumn
            Get
                Return Me.columnPhone
            End Get
        End Property

        Public ReadOnly Property EnquiryColumn() As DataColumn
            Get
                Return Me.columnEnquiry
            End Get
        End Property

        Public ReadOnly Property LoggedByUserNameColumn() As DataColumn
            Get
                Return Me.columnLoggedByUserName
            End Get
        End Property

        Public Overloads Function AddvwCallRow(ByVal iD As Int64, ByVal callDate As Date, ByVal customer As String, ByVal enquiryType As String, ByVal referTo As String, ByVal priority As String, ByVal status As String, ByVal phone As String, ByVal enquiry As String, ByVal loggedByUserName As String) As vwCallRow
            Dim rowvwCallRow As vwCallRow
            rowvwCallRow = CType(Me.NewRow, vwCallRow)
            rowvwCallRow.ItemArray = New Object() {iD, callDate, customer, enquiryType, referTo, priority, status, phone, enquiry, loggedByUserName}
            Me.Rows.Add(rowvwCallRow)
            Return rowvwCallRow
        End Function

        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnCallDate = MyBase.Columns("CallDate")
            Me.columnCustomer = MyBase.Columns("Customer")
            Me.columnEnquiryType = MyBase.Columns("EnquiryType")
            Me.columnReferTo = MyBase.Columns("ReferTo")
            Me.columnPriority = MyBase.Columns("Priority")
            Me.columnStatus = MyBase.Columns("Status")
            Me.columnPhone = MyBase.Columns("Phone")
            Me.columnEnquiry = MyBase.Columns("Enquiry")
            Me.columnLoggedByUserName = MyBase.Columns("LoggedByUserName")
        End Sub

        Public Sub InitClass()
            Me.columnID = New DataColumn("ID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnID.Caption = "ID"
            Me.columnID.DefaultValue = System.Convert.DBNull
            Me.columnID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnID.ExtendedProperties.Add("IsKey", "false")
            Me.columnID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnID.ExtendedProperties.Add("Description", "ID")
            Me.columnID.ExtendedProperties.Add("Length", "12")
            Me.columnID.ExtendedProperties.Add("Decimals", "0")
            Me.columnID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnID.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnID.ExtendedProperties.Add("Deklarit.InternalName", "ID")
            MyBase.Columns.Add(Me.columnID)
            Me.columnCallDate = New DataColumn("CallDate", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnCallDate.Caption = "Call Date"
            Me.columnCallDate.DefaultValue = System.Convert.DBNull
            Me.columnCallDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCallDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCallDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCallDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCallDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCallDate.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnCallDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnCallDate.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnCallDate.ExtendedProperties.Add("DeklaritType", "dtime")
            Me.columnCallDate.ExtendedProperties.Add("Description", "Call Date")
            Me.columnCallDate.ExtendedProperties.Add("Length", "7")
            Me.columnCallDate.ExtendedProperties.Add("Decimals", "5")
            Me.columnCallDate.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnCallDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCallDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCallDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCallDate.ExtendedProperties.Add("Deklarit.InternalName", "CallDate")
            MyBase.Columns.Add(Me.columnCallDate)
            Me.columnCustomer = New DataColumn("Customer", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCustomer.Caption = "Customer"
            Me.columnCustomer.DefaultValue = System.Convert.DBNull
            Me.columnCustomer.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCustomer.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCustomer.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnCustomer.ExtendedProperties.Add("IsKey", "false")
            Me.columnCustomer.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnCustomer.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnCustomer.ExtendedProperties.Add("Description", "Customer")
            Me.columnCustomer.ExtendedProperties.Add("Length", "256")
            Me.columnCustomer.ExtendedProperties.Add("Decimals", "0")
            Me.columnCustomer.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnCustomer.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCustomer.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCustomer.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCustomer.ExtendedProperties.Add("Deklarit.InternalName", "Customer")
            MyBase.Columns.Add(Me.columnCustomer)
            Me.columnEnquiryType = New DataColumn("EnquiryType", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnEnquiryType.Caption = "Enquiry Type"
            Me.columnEnquiryType.DefaultValue = System.Convert.DBNull
            Me.columnEnquiryType.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnEnquiryType.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnEnquiryType.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnEnquiryType.ExtendedProperties.Add("IsKey", "false")
            Me.columnEnquiryType.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnEnquiryType.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnEnquiryType.ExtendedProperties.Add("Description", "Enquiry Type")
            Me.columnEnquiryType.ExtendedProperties.Add("Length", "256")
            Me.columnEnquiryType.ExtendedProperties.Add("Decimals", "0")
            Me.columnEnquiryType.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnEnquiryType.ExtendedProperties.Add("IsInReader", "true")
            Me.columnEnquiryType.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnEnquiryType.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnEnquiryType.ExtendedProperties.Add("Deklarit.InternalName", "EnquiryType")
            MyBase.Columns.Add(Me.columnEnquiryType)
            Me.columnReferTo = New DataColumn("ReferTo", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnReferTo.Caption = "Refer To"
            Me.columnReferTo.DefaultValue = System.Convert.DBNull
            Me.columnReferTo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnReferTo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnReferTo.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnReferTo.ExtendedProperties.Add("IsKey", "false")
            Me.columnReferTo.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnReferTo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnReferTo.ExtendedProperties.Add("Description", "Refer To")
            Me.columnReferTo.ExtendedProperties.Add("Length", "256")
            Me.columnReferTo.ExtendedProperties.Add("Decimals", "0")
            Me.columnReferTo.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnReferTo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnReferTo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnReferTo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnReferTo.ExtendedProperties.Add("Deklarit.InternalName", "ReferTo")
            MyBase.Columns.Add(Me.columnReferTo)
            Me.columnPriority = New DataColumn("Priority", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPriority.Caption = "Priority"
            Me.columnPriority.DefaultValue = System.Convert.DBNull
            Me.columnPriority.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPriority.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPriority.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPriority.ExtendedProperties.Add("IsKey", "false")
            Me.columnPriority.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPriority.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnPriority.ExtendedProperties.Add("Description", "Priority")
            Me.columnPriority.ExtendedProperties.Add("Length", "256")
            Me.columnPriority.ExtendedProperties.Add("Decimals", "0")
            Me.columnPriority.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPriority.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPriority.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPriority.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPriority.ExtendedProperties.Add("Deklarit.InternalName", "Priority")
            MyBase.Columns.Add(Me.columnPriority)
            Me.columnStatus = New DataColumn("Status", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnStatus.Caption = "Status"
            Me.columnStatus.DefaultValue = System.Convert.DBNull
            Me.columnStatus.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStatus.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStatus.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnStatus.ExtendedProperties.Add("IsKey", "false")
            Me.columnStatus.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnStatus.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnStatus.ExtendedProperties.Add("Description", "Status")
            Me.columnStatus.ExtendedProperties.Add("Length", "256")
            Me.columnStatus.ExtendedProperties.Add("Decimals", "0")
            Me.columnStatus.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnStatus.ExtendedProperties.Add("IsInReader", "true")
            Me.columnStatus.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnStatus.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnStatus.ExtendedProperties.Add("Deklarit.InternalName", "Status")
            MyBase.Columns.Add(Me.columnStatus)
            Me.columnPhone = New DataColumn("Phone", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPhone.Caption = "Phone"
            Me.columnPhone.DefaultValue = System.Convert.DBNull
            Me.columnPhone.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPhone.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPhone.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPhone.ExtendedProperties.Add("IsKey", "false")
            Me.columnPhone.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPhone.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnPhone.ExtendedProperties.Add("Description", "Phone")
            Me.columnPhone.ExtendedProperties.Add("Length", "256")
            Me.columnPhone.ExtendedProperties.Add("Decimals", "0")
            Me.columnPhone.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPhone.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPhone.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPhone.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPhone.ExtendedProperties.Add("Deklarit.InternalName", "Phone")
            MyBase.Columns.Add(Me.columnPhone)
            Me.columnEnquiry = New DataColumn("Enquiry", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnEnquiry.Caption = "Enquiry"
            Me.columnEnquiry.DefaultValue = System.Convert.DBNull
            Me.columnEnquiry.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnEnquiry.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnEnquiry.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnEnquiry.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnEnquiry.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnEnquiry.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnEnquiry.ExtendedProperties.Add("IsKey", "false")
            Me.columnEnquiry.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnEnquiry.ExtendedProperties.Add("DeklaritType", "vchar")
            Me.columnEnquiry.ExtendedProperties.Add("Description", "Enquiry")
            Me.columnEnquiry.ExtendedProperties.Add("Length", "5")
            Me.columnEnquiry.ExtendedProperties.Add("Decimals", "0")
            Me.columnEnquiry.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnEnquiry.ExtendedProperties.Add("IsInReader", "true")
            Me.columnEnquiry.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnEnquiry.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnEnquiry.ExtendedProperties.Add("Deklarit.InternalName", "Enquiry")
            MyBase.Columns.Add(Me.columnEnquiry)
            Me.columnLoggedByUserName = New DataColumn("LoggedByUserName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnLoggedByUserName.Caption = "Logged By User Name"
            Me.columnLoggedByUserName.MaxLength = 50
            Me.columnLoggedByUserName.DefaultValue = System.Convert.DBNull
            Me.columnLoggedByUserName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnLoggedByUserName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnLoggedByUserName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnLoggedByUserName.ExtendedProperties.Add("IsKey", "false")
            Me.columnLoggedByUserName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnLoggedByUserName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnLoggedByUserName.ExtendedProperties.Add("Description", "Logged By User Name")
            Me.columnLoggedByUserName.ExtendedProperties.Add("Length", "50")
            Me.columnLoggedByUserName.ExtendedProperties.Add("Decimals", "0")
            Me.columnLoggedByUserName.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnLoggedByUserName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnLoggedByUserName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnLoggedByUserName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnLoggedByUserName.ExtendedProperties.Add("Deklarit.InternalName", "LoggedByUserName")
            MyBase.Columns.Add(Me.columnLoggedByUserName)
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwCall")
            Me.ExtendedProperties.Add("Description", "VWCALL")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
        End Sub

        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.vwCallRowChangedEvent) Is Nothing) Then
                RaiseEvent vwCallRowChanged(Me, New vwCallRowChangeEvent(CType(e.Row, vwCallRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.vwCallRowChangingEvent) Is Nothing) Then
                RaiseEvent vwCallRowChanging(Me, New vwCallRowChangeEvent(CType(e.Row, vwCallRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.vwCallRowDeletedEvent) Is Nothing) Then
                RaiseEvent vwCallRowDeleted(Me, New vwCallRowChangeEvent(CType(e.Row, vwCallRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.vwCallRowDeletingEvent) Is Nothing) Then
                RaiseEvent vwCallRowDeleting(Me, New vwCallRowChangeEvent(CType(e.Row, vwCallRow), e.Action))
            End If
        End Sub

    End Class
#End Region

#Region "vwCall rows"
    Public Class vwCallRow
        Inherits DataRow

        Private tablevwCall As vwCallDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablevwCall = CType(Me.Table, vwCallDataTable)
        End Sub

        Public Property ID() As Int64
            Get
                Try
                    Return CType(Me(Me.tablevwCall.IDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablevwCall.IDColumn) = Value
            End Set
        End Property

        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tablevwCall.IDColumn)
        End Function

        Public Sub SetIDNull()
            Me(Me.tablevwCall.IDColumn) = System.Convert.DBNull
        End Sub

        Public Property CallDate() As Date
            Get
                Try
                    Return CType(Me(Me.tablevwCall.CallDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CallDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(Me.tablevwCall.CallDateColumn) = Value
            End Set
        End Property

        Public Function IsCallDateNull() As Boolean
            Return Me.IsNull(Me.tablevwCall.CallDateColumn)
        End Function

        Public Sub SetCallDateNull()
            Me(Me.tablevwCall.CallDateColumn) = System.Convert.DBNull
        End Sub

        Public Property Customer() As String
            Get
                Try
                    Return CType(Me(Me.tablevwCall.CustomerColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value Customer because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablevwCall.CustomerColumn) = Value
            End Set
        End Property

        Public Function IsCustomerNull() As Boolean
            Return Me.IsNull(Me.tablevwCall.CustomerColumn)
        End Function

        Public Sub SetCustomerNull()
            Me(Me.tablevwCall.CustomerColumn) = System.Convert.DBNull
        End Sub

        Public Property EnquiryType() As String
            Get
                Try
                    Return CType(Me(Me.tablevwCall.EnquiryTypeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value EnquiryType because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablevwCall.EnquiryTypeColumn) = Value
            End Set
        End Property

        Public Function IsEnquiryTypeNull() As Boolean
            Return Me.IsNull(Me.tablevwCall.EnquiryTypeColumn)
        End Function

        Public Sub SetEnquiryTypeNull()
            Me(Me.tablevwCall.EnquiryTypeColumn) = System.Convert.DBNull
        End Sub

        Public Property ReferTo() As String
            Get
                Try
                    Return CType(Me(Me.tablevwCall.ReferToColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ReferTo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablevwCall.ReferToColumn) = Value
            End Set
        End Property

        Public Function IsReferToNull() As Boolean
            Return Me.IsNull(Me.tablevwCall.ReferToColumn)
        End Function

        Public Sub SetReferToNull()
            Me(Me.tablevwCall.ReferToColumn) = System.Convert.DBNull
        End Sub

        Public Property Priority() As String
            Get
                Try
                    Return CType(Me(Me.tablevwCall.PriorityColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value Priority because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablevwCall.PriorityColumn) = Value
            End Set
        End Property

        Public Function IsPriorityNull() As Boolean
            Return Me.IsNull(Me.tablevwCall.PriorityColumn)
        End Function

        Public Sub SetPriorityNull()
            Me(Me.tablevwCall.PriorityColumn) = System.Convert.DBNull
        End Sub

        Public Property Status() As String
            Get
                Try
                    Return CType(Me(Me.tablevwCall.StatusColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value Status because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablevwCall.StatusColumn) = Value
            End Set
        End Property

        Public Function IsStatusNull() As Boolean
            Return Me.IsNull(Me.tablevwCall.StatusColumn)
        End Function

        Public Sub SetStatusNull()
            Me(Me.tablevwCall.StatusColumn) = System.Convert.DBNull
        End Sub

        Public Property Phone() As String
            Get
                Try
                    Return CType(Me(Me.tablevwCall.PhoneColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value Phone because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablevwCall.PhoneColumn) = Value
            End Set
        End Property

        Public Function IsPhoneNull() As Boolean
            Return Me.IsNull(Me.tablevwCall.PhoneColumn)
        End Function

        Public Sub SetPhoneNull()
            Me(Me.tablevwCall.PhoneColumn) = System.Convert.DBNull
        End Sub

        Public Property Enquiry() As String
            Get
                Try
                    Return CType(Me(Me.tablevwCall.EnquiryColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value Enquiry because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablevwCall.EnquiryColumn) = Value
            End Set
        End Property

        Public Function IsEnquiryNull() As Boolean
            Return Me.IsNull(Me.tablevwCall.EnquiryColumn)
        End Function

        Public Sub SetEnquiryNull()
            Me(Me.tablevwCall.EnquiryColumn) = System.Convert.DBNull
        End Sub

        Public Property LoggedByUserName() As String
            Get
                Try
                    Return CType(Me(Me.tablevwCall.LoggedByUserNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LoggedByUserName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablevwCall.LoggedByUserNameColumn) = Value
            End Set
        End Property

        Public Function IsLoggedByUserNameNull() As Boolean
            Return Me.IsNull(Me.tablevwCall.LoggedByUserNameColumn)
        End Function

        Public Sub SetLoggedByUserNameNull()
            Me(Me.tablevwCall.LoggedByUserNameColumn) = System.Convert.DBNull
        End Sub


    End Class
#End Region

#Region "vwCallRowChangeEvent"
    Public Class vwCallRowChangeEvent
        Inherits EventArgs


        Private eventRow As vwCallRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As vwCallRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As vwCallRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

    End Class
#End Region

    Public Delegate Sub vwCallRowChangeEventHandler(ByVal sender As Object, ByVal e As vwCallRowChangeEvent)

End Class
End Namespace
