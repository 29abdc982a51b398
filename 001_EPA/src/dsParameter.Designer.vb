Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
 Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("dsParameter"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class dsParameter
    Inherits Global.System.Data.DataSet
    
    Private tabledtSerienParameter As dtSerienParameterDataTable
    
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
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("dtSerienParameter")) Is Nothing) Then
                MyBase.Tables.Add(New dtSerienParameterDataTable(ds.Tables("dtSerienParameter")))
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
    Public ReadOnly Property dtSerienParameter() As dtSerienParameterDataTable
        Get
            Return Me.tabledtSerienParameter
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
        Dim cln As dsParameter = CType(MyBase.Clone,dsParameter)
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
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("dtSerienParameter")) Is Nothing) Then
                MyBase.Tables.Add(New dtSerienParameterDataTable(ds.Tables("dtSerienParameter")))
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
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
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
        Me.tabledtSerienParameter = CType(MyBase.Tables("dtSerienParameter"),dtSerienParameterDataTable)
        If (initTable = true) Then
            If (Not (Me.tabledtSerienParameter) Is Nothing) Then
                Me.tabledtSerienParameter.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "dsParameter"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/dsParameter.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tabledtSerienParameter = New dtSerienParameterDataTable
        MyBase.Tables.Add(Me.tabledtSerienParameter)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializedtSerienParameter() As Boolean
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
        Dim ds As dsParameter = New dsParameter
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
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
    
    Public Delegate Sub dtSerienParameterRowChangeEventHandler(ByVal sender As Object, ByVal e As dtSerienParameterRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class dtSerienParameterDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnIDSerie As Global.System.Data.DataColumn
        
        Private columnBeschreibung As Global.System.Data.DataColumn
        
        Private columnDatum As Global.System.Data.DataColumn
        
        Private columnExterneDatei As Global.System.Data.DataColumn
        
        Private columnExterneGeoDatei As Global.System.Data.DataColumn
        
        Private columnEV_DH_NH_Prozent As Global.System.Data.DataColumn
        
        Private columnEV_DH_LH_Prozent As Global.System.Data.DataColumn
        
        Private columnEV_NDH_NH_Prozent As Global.System.Data.DataColumn
        
        Private columnEV_NDH_LH_Prozent As Global.System.Data.DataColumn
        
        Private columnTransportEntfernung_km As Global.System.Data.DataColumn
        
        Private columnKostenFaellVollBaum As Global.System.Data.DataColumn
        
        Private columnKostenRueckTrag_EURpMAS As Global.System.Data.DataColumn
        
        Private columnKostenRueckSeil_EURpMAS As Global.System.Data.DataColumn
        
        Private columnKostenHackTeilBaum_EURpMAS As Global.System.Data.DataColumn
        
        Private columnKostenHackVollBaum_EURpMAS As Global.System.Data.DataColumn
        
        Private columnKostenTransport_EURpMAS As Global.System.Data.DataColumn
        
        Private columnMpsHoch_EURpEfm As Global.System.Data.DataColumn
        
        Private columnMpsMittel_EURpEfm As Global.System.Data.DataColumn
        
        Private columnMpsNiedrig_EURpEfm As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "dtSerienParameter"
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
        Public ReadOnly Property IDSerieColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIDSerie
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property BeschreibungColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBeschreibung
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DatumColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDatum
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ExterneDateiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExterneDatei
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ExterneGeoDateiColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExterneGeoDatei
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property EV_DH_NH_ProzentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEV_DH_NH_Prozent
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property EV_DH_LH_ProzentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEV_DH_LH_Prozent
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property EV_NDH_NH_ProzentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEV_NDH_NH_Prozent
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property EV_NDH_LH_ProzentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEV_NDH_LH_Prozent
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TransportEntfernung_kmColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransportEntfernung_km
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property KostenFaellVollBaumColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKostenFaellVollBaum
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property KostenRueckTrag_EURpMASColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKostenRueckTrag_EURpMAS
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property KostenRueckSeil_EURpMASColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKostenRueckSeil_EURpMAS
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property KostenHackTeilBaum_EURpMASColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKostenHackTeilBaum_EURpMAS
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property KostenHackVollBaum_EURpMASColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKostenHackVollBaum_EURpMAS
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property KostenTransport_EURpMASColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKostenTransport_EURpMAS
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MpsHoch_EURpEfmColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMpsHoch_EURpEfm
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MpsMittel_EURpEfmColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMpsMittel_EURpEfm
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MpsNiedrig_EURpEfmColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMpsNiedrig_EURpEfm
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As dtSerienParameterRow
            Get
                Return CType(Me.Rows(index),dtSerienParameterRow)
            End Get
        End Property
        
        Public Event dtSerienParameterRowChanging As dtSerienParameterRowChangeEventHandler
        
        Public Event dtSerienParameterRowChanged As dtSerienParameterRowChangeEventHandler
        
        Public Event dtSerienParameterRowDeleting As dtSerienParameterRowChangeEventHandler
        
        Public Event dtSerienParameterRowDeleted As dtSerienParameterRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AdddtSerienParameterRow(ByVal row As dtSerienParameterRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AdddtSerienParameterRow(ByVal IDSerie As Integer, ByVal Beschreibung As String, ByVal Datum As Date, ByVal ExterneDatei As String, ByVal ExterneGeoDatei As String, ByVal EV_DH_NH_Prozent As Single, ByVal EV_DH_LH_Prozent As Single, ByVal EV_NDH_NH_Prozent As Single, ByVal EV_NDH_LH_Prozent As Single, ByVal TransportEntfernung_km As Integer, ByVal KostenFaellVollBaum As Integer, ByVal KostenRueckTrag_EURpMAS As Integer, ByVal KostenRueckSeil_EURpMAS As Integer, ByVal KostenHackTeilBaum_EURpMAS As Integer, ByVal KostenHackVollBaum_EURpMAS As Integer, ByVal KostenTransport_EURpMAS As Integer, ByVal MpsHoch_EURpEfm As Integer, ByVal MpsMittel_EURpEfm As Integer, ByVal MpsNiedrig_EURpEfm As Integer) As dtSerienParameterRow
            Dim rowdtSerienParameterRow As dtSerienParameterRow = CType(Me.NewRow,dtSerienParameterRow)
            Dim columnValuesArray() As Object = New Object() {IDSerie, Beschreibung, Datum, ExterneDatei, ExterneGeoDatei, EV_DH_NH_Prozent, EV_DH_LH_Prozent, EV_NDH_NH_Prozent, EV_NDH_LH_Prozent, TransportEntfernung_km, KostenFaellVollBaum, KostenRueckTrag_EURpMAS, KostenRueckSeil_EURpMAS, KostenHackTeilBaum_EURpMAS, KostenHackVollBaum_EURpMAS, KostenTransport_EURpMAS, MpsHoch_EURpEfm, MpsMittel_EURpEfm, MpsNiedrig_EURpEfm}
            rowdtSerienParameterRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowdtSerienParameterRow)
            Return rowdtSerienParameterRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As dtSerienParameterDataTable = CType(MyBase.Clone,dtSerienParameterDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New dtSerienParameterDataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnIDSerie = MyBase.Columns("IDSerie")
            Me.columnBeschreibung = MyBase.Columns("Beschreibung")
            Me.columnDatum = MyBase.Columns("Datum")
            Me.columnExterneDatei = MyBase.Columns("ExterneDatei")
            Me.columnExterneGeoDatei = MyBase.Columns("ExterneGeoDatei")
            Me.columnEV_DH_NH_Prozent = MyBase.Columns("EV_DH_NH_Prozent")
            Me.columnEV_DH_LH_Prozent = MyBase.Columns("EV_DH_LH_Prozent")
            Me.columnEV_NDH_NH_Prozent = MyBase.Columns("EV_NDH_NH_Prozent")
            Me.columnEV_NDH_LH_Prozent = MyBase.Columns("EV_NDH_LH_Prozent")
            Me.columnTransportEntfernung_km = MyBase.Columns("TransportEntfernung_km")
            Me.columnKostenFaellVollBaum = MyBase.Columns("KostenFaellVollBaum")
            Me.columnKostenRueckTrag_EURpMAS = MyBase.Columns("KostenRueckTrag_EURpMAS")
            Me.columnKostenRueckSeil_EURpMAS = MyBase.Columns("KostenRueckSeil_EURpMAS")
            Me.columnKostenHackTeilBaum_EURpMAS = MyBase.Columns("KostenHackTeilBaum_EURpMAS")
            Me.columnKostenHackVollBaum_EURpMAS = MyBase.Columns("KostenHackVollBaum_EURpMAS")
            Me.columnKostenTransport_EURpMAS = MyBase.Columns("KostenTransport_EURpMAS")
            Me.columnMpsHoch_EURpEfm = MyBase.Columns("MpsHoch_EURpEfm")
            Me.columnMpsMittel_EURpEfm = MyBase.Columns("MpsMittel_EURpEfm")
            Me.columnMpsNiedrig_EURpEfm = MyBase.Columns("MpsNiedrig_EURpEfm")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnIDSerie = New Global.System.Data.DataColumn("IDSerie", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIDSerie)
            Me.columnBeschreibung = New Global.System.Data.DataColumn("Beschreibung", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBeschreibung)
            Me.columnDatum = New Global.System.Data.DataColumn("Datum", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDatum)
            Me.columnExterneDatei = New Global.System.Data.DataColumn("ExterneDatei", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExterneDatei)
            Me.columnExterneGeoDatei = New Global.System.Data.DataColumn("ExterneGeoDatei", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExterneGeoDatei)
            Me.columnEV_DH_NH_Prozent = New Global.System.Data.DataColumn("EV_DH_NH_Prozent", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEV_DH_NH_Prozent)
            Me.columnEV_DH_LH_Prozent = New Global.System.Data.DataColumn("EV_DH_LH_Prozent", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEV_DH_LH_Prozent)
            Me.columnEV_NDH_NH_Prozent = New Global.System.Data.DataColumn("EV_NDH_NH_Prozent", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEV_NDH_NH_Prozent)
            Me.columnEV_NDH_LH_Prozent = New Global.System.Data.DataColumn("EV_NDH_LH_Prozent", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEV_NDH_LH_Prozent)
            Me.columnTransportEntfernung_km = New Global.System.Data.DataColumn("TransportEntfernung_km", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransportEntfernung_km)
            Me.columnKostenFaellVollBaum = New Global.System.Data.DataColumn("KostenFaellVollBaum", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKostenFaellVollBaum)
            Me.columnKostenRueckTrag_EURpMAS = New Global.System.Data.DataColumn("KostenRueckTrag_EURpMAS", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKostenRueckTrag_EURpMAS)
            Me.columnKostenRueckSeil_EURpMAS = New Global.System.Data.DataColumn("KostenRueckSeil_EURpMAS", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKostenRueckSeil_EURpMAS)
            Me.columnKostenHackTeilBaum_EURpMAS = New Global.System.Data.DataColumn("KostenHackTeilBaum_EURpMAS", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKostenHackTeilBaum_EURpMAS)
            Me.columnKostenHackVollBaum_EURpMAS = New Global.System.Data.DataColumn("KostenHackVollBaum_EURpMAS", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKostenHackVollBaum_EURpMAS)
            Me.columnKostenTransport_EURpMAS = New Global.System.Data.DataColumn("KostenTransport_EURpMAS", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKostenTransport_EURpMAS)
            Me.columnMpsHoch_EURpEfm = New Global.System.Data.DataColumn("MpsHoch_EURpEfm", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMpsHoch_EURpEfm)
            Me.columnMpsMittel_EURpEfm = New Global.System.Data.DataColumn("MpsMittel_EURpEfm", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMpsMittel_EURpEfm)
            Me.columnMpsNiedrig_EURpEfm = New Global.System.Data.DataColumn("MpsNiedrig_EURpEfm", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMpsNiedrig_EURpEfm)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewdtSerienParameterRow() As dtSerienParameterRow
            Return CType(Me.NewRow,dtSerienParameterRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New dtSerienParameterRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(dtSerienParameterRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.dtSerienParameterRowChangedEvent) Is Nothing) Then
                RaiseEvent dtSerienParameterRowChanged(Me, New dtSerienParameterRowChangeEvent(CType(e.Row,dtSerienParameterRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.dtSerienParameterRowChangingEvent) Is Nothing) Then
                RaiseEvent dtSerienParameterRowChanging(Me, New dtSerienParameterRowChangeEvent(CType(e.Row,dtSerienParameterRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.dtSerienParameterRowDeletedEvent) Is Nothing) Then
                RaiseEvent dtSerienParameterRowDeleted(Me, New dtSerienParameterRowChangeEvent(CType(e.Row,dtSerienParameterRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.dtSerienParameterRowDeletingEvent) Is Nothing) Then
                RaiseEvent dtSerienParameterRowDeleting(Me, New dtSerienParameterRowChangeEvent(CType(e.Row,dtSerienParameterRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemovedtSerienParameterRow(ByVal row As dtSerienParameterRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
            Dim ds As dsParameter = New dsParameter
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "dtSerienParameterDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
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
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class dtSerienParameterRow
        Inherits Global.System.Data.DataRow
        
        Private tabledtSerienParameter As dtSerienParameterDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tabledtSerienParameter = CType(Me.Table,dtSerienParameterDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property IDSerie() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.IDSerieColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte IDSerie in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.IDSerieColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Beschreibung() As String
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.BeschreibungColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Beschreibung in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.BeschreibungColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Datum() As Date
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.DatumColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Datum in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.DatumColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ExterneDatei() As String
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.ExterneDateiColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte ExterneDatei in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.ExterneDateiColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ExterneGeoDatei() As String
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.ExterneGeoDateiColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte ExterneGeoDatei in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.ExterneGeoDateiColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property EV_DH_NH_Prozent() As Single
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.EV_DH_NH_ProzentColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte EV_DH_NH_Prozent in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.EV_DH_NH_ProzentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property EV_DH_LH_Prozent() As Single
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.EV_DH_LH_ProzentColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte EV_DH_LH_Prozent in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.EV_DH_LH_ProzentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property EV_NDH_NH_Prozent() As Single
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.EV_NDH_NH_ProzentColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte EV_NDH_NH_Prozent in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.EV_NDH_NH_ProzentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property EV_NDH_LH_Prozent() As Single
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.EV_NDH_LH_ProzentColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte EV_NDH_LH_Prozent in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.EV_NDH_LH_ProzentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TransportEntfernung_km() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.TransportEntfernung_kmColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte TransportEntfernung_km in Tabelle dtSerienParameter ist DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.TransportEntfernung_kmColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property KostenFaellVollBaum() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.KostenFaellVollBaumColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte KostenFaellVollBaum in Tabelle dtSerienParameter ist DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.KostenFaellVollBaumColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property KostenRueckTrag_EURpMAS() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.KostenRueckTrag_EURpMASColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte KostenRueckTrag_EURpMAS in Tabelle dtSerienParameter ist DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.KostenRueckTrag_EURpMASColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property KostenRueckSeil_EURpMAS() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.KostenRueckSeil_EURpMASColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte KostenRueckSeil_EURpMAS in Tabelle dtSerienParameter ist DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.KostenRueckSeil_EURpMASColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property KostenHackTeilBaum_EURpMAS() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.KostenHackTeilBaum_EURpMASColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte KostenHackTeilBaum_EURpMAS in Tabelle dtSerienParameter ist "& _ 
                            "DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.KostenHackTeilBaum_EURpMASColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property KostenHackVollBaum_EURpMAS() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.KostenHackVollBaum_EURpMASColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte KostenHackVollBaum_EURpMAS in Tabelle dtSerienParameter ist "& _ 
                            "DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.KostenHackVollBaum_EURpMASColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property KostenTransport_EURpMAS() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.KostenTransport_EURpMASColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte KostenTransport_EURpMAS in Tabelle dtSerienParameter ist DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.KostenTransport_EURpMASColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MpsHoch_EURpEfm() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.MpsHoch_EURpEfmColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte MpsHoch_EURpEfm in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.MpsHoch_EURpEfmColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MpsMittel_EURpEfm() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.MpsMittel_EURpEfmColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte MpsMittel_EURpEfm in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.MpsMittel_EURpEfmColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MpsNiedrig_EURpEfm() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabledtSerienParameter.MpsNiedrig_EURpEfmColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte MpsNiedrig_EURpEfm in Tabelle dtSerienParameter ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtSerienParameter.MpsNiedrig_EURpEfmColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsIDSerieNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.IDSerieColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetIDSerieNull()
            Me(Me.tabledtSerienParameter.IDSerieColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsBeschreibungNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.BeschreibungColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetBeschreibungNull()
            Me(Me.tabledtSerienParameter.BeschreibungColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDatumNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.DatumColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDatumNull()
            Me(Me.tabledtSerienParameter.DatumColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsExterneDateiNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.ExterneDateiColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetExterneDateiNull()
            Me(Me.tabledtSerienParameter.ExterneDateiColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsExterneGeoDateiNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.ExterneGeoDateiColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetExterneGeoDateiNull()
            Me(Me.tabledtSerienParameter.ExterneGeoDateiColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsEV_DH_NH_ProzentNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.EV_DH_NH_ProzentColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetEV_DH_NH_ProzentNull()
            Me(Me.tabledtSerienParameter.EV_DH_NH_ProzentColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsEV_DH_LH_ProzentNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.EV_DH_LH_ProzentColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetEV_DH_LH_ProzentNull()
            Me(Me.tabledtSerienParameter.EV_DH_LH_ProzentColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsEV_NDH_NH_ProzentNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.EV_NDH_NH_ProzentColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetEV_NDH_NH_ProzentNull()
            Me(Me.tabledtSerienParameter.EV_NDH_NH_ProzentColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsEV_NDH_LH_ProzentNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.EV_NDH_LH_ProzentColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetEV_NDH_LH_ProzentNull()
            Me(Me.tabledtSerienParameter.EV_NDH_LH_ProzentColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTransportEntfernung_kmNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.TransportEntfernung_kmColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTransportEntfernung_kmNull()
            Me(Me.tabledtSerienParameter.TransportEntfernung_kmColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsKostenFaellVollBaumNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.KostenFaellVollBaumColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetKostenFaellVollBaumNull()
            Me(Me.tabledtSerienParameter.KostenFaellVollBaumColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsKostenRueckTrag_EURpMASNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.KostenRueckTrag_EURpMASColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetKostenRueckTrag_EURpMASNull()
            Me(Me.tabledtSerienParameter.KostenRueckTrag_EURpMASColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsKostenRueckSeil_EURpMASNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.KostenRueckSeil_EURpMASColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetKostenRueckSeil_EURpMASNull()
            Me(Me.tabledtSerienParameter.KostenRueckSeil_EURpMASColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsKostenHackTeilBaum_EURpMASNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.KostenHackTeilBaum_EURpMASColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetKostenHackTeilBaum_EURpMASNull()
            Me(Me.tabledtSerienParameter.KostenHackTeilBaum_EURpMASColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsKostenHackVollBaum_EURpMASNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.KostenHackVollBaum_EURpMASColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetKostenHackVollBaum_EURpMASNull()
            Me(Me.tabledtSerienParameter.KostenHackVollBaum_EURpMASColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsKostenTransport_EURpMASNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.KostenTransport_EURpMASColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetKostenTransport_EURpMASNull()
            Me(Me.tabledtSerienParameter.KostenTransport_EURpMASColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMpsHoch_EURpEfmNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.MpsHoch_EURpEfmColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMpsHoch_EURpEfmNull()
            Me(Me.tabledtSerienParameter.MpsHoch_EURpEfmColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMpsMittel_EURpEfmNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.MpsMittel_EURpEfmColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMpsMittel_EURpEfmNull()
            Me(Me.tabledtSerienParameter.MpsMittel_EURpEfmColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMpsNiedrig_EURpEfmNull() As Boolean
            Return Me.IsNull(Me.tabledtSerienParameter.MpsNiedrig_EURpEfmColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMpsNiedrig_EURpEfmNull()
            Me(Me.tabledtSerienParameter.MpsNiedrig_EURpEfmColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class dtSerienParameterRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As dtSerienParameterRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As dtSerienParameterRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As dtSerienParameterRow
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
