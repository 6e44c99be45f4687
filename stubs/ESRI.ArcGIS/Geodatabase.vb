' STAND-IN for the ArcGIS geodatabase runtime (ESRI.ArcGIS.Geodatabase), which can't be had here.
' It keeps tables, feature classes, domains and edit sessions in memory, with only the members that
' this project's code calls, plus the few constructors and adders a caller needs to build data.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Geodatabase

    Public Enum esriFieldType
        esriFieldTypeSmallInteger
        esriFieldTypeInteger
        esriFieldTypeSingle
        esriFieldTypeDouble
        esriFieldTypeString
        esriFieldTypeDate
        esriFieldTypeOID
        esriFieldTypeGeometry
        esriFieldTypeBlob
        esriFieldTypeRaster
        esriFieldTypeGUID
        esriFieldTypeGlobalID
    End Enum

    Public Enum esriDomainType
        esriDTRange = 1
        esriDTCodedValue = 2
    End Enum

    Public Interface IDomain
        ReadOnly Property Type() As esriDomainType
    End Interface

    Public Interface ICodedValueDomain
        Inherits IDomain
        ReadOnly Property CodeCount() As Integer
        ReadOnly Property Name(ByVal index As Integer) As String
        ReadOnly Property Value(ByVal index As Integer) As Object
    End Interface

    Public Interface IRangeDomain
        Inherits IDomain
        ReadOnly Property MinValue() As Object
        ReadOnly Property MaxValue() As Object
    End Interface

    ''' <summary>A coded value domain: a list of codes, each with its description.</summary>
    Public Class CodedValueDomain
        Implements ICodedValueDomain
        Private ReadOnly _values As New List(Of Object)
        Private ReadOnly _names As New List(Of String)

        Public Sub AddCode(ByVal value As Object, ByVal name As String)
            _values.Add(value)
            _names.Add(name)
        End Sub
        Public ReadOnly Property Type() As esriDomainType Implements IDomain.Type
            Get
                Return esriDomainType.esriDTCodedValue
            End Get
        End Property
        Public ReadOnly Property CodeCount() As Integer Implements ICodedValueDomain.CodeCount
            Get
                Return _values.Count
            End Get
        End Property
        Public ReadOnly Property Name(ByVal index As Integer) As String Implements ICodedValueDomain.Name
            Get
                Return _names(index)
            End Get
        End Property
        Public ReadOnly Property Value(ByVal index As Integer) As Object Implements ICodedValueDomain.Value
            Get
                Return _values(index)
            End Get
        End Property
    End Class

    Public Class RangeDomain
        Implements IRangeDomain
        Private ReadOnly _min, _max As Object

        Public Sub New(ByVal minValue As Object, ByVal maxValue As Object)
            _min = minValue
            _max = maxValue
        End Sub
        Public ReadOnly Property Type() As esriDomainType Implements IDomain.Type
            Get
                Return esriDomainType.esriDTRange
            End Get
        End Property
        Public ReadOnly Property MinValue() As Object Implements IRangeDomain.MinValue
            Get
                Return _min
            End Get
        End Property
        Public ReadOnly Property MaxValue() As Object Implements IRangeDomain.MaxValue
            Get
                Return _max
            End Get
        End Property
    End Class

    Public Interface IField
        ReadOnly Property Name() As String
        ReadOnly Property Type() As esriFieldType
        ReadOnly Property Domain() As IDomain
    End Interface

    Public Class Field
        Implements IField
        Private ReadOnly _name As String
        Private ReadOnly _type As esriFieldType
        Private ReadOnly _domain As IDomain

        Public Sub New(ByVal name As String, ByVal type As esriFieldType, Optional ByVal domain As IDomain = Nothing)
            _name = name
            _type = type
            _domain = domain
        End Sub
        Public ReadOnly Property Name() As String Implements IField.Name
            Get
                Return _name
            End Get
        End Property
        Public ReadOnly Property Type() As esriFieldType Implements IField.Type
            Get
                Return _type
            End Get
        End Property
        Public ReadOnly Property Domain() As IDomain Implements IField.Domain
            Get
                Return _domain
            End Get
        End Property

        ''' <summary>The value as this field stores it; throws when it can't be converted.</summary>
        Friend Function Convert(ByVal value As Object) As Object
            If value Is Nothing OrElse IsDBNull(value) Then Return DBNull.Value
            Dim t As System.Type
            Select Case _type
                Case esriFieldType.esriFieldTypeSmallInteger : t = GetType(Short)
                Case esriFieldType.esriFieldTypeInteger, esriFieldType.esriFieldTypeOID : t = GetType(Integer)
                Case esriFieldType.esriFieldTypeSingle : t = GetType(Single)
                Case esriFieldType.esriFieldTypeDouble : t = GetType(Double)
                Case esriFieldType.esriFieldTypeDate : t = GetType(Date)
                Case esriFieldType.esriFieldTypeGeometry : t = GetType(IGeometry)
                Case esriFieldType.esriFieldTypeBlob : t = GetType(Byte())
                Case esriFieldType.esriFieldTypeRaster : t = GetType(Object)
                Case Else : t = GetType(String)
            End Select
            If t.IsInstanceOfType(value) Then Return value
            Return System.Convert.ChangeType(value, t, Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Interface IFields
        ReadOnly Property FieldCount() As Integer
        ReadOnly Property Field(ByVal index As Integer) As IField
        Function FindField(ByVal name As String) As Integer
    End Interface

    Public Class Fields
        Implements IFields
        Private ReadOnly _fields As List(Of IField)

        Public Sub New(ByVal fields As IEnumerable(Of IField))
            _fields = fields.ToList
        End Sub
        Public ReadOnly Property FieldCount() As Integer Implements IFields.FieldCount
            Get
                Return _fields.Count
            End Get
        End Property
        Public ReadOnly Property Field(ByVal index As Integer) As IField Implements IFields.Field
            Get
                Return _fields(index)
            End Get
        End Property
        ''' <summary>The field's index, ignoring case; -1 when there is none.</summary>
        Public Function FindField(ByVal name As String) As Integer Implements IFields.FindField
            Return _fields.FindIndex(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public Interface IRow
        ReadOnly Property Fields() As IFields
        Property Value(ByVal index As Integer) As Object
        ReadOnly Property OID() As Integer
        Sub Store()
    End Interface

    Public Interface IFeature
        Inherits IRow
        Property Shape() As IGeometry
    End Interface

    Public Class Row
        Implements IRow
        Protected ReadOnly _table As Table
        Private ReadOnly _values() As Object

        Friend Sub New(ByVal table As Table, ByVal oid As Integer)
            _table = table
            _values = Enumerable.Repeat(Of Object)(DBNull.Value, table.Fields.FieldCount).ToArray
            _values(0) = oid
        End Sub
        Public ReadOnly Property Fields() As IFields Implements IRow.Fields
            Get
                Return _table.Fields
            End Get
        End Property
        ''' <summary>The value of field index; a write converts it to the field's type, and the OBJECTID is read-only.</summary>
        Public Property Value(ByVal index As Integer) As Object Implements IRow.Value
            Get
                Return _values(index)
            End Get
            Set(ByVal value As Object)
                Dim fld As Field = CType(_table.Fields.Field(index), Field)
                If fld.Type = esriFieldType.esriFieldTypeOID Then Throw New COMException("The field " & fld.Name & " is not editable.")
                ' A value that can't be converted fails here with ChangeType's exception, such as
                ' FormatException, while ArcGIS raises a COMException.
                _values(index) = fld.Convert(value)
            End Set
        End Property
        Public ReadOnly Property OID() As Integer Implements IRow.OID
            Get
                Return CInt(_values(0))
            End Get
        End Property
        ''' <summary>Saves the row into its table (and the table's file, if it has one).</summary>
        Public Sub Store() Implements IRow.Store
            _table.Store(Me)
        End Sub
    End Class

    Public Class Feature
        Inherits Row
        Implements IFeature

        Friend Sub New(ByVal featureClass As FeatureClass, ByVal oid As Integer)
            MyBase.New(featureClass, oid)
        End Sub
        Public Property Shape() As IGeometry Implements IFeature.Shape
            Get
                ' The shape is always field 1 here, whereas ArcGIS finds it through the class's
                ' ShapeFieldName, wherever that field sits.
                Dim v As Object = Value(1)
                If IsDBNull(v) Then Return Nothing
                Return CType(v, IGeometry)
            End Get
            Set(ByVal value As IGeometry)
                Me.Value(1) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A cursor. On the real runtime it is a COM object, which callers release with
    ''' Marshal.ReleaseComObject; the stand-in's tables hand it out through a COM wrapper too.
    ''' </summary>
    <ComImport(), Guid("ae7b10a0-399e-45cb-b70a-c2a0c184d396"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface ICursor
        ReadOnly Property Fields() As IFields
        Function NextRow() As IRow
    End Interface

    ''' <summary>The COM face of a Cursor.</summary>
    <ComImport(), Guid("d7a87f4d-5e3e-4b89-853c-83d786fa9ed9")>
    Public Class CursorComObject
    End Class

    Public Interface IFeatureCursor
        Function NextFeature() As IFeature
    End Interface

    ''' <summary>Goes once through the rows its table had when the search began.</summary>
    Public Class Cursor
        Implements ICursor, IFeatureCursor
        Private ReadOnly _fields As IFields
        Private ReadOnly _rows As IEnumerator(Of Row)

        Friend Sub New(ByVal table As Table, ByVal rows As IEnumerable(Of Row))
            _fields = table.Fields
            _rows = rows.ToList.GetEnumerator
        End Sub
        Public ReadOnly Property Fields() As IFields Implements ICursor.Fields
            Get
                Return _fields
            End Get
        End Property
        Public Function NextRow() As IRow Implements ICursor.NextRow
            If _rows.MoveNext Then Return _rows.Current
            Return Nothing
        End Function
        Public Function NextFeature() As IFeature Implements IFeatureCursor.NextFeature
            Return CType(NextRow(), IFeature)
        End Function
    End Class

    Public Interface IDataset
        ReadOnly Property Name() As String
    End Interface

    ''' <summary>A query filter is not served: callers pass Nothing, which means every row.</summary>
    Public Interface ITable
        ReadOnly Property Fields() As IFields
        Function CreateRow() As IRow
        Function Search(ByVal queryFilter As Object, ByVal recycling As Boolean) As ICursor
        Function RowCount(ByVal queryFilter As Object) As Integer
        Sub DeleteSearchedRows(ByVal queryFilter As Object)
    End Interface

    Public Interface IFeatureClass
        ReadOnly Property Fields() As IFields
        ReadOnly Property AliasName() As String
        Function CreateFeature() As IFeature
        Function Search(ByVal queryFilter As Object, ByVal recycling As Boolean) As IFeatureCursor
    End Interface

    ''' <summary>A table: its first field is the read-only OBJECTID, then the fields it is given.</summary>
    Public Class Table
        Implements ITable, IDataset
        Private ReadOnly _name As String
        Private ReadOnly _fields As Fields
        Friend ReadOnly Rows As New List(Of Row)
        Friend NextOID As Integer = 1
        Friend Workspace As Workspace

        Public Sub New(ByVal name As String, ByVal ParamArray fields() As IField)
            Me.New(name, New IField() {New Field("OBJECTID", esriFieldType.esriFieldTypeOID)}.Concat(fields))
        End Sub
        Protected Sub New(ByVal name As String, ByVal fields As IEnumerable(Of IField))
            _name = name
            _fields = New Fields(fields)
        End Sub
        Public ReadOnly Property Name() As String Implements IDataset.Name
            Get
                Return _name
            End Get
        End Property
        Public ReadOnly Property Fields() As IFields Implements ITable.Fields
            Get
                Return _fields
            End Get
        End Property
        Public Function CreateRow() As IRow Implements ITable.CreateRow
            NextOID += 1
            Return New Row(Me, NextOID - 1)
        End Function
        Public Function Search(ByVal queryFilter As Object, ByVal recycling As Boolean) As ICursor Implements ITable.Search
            ' recycling is ignored, so each NextRow gives a distinct stored row; in ArcGIS,
            ' recycling True reuses one row object for every call.
            Dim pUnk As IntPtr = Marshal.GetIUnknownForObject(New Cursor(Me, Rows))
            Try
                Return CType(Marshal.GetTypedObjectForIUnknown(pUnk, GetType(CursorComObject)), ICursor)
            Finally
                Marshal.Release(pUnk)
            End Try
        End Function
        Public Function RowCount(ByVal queryFilter As Object) As Integer Implements ITable.RowCount
            Return Rows.Count
        End Function
        Public Sub DeleteSearchedRows(ByVal queryFilter As Object) Implements ITable.DeleteSearchedRows
            Rows.Clear()
            Workspace?.Save()
        End Sub
        Friend Sub Store(ByVal row As Row)
            If Not Rows.Contains(row) Then Rows.Add(row)
            Workspace?.Save()
        End Sub
    End Class

    ''' <summary>A feature class: OBJECTID, then the point geometry SHAPE, then the fields it is given.</summary>
    Public Class FeatureClass
        Inherits Table
        Implements IFeatureClass

        Public Sub New(ByVal name As String, ByVal ParamArray fields() As IField)
            MyBase.New(name, New IField() {New Field("OBJECTID", esriFieldType.esriFieldTypeOID), New Field("SHAPE", esriFieldType.esriFieldTypeGeometry)}.Concat(fields))
            AliasName = name
        End Sub
        Public Property AliasName() As String Implements IFeatureClass.AliasName
        Public ReadOnly Property FeatureFields() As IFields Implements IFeatureClass.Fields
            Get
                Return Fields
            End Get
        End Property
        Public Function CreateFeature() As IFeature Implements IFeatureClass.CreateFeature
            NextOID += 1
            Return New Feature(Me, NextOID - 1)
        End Function
        Public Function SearchFeatures(ByVal queryFilter As Object, ByVal recycling As Boolean) As IFeatureCursor Implements IFeatureClass.Search
            ' Unlike Table.Search, this cursor is a plain .NET object, so Marshal.ReleaseComObject
            ' on it throws ArgumentException. ArcGIS's feature cursor is a COM object that the
            ' same call can release.
            Return New Cursor(Me, Rows)
        End Function
    End Class

    Public Interface IWorkspace
    End Interface

    Public Interface IFeatureWorkspace
        Function OpenFeatureClass(ByVal name As String) As IFeatureClass
        Function OpenTable(ByVal name As String) As ITable
    End Interface

    Public Interface IWorkspaceFactory
        Function OpenFromFile(ByVal fileName As String, ByVal hWnd As Integer) As IWorkspace
    End Interface

    Public Interface IWorkspaceEdit
        Sub StartEditing(ByVal withUndoRedo As Boolean)
        Sub StopEditing(ByVal saveEdits As Boolean)
        Function IsBeingEdited() As Boolean
    End Interface

    Public Interface IVersion
        ReadOnly Property VersionName() As String
        Sub RefreshVersion()
    End Interface

    Public Interface IVersionEdit3
        Function Reconcile3(ByVal targetVersionName As String, ByVal abortIfConflicts As Boolean, ByVal childWins As Boolean) As Boolean
    End Interface

    ''' <summary>
    ''' A workspace: named tables and feature classes, on a version whose saved edits are counted as
    ''' its state. An edit session starts from the state it sees; saving it fails while the version
    ''' has moved on (edits saved through another connection), until a reconcile catches it up.
    ''' </summary>
    Public Class Workspace
        Implements IWorkspace, IFeatureWorkspace, IWorkspaceEdit, IVersion, IVersionEdit3

        Private Class VersionState
            ''' <summary>
            ''' Every workspace here is on this version, including one read from a personal
            ''' geodatabase file, while ArcGIS versions only enterprise geodatabases.
            ''' </summary>
            Public Name As String = "SDE.DEFAULT"
            Public State As Integer
        End Class

        Friend ReadOnly Tables As New Dictionary(Of String, Table)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _version As VersionState
        Private _state As Integer
        Private _editing As Boolean
        Friend FileName As String

        Public Sub New()
            _version = New VersionState
        End Sub
        Private Sub New(ByVal other As Workspace)
            Tables = other.Tables
            _version = other._version
            _state = _version.State
        End Sub

        ''' <summary>Another connection to this workspace's version.</summary>
        Public Function OpenVersion() As Workspace
            Return New Workspace(Me)
        End Function
        Public Function Add(Of T As Table)(ByVal table As T) As T
            Tables(table.Name) = table
            table.Workspace = Me
            Return table
        End Function

        Public Function OpenFeatureClass(ByVal name As String) As IFeatureClass Implements IFeatureWorkspace.OpenFeatureClass
            Dim t As Table = Nothing
            If name IsNot Nothing AndAlso Tables.TryGetValue(name, t) AndAlso TypeOf t Is FeatureClass Then Return CType(t, FeatureClass)
            Throw New COMException("Feature class " & name & " not found.")
        End Function
        Public Function OpenTable(ByVal name As String) As ITable Implements IFeatureWorkspace.OpenTable
            Dim t As Table = Nothing
            If name IsNot Nothing AndAlso Tables.TryGetValue(name, t) Then Return t
            Throw New COMException("Table " & name & " not found.")
        End Function

        Public Sub StartEditing(ByVal withUndoRedo As Boolean) Implements IWorkspaceEdit.StartEditing
            _editing = True
            _state = _version.State
        End Sub
        Public Sub StopEditing(ByVal saveEdits As Boolean) Implements IWorkspaceEdit.StopEditing
            If Not _editing Then Throw New COMException("The workspace is not being edited.")
            If saveEdits Then
                If _state < _version.State Then Throw New COMException("The version has been redefined to reference a new database state.")
                _version.State += 1
                _state = _version.State
            End If
            _editing = False
        End Sub
        Public Function IsBeingEdited() As Boolean Implements IWorkspaceEdit.IsBeingEdited
            Return _editing
        End Function

        Public ReadOnly Property VersionName() As String Implements IVersion.VersionName
            Get
                Return _version.Name
            End Get
        End Property
        ''' <summary>Outside an edit session, moves this connection to the version's current state.</summary>
        Public Sub RefreshVersion() Implements IVersion.RefreshVersion
            If Not _editing Then _state = _version.State
        End Sub
        ''' <summary>Takes the target version's saved edits into the edit session; True when done.</summary>
        Public Function Reconcile3(ByVal targetVersionName As String, ByVal abortIfConflicts As Boolean, ByVal childWins As Boolean) As Boolean Implements IVersionEdit3.Reconcile3
            ' abortIfConflicts and childWins are ignored and no conflict can arise, so this
            ' returns True. From ArcGIS's Reconcile3, True reports that conflicts were found.
            If Not _editing Then Throw New COMException("The workspace is not being edited.")
            If Not String.Equals(targetVersionName, _version.Name, StringComparison.OrdinalIgnoreCase) Then Throw New COMException("Version " & targetVersionName & " not found.")
            _state = _version.State
            Return True
        End Function

        ''' <summary>Writes the workspace back to its file, when it was opened from one.</summary>
        Friend Sub Save()
            If FileName IsNot Nothing Then DataSourcesGDB.PersonalGeodatabaseFile.Write(Me, FileName)
        End Sub
    End Class

End Namespace
