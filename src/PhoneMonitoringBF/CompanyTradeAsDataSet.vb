' Holds a typed in-memory table of rows linking a company ID to a trade-as ID, with a generated
' negative key assigned to rows added locally. The outer data set creates one
' CompanyTradeAsDataTable, and that table builds its three columns and makes CompanyTradeAsRow
' objects whose properties read those columns through cached column fields. Each path that
' rebuilds the schema (cloning, XML reading, binary or XML deserialization, removing a table) ends
' by calling InitVars, so the cached table and column fields point at the live objects again. Row
' events from the base table are re-raised with typed arguments.
Namespace PhoneMonitoringBF
<System.Serializable()> _
Public Class CompanyTradeAsDataSet
    Inherits DataSet

#Region " Table and Row Definition Classes"

    ''' <summary>
    ''' Signature shared by the four typed row events; the argument carries the row already cast to
    ''' CompanyTradeAsRow together with the DataRowAction.
    ''' </summary>
    Public Delegate Sub CompanyTradeAsRowChangeEventHandler(ByVal sender As Object, ByVal e As CompanyTradeAsRowChangeEvent)

    ''' <summary>
    ''' Typed table with a single-column primary key, CompanyTradeAsID. The three column fields are
    ''' set either by InitClass, which creates the columns, or by InitVars, which looks existing
    ''' columns up by name.
    ''' </summary>
    <System.Serializable()> Public Class CompanyTradeAsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column references used by the row properties; each stays Nothing until InitClass
        ''' or InitVars has run.
        ''' </summary>
        Private columnCompanyTradeAsID As DataColumn
        Private columnCompanyID As DataColumn
        Private columnTradeAsID As DataColumn

        ''' <summary>
        ''' Builds the full schema inside BeginInit/EndInit so the columns, the key and the table
        ''' properties are applied as one initialisation.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "CompanyTradeAs"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from an untyped table, and only where they differ from
        ''' its DataSet's, so values that match stay inherited from the owning set. No columns are
        ''' created here: callers add this table and then Merge the source set to bring in columns
        ''' and rows, then call InitVars. The source table must belong to a DataSet, because
        ''' table.DataSet is read.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' The base constructor restores the columns from the serialized state, so only the column
        ''' fields need binding by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub 'New

        ''' <summary>
        ''' Hidden from property browsers; this is just the row count of the table.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Index-based typed access; the cast holds because NewRowFromBuilder makes every row in
        ''' this table a CompanyTradeAsRow.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As CompanyTradeAsRow
            Get
                Return CType(Me.Rows(index), CompanyTradeAsRow)
            End Get
        End Property

        Public Event CompanyTradeAsRowChanged As CompanyTradeAsRowChangeEventHandler

        Public Event CompanyTradeAsRowChanging As CompanyTradeAsRowChangeEventHandler

        Public Event CompanyTradeAsRowDeleted As CompanyTradeAsRowChangeEventHandler

        Public Event CompanyTradeAsRowDeleting As CompanyTradeAsRowChangeEventHandler

        ''' <summary>
        ''' Lets For Each run straight over the table; the items are the DataRow objects of Rows and
        ''' need casting to CompanyTradeAsRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' After the base copy, rebinds the three column fields by name to the clone's own columns,
        ''' so the typed properties read the copy's columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As CompanyTradeAsDataTable = CType(MyBase.Clone, CompanyTradeAsDataTable)
            cln.InitVars()
            Return cln
        End Function
        Public Overloads Sub AddCompanyTradeAsRow(ByVal row As CompanyTradeAsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row with the default values; it joins the table only through
        ''' AddCompanyTradeAsRow or Rows.Add.
        ''' </summary>
        Public Overloads Function NewCompanyTradeAsRow() As CompanyTradeAsRow
            Dim rowCompanyTradeAsRow As CompanyTradeAsRow = CType(Me.NewRow, CompanyTradeAsRow)
            Return rowCompanyTradeAsRow
        End Function

        ''' <summary>
        ''' Hook used by NewRow, so every row this table creates is the typed row class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New CompanyTradeAsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(CompanyTradeAsRow)
        End Function

        Public Sub RemoveCompanyTradeAsRow(ByVal row As CompanyTradeAsRow)
            Me.Rows.Remove(row)
        End Sub

        'schema
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As CompanyTradeAsDataSet = New CompanyTradeAsDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "CompanyTradeAsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        Public ReadOnly Property CompanyTradeAsIDColumn() As DataColumn
            Get
                Return Me.columnCompanyTradeAsID
            End Get
        End Property

        Public ReadOnly Property CompanyIDColumn() As DataColumn
            Get
                Return Me.columnCompanyID
            End Get
        End Property

        Public ReadOnly Property TradeAsIDColumn() As DataColumn
            Get
                Return Me.columnTradeAsID
            End Get
        End Property

        ''' <summary>
        ''' CompanyTradeAsID is left to auto-increment: on an empty table the first row added this
        ''' way gets -1, the next -2, and so on. CompanyID and TradeAsID are set from the arguments,
        ''' and the row is added at once.
        ''' </summary>
        Public Overloads Function AddCompanyTradeAsRow(ByVal companyID As Long, ByVal tradeAsID As Long) As CompanyTradeAsRow
            Dim rowCompanyTradeAsRow As CompanyTradeAsRow = CType(Me.NewRow, CompanyTradeAsRow)
            rowCompanyTradeAsRow("CompanyID") = companyID
            rowCompanyTradeAsRow("TradeAsID") = tradeAsID
            Me.Rows.Add(rowCompanyTradeAsRow)
            Return rowCompanyTradeAsRow
        End Function

        ''' <summary>
        ''' Looks up through the primary key set in InitClass; returns Nothing when no row has that
        ''' key.
        ''' </summary>
        Public Function FindByCompanyTradeAsID(ByVal companyTradeAsID As Long) As CompanyTradeAsRow
            Return CType(Me.Rows.Find(New Object() {companyTradeAsID}), CompanyTradeAsRow)
        End Function


        ''' <summary>
        ''' Rebinds by name after the columns were made by other code (cloning, deserialization,
        ''' Merge); a column that is absent leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnCompanyTradeAsID = MyBase.Columns("CompanyTradeAsID")
            Me.columnCompanyID = MyBase.Columns("CompanyID")
            Me.columnTradeAsID = MyBase.Columns("TradeAsID")
        End Sub

        ''' <summary>
        ''' Defines the columns in order, then the primary key. The key column is non-null, unique
        ''' and counts down from -1 by -1. The other two columns disallow DBNull yet default to
        ''' DBNull, so each row must be given a CompanyID and a TradeAsID before constraint checks
        ''' accept it. The many ExtendedProperties entries are descriptive strings; nothing in this
        ''' file reads them.
        ''' </summary>
        Public Sub InitClass()
            Me.columnCompanyTradeAsID = New DataColumn("CompanyTradeAsID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnCompanyTradeAsID.AllowDBNull = False
            Me.columnCompanyTradeAsID.Caption = ""
            Me.columnCompanyTradeAsID.Unique = True
            Me.columnCompanyTradeAsID.AutoIncrement = True
            Me.columnCompanyTradeAsID.AutoIncrementSeed = -1
            Me.columnCompanyTradeAsID.AutoIncrementStep = -1
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("IsKey", "true")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("Description", "")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("Length", "12")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("Decimals", "0")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCompanyTradeAsID.ExtendedProperties.Add("Deklarit.InternalName", "CompanyTradeAsID")
            MyBase.Columns.Add(Me.columnCompanyTradeAsID)
            Me.columnCompanyID = New DataColumn("CompanyID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnCompanyID.AllowDBNull = False
            Me.columnCompanyID.Caption = "Company ID"
            Me.columnCompanyID.DefaultValue = System.Convert.DBNull
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCompanyID.ExtendedProperties.Add("IsKey", "false")
            Me.columnCompanyID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnCompanyID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnCompanyID.ExtendedProperties.Add("Description", "Company ID")
            Me.columnCompanyID.ExtendedProperties.Add("Length", "12")
            Me.columnCompanyID.ExtendedProperties.Add("Decimals", "0")
            Me.columnCompanyID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnCompanyID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnCompanyID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnCompanyID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.InternalName", "CompanyID")
            MyBase.Columns.Add(Me.columnCompanyID)
            Me.columnTradeAsID = New DataColumn("TradeAsID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnTradeAsID.AllowDBNull = False
            Me.columnTradeAsID.Caption = "Company Trade As ID"
            Me.columnTradeAsID.DefaultValue = System.Convert.DBNull
            Me.columnTradeAsID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTradeAsID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTradeAsID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTradeAsID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTradeAsID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTradeAsID.ExtendedProperties.Add("IsKey", "false")
            Me.columnTradeAsID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTradeAsID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnTradeAsID.ExtendedProperties.Add("Description", "Company Trade As ID")
            Me.columnTradeAsID.ExtendedProperties.Add("Length", "12")
            Me.columnTradeAsID.ExtendedProperties.Add("Decimals", "0")
            Me.columnTradeAsID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTradeAsID.ExtendedProperties.Add("DomainType", "IDType")
            Me.columnTradeAsID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTradeAsID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTradeAsID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTradeAsID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTradeAsID.ExtendedProperties.Add("Deklarit.InternalName", "TradeAsID")
            MyBase.Columns.Add(Me.columnTradeAsID)
            ' Setting the key after the columns are added is what makes Rows.Find in
            ' FindByCompanyTradeAsID work.
            Me.PrimaryKey = New DataColumn() {Me.columnCompanyTradeAsID}
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "CompanyTradeAs")
            Me.ExtendedProperties.Add("Description", "CompanyTradeAs")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
        End Sub

        ''' <summary>
        ''' Each of the four overrides first lets the base raise its untyped event, then raises the
        ''' typed one with the same row and action, so untyped handlers run first.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent CompanyTradeAsRowChanged(Me, New CompanyTradeAsRowChangeEvent(CType(e.Row, CompanyTradeAsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the change is applied.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent CompanyTradeAsRowChanging(Me, New CompanyTradeAsRowChangeEvent(CType(e.Row, CompanyTradeAsRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent CompanyTradeAsRowDeleted(Me, New CompanyTradeAsRowChangeEvent(CType(e.Row, CompanyTradeAsRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the row is marked deleted; the row still holds its current values.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent CompanyTradeAsRowDeleting(Me, New CompanyTradeAsRowChangeEvent(CType(e.Row, CompanyTradeAsRow), e.Action))
        End Sub

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class CompanyTradeAsRow
        Inherits DataRow

        ''' <summary>
        ''' Owning table, cached once at construction, from which the column objects for every
        ''' property come.
        ''' </summary>
        Private tableCompanyTradeAs As CompanyTradeAsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableCompanyTradeAs = CType(Me.Table, CompanyTradeAsDataTable)
        End Sub

        ''' <summary>
        ''' Unlike the other two getters, a DBNull here surfaces as the raw InvalidCastException
        ''' rather than a StrongTypingException.
        ''' </summary>
        Public Property CompanyTradeAsID() As Long
            Get
                Return CType(Me(Me.tableCompanyTradeAs.CompanyTradeAsIDColumn), Long)
            End Get
            Set(ByVal Value As Long)
                Me(Me.tableCompanyTradeAs.CompanyTradeAsIDColumn) = Value
            End Set
        End Property

        Public Function IsCompanyTradeAsIDNull() As Boolean
            Return Me.IsNull(Me.tableCompanyTradeAs.CompanyTradeAsIDColumn)
        End Function

        ''' <summary>
        ''' A DBNull value makes the Long cast fail; that failure is rethrown as
        ''' StrongTypingException with the original attached. Check IsCompanyIDNull first to avoid
        ''' it.
        ''' </summary>
        Public Property CompanyID() As Long
            Get
                Try
                    Return CType(Me(Me.tableCompanyTradeAs.CompanyIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Long)
                Me(Me.tableCompanyTradeAs.CompanyIDColumn) = Value
            End Set
        End Property

        Public Function IsCompanyIDNull() As Boolean
            Return Me.IsNull(Me.tableCompanyTradeAs.CompanyIDColumn)
        End Function

        Public Sub SetCompanyIDNull()
            Me(Me.tableCompanyTradeAs.CompanyIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull handling as CompanyID: the failed cast is rethrown as StrongTypingException.
        ''' </summary>
        Public Property TradeAsID() As Long
            Get
                Try
                    Return CType(Me(Me.tableCompanyTradeAs.TradeAsIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TradeAsID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Long)
                Me(Me.tableCompanyTradeAs.TradeAsIDColumn) = Value
            End Set
        End Property

        Public Function IsTradeAsIDNull() As Boolean
            Return Me.IsNull(Me.tableCompanyTradeAs.TradeAsIDColumn)
        End Function

        Public Sub SetTradeAsIDNull()
            Me(Me.tableCompanyTradeAs.TradeAsIDColumn) = System.Convert.DBNull
        End Sub

    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class CompanyTradeAsRowChangeEvent
        Inherits EventArgs
        ''' <summary>
        ''' Set once in the constructor and only readable through Row and Action.
        ''' </summary>
        Private eventRow As CompanyTradeAsRow
        Private eventAction As DataRowAction


        Public Sub New(ByVal row As CompanyTradeAsRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As CompanyTradeAsRow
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

    ''' <summary>
    ''' Cached typed table; kept in step with Tables by InitVars, including after a table is
    ''' removed.
    ''' </summary>
    Private tableCompanyTradeAs As CompanyTradeAsDataTable

    ''' <summary>
    ''' Starts as IncludeSchema, so by default the schema travels with serialized data.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property CompanyTradeAs() As CompanyTradeAsDataTable
        Get
            Return Me.tableCompanyTradeAs
        End Get
    End Property
    ''' <summary>
    ''' Handlers are attached after InitClass, so building the initial table does not trigger
    ''' SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property
    ''' <summary>
    ''' Shadowed only to hide these collections from designer code serialization; the base
    ''' collections are returned unchanged.
    ''' </summary>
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
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property
    ''' <summary>
    ''' Called by the base DataSet when it needs the typed schema rebuilt; only the name, namespace
    ''' and table are created, not the extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base clone copies the tables; InitVars then points the cached table and its column
    ''' fields at the copy's objects.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As CompanyTradeAsDataSet = CType(MyBase.Clone, CompanyTradeAsDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' These three return False so designers do not write code for the tables and relations, which
    ''' the class builds itself.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function
    Private Function ShouldSerializeCompanyTradeAs() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an embedded schema, the set is reset and the XML is read into a plain DataSet. A typed
    ''' shell for CompanyTradeAs is added if that table is present, and the data set properties are
    ''' copied over. The Merge with MissingSchemaAction.Add then brings in columns and rows, and
    ''' InitVars binds the fields. Without a schema, the XML is read straight into this set after
    ''' its extended properties are cleared.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("CompanyTradeAs")) Is Nothing) Then
                Me.Tables.Add(New CompanyTradeAsDataTable(ds.Tables("CompanyTradeAs")))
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

    ''' <summary>
    ''' Rewinding the stream to position 0 is needed; without it the reader would start at the end
    ''' of what was just written and find no schema.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Pass False when the table has already bound its own columns, as in binary deserialization;
    ''' True also rebinds the table's column fields.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' When no table is named CompanyTradeAs, the field becomes Nothing and the table-level
        ' rebinding is skipped.
        Me.tableCompanyTradeAs = CType(Me.Tables("CompanyTradeAs"), CompanyTradeAsDataTable)
        If (initTable) Then
            If (Not (Me.tableCompanyTradeAs) Is Nothing) Then
                Me.tableCompanyTradeAs.InitVars()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only removals matter: after the table is removed from Tables, the name lookup in InitVars
    ''' returns Nothing and clears the cached field.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Describes the whole data set as a sequence holding one wildcard element in the set's
    ''' namespace, after adding the set's schema to xs.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As CompanyTradeAsDataSet = New CompanyTradeAsDataSet
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function


    ''' <summary>
    ''' The third argument False stops the base from building the schema itself, so this constructor
    ''' picks the path. For binary data the base has already restored the tables, so only the cached
    ''' field is bound. Otherwise the schema string is read, the typed table is rebuilt and the data
    ''' merged in as in ReadXmlSerializable, and GetSerializationData then loads the rows. In every
    ''' path the schema-change handlers are attached last.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema is stored as a string under the key XmlSchema in the serialization info.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("CompanyTradeAs")) Is Nothing) Then
                Me.Tables.Add(New CompanyTradeAsDataTable(ds.Tables("CompanyTradeAs")))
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
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Builds the table through InitClassBase, then adds the set-level extended properties; these
    ''' are descriptive values only and are not read here.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "CompanyTradeAsDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2078")
        Me.ExtendedProperties.Add("DataSetName", "CompanyTradeAsDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "ICompanyTradeAsDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "CompanyTradeAs")
        Me.ExtendedProperties.Add("ObjectDescription", "CompanyTradeAs")
        Me.ExtendedProperties.Add("ObjectType", "BusinessComponent")
        Me.ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        Me.ExtendedProperties.Add("NameSpace", "PhoneMonitoringBF")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupBy", "False")
    End Sub

    ''' <summary>
    ''' Creating CompanyTradeAsDataTable runs its InitClass, so the table arrives with its columns
    ''' and key before it is added to Tables.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "CompanyTradeAsDataSet"
        Me.Namespace = "http://www.tempuri.org/CompanyTradeAs"

        Me.tableCompanyTradeAs = New CompanyTradeAsDataTable()

        Me.Tables.Add(Me.tableCompanyTradeAs)
    End Sub
End Class
End Namespace
