' STAND-IN for the ArcGIS geometry runtime (ESRI.ArcGIS.Geometry), which can't be had here: a point
' with X and Y is all this project's code builds.
Namespace ESRI.ArcGIS.Geometry

    Public Interface IGeometry
    End Interface

    Public Interface IPoint
        Inherits IGeometry
        Property X() As Double
        Property Y() As Double
    End Interface

    Public Class PointClass
        Implements IPoint
        Public Property X() As Double Implements IPoint.X
        Public Property Y() As Double Implements IPoint.Y
    End Class

    Public Class Point
        Inherits PointClass
    End Class

End Namespace
