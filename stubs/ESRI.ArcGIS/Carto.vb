' STAND-IN for the ArcGIS map runtime (ESRI.ArcGIS.Carto), which can't be had here: a map holds
' layers (feature layers and group layers) and standalone tables, and draws nothing.
Imports ESRI.ArcGIS.Geodatabase

Namespace ESRI.ArcGIS.Carto

    Public Interface ILayer
        Property Name() As String
        ReadOnly Property Valid() As Boolean
    End Interface

    Public Interface IFeatureLayer
        Inherits ILayer
        Property FeatureClass() As IFeatureClass
    End Interface

    Public Interface ICompositeLayer
        ReadOnly Property Count() As Integer
        ReadOnly Property Layer(ByVal index As Integer) As ILayer
    End Interface

    Public Interface IGroupLayer
        Inherits ILayer
        Sub Add(ByVal layer As ILayer)
    End Interface

    Public Interface IMap
        ReadOnly Property LayerCount() As Integer
        ReadOnly Property Layer(ByVal index As Integer) As ILayer
        Sub AddLayer(ByVal layer As ILayer)
    End Interface

    Public Interface ITableCollection
        ReadOnly Property TableCount() As Integer
        ReadOnly Property Table(ByVal index As Integer) As ITable
        Sub AddTable(ByVal table As ITable)
    End Interface

    ''' <summary>A layer over a feature class; it is valid while it has one.</summary>
    Public Class FeatureLayer
        Implements IFeatureLayer
        Public Property Name() As String Implements ILayer.Name
        Public Property FeatureClass() As IFeatureClass Implements IFeatureLayer.FeatureClass
        Public ReadOnly Property Valid() As Boolean Implements ILayer.Valid
            Get
                Return FeatureClass IsNot Nothing
            End Get
        End Property
    End Class

    Public Class GroupLayer
        Implements IGroupLayer, ICompositeLayer
        Private ReadOnly _layers As New List(Of ILayer)
        Public Property Name() As String Implements ILayer.Name
        Public ReadOnly Property Valid() As Boolean Implements ILayer.Valid
            Get
                Return True
            End Get
        End Property
        Public Sub Add(ByVal layer As ILayer) Implements IGroupLayer.Add
            _layers.Add(layer)
        End Sub
        Public ReadOnly Property Count() As Integer Implements ICompositeLayer.Count
            Get
                Return _layers.Count
            End Get
        End Property
        Public ReadOnly Property Layer(ByVal index As Integer) As ILayer Implements ICompositeLayer.Layer
            Get
                Return _layers(index)
            End Get
        End Property
    End Class

    Public Class Map
        Implements IMap, ITableCollection
        Private ReadOnly _layers As New List(Of ILayer)
        Private ReadOnly _tables As New List(Of ITable)
        Public ReadOnly Property LayerCount() As Integer Implements IMap.LayerCount
            Get
                Return _layers.Count
            End Get
        End Property
        Public ReadOnly Property Layer(ByVal index As Integer) As ILayer Implements IMap.Layer
            Get
                Return _layers(index)
            End Get
        End Property
        Public Sub AddLayer(ByVal layer As ILayer) Implements IMap.AddLayer
            _layers.Add(layer)
        End Sub
        Public ReadOnly Property TableCount() As Integer Implements ITableCollection.TableCount
            Get
                Return _tables.Count
            End Get
        End Property
        Public ReadOnly Property Table(ByVal index As Integer) As ITable Implements ITableCollection.Table
            Get
                Return _tables(index)
            End Get
        End Property
        Public Sub AddTable(ByVal table As ITable) Implements ITableCollection.AddTable
            _tables.Add(table)
        End Sub
    End Class

End Namespace
