'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("dsSession"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
Public Class dsSession
    Inherits Global.System.Data.DataSet
    
    Private tableSessionHeader As SessionHeaderDataTable
    
    Private tableSessionRecord As SessionRecordDataTable
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("SessionHeader")) Is Nothing) Then
                MyBase.Tables.Add(New SessionHeaderDataTable(ds.Tables("SessionHeader")))
            End If
            If (Not (ds.Tables("SessionRecord")) Is Nothing) Then
                MyBase.Tables.Add(New SessionRecordDataTable(ds.Tables("SessionRecord")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SessionHeader() As SessionHeaderDataTable
        Get
            Return Me.tableSessionHeader
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SessionRecord() As SessionRecordDataTable
        Get
            Return Me.tableSessionRecord
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As dsSession = CType(MyBase.Clone,dsSession)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("SessionHeader")) Is Nothing) Then
                MyBase.Tables.Add(New SessionHeaderDataTable(ds.Tables("SessionHeader")))
            End If
            If (Not (ds.Tables("SessionRecord")) Is Nothing) Then
                MyBase.Tables.Add(New SessionRecordDataTable(ds.Tables("SessionRecord")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableSessionHeader = CType(MyBase.Tables("SessionHeader"),SessionHeaderDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSessionHeader) Is Nothing) Then
                Me.tableSessionHeader.InitVars
            End If
        End If
        Me.tableSessionRecord = CType(MyBase.Tables("SessionRecord"),SessionRecordDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSessionRecord) Is Nothing) Then
                Me.tableSessionRecord.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "dsSession"
        Me.Prefix = ""
        Me.Namespace = "http://www.tempuri.org/dsSession.xsd"
        Me.Locale = New Global.System.Globalization.CultureInfo("en-AU")
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableSessionHeader = New SessionHeaderDataTable()
        MyBase.Tables.Add(Me.tableSessionHeader)
        Me.tableSessionRecord = New SessionRecordDataTable()
        MyBase.Tables.Add(Me.tableSessionRecord)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeSessionHeader() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeSessionRecord() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As dsSession = New dsSession()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function
    
    Public Delegate Sub SessionHeaderRowChangeEventHandler(ByVal sender As Object, ByVal e As SessionHeaderRowChangeEvent)
    
    Public Delegate Sub SessionRecordRowChangeEventHandler(ByVal sender As Object, ByVal e As SessionRecordRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SessionHeaderDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnDeviceId As Global.System.Data.DataColumn
        
        Private columnSessionName As Global.System.Data.DataColumn
        
        Private columnSessionId As Global.System.Data.DataColumn
        
        Private columnSessionNum As Global.System.Data.DataColumn
        
        Private columnSessionDate As Global.System.Data.DataColumn
        
        Private columnNRecords As Global.System.Data.DataColumn
        
        Private columnTableMapping As Global.System.Data.DataColumn
        
        Private columnField1Name As Global.System.Data.DataColumn
        
        Private columnField1Type As Global.System.Data.DataColumn
        
        Private columnField1Width As Global.System.Data.DataColumn
        
        Private columnField1Index As Global.System.Data.DataColumn
        
        Private columnField1Mapping As Global.System.Data.DataColumn
        
        Private columnField1Default As Global.System.Data.DataColumn
        
        Private columnField2Name As Global.System.Data.DataColumn
        
        Private columnField2Type As Global.System.Data.DataColumn
        
        Private columnField2Width As Global.System.Data.DataColumn
        
        Private columnField2Index As Global.System.Data.DataColumn
        
        Private columnField2Mapping As Global.System.Data.DataColumn
        
        Private columnField2Default As Global.System.Data.DataColumn
        
        Private columnField3Name As Global.System.Data.DataColumn
        
        Private columnField3Type As Global.System.Data.DataColumn
        
        Private columnField3Width As Global.System.Data.DataColumn
        
        Private columnField3Index As Global.System.Data.DataColumn
        
        Private columnField3Mapping As Global.System.Data.DataColumn
        
        Private columnField3Default As Global.System.Data.DataColumn
        
        Private columnField4Name As Global.System.Data.DataColumn
        
        Private columnField4Type As Global.System.Data.DataColumn
        
        Private columnField4Width As Global.System.Data.DataColumn
        
        Private columnField4Index As Global.System.Data.DataColumn
        
        Private columnField4Mapping As Global.System.Data.DataColumn
        
        Private columnField4Default As Global.System.Data.DataColumn
        
        Private columnField5Name As Global.System.Data.DataColumn
        
        Private columnField5Type As Global.System.Data.DataColumn
        
        Private columnField5Width As Global.System.Data.DataColumn
        
        Private columnField5Index As Global.System.Data.DataColumn
        
        Private columnField5Mapping As Global.System.Data.DataColumn
        
        Private columnField5Default As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "SessionHeader"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DeviceIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeviceId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SessionNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSessionName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SessionIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSessionId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SessionNumColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSessionNum
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SessionDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSessionDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NRecordsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNRecords
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TableMappingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTableMapping
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field1NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField1Name
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field1TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField1Type
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field1WidthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField1Width
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field1IndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField1Index
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field1MappingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField1Mapping
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field1DefaultColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField1Default
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field2NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField2Name
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field2TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField2Type
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field2WidthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField2Width
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field2IndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField2Index
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field2MappingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField2Mapping
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field2DefaultColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField2Default
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field3NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField3Name
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field3TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField3Type
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field3WidthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField3Width
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field3IndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField3Index
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field3MappingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField3Mapping
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field3DefaultColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField3Default
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field4NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField4Name
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field4TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField4Type
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field4WidthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField4Width
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field4IndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField4Index
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field4MappingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField4Mapping
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field4DefaultColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField4Default
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field5NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField5Name
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field5TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField5Type
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field5WidthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField5Width
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field5IndexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField5Index
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field5MappingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField5Mapping
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field5DefaultColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField5Default
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As SessionHeaderRow
            Get
                Return CType(Me.Rows(index),SessionHeaderRow)
            End Get
        End Property
        
        Public Event SessionHeaderRowChanging As SessionHeaderRowChangeEventHandler
        
        Public Event SessionHeaderRowChanged As SessionHeaderRowChangeEventHandler
        
        Public Event SessionHeaderRowDeleting As SessionHeaderRowChangeEventHandler
        
        Public Event SessionHeaderRowDeleted As SessionHeaderRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddSessionHeaderRow(ByVal row As SessionHeaderRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddSessionHeaderRow( _
                    ByVal DeviceId As String,  _
                    ByVal SessionName As String,  _
                    ByVal SessionId As Integer,  _
                    ByVal SessionNum As Integer,  _
                    ByVal SessionDate As Date,  _
                    ByVal NRecords As Integer,  _
                    ByVal TableMapping As String,  _
                    ByVal Field1Name As String,  _
                    ByVal Field1Type As Boolean,  _
                    ByVal Field1Width As Integer,  _
                    ByVal Field1Index As Integer,  _
                    ByVal Field1Mapping As String,  _
                    ByVal Field1Default As String,  _
                    ByVal Field2Name As String,  _
                    ByVal Field2Type As Boolean,  _
                    ByVal Field2Width As Integer,  _
                    ByVal Field2Index As Integer,  _
                    ByVal Field2Mapping As String,  _
                    ByVal Field2Default As String,  _
                    ByVal Field3Name As String,  _
                    ByVal Field3Type As Boolean,  _
                    ByVal Field3Width As Integer,  _
                    ByVal Field3Index As Integer,  _
                    ByVal Field3Mapping As String,  _
                    ByVal Field3Default As String,  _
                    ByVal Field4Name As String,  _
                    ByVal Field4Type As Boolean,  _
                    ByVal Field4Width As Integer,  _
                    ByVal Field4Index As Integer,  _
                    ByVal Field4Mapping As String,  _
                    ByVal Field4Default As String,  _
                    ByVal Field5Name As String,  _
                    ByVal Field5Type As Boolean,  _
                    ByVal Field5Width As Integer,  _
                    ByVal Field5Index As Integer,  _
                    ByVal Field5Mapping As String,  _
                    ByVal Field5Default As String) As SessionHeaderRow
            Dim rowSessionHeaderRow As SessionHeaderRow = CType(Me.NewRow,SessionHeaderRow)
            Dim columnValuesArray() As Object = New Object() {DeviceId, SessionName, SessionId, SessionNum, SessionDate, NRecords, TableMapping, Field1Name, Field1Type, Field1Width, Field1Index, Field1Mapping, Field1Default, Field2Name, Field2Type, Field2Width, Field2Index, Field2Mapping, Field2Default, Field3Name, Field3Type, Field3Width, Field3Index, Field3Mapping, Field3Default, Field4Name, Field4Type, Field4Width, Field4Index, Field4Mapping, Field4Default, Field5Name, Field5Type, Field5Width, Field5Index, Field5Mapping, Field5Default}
            rowSessionHeaderRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowSessionHeaderRow)
            Return rowSessionHeaderRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindBySessionName(ByVal SessionName As String) As SessionHeaderRow
            Return CType(Me.Rows.Find(New Object() {SessionName}),SessionHeaderRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As SessionHeaderDataTable = CType(MyBase.Clone,SessionHeaderDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New SessionHeaderDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnDeviceId = MyBase.Columns("DeviceId")
            Me.columnSessionName = MyBase.Columns("SessionName")
            Me.columnSessionId = MyBase.Columns("SessionId")
            Me.columnSessionNum = MyBase.Columns("SessionNum")
            Me.columnSessionDate = MyBase.Columns("SessionDate")
            Me.columnNRecords = MyBase.Columns("NRecords")
            Me.columnTableMapping = MyBase.Columns("TableMapping")
            Me.columnField1Name = MyBase.Columns("Field1Name")
            Me.columnField1Type = MyBase.Columns("Field1Type")
            Me.columnField1Width = MyBase.Columns("Field1Width")
            Me.columnField1Index = MyBase.Columns("Field1Index")
            Me.columnField1Mapping = MyBase.Columns("Field1Mapping")
            Me.columnField1Default = MyBase.Columns("Field1Default")
            Me.columnField2Name = MyBase.Columns("Field2Name")
            Me.columnField2Type = MyBase.Columns("Field2Type")
            Me.columnField2Width = MyBase.Columns("Field2Width")
            Me.columnField2Index = MyBase.Columns("Field2Index")
            Me.columnField2Mapping = MyBase.Columns("Field2Mapping")
            Me.columnField2Default = MyBase.Columns("Field2Default")
            Me.columnField3Name = MyBase.Columns("Field3Name")
            Me.columnField3Type = MyBase.Columns("Field3Type")
            Me.columnField3Width = MyBase.Columns("Field3Width")
            Me.columnField3Index = MyBase.Columns("Field3Index")
            Me.columnField3Mapping = MyBase.Columns("Field3Mapping")
            Me.columnField3Default = MyBase.Columns("Field3Default")
            Me.columnField4Name = MyBase.Columns("Field4Name")
            Me.columnField4Type = MyBase.Columns("Field4Type")
            Me.columnField4Width = MyBase.Columns("Field4Width")
            Me.columnField4Index = MyBase.Columns("Field4Index")
            Me.columnField4Mapping = MyBase.Columns("Field4Mapping")
            Me.columnField4Default = MyBase.Columns("Field4Default")
            Me.columnField5Name = MyBase.Columns("Field5Name")
            Me.columnField5Type = MyBase.Columns("Field5Type")
            Me.columnField5Width = MyBase.Columns("Field5Width")
            Me.columnField5Index = MyBase.Columns("Field5Index")
            Me.columnField5Mapping = MyBase.Columns("Field5Mapping")
            Me.columnField5Default = MyBase.Columns("Field5Default")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnDeviceId = New Global.System.Data.DataColumn("DeviceId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeviceId)
            Me.columnSessionName = New Global.System.Data.DataColumn("SessionName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSessionName)
            Me.columnSessionId = New Global.System.Data.DataColumn("SessionId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSessionId)
            Me.columnSessionNum = New Global.System.Data.DataColumn("SessionNum", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSessionNum)
            Me.columnSessionDate = New Global.System.Data.DataColumn("SessionDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSessionDate)
            Me.columnNRecords = New Global.System.Data.DataColumn("NRecords", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNRecords)
            Me.columnTableMapping = New Global.System.Data.DataColumn("TableMapping", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTableMapping)
            Me.columnField1Name = New Global.System.Data.DataColumn("Field1Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField1Name)
            Me.columnField1Type = New Global.System.Data.DataColumn("Field1Type", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField1Type)
            Me.columnField1Width = New Global.System.Data.DataColumn("Field1Width", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField1Width)
            Me.columnField1Index = New Global.System.Data.DataColumn("Field1Index", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField1Index)
            Me.columnField1Mapping = New Global.System.Data.DataColumn("Field1Mapping", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField1Mapping)
            Me.columnField1Default = New Global.System.Data.DataColumn("Field1Default", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField1Default)
            Me.columnField2Name = New Global.System.Data.DataColumn("Field2Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField2Name)
            Me.columnField2Type = New Global.System.Data.DataColumn("Field2Type", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField2Type)
            Me.columnField2Width = New Global.System.Data.DataColumn("Field2Width", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField2Width)
            Me.columnField2Index = New Global.System.Data.DataColumn("Field2Index", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField2Index)
            Me.columnField2Mapping = New Global.System.Data.DataColumn("Field2Mapping", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField2Mapping)
            Me.columnField2Default = New Global.System.Data.DataColumn("Field2Default", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField2Default)
            Me.columnField3Name = New Global.System.Data.DataColumn("Field3Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField3Name)
            Me.columnField3Type = New Global.System.Data.DataColumn("Field3Type", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField3Type)
            Me.columnField3Width = New Global.System.Data.DataColumn("Field3Width", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField3Width)
            Me.columnField3Index = New Global.System.Data.DataColumn("Field3Index", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField3Index)
            Me.columnField3Mapping = New Global.System.Data.DataColumn("Field3Mapping", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField3Mapping)
            Me.columnField3Default = New Global.System.Data.DataColumn("Field3Default", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField3Default)
            Me.columnField4Name = New Global.System.Data.DataColumn("Field4Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField4Name)
            Me.columnField4Type = New Global.System.Data.DataColumn("Field4Type", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField4Type)
            Me.columnField4Width = New Global.System.Data.DataColumn("Field4Width", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField4Width)
            Me.columnField4Index = New Global.System.Data.DataColumn("Field4Index", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField4Index)
            Me.columnField4Mapping = New Global.System.Data.DataColumn("Field4Mapping", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField4Mapping)
            Me.columnField4Default = New Global.System.Data.DataColumn("Field4Default", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField4Default)
            Me.columnField5Name = New Global.System.Data.DataColumn("Field5Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField5Name)
            Me.columnField5Type = New Global.System.Data.DataColumn("Field5Type", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField5Type)
            Me.columnField5Width = New Global.System.Data.DataColumn("Field5Width", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField5Width)
            Me.columnField5Index = New Global.System.Data.DataColumn("Field5Index", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField5Index)
            Me.columnField5Mapping = New Global.System.Data.DataColumn("Field5Mapping", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField5Mapping)
            Me.columnField5Default = New Global.System.Data.DataColumn("Field5Default", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField5Default)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("dsSessionKey1", New Global.System.Data.DataColumn() {Me.columnSessionName}, true))
            Me.columnSessionName.AllowDBNull = false
            Me.columnSessionName.Unique = true
            Me.columnField1Type.AllowDBNull = false
            Me.columnField1Width.AllowDBNull = false
            Me.columnField1Index.AllowDBNull = false
            Me.columnField2Type.AllowDBNull = false
            Me.columnField2Width.AllowDBNull = false
            Me.columnField3Type.AllowDBNull = false
            Me.columnField3Width.AllowDBNull = false
            Me.columnField4Type.AllowDBNull = false
            Me.columnField4Width.AllowDBNull = false
            Me.columnField5Type.AllowDBNull = false
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewSessionHeaderRow() As SessionHeaderRow
            Return CType(Me.NewRow,SessionHeaderRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SessionHeaderRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SessionHeaderRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.SessionHeaderRowChangedEvent) Is Nothing) Then
                RaiseEvent SessionHeaderRowChanged(Me, New SessionHeaderRowChangeEvent(CType(e.Row,SessionHeaderRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.SessionHeaderRowChangingEvent) Is Nothing) Then
                RaiseEvent SessionHeaderRowChanging(Me, New SessionHeaderRowChangeEvent(CType(e.Row,SessionHeaderRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.SessionHeaderRowDeletedEvent) Is Nothing) Then
                RaiseEvent SessionHeaderRowDeleted(Me, New SessionHeaderRowChangeEvent(CType(e.Row,SessionHeaderRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.SessionHeaderRowDeletingEvent) Is Nothing) Then
                RaiseEvent SessionHeaderRowDeleting(Me, New SessionHeaderRowChangeEvent(CType(e.Row,SessionHeaderRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveSessionHeaderRow(ByVal row As SessionHeaderRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsSession = New dsSession()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "SessionHeaderDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SessionRecordDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnSessionName As Global.System.Data.DataColumn
        
        Private columnRFID As Global.System.Data.DataColumn
        
        Private columnn As Global.System.Data.DataColumn
        
        Private columnWeight As Global.System.Data.DataColumn
        
        Private columnTIMESTAMP As Global.System.Data.DataColumn
        
        Private columnField1SVal As Global.System.Data.DataColumn
        
        Private columnField2SVal As Global.System.Data.DataColumn
        
        Private columnField3SVal As Global.System.Data.DataColumn
        
        Private columnField4SVal As Global.System.Data.DataColumn
        
        Private columnField5SVal As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "SessionRecord"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SessionNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSessionName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property RFIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRFID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property nColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnn
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property WeightColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWeight
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TIMESTAMPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTIMESTAMP
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field1SValColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField1SVal
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field2SValColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField2SVal
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field3SValColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField3SVal
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field4SValColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField4SVal
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Field5SValColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnField5SVal
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As SessionRecordRow
            Get
                Return CType(Me.Rows(index),SessionRecordRow)
            End Get
        End Property
        
        Public Event SessionRecordRowChanging As SessionRecordRowChangeEventHandler
        
        Public Event SessionRecordRowChanged As SessionRecordRowChangeEventHandler
        
        Public Event SessionRecordRowDeleting As SessionRecordRowChangeEventHandler
        
        Public Event SessionRecordRowDeleted As SessionRecordRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddSessionRecordRow(ByVal row As SessionRecordRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddSessionRecordRow( _
                    ByVal SessionName As String,  _
                    ByVal RFID As String,  _
                    ByVal n As Integer,  _
                    ByVal Weight As Double,  _
                    ByVal TIMESTAMP As Date,  _
                    ByVal Field1SVal As String,  _
                    ByVal Field2SVal As String,  _
                    ByVal Field3SVal As String,  _
                    ByVal Field4SVal As String,  _
                    ByVal Field5SVal As String) As SessionRecordRow
            Dim rowSessionRecordRow As SessionRecordRow = CType(Me.NewRow,SessionRecordRow)
            Dim columnValuesArray() As Object = New Object() {SessionName, RFID, n, Weight, TIMESTAMP, Field1SVal, Field2SVal, Field3SVal, Field4SVal, Field5SVal}
            rowSessionRecordRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowSessionRecordRow)
            Return rowSessionRecordRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As SessionRecordDataTable = CType(MyBase.Clone,SessionRecordDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New SessionRecordDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnSessionName = MyBase.Columns("SessionName")
            Me.columnRFID = MyBase.Columns("RFID")
            Me.columnn = MyBase.Columns("n")
            Me.columnWeight = MyBase.Columns("Weight")
            Me.columnTIMESTAMP = MyBase.Columns("TIMESTAMP")
            Me.columnField1SVal = MyBase.Columns("Field1SVal")
            Me.columnField2SVal = MyBase.Columns("Field2SVal")
            Me.columnField3SVal = MyBase.Columns("Field3SVal")
            Me.columnField4SVal = MyBase.Columns("Field4SVal")
            Me.columnField5SVal = MyBase.Columns("Field5SVal")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnSessionName = New Global.System.Data.DataColumn("SessionName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSessionName)
            Me.columnRFID = New Global.System.Data.DataColumn("RFID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRFID)
            Me.columnn = New Global.System.Data.DataColumn("n", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnn)
            Me.columnWeight = New Global.System.Data.DataColumn("Weight", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeight)
            Me.columnTIMESTAMP = New Global.System.Data.DataColumn("TIMESTAMP", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTIMESTAMP)
            Me.columnField1SVal = New Global.System.Data.DataColumn("Field1SVal", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField1SVal)
            Me.columnField2SVal = New Global.System.Data.DataColumn("Field2SVal", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField2SVal)
            Me.columnField3SVal = New Global.System.Data.DataColumn("Field3SVal", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField3SVal)
            Me.columnField4SVal = New Global.System.Data.DataColumn("Field4SVal", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField4SVal)
            Me.columnField5SVal = New Global.System.Data.DataColumn("Field5SVal", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnField5SVal)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("dsSessionKey2", New Global.System.Data.DataColumn() {Me.columnSessionName, Me.columnRFID}, true))
            Me.columnSessionName.AllowDBNull = false
            Me.columnRFID.AllowDBNull = false
            Me.columnn.AllowDBNull = false
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewSessionRecordRow() As SessionRecordRow
            Return CType(Me.NewRow,SessionRecordRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SessionRecordRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SessionRecordRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.SessionRecordRowChangedEvent) Is Nothing) Then
                RaiseEvent SessionRecordRowChanged(Me, New SessionRecordRowChangeEvent(CType(e.Row,SessionRecordRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.SessionRecordRowChangingEvent) Is Nothing) Then
                RaiseEvent SessionRecordRowChanging(Me, New SessionRecordRowChangeEvent(CType(e.Row,SessionRecordRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.SessionRecordRowDeletedEvent) Is Nothing) Then
                RaiseEvent SessionRecordRowDeleted(Me, New SessionRecordRowChangeEvent(CType(e.Row,SessionRecordRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.SessionRecordRowDeletingEvent) Is Nothing) Then
                RaiseEvent SessionRecordRowDeleting(Me, New SessionRecordRowChangeEvent(CType(e.Row,SessionRecordRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveSessionRecordRow(ByVal row As SessionRecordRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsSession = New dsSession()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "SessionRecordDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
        
        Public Function FindBySessionNameRFID(ByVal SessionName As String, ByVal RFID As String) As SessionRecordRow
            Return CType(Me.Rows.Find(New Object() {SessionName, RFID}),SessionRecordRow)
        End Function
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SessionHeaderRow
        Inherits Global.System.Data.DataRow
        
        Private tableSessionHeader As SessionHeaderDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSessionHeader = CType(Me.Table,SessionHeaderDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DeviceId() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.DeviceIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DeviceId' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.DeviceIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SessionName() As String
            Get
                Return CType(Me(Me.tableSessionHeader.SessionNameColumn),String)
            End Get
            Set
                Me(Me.tableSessionHeader.SessionNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SessionId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.SessionIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SessionId' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.SessionIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SessionNum() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.SessionNumColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SessionNum' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.SessionNumColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SessionDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.SessionDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SessionDate' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.SessionDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NRecords() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.NRecordsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NRecords' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.NRecordsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TableMapping() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.TableMappingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TableMapping' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.TableMappingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field1Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field1NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field1Name' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field1NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field1Type() As Boolean
            Get
                Return CType(Me(Me.tableSessionHeader.Field1TypeColumn),Boolean)
            End Get
            Set
                Me(Me.tableSessionHeader.Field1TypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field1Width() As Integer
            Get
                Return CType(Me(Me.tableSessionHeader.Field1WidthColumn),Integer)
            End Get
            Set
                Me(Me.tableSessionHeader.Field1WidthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field1Index() As Integer
            Get
                Return CType(Me(Me.tableSessionHeader.Field1IndexColumn),Integer)
            End Get
            Set
                Me(Me.tableSessionHeader.Field1IndexColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field1Mapping() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field1MappingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field1Mapping' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field1MappingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field1Default() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field1DefaultColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field1Default' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field1DefaultColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field2Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field2NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field2Name' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field2NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field2Type() As Boolean
            Get
                Return CType(Me(Me.tableSessionHeader.Field2TypeColumn),Boolean)
            End Get
            Set
                Me(Me.tableSessionHeader.Field2TypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field2Width() As Integer
            Get
                Return CType(Me(Me.tableSessionHeader.Field2WidthColumn),Integer)
            End Get
            Set
                Me(Me.tableSessionHeader.Field2WidthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field2Index() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field2IndexColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field2Index' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field2IndexColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field2Mapping() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field2MappingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field2Mapping' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field2MappingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field2Default() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field2DefaultColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field2Default' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field2DefaultColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field3Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field3NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field3Name' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field3NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field3Type() As Boolean
            Get
                Return CType(Me(Me.tableSessionHeader.Field3TypeColumn),Boolean)
            End Get
            Set
                Me(Me.tableSessionHeader.Field3TypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field3Width() As Integer
            Get
                Return CType(Me(Me.tableSessionHeader.Field3WidthColumn),Integer)
            End Get
            Set
                Me(Me.tableSessionHeader.Field3WidthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field3Index() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field3IndexColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field3Index' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field3IndexColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field3Mapping() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field3MappingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field3Mapping' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field3MappingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field3Default() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field3DefaultColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field3Default' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field3DefaultColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field4Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field4NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field4Name' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field4NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field4Type() As Boolean
            Get
                Return CType(Me(Me.tableSessionHeader.Field4TypeColumn),Boolean)
            End Get
            Set
                Me(Me.tableSessionHeader.Field4TypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field4Width() As Integer
            Get
                Return CType(Me(Me.tableSessionHeader.Field4WidthColumn),Integer)
            End Get
            Set
                Me(Me.tableSessionHeader.Field4WidthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field4Index() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field4IndexColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field4Index' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field4IndexColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field4Mapping() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field4MappingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field4Mapping' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field4MappingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field4Default() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field4DefaultColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field4Default' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field4DefaultColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field5Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field5NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field5Name' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field5NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field5Type() As Boolean
            Get
                Return CType(Me(Me.tableSessionHeader.Field5TypeColumn),Boolean)
            End Get
            Set
                Me(Me.tableSessionHeader.Field5TypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field5Width() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field5WidthColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field5Width' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field5WidthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field5Index() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field5IndexColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field5Index' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field5IndexColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field5Mapping() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field5MappingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field5Mapping' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field5MappingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field5Default() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionHeader.Field5DefaultColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field5Default' in table 'SessionHeader' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionHeader.Field5DefaultColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDeviceIdNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.DeviceIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDeviceIdNull()
            Me(Me.tableSessionHeader.DeviceIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSessionIdNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.SessionIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSessionIdNull()
            Me(Me.tableSessionHeader.SessionIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSessionNumNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.SessionNumColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSessionNumNull()
            Me(Me.tableSessionHeader.SessionNumColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSessionDateNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.SessionDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSessionDateNull()
            Me(Me.tableSessionHeader.SessionDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNRecordsNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.NRecordsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNRecordsNull()
            Me(Me.tableSessionHeader.NRecordsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTableMappingNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.TableMappingColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTableMappingNull()
            Me(Me.tableSessionHeader.TableMappingColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField1NameNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field1NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField1NameNull()
            Me(Me.tableSessionHeader.Field1NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField1MappingNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field1MappingColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField1MappingNull()
            Me(Me.tableSessionHeader.Field1MappingColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField1DefaultNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field1DefaultColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField1DefaultNull()
            Me(Me.tableSessionHeader.Field1DefaultColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField2NameNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field2NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField2NameNull()
            Me(Me.tableSessionHeader.Field2NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField2IndexNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field2IndexColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField2IndexNull()
            Me(Me.tableSessionHeader.Field2IndexColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField2MappingNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field2MappingColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField2MappingNull()
            Me(Me.tableSessionHeader.Field2MappingColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField2DefaultNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field2DefaultColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField2DefaultNull()
            Me(Me.tableSessionHeader.Field2DefaultColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField3NameNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field3NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField3NameNull()
            Me(Me.tableSessionHeader.Field3NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField3IndexNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field3IndexColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField3IndexNull()
            Me(Me.tableSessionHeader.Field3IndexColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField3MappingNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field3MappingColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField3MappingNull()
            Me(Me.tableSessionHeader.Field3MappingColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField3DefaultNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field3DefaultColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField3DefaultNull()
            Me(Me.tableSessionHeader.Field3DefaultColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField4NameNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field4NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField4NameNull()
            Me(Me.tableSessionHeader.Field4NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField4IndexNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field4IndexColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField4IndexNull()
            Me(Me.tableSessionHeader.Field4IndexColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField4MappingNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field4MappingColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField4MappingNull()
            Me(Me.tableSessionHeader.Field4MappingColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField4DefaultNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field4DefaultColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField4DefaultNull()
            Me(Me.tableSessionHeader.Field4DefaultColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField5NameNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field5NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField5NameNull()
            Me(Me.tableSessionHeader.Field5NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField5WidthNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field5WidthColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField5WidthNull()
            Me(Me.tableSessionHeader.Field5WidthColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField5IndexNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field5IndexColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField5IndexNull()
            Me(Me.tableSessionHeader.Field5IndexColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField5MappingNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field5MappingColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField5MappingNull()
            Me(Me.tableSessionHeader.Field5MappingColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField5DefaultNull() As Boolean
            Return Me.IsNull(Me.tableSessionHeader.Field5DefaultColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField5DefaultNull()
            Me(Me.tableSessionHeader.Field5DefaultColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SessionRecordRow
        Inherits Global.System.Data.DataRow
        
        Private tableSessionRecord As SessionRecordDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSessionRecord = CType(Me.Table,SessionRecordDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SessionName() As String
            Get
                Return CType(Me(Me.tableSessionRecord.SessionNameColumn),String)
            End Get
            Set
                Me(Me.tableSessionRecord.SessionNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property RFID() As String
            Get
                Return CType(Me(Me.tableSessionRecord.RFIDColumn),String)
            End Get
            Set
                Me(Me.tableSessionRecord.RFIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property n() As Integer
            Get
                Return CType(Me(Me.tableSessionRecord.nColumn),Integer)
            End Get
            Set
                Me(Me.tableSessionRecord.nColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Weight() As Double
            Get
                Try 
                    Return CType(Me(Me.tableSessionRecord.WeightColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Weight' in table 'SessionRecord' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionRecord.WeightColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TIMESTAMP() As Date
            Get
                Try 
                    Return CType(Me(Me.tableSessionRecord.TIMESTAMPColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TIMESTAMP' in table 'SessionRecord' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionRecord.TIMESTAMPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field1SVal() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionRecord.Field1SValColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field1SVal' in table 'SessionRecord' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionRecord.Field1SValColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field2SVal() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionRecord.Field2SValColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field2SVal' in table 'SessionRecord' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionRecord.Field2SValColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field3SVal() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionRecord.Field3SValColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field3SVal' in table 'SessionRecord' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionRecord.Field3SValColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field4SVal() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionRecord.Field4SValColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field4SVal' in table 'SessionRecord' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionRecord.Field4SValColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Field5SVal() As String
            Get
                Try 
                    Return CType(Me(Me.tableSessionRecord.Field5SValColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Field5SVal' in table 'SessionRecord' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSessionRecord.Field5SValColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsWeightNull() As Boolean
            Return Me.IsNull(Me.tableSessionRecord.WeightColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetWeightNull()
            Me(Me.tableSessionRecord.WeightColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTIMESTAMPNull() As Boolean
            Return Me.IsNull(Me.tableSessionRecord.TIMESTAMPColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTIMESTAMPNull()
            Me(Me.tableSessionRecord.TIMESTAMPColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField1SValNull() As Boolean
            Return Me.IsNull(Me.tableSessionRecord.Field1SValColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField1SValNull()
            Me(Me.tableSessionRecord.Field1SValColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField2SValNull() As Boolean
            Return Me.IsNull(Me.tableSessionRecord.Field2SValColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField2SValNull()
            Me(Me.tableSessionRecord.Field2SValColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField3SValNull() As Boolean
            Return Me.IsNull(Me.tableSessionRecord.Field3SValColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField3SValNull()
            Me(Me.tableSessionRecord.Field3SValColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField4SValNull() As Boolean
            Return Me.IsNull(Me.tableSessionRecord.Field4SValColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField4SValNull()
            Me(Me.tableSessionRecord.Field4SValColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsField5SValNull() As Boolean
            Return Me.IsNull(Me.tableSessionRecord.Field5SValColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetField5SValNull()
            Me(Me.tableSessionRecord.Field5SValColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SessionHeaderRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As SessionHeaderRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As SessionHeaderRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As SessionHeaderRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SessionRecordRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As SessionRecordRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As SessionRecordRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As SessionRecordRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
