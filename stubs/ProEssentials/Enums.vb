' Stand-in for the chart library's enums and event arguments: only the values the program uses.
Namespace Gigasoft.ProEssentials.Enums
    Public Enum DataPrecision
        ThreeDecimals = 3
    End Enum
    ''' <summary>
    ''' The library's LineType and PointType enums offer many more line and point styles; this stub
    ''' keeps only ThinSolid and DotSolid, so any other style is missing here.
    ''' </summary>
    Public Enum LineType
        ThinSolid
    End Enum
    Public Enum PointType
        DotSolid
    End Enum
    Public Enum LegendStyle
        OneLine
    End Enum
    Public Enum SimpleLegendStyle
        OneLine
    End Enum
    Public Enum DataShadows
        None
    End Enum
    Public Enum TextShadows
        NoShadows
    End Enum
    Public Enum SGraphPlottingMethod
        Line
    End Enum
    Public Enum PSGraphPlottingMethod
        Solid
    End Enum
    Public Enum AllowUserInterface
        Base3 = 3
    End Enum
    Public Enum AllowZooming
        None
    End Enum
    ''' <summary>None switches a hot spot off; any other value (the program uses -1) switches it on.</summary>
    Public Enum AnnotationHotSpot
        None
    End Enum
    Public Enum MenuControl
        Show
        Hide
    End Enum
    Public Enum SGraphTALocation
        TopRight
        UpperMiddle
    End Enum
    Public Enum TABorder
        [Single]
        [Double]
    End Enum
    Public Enum TAHeaderOrientation
        Column
    End Enum
    ''' <summary>GraphPoint14 starts a line of points, GraphPoint16 joins a point to the one before.</summary>
    Public Enum PeGraphAnnotType
        None
        Arrow
        GraphPoint14
        GraphPoint16
    End Enum
    ''' <summary>-1 hides a vertical line annotation.</summary>
    Public Enum LineAnnotationType
        Dash
    End Enum
    Public Enum ManualScaleControl
        None
        MinMax
    End Enum
    Public Enum GridLineControl
        XYgrid
        Xgrid
        Ygrid
        None
    End Enum
    Public Enum ViewingStyle
        Color
    End Enum
    Public Enum FontSize
        Large
        Medium
        Small
    End Enum
    Public Enum SmithChart
        None
        Lines
    End Enum
End Namespace

Namespace Gigasoft.ProEssentials.EventArg
    Public Class CustomMenuEventArgs
        Inherits System.EventArgs
        Public ReadOnly MenuIndex As Integer
        Public Sub New(ByVal Index As Integer)
            MenuIndex = Index
        End Sub
    End Class

    Public Class DataHotSpotEventArgs
        Inherits System.EventArgs
        Public ReadOnly SubsetIndex, PointIndex As Integer
        Public Sub New(ByVal Subset As Integer, ByVal Point As Integer)
            SubsetIndex = Subset
            PointIndex = Point
        End Sub
    End Class

    Public Class GraphAnnotHotSpotEventArgs
        Inherits System.EventArgs
        Public ReadOnly AnnotationIndex As Integer
        Public Sub New(ByVal Index As Integer)
            AnnotationIndex = Index
        End Sub
    End Class
End Namespace
