' Defines a strongly typed ADO.NET DataSet that holds one table of call priorities. Each row has
' an auto-numbered Int64 ID and a required text of up to 50 characters. The outer DataSet creates
' or rebuilds its single typed table. The private field tableCallPriority must be rebound through
' InitVars whenever the table collection changes, as after cloning, XML loading, deserialization
' or removal of a table. The nested table class defines the columns and primary key, builds typed
' rows and re-raises the base row events as typed events, while the row class reads and writes
' columns through its cached typed table.
Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization
Imports System.Xml


Namespace PhoneMonitoringBF
<Serializable()>  _
Public Class CallPriorityDataSet
    Inherits DataSet

    ''' <summary>
    ''' Typed handle to the CallPriority table inside Tables; it goes stale when Tables changes,
    ''' which is why SchemaChanged, Clone and the load paths all call InitVars.
    ''' </summary>
    Private tableCallPriority As CallPriorityDataTable
    ''' <summary>
    ''' Starts as IncludeSchema, so unless a caller changes it the schema travels with serialized
    ''' data.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property CallPriority() As CallPriorityDataTable
        Get
            Return Me.tableCallPriority
        End Get
    End Property

    ''' <summary>
    ''' Builds the schema between BeginInit and EndInit, then hooks SchemaChanged to both the table
    ''' and relation collections so that removing a table rebinds the typed field.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Deserialization constructor; passing False to the base stops it from building the schema
    ''' itself, because the code below restores the typed table in one of three ways.
    ''' </summary>
    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context, False)
        ' Binary format: the base has already restored the tables, and the typed table's own
        ' deserialization constructor rebinds its columns, so only the dataset-level field is
        ' rebound here, hence InitVars(False).
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
        Else
            ' XML format: the schema arrives as a string stored under the XmlSchema key.
            Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
            ' With the schema included, it is first loaded into a plain DataSet whose CallPriority
            ' table is wrapped in the typed table. The dataset-level settings are then copied, and
            ' Merge with MissingSchemaAction.Add adds the columns that the table copy constructor
            ' does not copy.
            If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
                Dim ds As DataSet = New DataSet()
                ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
                If (Not (ds.Tables("CallPriority")) Is Nothing) Then
                    Me.Tables.Add(New CallPriorityDataTable(ds.Tables("CallPriority")))
                End If
                Me.DataSetName = ds.DataSetName
                Me.Prefix = ds.Prefix
                Me.Namespace = ds.Namespace
                Me.Locale = ds.Locale
                Me.CaseSensitive = ds.CaseSensitive
                Me.EnforceConstraints = ds.EnforceConstraints
                Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
                ' Rebinds the table and column fields now that Merge has created the columns.
                Me.InitVars()
            Else
                ' Schema excluded from the payload: the schema string is read straight into this
                ' instance.
                Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            End If
            ' Row data is loaded only after the schema is in place, because the rows need the
            ' columns to exist.
            Me.GetSerializationData(info, context)
            Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        End If
    End Sub

    ''' <summary>
    ''' Backed by _schemaSerializationMode rather than by the base class storage.
    ''' </summary>
    Public Overloads Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer code serialization; ShouldSerializeTables
    ''' returns False for the same purpose.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Redeclared so that designers treat True as the default value; the value itself is still
    ''' stored by the base class.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)>  _
    Public Overloads Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the typed table without the metadata entries that InitClass adds to
    ''' ExtendedProperties.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' MyBase.Clone copies the schema into a new CallPriorityDataSet; InitVars then points the
    ''' clone's typed fields at its own copied table and columns.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim ds As CallPriorityDataSet = CType(MyBase.Clone, CallPriorityDataSet)
        ds.InitVars()
        Return ds
    End Function

    ''' <summary>
    ''' Returning False here, and in the two methods below, keeps designer serialization from
    ''' emitting tables, relations and the CallPriority property, since the constructor rebuilds
    ''' them.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeCallPriority() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an inline schema, Reset discards the current tables and the whole XML (schema and data)
    ''' is read into a scratch DataSet. The same wrap, copy and merge sequence as in the
    ''' deserialization constructor then rebuilds the typed table together with its rows.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(reader As XmlReader)
        If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("CallPriority")) Is Nothing) Then
                Me.Tables.Add(New CallPriorityDataTable(ds.Tables("CallPriority")))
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
            ' Without an inline schema the data is read into the existing typed tables, and
            ' InitVars rebinds the fields afterwards.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Writes this dataset's schema to an in-memory stream and parses it back as an XmlSchema
    ''' object; Nothing for the encoding gives UTF-8 output, and Nothing for the validation handler
    ''' lets schema errors throw.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream before reading; otherwise the reader would start at the end of what
        ' was just written.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Looks the table up by name and casts it: a missing table leaves the field Nothing and skips
    ''' column rebinding, while a plain DataTable under that name makes the cast throw. Passing
    ''' False skips column rebinding for callers whose table has already done it.
    ''' </summary>
    Friend Overloads Sub InitVars(initTable As Boolean)
        Me.tableCallPriority = CType(Me.Tables("CallPriority"), CallPriorityDataTable)
        If (initTable = True) Then
            If (Not (Me.tableCallPriority) Is Nothing) Then
                Me.tableCallPriority.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Full setup for new instances: the typed table plus name/value metadata in
    ''' ExtendedProperties, none of which is read elsewhere in this file.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "CallPriorityDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2069")
        Me.ExtendedProperties.Add("DataSetName", "CallPriorityDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "ICallPriorityDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "CallPriority")
        Me.ExtendedProperties.Add("ObjectDescription", "CallPriority")
        Me.ExtendedProperties.Add("ObjectType", "BusinessComponent")
        Me.ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        Me.ExtendedProperties.Add("NameSpace", "PhoneMonitoringBF")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupBy", "False")
    End Sub

    ''' <summary>
    ''' Shared by InitClass and InitializeDerivedDataSet: it sets the dataset name and XML
    ''' namespace, then creates the typed table and adds it to Tables.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "CallPriorityDataSet"
        Me.Namespace = "http://www.tempuri.org/CallPriority"
        Me.tableCallPriority = New CallPriorityDataTable()
        Me.Tables.Add(Me.tableCallPriority)
    End Sub

    ''' <summary>
    ''' Only removals matter: InitVars looks the table up by name again, so after the CallPriority
    ''' table is removed the field becomes Nothing instead of pointing at a detached table.
    ''' </summary>
    Private Sub SchemaChanged(sender As Object, e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this dataset's full schema to the set as a side effect, and returns a complex type
    ''' whose only content is an any-element wildcard in the dataset's namespace, which refers to
    ''' the schema just added.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As CallPriorityDataSet = New CallPriorityDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Typed table whose column fields are bound either by InitClass for a new table or by InitVars
    ''' for columns that already exist; enumerating it yields the contents of Rows.
    ''' </summary>
    <System.Serializable()>  _
    Public Class CallPriorityDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnCallPriorityID As DataColumn
        Private columnCallPriority As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "CallPriority"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Wraps a table loaded from XML and copies only table-level settings. CaseSensitive,
        ''' Locale and Namespace are copied only where the source differs from its own DataSet, so
        ''' otherwise they follow the DataSet this table joins. Columns are not copied here; callers
        ''' add them through Merge. The source must belong to a DataSet, because its DataSet is
        ''' read.
        ''' </summary>
        Friend Sub New(table As DataTable)
            MyBase.New(table.TableName)
            If ((table.CaseSensitive <> table.DataSet.CaseSensitive) _
                        = True) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by culture name string, so en-US against en-US counts as equal
            ' and nothing is copied.
            If ((table.Locale.ToString <> table.DataSet.Locale.ToString) _
                        = True) Then
                Me.Locale = table.Locale
            End If
            If ((table.Namespace <> table.DataSet.Namespace) _
                        = True) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' The columns come back with the base deserialization, so only the column fields need
        ''' rebinding.
        ''' </summary>
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        <System.ComponentModel.Browsable(False)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public ReadOnly Property CallPriorityIDColumn() As DataColumn
            Get
                Return Me.columnCallPriorityID
            End Get
        End Property

        Public ReadOnly Property CallPriorityColumn() As DataColumn
            Get
                Return Me.columnCallPriority
            End Get
        End Property

        ''' <summary>
        ''' Positional access by row index; an out-of-range index throws from Rows, and the cast
        ''' relies on every row being made by NewRowFromBuilder.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As CallPriorityRow
            Get
                Return CType(Me.Rows(index), CallPriorityRow)
            End Get
        End Property

        Public Event CallPriorityRowChanged As CallPriorityRowChangeEventHandler

        Public Event CallPriorityRowChanging As CallPriorityRowChangeEventHandler

        Public Event CallPriorityRowDeleted As CallPriorityRowChangeEventHandler

        Public Event CallPriorityRowDeleting As CallPriorityRowChangeEventHandler

        Public Overloads Sub AddCallPriorityRow(row As CallPriorityRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' No ID is passed because the auto-increment column assigns one in NewRow. With seed -1
        ''' and step -1, the first three rows added this way get -1, -2 and -3.
        ''' </summary>
        Public Overloads Function AddCallPriorityRow(
                    callPriority As String) As CallPriorityRow
            Dim rowCallPriorityRow As CallPriorityRow = CType(Me.NewRow, CallPriorityRow)
            ' The column rejects values longer than its MaxLength of 50.
            rowCallPriorityRow("CallPriority") = callPriority
            Me.Rows.Add(rowCallPriorityRow)
            Return rowCallPriorityRow
        End Function

        ''' <summary>
        ''' Searches on the primary key set in InitClass and returns Nothing when no row has that
        ''' ID.
        ''' </summary>
        Public Function FindByCallPriorityID(callPriorityID As Int64) As CallPriorityRow
            Return CType(Me.Rows.Find(New Object() {callPriorityID}), CallPriorityRow)
        End Function

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As DataTable
            Dim cln As CallPriorityDataTable = CType(MyBase.Clone, CallPriorityDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Function NewCallPriorityRow() As CallPriorityRow
            Dim row As CallPriorityRow = CType(Me.NewRow, CallPriorityRow)
            Return row
        End Function

        ''' <summary>
        ''' Makes every row the table creates a CallPriorityRow, which the casts in Item,
        ''' NewCallPriorityRow and the event overrides rely on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New CallPriorityRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(CallPriorityRow)
        End Function

        ''' <summary>
        ''' Looks the columns up by name; a column that is not found leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnCallPriorityID = Me.Columns("CallPriorityID")
            Me.columnCallPriority = Me.Columns("CallPriority")
        End Sub

        ''' <summary>
        ''' Builds both columns and makes CallPriorityID the primary key; the extended-property
        ''' entries are metadata that this file does not read.
        ''' </summary>
        Public Sub InitClass()
            Me.columnCallPriorityID = New DataColumn("CallPriorityID", GetType(Int64), "", MappingType.Element)
            ' Not null, unique and auto-incremented, so each row gets exactly one distinct ID.
            Me.columnCallPriorityID.AllowDBNull = False
            Me.columnCallPriorityID.Caption = "Call Priority ID"
            Me.columnCallPriorityID.Unique = True
            Me.columnCallPriorityID.AutoIncrement = True
            Me.columnCallPriorityID.AutoIncrementSeed = -1
            Me.columnCallPriorityID.AutoIncrementStep = -1
            Me.columnCallPriorityID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCallPriorityID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCallPriorityID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCallPriorityID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCallPriorityID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCallPriorityID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnCallPriorityID.ExtendedProperties.Add("IsKey", "true")
            Me.columnCallPriorityID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnCallPriorityID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnCallPriorityID.ExtendedProperties.Add("Description", "Call Priority ID")
            Me.columnCallPriorityID.ExtendedProperties.Add("Length", "12")
            Me.columnCallPriorityID.ExtendedProperties.Add("Decimals", "0")
            Me.columnCallPriorityID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnCallPriorityID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnCallPriorityID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnCallPriorityID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCallPriorityID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCallPriorityID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCallPriorityID.ExtendedProperties.Add("Deklarit.InternalName", "CallPriorityID")
            Me.Columns.Add(Me.columnCallPriorityID)
            Me.columnCallPriority = New DataColumn("CallPriority", GetType(String), "", MappingType.Element)
            ' Required text: AllowDBNull False combined with a DBNull default means a new row must
            ' have CallPriority set before it is added to Rows, or the add fails with
            ' NoNullAllowedException.
            Me.columnCallPriority.AllowDBNull = False
            Me.columnCallPriority.Caption = "call Priority"
            Me.columnCallPriority.MaxLength = 50
            Me.columnCallPriority.DefaultValue = System.Convert.DBNull
            Me.columnCallPriority.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCallPriority.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCallPriority.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCallPriority.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCallPriority.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCallPriority.ExtendedProperties.Add("IsKey", "false")
            Me.columnCallPriority.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnCallPriority.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnCallPriority.ExtendedProperties.Add("Description", "call Priority")
            Me.columnCallPriority.ExtendedProperties.Add("Length", "50")
            Me.columnCallPriority.ExtendedProperties.Add("Decimals", "0")
            Me.columnCallPriority.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnCallPriority.ExtendedProperties.Add("DomainType", "StringType")
            Me.columnCallPriority.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnCallPriority.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCallPriority.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCallPriority.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCallPriority.ExtendedProperties.Add("Deklarit.InternalName", "CallPriority")
            Me.Columns.Add(Me.columnCallPriority)
            Me.PrimaryKey = New DataColumn() {Me.columnCallPriorityID}
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "CallPriority")
            Me.ExtendedProperties.Add("Description", "CallPriority")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
        End Sub

        ''' <summary>
        ''' Each of these four overrides runs the base handler first, so the untyped event fires
        ''' before the typed one; the typed event is raised only when a handler is attached, which
        ''' is checked through the event's backing field.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.CallPriorityRowChangedEvent) Is Nothing) Then
                RaiseEvent CallPriorityRowChanged(Me, New CallPriorityRowChangeEvent(CType(e.Row, CallPriorityRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.CallPriorityRowChangingEvent) Is Nothing) Then
                RaiseEvent CallPriorityRowChanging(Me, New CallPriorityRowChangeEvent(CType(e.Row, CallPriorityRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.CallPriorityRowDeletedEvent) Is Nothing) Then
                RaiseEvent CallPriorityRowDeleted(Me, New CallPriorityRowChangeEvent(CType(e.Row, CallPriorityRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.CallPriorityRowDeletingEvent) Is Nothing) Then
                RaiseEvent CallPriorityRowDeleting(Me, New CallPriorityRowChangeEvent(CType(e.Row, CallPriorityRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Removes the row from the collection outright instead of marking it Deleted, so no
        ''' deletion is left pending for a later update.
        ''' </summary>
        Public Sub RemoveCallPriorityRow(row As CallPriorityRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes this table for serializers: an optional, repeatable wildcard in the XML Schema
        ''' namespace for an inline schema, then exactly one wildcard in the diffgram namespace for
        ''' the data. Two fixed attributes carry the namespace and the table type name, and the
        ''' dataset's full schema is added to the set as a side effect.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(
                    xs As System.Xml.Schema.XmlSchemaSet) _
            As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As CallPriorityDataSet = New CallPriorityDataSet()
            xs.Add(ds.GetSchemaSerializable)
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
            attribute2.FixedValue = "CallPriorityDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class

    ''' <summary>
    '''Row event argument class
    ''' </summary>
    Public Class CallPriorityRowChangeEvent
        Inherits EventArgs

        Private eventRow As CallPriorityRow
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Carries the typed row and the DataRowAction taken from the base event, such as Add,
        ''' Change or Delete.
        ''' </summary>
        Public Sub New(row As CallPriorityRow, action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As CallPriorityRow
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
    Public Class CallPriorityRow
        Inherits DataRow

        Private tableCallPriority As CallPriorityDataTable

        ''' <summary>
        ''' Created only through the table's NewRowFromBuilder; the typed table is cached so that
        ''' every accessor reaches its column objects through it.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableCallPriority = CType(Me.Table, CallPriorityDataTable)
        End Sub

        Public Property CallPriorityID() As Int64
            Get
                ' No null guard here: a DBNull ID makes this cast throw InvalidCastException, so
                ' check IsCallPriorityIDNull first.
                Return CType(Me(Me.tableCallPriority.CallPriorityIDColumn), Int64)
            End Get
            Set(value As Int64)
                Me(Me.tableCallPriority.CallPriorityIDColumn) = value
            End Set
        End Property

        Public Function IsCallPriorityIDNull() As Boolean
            Return Me.IsNull(Me.tableCallPriority.CallPriorityIDColumn)
        End Function

        Public Property CallPriority() As String
            Get
                ' DBNull cannot be cast to String, so the InvalidCastException is rewrapped as
                ' StrongTypingException; calling IsCallPriorityNull first avoids it.
                Try
                    Return CType(Me(Me.tableCallPriority.CallPriorityColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CallPriority because it is DBNull.", e)
                End Try

            End Get
            Set(value As String)
                Me(Me.tableCallPriority.CallPriorityColumn) = value
            End Set
        End Property

        Public Function IsCallPriorityNull() As Boolean
            Return Me.IsNull(Me.tableCallPriority.CallPriorityColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull; whether the value is accepted is still governed by the column's
        ''' AllowDBNull False setting.
        ''' </summary>
        Public Sub SetCallPriorityNull()
            Me(Me.tableCallPriority.CallPriorityColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Signature shared by the table's four typed row events, with the table as sender.
    ''' </summary>
    Public Delegate Sub CallPriorityRowChangeEventHandler(sender As Object, e As CallPriorityRowChangeEvent)

End Class
End Namespace
