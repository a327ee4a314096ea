' Holds rows of a single table, ACTIVITE_REGLAGE, in a DataSet subclass whose nested table, row
' and event-argument classes give named, typed access over the untyped DataTable and DataRow API.
' The public constructor builds the table and its columns through InitClass. The serialization
' constructor and ReadXmlSerializable rebuild the tables from stored schema or XML and then call
' InitVars to rebind the cached table and column fields. Every typed accessor reads through those
' cached fields, so any path that replaces tables must end with InitVars, and SchemaChanged
' refreshes them when a table or relation is removed. The table class also adds two helpers: one
' builds a pre-filled detached row, the other selects rows for an activity.
Option Strict Off
Option Explicit On

Namespace ObvaLio
'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("dsActiviteReglage0"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class dsActiviteReglage0
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Cached reference to the ACTIVITE_REGLAGE table held in MyBase.Tables; the typed property
    ''' returns it, so InitVars must reassign it whenever the table collection is rebuilt, or it
    ''' would point at a detached table or stay Nothing.
    ''' </summary>
    Private tableACTIVITE_REGLAGE As ACTIVITE_REGLAGEDataTable
    
    ''' <summary>
    ''' Backing value for the overridden SchemaSerializationMode; starting at IncludeSchema means a
    ''' serialized instance carries its own schema unless a caller switches it to ExcludeSchema.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Sub New()
        MyBase.New
        ' BeginInit and EndInit bracket the schema setup so InitClass adds the table, its five
        ' columns and its key constraint as one initialization step.
        Me.BeginInit
        Me.InitClass
        ' The handler is attached only after InitClass has added the table, so that initial Add
        ' never reaches SchemaChanged; from here on, removing a table or relation reruns InitVars.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        ' The false argument leaves schema construction to the code below instead of the base
        ' constructor; InitClass is not run on this path at all.
        MyBase.New(info, context, false)
        ' With binary serialization the base constructor has already restored the tables, so only
        ' the dataset's cached field needs rebinding; InitVars(false) skips the table-level
        ' InitVars because the table's own serialization constructor already ran it.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The XML path reads the schema text that was stored under the "XmlSchema" key when the
        ' instance was serialized.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' With IncludeSchema the stored schema is loaded into a scratch DataSet, an empty typed
        ' table is added under the same name, and Merge with MissingSchemaAction.Add copies the
        ' columns into it; InitVars then binds the column fields to the merged columns. Example: a
        ' stored schema with ACTIVITE_REGLAGE yields one typed table with no columns at first,
        ' then five columns after Merge, and only then does InitVars set the five column fields.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            ' If the stored schema has no ACTIVITE_REGLAGE table, no typed table is added here,
            ' and after InitVars the typed property is Nothing.
            If (Not (ds.Tables("ACTIVITE_REGLAGE")) Is Nothing) Then
                MyBase.Tables.Add(New ACTIVITE_REGLAGEDataTable(ds.Tables("ACTIVITE_REGLAGE")))
            End If
            ' Dataset-level settings come from the stored schema, not from InitClass defaults,
            ' because InitClass never ran on this path.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' Otherwise the stored schema text is read straight into this instance.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is restored only after the schema exists, because the rows need their columns
        ' to be in place.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last so the table additions and merges above do not fire
        ' SchemaChanged.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ACTIVITE_REGLAGE() As ACTIVITE_REGLAGEDataTable
        Get
            ' Returns the cached field, which is Nothing when no ACTIVITE_REGLAGE table is
            ' present, for example after that table was removed from Tables.
            Return Me.tableACTIVITE_REGLAGE
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            ' Stored only in the private field; Clone copies it explicitly because the base copy
            ' does not carry it.
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            ' Shadows the base property only to hide it from designer serialization; it returns
            ' the same collection as MyBase.Tables.
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            ' Same as Tables: the base collection, hidden from designer serialization.
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        ' Uses the same BeginInit, InitClass, EndInit sequence as the public constructor, so the
        ' schema is built identically whichever path asks for it.
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' InitVars binds the copy's cached field to the copy's own table, so the typed property of
        ' the clone never returns this instance's table; the serialization mode is copied by hand
        ' because it lives in a private field.
        Dim cln As dsActiviteReglage0 = CType(MyBase.Clone,dsActiviteReglage0)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning false keeps designers from writing out the Tables collection, which InitClass
        ' rebuilds anyway.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        ' Same reasoning for Relations, which this dataset leaves empty in InitClass.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' Mirrors the XML branch of the serialization constructor but reads from an XmlReader;
        ' Reset first empties this instance, so the table InitClass created is dropped before the
        ' typed table is re-added from the read data.
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ' The scratch dataset reads both the inline schema and the data, so the following
            ' Merge brings rows over together with the columns.
            ds.ReadXml(reader)
            If (Not (ds.Tables("ACTIVITE_REGLAGE")) Is Nothing) Then
                MyBase.Tables.Add(New ACTIVITE_REGLAGEDataTable(ds.Tables("ACTIVITE_REGLAGE")))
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
            ' Without an inline schema the XML is read against the schema this instance already
            ' has, and InitVars refreshes the cached fields afterwards.
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        ' The schema is written into memory and the position reset to 0, because writing leaves
        ' the stream at its end and XmlSchema.Read would otherwise find no input.
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars()
        ' The parameterless form rebinds both the dataset field and the table's column fields.
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Looking the table up by name means the field becomes Nothing when no table of that name
        ' exists; if a table of that name exists but is not the typed class, the CType throws
        ' InvalidCastException.
        Me.tableACTIVITE_REGLAGE = CType(MyBase.Tables("ACTIVITE_REGLAGE"),ACTIVITE_REGLAGEDataTable)
        ' The column fields are rebound only when asked; the binary deserialization path passes
        ' false because the table already did it.
        If (initTable = true) Then
            If (Not (Me.tableACTIVITE_REGLAGE) Is Nothing) Then
                Me.tableACTIVITE_REGLAGE.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        ' Sets the dataset name, matching the XmlRoot attribute on the class, plus prefix and
        ' namespace used when writing XML and schemas.
        Me.DataSetName = "dsActiviteReglage0"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/dsActiviteReglage0.xsd"
        ' With EnforceConstraints on, the primary key added by the table's InitClass is checked,
        ' so duplicate keys are rejected when rows are added.
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        ' The table constructor already creates its columns and key, so after this Add the dataset
        ' holds a complete table and the field keeps a direct reference to it.
        Me.tableACTIVITE_REGLAGE = New ACTIVITE_REGLAGEDataTable()
        MyBase.Tables.Add(Me.tableACTIVITE_REGLAGE)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeACTIVITE_REGLAGE() As Boolean
        ' Returning false stops designers from persisting the table's contents through the typed
        ' property.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        ' Only Remove actions rerun InitVars, which looks the table up again by name, so after
        ' ACTIVITE_REGLAGE is removed the typed property returns Nothing instead of the detached
        ' table.
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        ' Supplies the XML schema type for this class, as named by XmlSchemaProviderAttribute: the
        ' returned type is a sequence holding one wildcard element in the dataset's namespace, and
        ' the dataset's full schema is added to the set so that wildcard can be resolved.
        Dim ds As dsActiviteReglage0 = New dsActiviteReglage0()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' When the set already has schemas under the same target namespace, each is written out
        ' and compared byte for byte with this one; an identical match returns at once without
        ' adding, so the set never gets the same schema twice. Example: two 1200-byte schemas that
        ' differ at the 500th byte stop the scan at position 500, which is not 1200, so the next
        ' candidate is tried.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    ' s2 is reused for every candidate, so it is truncated before each write.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Different lengths already prove the schemas differ, so the byte scan runs
                    ' only on equal lengths.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        ' Each step reads one byte from both streams; the loop stops at the end of
                        ' s1 or at the first mismatch.
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        ' Position equal to length means the scan reached the end with every byte
                        ' matching.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                ' The Finally block closes both streams on every exit, including the early Return
                ' inside the loop.
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        ' Reached when the namespace had no schemas or none matched byte for byte.
        xs.Add(dsSchema)
        Return type
    End Function
    
    <Global.System.Security.Permissions.SecurityPermissionAttribute(Global.System.Security.Permissions.SecurityAction.LinkDemand, Flags:=Global.System.Security.Permissions.SecurityPermissionFlag.SerializationFormatter)>  _
    Public Overrides Sub GetObjectData(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        ' The SecurityPermission attribute requires immediate callers to hold the serialization
        ' formatter permission; the actual work is left to the base class.
        MyBase.GetObjectData(info, context)
    End Sub
    
    ''' <summary>
    ''' Signature shared by the table's four typed row events; handlers receive the typed row and
    ''' the action that triggered the event.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub ACTIVITE_REGLAGERowChangeEventHandler(ByVal sender As Object, ByVal e As ACTIVITE_REGLAGERowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class ACTIVITE_REGLAGEDataTable
        Inherits Global.System.Data.TypedTableBase(Of ACTIVITE_REGLAGERow)
        
        ''' <summary>
        ''' Column fields set by InitClass for new tables and by InitVars when columns arrive from a
        ''' clone, merge or deserialization; every typed row property reaches its data through them.
        ''' </summary>
        Private columnID_ACTIVITE As Global.System.Data.DataColumn
        
        Private columnCOD_RESSOURCE_1 As Global.System.Data.DataColumn
        
        Private columnNUM_ELEMENT_TECHNIQUE As Global.System.Data.DataColumn
        
        Private columnCOD_ELEMENT_TECHNIQUE As Global.System.Data.DataColumn
        
        Private columnDUREE_REGLAGE As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "ACTIVITE_REGLAGE"
            ' BeginInit and EndInit bracket the creation of the five columns and the primary key.
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            ' Creates an empty typed table from a scratch table during deserialization; only the
            ' name, prefix, capacity and the settings that differ from the scratch table's dataset
            ' are copied, so matching values keep being inherited from whichever dataset this
            ' table joins. Columns are not copied here; they arrive through the later Merge. The
            ' source table must belong to a DataSet, since its DataSet settings are compared.
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their ToString text, so two cultures with the same name
            ' count as equal.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            ' The base constructor restores columns and rows, and InitVars then binds the column
            ' fields because InitClass is not run on this path.
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ID_ACTIVITEColumn() As Global.System.Data.DataColumn
            Get
                ' The five column getters return the cached fields, so they are Nothing until
                ' InitClass or InitVars has run.
                Return Me.columnID_ACTIVITE
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property COD_RESSOURCE_1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCOD_RESSOURCE_1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property NUM_ELEMENT_TECHNIQUEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNUM_ELEMENT_TECHNIQUE
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property COD_ELEMENT_TECHNIQUEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCOD_ELEMENT_TECHNIQUE
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DUREE_REGLAGEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDUREE_REGLAGE
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count counts every row in the collection, including rows marked deleted
                ' whose deletion has not been accepted yet.
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As ACTIVITE_REGLAGERow
            Get
                ' The index covers 0 to Count - 1 over Rows, deleted rows included.
                Return CType(Me.Rows(index),ACTIVITE_REGLAGERow)
            End Get
        End Property
        
        ''' <summary>
        ''' The four typed events are raised by the OnRowChanging, OnRowChanged, OnRowDeleting and
        ''' OnRowDeleted overrides, each after the base handling.
        ''' </summary>
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event ACTIVITE_REGLAGERowChanging As ACTIVITE_REGLAGERowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event ACTIVITE_REGLAGERowChanged As ACTIVITE_REGLAGERowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event ACTIVITE_REGLAGERowDeleting As ACTIVITE_REGLAGERowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event ACTIVITE_REGLAGERowDeleted As ACTIVITE_REGLAGERowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddACTIVITE_REGLAGERow(ByVal row As ACTIVITE_REGLAGERow)
            ' The row must come from this table's NewACTIVITE_REGLAGERow and not belong to a table
            ' yet, or Rows.Add throws.
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddACTIVITE_REGLAGERow(ByVal ID_ACTIVITE As Integer, ByVal COD_RESSOURCE_1 As String, ByVal NUM_ELEMENT_TECHNIQUE As Short, ByVal COD_ELEMENT_TECHNIQUE As String, ByVal DUREE_REGLAGE As Integer) As ACTIVITE_REGLAGERow
            ' Values are assigned through ItemArray by position, so their order must match the
            ' column order set in InitClass: id, resource code, element number, element code,
            ' duration. Because the first four form the primary key, adding (5, "R1", 2, "E1", 30)
            ' and then (5, "R1", 2, "E1", 45) throws a ConstraintException on the second call.
            Dim rowACTIVITE_REGLAGERow As ACTIVITE_REGLAGERow = CType(Me.NewRow,ACTIVITE_REGLAGERow)
            Dim columnValuesArray() As Object = New Object() {ID_ACTIVITE, COD_RESSOURCE_1, NUM_ELEMENT_TECHNIQUE, COD_ELEMENT_TECHNIQUE, DUREE_REGLAGE}
            rowACTIVITE_REGLAGERow.ItemArray = columnValuesArray
            Me.Rows.Add(rowACTIVITE_REGLAGERow)
            Return rowACTIVITE_REGLAGERow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function FindByID_ACTIVITECOD_RESSOURCE_1NUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE(ByVal ID_ACTIVITE As Integer, ByVal COD_RESSOURCE_1 As String, ByVal NUM_ELEMENT_TECHNIQUE As Short, ByVal COD_ELEMENT_TECHNIQUE As String) As ACTIVITE_REGLAGERow
            ' Find searches the primary key built from Constraint1, so the values must be given in
            ' the key's column order; it returns Nothing when no row matches.
            Return CType(Me.Rows.Find(New Object() {ID_ACTIVITE, COD_RESSOURCE_1, NUM_ELEMENT_TECHNIQUE, COD_ELEMENT_TECHNIQUE}),ACTIVITE_REGLAGERow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            ' The base copy has its own columns, so InitVars binds the copy's column fields to
            ' them instead of leaving them unset.
            Dim cln As ACTIVITE_REGLAGEDataTable = CType(MyBase.Clone,ACTIVITE_REGLAGEDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            ' Lets the base class create this typed class rather than a plain DataTable when it
            ' needs a new instance.
            Return New ACTIVITE_REGLAGEDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            ' Each column is looked up by name, so a missing column leaves its field Nothing and
            ' the typed accessors that use it fail.
            Me.columnID_ACTIVITE = MyBase.Columns("ID_ACTIVITE")
            Me.columnCOD_RESSOURCE_1 = MyBase.Columns("COD_RESSOURCE_1")
            Me.columnNUM_ELEMENT_TECHNIQUE = MyBase.Columns("NUM_ELEMENT_TECHNIQUE")
            Me.columnCOD_ELEMENT_TECHNIQUE = MyBase.Columns("COD_ELEMENT_TECHNIQUE")
            Me.columnDUREE_REGLAGE = MyBase.Columns("DUREE_REGLAGE")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            ' The order in which the columns are added here fixes the ItemArray positions used by
            ' AddACTIVITE_REGLAGERow.
            Me.columnID_ACTIVITE = New Global.System.Data.DataColumn("ID_ACTIVITE", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID_ACTIVITE)
            Me.columnCOD_RESSOURCE_1 = New Global.System.Data.DataColumn("COD_RESSOURCE_1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCOD_RESSOURCE_1)
            Me.columnNUM_ELEMENT_TECHNIQUE = New Global.System.Data.DataColumn("NUM_ELEMENT_TECHNIQUE", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNUM_ELEMENT_TECHNIQUE)
            Me.columnCOD_ELEMENT_TECHNIQUE = New Global.System.Data.DataColumn("COD_ELEMENT_TECHNIQUE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCOD_ELEMENT_TECHNIQUE)
            Me.columnDUREE_REGLAGE = New Global.System.Data.DataColumn("DUREE_REGLAGE", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDUREE_REGLAGE)
            ' The final true makes the unique constraint over the first four columns the table's
            ' primary key, which Find and the duplicate check on add both rely on; DUREE_REGLAGE
            ' is not part of it, so two rows that differ only in duration count as duplicates.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID_ACTIVITE, Me.columnCOD_RESSOURCE_1, Me.columnNUM_ELEMENT_TECHNIQUE, Me.columnCOD_ELEMENT_TECHNIQUE}, true))
            ' Every column rejects DBNull, so a row from NewRow must have all five fields set
            ' before it is added; AddACTIVITE_REGLAGERow fills all five and InitNewRow sets
            ' DUREE_REGLAGE to 0.
            Me.columnID_ACTIVITE.AllowDBNull = false
            Me.columnCOD_RESSOURCE_1.AllowDBNull = false
            ' Both code columns carry a MaxLength of 66, and assigning a longer string to either
            ' throws.
            Me.columnCOD_RESSOURCE_1.MaxLength = 66
            Me.columnNUM_ELEMENT_TECHNIQUE.AllowDBNull = false
            Me.columnCOD_ELEMENT_TECHNIQUE.AllowDBNull = false
            Me.columnCOD_ELEMENT_TECHNIQUE.MaxLength = 66
            Me.columnDUREE_REGLAGE.AllowDBNull = false
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewACTIVITE_REGLAGERow() As ACTIVITE_REGLAGERow
            ' The row has this table's columns but is detached; it must be added with
            ' AddACTIVITE_REGLAGERow or Rows.Add before it is part of the table.
            Return CType(Me.NewRow,ACTIVITE_REGLAGERow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            ' The base class builds rows through this override, which is why the row casts in the
            ' accessors and event overrides hold.
            Return New ACTIVITE_REGLAGERow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            ' Tells the base class which row type this table holds.
            Return GetType(ACTIVITE_REGLAGERow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            ' The base handler runs first, so untyped RowChanged subscribers see the change before
            ' the typed event is raised with the cast row.
            MyBase.OnRowChanged(e)
            RaiseEvent ACTIVITE_REGLAGERowChanged(Me, New ACTIVITE_REGLAGERowChangeEvent(CType(e.Row,ACTIVITE_REGLAGERow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            ' Same pattern for the changing notification, raised before the change is committed to
            ' the row.
            RaiseEvent ACTIVITE_REGLAGERowChanging(Me, New ACTIVITE_REGLAGERowChangeEvent(CType(e.Row,ACTIVITE_REGLAGERow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            ' In ACTIVITE_REGLAGERowDeleted handlers the row is already deleted, so reading its
            ' typed properties throws DeletedRowInaccessibleException.
            RaiseEvent ACTIVITE_REGLAGERowDeleted(Me, New ACTIVITE_REGLAGERowChangeEvent(CType(e.Row,ACTIVITE_REGLAGERow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            ' Raised before the deletion takes effect, so handlers can still read the row's
            ' values.
            RaiseEvent ACTIVITE_REGLAGERowDeleting(Me, New ACTIVITE_REGLAGERowChangeEvent(CType(e.Row,ACTIVITE_REGLAGERow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemoveACTIVITE_REGLAGERow(ByVal row As ACTIVITE_REGLAGERow)
            ' Rows.Remove takes the row out of the collection entirely, so no deletion remains
            ' pending for a later update.
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            ' Schema type for the table alone: a wildcard for XML Schema elements, zero to
            ' unbounded, followed by one required diffgram element, plus fixed attributes naming
            ' the dataset namespace and the table type; the dataset schema is then added to the
            ' set as in GetTypedDataSetSchema.
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsActiviteReglage0 = New dsActiviteReglage0()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates only elements whose schema is known and accepts the rest.
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            ' The namespace attribute is fixed to the value InitClass sets, read from a fresh
            ' dataset instance.
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "ACTIVITE_REGLAGEDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            ' Same byte-for-byte comparison as GetTypedDataSetSchema, so the dataset schema is
            ' added only when no identical schema is already in the set under that namespace.
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
        
        <Global.System.Security.Permissions.SecurityPermissionAttribute(Global.System.Security.Permissions.SecurityAction.LinkDemand, Flags:=Global.System.Security.Permissions.SecurityPermissionFlag.SerializationFormatter)>  _
        Public Overrides Sub GetObjectData(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            ' Defers to the base class under the same permission demand as the dataset's
            ' GetObjectData.
            MyBase.GetObjectData(info, context)
        End Sub
        
        ''' <summary>
        ''' Builds a detached row holding the four key values and a zero duration, without adding
        ''' it, so the caller decides whether and when to add it. The element number arrives as
        ''' Integer and is narrowed by CShort, which throws OverflowException outside -32768 to
        ''' 32767; 12 is stored as 12, while 40000 throws.
        ''' </summary>
        Public Function InitNewRow(ByVal p_Id_Activite As Integer, ByVal p_Cod_Ressource_1 As String, ByVal p_Num_Element_Technique As Integer, ByVal p_Cod_Element_Technique As String) As ACTIVITE_REGLAGERow
            Dim newRowReglage As ACTIVITE_REGLAGERow = CType(Me.NewRow, ACTIVITE_REGLAGERow)
            With newRowReglage
                .ID_ACTIVITE = p_Id_Activite
                .COD_RESSOURCE_1 = p_Cod_Ressource_1
                .NUM_ELEMENT_TECHNIQUE = CShort(p_Num_Element_Technique)
                .COD_ELEMENT_TECHNIQUE = p_Cod_Element_Technique
                ' Duration starts at 0 because the column rejects DBNull and the row could not be
                ' added without a value.
                .DUREE_REGLAGE = 0
            End With
            Return newRowReglage
        End Function
        
        ''' <summary>
        ''' Builds a filter text that starts with the ID_ACTIVITE column name and the activity id,
        ''' appends the resource code column name and the trimmed code only when a code is given,
        ''' and sorts on the element number and element code column names.
        ''' </summary>
        Public Function GetReglageByActiviteRessource(ByVal p_Id_Activite As Integer, ByVal p_Cod_Ressource_1 As String) As ACTIVITE_REGLAGERow()
            Dim sortExpression As String
            Dim filterExpression As String
            Dim selectedRows() As Global.System.Data.DataRow
            filterExpression = ID_ACTIVITEColumn.ColumnName & "" & CStr(p_Id_Activite)
            ' A Nothing or zero-length code leaves the filter with the id part alone; a code of
            ' only spaces passes the length test and is appended after Trim.
            If Not p_Cod_Ressource_1 Is Nothing AndAlso p_Cod_Ressource_1.Length > 0 Then
                filterExpression = filterExpression & "" & COD_RESSOURCE_1Column.ColumnName & "" & p_Cod_Ressource_1.Trim
            End If
            sortExpression = NUM_ELEMENT_TECHNIQUEColumn.ColumnName & "" & COD_ELEMENT_TECHNIQUEColumn.ColumnName
            ' CurrentRows excludes deleted rows and reads added and modified rows with their
            ' current values.
            selectedRows = Me.Select(filterExpression, sortExpression, Global.System.Data.DataViewRowState.CurrentRows)
            Return CType(selectedRows, ACTIVITE_REGLAGERow())
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class ACTIVITE_REGLAGERow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' The owning table is cached at construction so each typed property reaches its column
        ''' object directly.
        ''' </summary>
        Private tableACTIVITE_REGLAGE As ACTIVITE_REGLAGEDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Me.Table is the table whose NewRowFromBuilder built this row, so the cast to the
            ' typed table holds.
            Me.tableACTIVITE_REGLAGE = CType(Me.Table,ACTIVITE_REGLAGEDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ID_ACTIVITE() As Integer
            Get
                ' Each getter casts the stored value; a column still holding DBNull, as in a row
                ' from NewRow before assignment, makes the cast throw InvalidCastException.
                Return CType(Me(Me.tableACTIVITE_REGLAGE.ID_ACTIVITEColumn),Integer)
            End Get
            Set
                ' Changing a key column of a row already in the table to a combination another row
                ' has throws a ConstraintException.
                Me(Me.tableACTIVITE_REGLAGE.ID_ACTIVITEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property COD_RESSOURCE_1() As String
            Get
                Return CType(Me(Me.tableACTIVITE_REGLAGE.COD_RESSOURCE_1Column),String)
            End Get
            Set
                ' Values longer than the column's MaxLength of 66 are rejected here.
                Me(Me.tableACTIVITE_REGLAGE.COD_RESSOURCE_1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property NUM_ELEMENT_TECHNIQUE() As Short
            Get
                Return CType(Me(Me.tableACTIVITE_REGLAGE.NUM_ELEMENT_TECHNIQUEColumn),Short)
            End Get
            Set
                ' The property is Short, so callers holding an Integer must narrow it first, as
                ' InitNewRow does with CShort.
                Me(Me.tableACTIVITE_REGLAGE.NUM_ELEMENT_TECHNIQUEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property COD_ELEMENT_TECHNIQUE() As String
            Get
                Return CType(Me(Me.tableACTIVITE_REGLAGE.COD_ELEMENT_TECHNIQUEColumn),String)
            End Get
            Set
                Me(Me.tableACTIVITE_REGLAGE.COD_ELEMENT_TECHNIQUEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DUREE_REGLAGE() As Integer
            Get
                Return CType(Me(Me.tableACTIVITE_REGLAGE.DUREE_REGLAGEColumn),Integer)
            End Get
            Set
                ' Duration is not part of the key, so changing it never conflicts with other rows.
                Me(Me.tableACTIVITE_REGLAGE.DUREE_REGLAGEColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class ACTIVITE_REGLAGERowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' The row and action are set once by the constructor and only read afterwards.
        ''' </summary>
        Private eventRow As ACTIVITE_REGLAGERow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New(ByVal row As ACTIVITE_REGLAGERow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Row() As ACTIVITE_REGLAGERow
            Get
                ' Returns the typed row passed in by the table's On... overrides.
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                ' The DataRowAction copied from the DataRowChangeEventArgs that triggered the
                ' event, such as Add, Change or Delete.
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
End Namespace
