' Stand-in for the ProEssentials chart controls (Pesgo: X-Y graph, Pepso: Smith chart), which no
' package serves. Written only from what the program calls: it keeps what is set on it, picks a
' range on Reinitialize where a scale control is None, maps pixels to graph values with the same
' mapping it paints with, paints simply with System.Drawing, shows CustomMenuText as a right-click
' menu and raises the hot-spot events on a left press near a point or an annotation.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials.EventArg

Namespace Gigasoft.ProEssentials

    ''' <summary>Values by one or two indices; an index never set gives the default.</summary>
    Public Class Indexed(Of T)
        Private ReadOnly Values As New Dictionary(Of Long, T)
        Private ReadOnly DefaultValue As T
        Public MaxIndex As Integer = -1

        Public Sub New(Optional ByVal DefaultValue As T = Nothing)
            Me.DefaultValue = DefaultValue
        End Sub

        Default Public Property Item(ByVal i As Integer, Optional ByVal j As Integer = 0) As T
            Get
                Dim v As T
                If Values.TryGetValue(CLng(i) * 100000 + j, v) Then Return v
                Return DefaultValue
            End Get
            Set(ByVal value As T)
                Values(CLng(i) * 100000 + j) = value
                If i > MaxIndex Then MaxIndex = i
            End Set
        End Property

        Public Function Has(ByVal i As Integer, Optional ByVal j As Integer = 0) As Boolean
            Return Values.ContainsKey(CLng(i) * 100000 + j)
        End Function
    End Class

    Public Class DataPart
        Public Subsets, Points, ScaleForYData As Integer
        Public Precision As DataPrecision
        Public UsingXDataii, UsingYDataii As Boolean
        Public NullDataValue, NullDataValueX As Double
        Public ReadOnly Xii As New Indexed(Of Double), Yii As New Indexed(Of Double)
    End Class

    Public Class GridConfigure
        Public ManualMinX, ManualMaxX, ManualMinY, ManualMaxY As Double
        Public ManualScaleControlX, ManualScaleControlY As ManualScaleControl
    End Class

    Public Class GridPart
        Public ReadOnly Configure As New GridConfigure
        Public LineControl As GridLineControl
    End Class

    Public Class GraphAnnotations
        Public ReadOnly X As New Indexed(Of Double), Y As New Indexed(Of Double), Type As New Indexed(Of Integer)
        Public ReadOnly Color As New Indexed(Of System.Drawing.Color)(System.Drawing.Color.Black), Text As New Indexed(Of String)("")
        Public TriangleAnnotationAdj As Boolean
    End Class

    Public Class LineAnnotations
        Public ReadOnly XAxis As New Indexed(Of Double), XAxisType As New Indexed(Of Integer)(-1)
        Public ReadOnly XAxisColor As New Indexed(Of System.Drawing.Color)(System.Drawing.Color.Black), XAxisText As New Indexed(Of String)("")
    End Class

    ''' <summary>One table annotation; Working, set on any of them, picks the table that Table returns.</summary>
    Public Class TableData
        Private ReadOnly Owner As AnnotationPart
        Public Rows, Columns, HeaderRows, TextSize As Integer
        Public Location As SGraphTALocation
        Public Border As TABorder
        Public HeaderOrientation As TAHeaderOrientation
        Public Show As Boolean
        Public ForeColor As System.Drawing.Color = System.Drawing.Color.Black
        Public ReadOnly ColumnWidth As New Indexed(Of Integer), Text As New Indexed(Of String)("")
        Public ReadOnly Color As New Indexed(Of System.Drawing.Color)(System.Drawing.Color.Empty)

        Public Sub New(ByVal Owner As AnnotationPart)
            Me.Owner = Owner
        End Sub

        Public Property Working As Integer
            Get
                Return Owner.WorkingTable
            End Get
            Set(ByVal value As Integer)
                Owner.WorkingTable = value
            End Set
        End Property
    End Class

    Public Class AnnotationPart
        Public Show, ShowAllTableAnnotations As Boolean
        Public ReadOnly Graph As New GraphAnnotations, Line As New LineAnnotations
        Public ReadOnly Tables As New SortedDictionary(Of Integer, TableData)
        Public WorkingTable As Integer

        Public ReadOnly Property Table As TableData
            Get
                If Not Tables.ContainsKey(WorkingTable) Then Tables(WorkingTable) = New TableData(Me)
                Return Tables(WorkingTable)
            End Get
        End Property
    End Class

    Public Class BoldPart
        Public Bold As Boolean
    End Class

    Public Class FontPart
        Public Fixed As Boolean
        Public FontSize As Enums.FontSize = Enums.FontSize.Medium
        Public ReadOnly MainTitle As New BoldPart, SubTitle As New BoldPart
    End Class

    Public Class LegendPart
        Public ReadOnly SubsetLineTypes As New Indexed(Of Integer), SubsetPointTypes As New Indexed(Of Integer), SubsetsToLegend As New Indexed(Of Integer)
        Public SimplePoint, SimpleLine As Boolean
        Public Style As Integer
    End Class

    Public Class PlotOption
        Public NullDataGaps As Boolean
    End Class

    Public Class PlotPart
        Public DataShadows As Enums.DataShadows
        Public Method As Integer
        Public MarkDataPoints As Boolean
        Public ReadOnly [Option] As New PlotOption
        Public SmithChart As Enums.SmithChart
    End Class

    Public Class StringPart
        Public MainTitle As String = "", SubTitle As String = "", XAxisLabel As String = "", YAxisLabel As String = ""
        Public TextShadows As Enums.TextShadows
        Public ReadOnly SubsetLabels As New Indexed(Of String)("")
    End Class

    Public Class ColorPart
        Public ViewingStyle As Enums.ViewingStyle
        Public ReadOnly SubsetColors As New Indexed(Of Color)(Color.Black), PointColors As New Indexed(Of Color)(Color.Empty)
    End Class

    Public Class ConfigurePart
        Public PrepareImages As Boolean
    End Class

    Public Class AllowPart
        Public Customization, Exporting, FocalRect, Help, Popup As Boolean
        Public UserInterface As AllowUserInterface
        Public Zooming As AllowZooming
    End Class

    Public Class CursorPart
        Public Hand As Integer
        Public LastMouseMove As Point
    End Class

    Public Class HotSpotPart
        Public Data As Boolean
        Public GraphAnnotation, XAxisLineAnnotation As AnnotationHotSpot
    End Class

    Public Class MenuPart
        Public Show, AnnotationControl, Separator As Boolean
        Public BitmapGradient, BorderType, ComparisonsAsNormal, CustomizeDialog, DataPrecision, DataShadow, ExportDialog, FixedFont, FontSize, GridInFront, GridLine, Help, IncludeDataLabels, LegendLocation, MarkDataPoints, Maximize, PlotMethod, ShowLegend, UndoZoom, ViewingStyle As MenuControl
        Public ReadOnly CustomMenuText As New Indexed(Of String)("")
    End Class

    Public Class UserInterfacePart
        Public ReadOnly Allow As New AllowPart, Cursor As New CursorPart, HotSpot As New HotSpotPart, Menu As New MenuPart
    End Class

    Public Class FunctionPart
        Private ReadOnly Chart As PeChart

        Public Sub New(ByVal Chart As PeChart)
            Me.Chart = Chart
        End Sub

        ''' <summary>Drops all data, annotations, texts and settings.</summary>
        Public Sub Reset()
            Chart.ResetParts()
            Chart.Invalidate()
        End Sub

        ''' <summary>Where a scale control is None, the manual range becomes one that holds all non-null data.</summary>
        Public Sub Reinitialize()
            Dim d As DataPart = Chart.PeData, g As GridConfigure = Chart.PeGrid.Configure
            Dim MinX As Double = Double.MaxValue, MaxX As Double = Double.MinValue
            Dim MinY As Double = Double.MaxValue, MaxY As Double = Double.MinValue
            For s As Integer = 0 To d.Subsets - 1
                For p As Integer = 0 To d.Points - 1
                    Dim x As Double = d.Xii(s, p), y As Double = d.Yii(s, p)
                    If x = d.NullDataValueX OrElse y = d.NullDataValue Then Continue For
                    MinX = Math.Min(MinX, x) : MaxX = Math.Max(MaxX, x)
                    MinY = Math.Min(MinY, y) : MaxY = Math.Max(MaxY, y)
                Next
            Next
            If MinX > MaxX Then Exit Sub
            If MaxX = MinX Then MinX -= 1 : MaxX += 1
            If MaxY = MinY Then MinY -= 1 : MaxY += 1
            If g.ManualScaleControlX = ManualScaleControl.None Then
                g.ManualMinX = MinX : g.ManualMaxX = MaxX
            End If
            If g.ManualScaleControlY = ManualScaleControl.None Then
                g.ManualMinY = MinY - (MaxY - MinY) * 0.05 : g.ManualMaxY = MaxY + (MaxY - MinY) * 0.05
            End If
        End Sub

        Public Sub ReinitializeResetImage()
            Reinitialize()
            Chart.Invalidate()
        End Sub

        ''' <summary>Pixel of the control to graph X/Y, or graph X/Y to pixel with ViceVersa.</summary>
        Public Sub ConvPixelToGraph(ByRef Axis As Integer, ByRef PixelX As Integer, ByRef PixelY As Integer, ByRef X As Double, ByRef Y As Double, Optional ByVal RightAxis As Boolean = False, Optional ByVal TopAxis As Boolean = False, Optional ByVal ViceVersa As Boolean = False)
            ' Axis, RightAxis and TopAxis are ignored in this stub, so every conversion uses the
            ' single X and Y range in PeGrid.Configure. In ProEssentials these arguments choose
            ' which axis scale the conversion uses.
            If ViceVersa Then
                Dim p As PointF = Chart.ToPixel(X, Y)
                PixelX = CInt(p.X) : PixelY = CInt(p.Y)
            Else
                Chart.ToGraph(PixelX, PixelY, X, Y)
            End If
        End Sub
    End Class

    Public MustInherit Class PeChart
        Inherits Control

        Public PeData As DataPart, PeGrid As GridPart, PeAnnotation As AnnotationPart, PeFont As FontPart
        Public PeLegend As LegendPart, PePlot As PlotPart, PeString As StringPart, PeColor As ColorPart
        Public PeConfigure As ConfigurePart, PeUserInterface As UserInterfacePart
        Public ReadOnly PeFunction As FunctionPart
        Private HotSpotTaken As Boolean

        Public Event PeCustomMenu(ByVal sender As Object, ByVal e As CustomMenuEventArgs)
        Public Event PeDataHotSpot(ByVal sender As Object, ByVal e As DataHotSpotEventArgs)
        Public Event PeGraphAnnotHotSpot(ByVal sender As Object, ByVal e As GraphAnnotHotSpotEventArgs)
        Public Event PeVertLineAnnotHotSpot(ByVal sender As Object, ByVal e As GraphAnnotHotSpotEventArgs)

        Public Sub New()
            PeFunction = New FunctionPart(Me)
            ResetParts()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Friend Sub ResetParts()
            PeData = New DataPart : PeGrid = New GridPart : PeAnnotation = New AnnotationPart : PeFont = New FontPart
            PeLegend = New LegendPart : PePlot = New PlotPart : PeString = New StringPart : PeColor = New ColorPart
            PeConfigure = New ConfigurePart : PeUserInterface = New UserInterfacePart
        End Sub

        ''' <summary>The rectangle the data is drawn in; margins leave room for titles, ticks, labels and legend.</summary>
        Friend Function PlotArea() As Rectangle
            ' The margins here are fixed pixel counts, whatever the fonts, titles or legend are.
            ' ProEssentials sizes the graph area from the text and legend it actually has to fit.
            Return New Rectangle(80, 50, Math.Max(ClientSize.Width - 100, 10), Math.Max(ClientSize.Height - 110, 10))
        End Function

        Friend Function ToPixel(ByVal X As Double, ByVal Y As Double) As PointF
            Dim a As Rectangle = PlotArea(), g As GridConfigure = PeGrid.Configure
            Dim px As Double = a.Left + (X - g.ManualMinX) / Span(g.ManualMinX, g.ManualMaxX) * a.Width
            Dim py As Double = a.Bottom - (Y - g.ManualMinY) / Span(g.ManualMinY, g.ManualMaxY) * a.Height
            Return New PointF(CSng(Math.Max(-100000.0, Math.Min(100000.0, px))), CSng(Math.Max(-100000.0, Math.Min(100000.0, py))))
        End Function

        Friend Sub ToGraph(ByVal PixelX As Integer, ByVal PixelY As Integer, ByRef X As Double, ByRef Y As Double)
            Dim a As Rectangle = PlotArea(), g As GridConfigure = PeGrid.Configure
            X = g.ManualMinX + (PixelX - a.Left) / a.Width * Span(g.ManualMinX, g.ManualMaxX)
            Y = g.ManualMinY + (a.Bottom - PixelY) / a.Height * Span(g.ManualMinY, g.ManualMaxY)
        End Sub

        Private Shared Function Span(ByVal Min As Double, ByVal Max As Double) As Double
            If Max = Min Then Return 1
            Return Max - Min
        End Function

        Protected Function MainFont() As Font
            Select Case PeFont.FontSize
                Case Enums.FontSize.Large
                    Return New Font(FontFamily.GenericSansSerif, 10)
                Case Enums.FontSize.Small
                    Return New Font(FontFamily.GenericSansSerif, 7)
            End Select
            Return New Font(FontFamily.GenericSansSerif, 8.5F)
        End Function

        ''' <summary>
        ''' Only the two titles and a one-row legend along the bottom are drawn. PeLegend.Style,
        ''' SimplePoint, SimpleLine, SubsetLineTypes and SubsetPointTypes are kept but never read.
        ''' SubsetsToLegend is consulted only as an on/off switch through its first entry.
        ''' </summary>
        Protected Sub DrawTitlesAndLegend(ByVal g As Graphics, ByVal f As Font)
            Using b As New Font(f, FontStyle.Bold)
                Dim w As Single = g.MeasureString(PeString.MainTitle, b).Width
                g.DrawString(PeString.MainTitle, b, Brushes.Black, (ClientSize.Width - w) / 2, 4)
                w = g.MeasureString(PeString.SubTitle, f).Width
                g.DrawString(PeString.SubTitle, f, Brushes.Black, (ClientSize.Width - w) / 2, 6 + b.Height)
            End Using
            If PeLegend.SubsetsToLegend(0) = -1 Then Exit Sub
            Dim x As Single = 10, y As Single = ClientSize.Height - f.Height - 4
            For s As Integer = 0 To PeData.Subsets - 1
                If PeString.SubsetLabels(s) = "" Then Continue For
                Using p As New Pen(PeColor.SubsetColors(s), 2)
                    g.DrawLine(p, x, y + f.Height / 2.0F, x + 16, y + f.Height / 2.0F)
                End Using
                g.DrawString(PeString.SubsetLabels(s), f, Brushes.Black, x + 20, y)
                x += 30 + g.MeasureString(PeString.SubsetLabels(s), f).Width
            Next
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            PeUserInterface.Cursor.LastMouseMove = e.Location
            MyBase.OnMouseMove(e)
        End Sub

        ''' <summary>A right press opens CustomMenuText as the context menu; a left press near a hot spot raises its event, and then no MouseClick follows.</summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            HotSpotTaken = False
            If e.Button = MouseButtons.Right Then
                ' CustomMenuText alone becomes the whole context menu. The MenuControl fields of
                ' MenuPart, such as PlotMethod, ViewingStyle and UndoZoom, are stored but add no
                ' items here. ProEssentials builds its own menu from those fields and appends the
                ' custom items to it.
                ContextMenuStrip = If(PeUserInterface.Menu.Show, BuildMenu(), Nothing)
            ElseIf e.Button = MouseButtons.Left Then
                HotSpotTaken = RaiseHotSpot(e.Location)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            If Not HotSpotTaken Then MyBase.OnMouseClick(e)
        End Sub

        Private Function BuildMenu() As ContextMenuStrip
            Dim m As New ContextMenuStrip
            For i As Integer = 0 To PeUserInterface.Menu.CustomMenuText.MaxIndex
                Dim Index As Integer = i
                If PeUserInterface.Menu.CustomMenuText(i) = "|" Then
                    m.Items.Add(New ToolStripSeparator)
                Else
                    m.Items.Add(PeUserInterface.Menu.CustomMenuText(i), Nothing, Sub() RaiseEvent PeCustomMenu(Me, New CustomMenuEventArgs(Index)))
                End If
            Next
            Return m
        End Function

        Private Function Near(ByVal a As PointF, ByVal b As Point) As Boolean
            Return Math.Abs(a.X - b.X) <= 5 AndAlso Math.Abs(a.Y - b.Y) <= 5
        End Function

        Private Function RaiseHotSpot(ByVal At As Point) As Boolean
            Dim ga As GraphAnnotations = PeAnnotation.Graph
            If PeUserInterface.HotSpot.GraphAnnotation <> AnnotationHotSpot.None Then
                For i As Integer = 0 To ga.Type.MaxIndex
                    If ga.Type(i) = PeGraphAnnotType.None OrElse ga.X(i) = PeData.NullDataValueX Then Continue For
                    Dim p As PointF = ToPixel(ga.X(i), ga.Y(i))
                    If Near(p, At) OrElse (ga.Type(i) = PeGraphAnnotType.Arrow AndAlso Near(New PointF(p.X, p.Y - 20), At)) Then
                        RaiseEvent PeGraphAnnotHotSpot(Me, New GraphAnnotHotSpotEventArgs(i))
                        Return True
                    End If
                Next
            End If
            Dim la As LineAnnotations = PeAnnotation.Line
            If PeUserInterface.HotSpot.XAxisLineAnnotation <> AnnotationHotSpot.None Then
                For i As Integer = 0 To la.XAxisType.MaxIndex
                    If la.XAxisType(i) >= 0 AndAlso Math.Abs(ToPixel(la.XAxis(i), 0).X - At.X) <= 4 Then
                        RaiseEvent PeVertLineAnnotHotSpot(Me, New GraphAnnotHotSpotEventArgs(i))
                        Return True
                    End If
                Next
            End If
            If PeUserInterface.HotSpot.Data Then
                For s As Integer = 0 To PeData.Subsets - 1
                    For p As Integer = 0 To PeData.Points - 1
                        If PeData.Xii(s, p) = PeData.NullDataValueX OrElse PeData.Yii(s, p) = PeData.NullDataValue Then Continue For
                        If Near(ToPixel(PeData.Xii(s, p), PeData.Yii(s, p)), At) Then
                            RaiseEvent PeDataHotSpot(Me, New DataHotSpotEventArgs(s, p))
                            Return True
                        End If
                    Next
                Next
            End If
            Return False
        End Function
    End Class

    ''' <summary>X-Y graph.</summary>
    Public Class Pesgo
        Inherits PeChart

        ''' <summary>
        ''' Each subset is painted as a plain line, with optional point boxes. PePlot.Method,
        ''' DataShadows, ViewingStyle, TextShadows, and the Fixed and Bold font settings are kept
        ''' but never read. ProEssentials chooses its drawing style from these settings.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics, a As Rectangle = PlotArea(), c As GridConfigure = PeGrid.Configure
            g.Clear(BackColor)
            Using f As Font = MainFont()
                For k As Integer = 0 To 10
                    Dim px As Single = a.Left + a.Width * k / 10.0F, py As Single = a.Bottom - a.Height * k / 10.0F
                    If PeGrid.LineControl = GridLineControl.XYgrid OrElse PeGrid.LineControl = GridLineControl.Xgrid Then g.DrawLine(Pens.LightGray, px, a.Top, px, a.Bottom)
                    If PeGrid.LineControl = GridLineControl.XYgrid OrElse PeGrid.LineControl = GridLineControl.Ygrid Then g.DrawLine(Pens.LightGray, a.Left, py, a.Right, py)
                    Dim xt As String = (c.ManualMinX + (c.ManualMaxX - c.ManualMinX) * k / 10).ToString("0.###")
                    Dim yt As String = (c.ManualMinY + (c.ManualMaxY - c.ManualMinY) * k / 10).ToString("0.##")
                    If k Mod 2 = 0 Then g.DrawString(xt, f, Brushes.Black, px - g.MeasureString(xt, f).Width / 2, a.Bottom + 3)
                    g.DrawString(yt, f, Brushes.Black, a.Left - 3 - g.MeasureString(yt, f).Width, py - f.Height / 2.0F)
                Next
                g.DrawRectangle(Pens.Black, a)
                g.DrawString(PeString.XAxisLabel, f, Brushes.Black, a.Left + (a.Width - g.MeasureString(PeString.XAxisLabel, f).Width) / 2, a.Bottom + 4 + f.Height)
                Dim State As Drawing2D.GraphicsState = g.Save()
                g.TranslateTransform(4, a.Top + (a.Height + g.MeasureString(PeString.YAxisLabel, f).Width) / 2)
                g.RotateTransform(-90)
                g.DrawString(PeString.YAxisLabel, f, Brushes.Black, 0, 0)
                g.Restore(State)
                DrawTitlesAndLegend(g, f)

                g.SetClip(a)
                DrawSubsets(g)
                DrawAnnotations(g, f)
                g.ResetClip()
                DrawTables(g, f, a)
            End Using
        End Sub

        ''' <summary>Each subset as a line in its colour; a point with its own colour colours the segment that ends at it.</summary>
        Private Sub DrawSubsets(ByVal g As Graphics)
            For s As Integer = 0 To PeData.Subsets - 1
                Dim Prev As PointF, HavePrev As Boolean = False
                For p As Integer = 0 To PeData.Points - 1
                    If PeData.Xii(s, p) = PeData.NullDataValueX OrElse PeData.Yii(s, p) = PeData.NullDataValue Then Continue For
                    Dim pt As PointF = ToPixel(PeData.Xii(s, p), PeData.Yii(s, p))
                    Dim col As Color = If(PeColor.PointColors.Has(s, p), PeColor.PointColors(s, p), PeColor.SubsetColors(s))
                    Using pen As New Pen(col)
                        If HavePrev Then g.DrawLine(pen, Prev, pt)
                        If PePlot.MarkDataPoints Then g.DrawRectangle(pen, pt.X - 2, pt.Y - 2, 4, 4)
                    End Using
                    Prev = pt : HavePrev = True
                Next
            Next
        End Sub

        ''' <summary>Vertical lines, markers as text over a small arrow, and point annotations joined in order.</summary>
        Private Sub DrawAnnotations(ByVal g As Graphics, ByVal f As Font)
            ' Only the Arrow, GraphPoint14 and GraphPoint16 annotation types draw anything; any
            ' other type is skipped. TriangleAnnotationAdj is never read. ProEssentials draws its
            ' full set of graph annotation types.
            Dim la As LineAnnotations = PeAnnotation.Line, ga As GraphAnnotations = PeAnnotation.Graph
            For i As Integer = 0 To la.XAxisType.MaxIndex
                If la.XAxisType(i) < 0 Then Continue For
                Dim px As Single = ToPixel(la.XAxis(i), 0).X
                Using pen As New Pen(la.XAxisColor(i)) With {.DashStyle = Drawing2D.DashStyle.Dash}, b As New SolidBrush(la.XAxisColor(i))
                    g.DrawLine(pen, px, PlotArea().Top, px, PlotArea().Bottom)
                    g.DrawString(la.XAxisText(i), f, b, px + 2, PlotArea().Top + 2)
                End Using
            Next
            If Not PeAnnotation.Show Then Exit Sub
            Dim Last As PointF, HaveLast As Boolean = False
            For i As Integer = 0 To ga.Type.MaxIndex
                If ga.Type(i) = PeGraphAnnotType.None OrElse ga.X(i) = PeData.NullDataValueX Then
                    HaveLast = False
                    Continue For
                End If
                Dim p As PointF = ToPixel(ga.X(i), ga.Y(i))
                Using pen As New Pen(ga.Color(i), 2), b As New SolidBrush(ga.Color(i))
                    Select Case ga.Type(i)
                        Case PeGraphAnnotType.Arrow
                            g.DrawLine(pen, p.X, p.Y - 16, p.X, p.Y - 3)
                            g.FillPolygon(b, {New PointF(p.X, p.Y), New PointF(p.X - 4, p.Y - 6), New PointF(p.X + 4, p.Y - 6)})
                            g.DrawString(ga.Text(i), f, b, p.X - g.MeasureString(ga.Text(i), f).Width / 2, p.Y - 18 - f.Height)
                            HaveLast = False
                        Case PeGraphAnnotType.GraphPoint14, PeGraphAnnotType.GraphPoint16
                            If ga.Type(i) = PeGraphAnnotType.GraphPoint16 AndAlso HaveLast Then g.DrawLine(pen, Last, p)
                            g.FillRectangle(b, p.X - 2, p.Y - 2, 4, 4)
                            Last = p : HaveLast = True
                    End Select
                End Using
            Next
        End Sub

        ''' <summary>Each shown table as a text box at its location; tables at the same location stack downwards.</summary>
        Private Sub DrawTables(ByVal g As Graphics, ByVal f As Font, ByVal a As Rectangle)
            ' HeaderRows, HeaderOrientation, ColumnWidth and ShowAllTableAnnotations are never
            ' read. Column widths come only from measured text, and every location other than
            ' TopRight is drawn centred at the top of the plot area. ProEssentials places each
            ' table at the location it names.
            Dim NextY As New Dictionary(Of SGraphTALocation, Single)
            For Each t As TableData In PeAnnotation.Tables.Values
                If Not t.Show OrElse t.Rows <= 0 OrElse t.Columns <= 0 Then Continue For
                Using tf As New Font(f.FontFamily, f.Size * If(t.TextSize > 0, t.TextSize / 100.0F, 1))
                    Dim Widths(t.Columns - 1) As Single, Total As Single = 8
                    For col As Integer = 0 To t.Columns - 1
                        For r As Integer = 0 To t.Rows - 1
                            Widths(col) = Math.Max(Widths(col), g.MeasureString(t.Text(r, col), tf).Width)
                        Next
                        Total += Widths(col) + 6
                    Next
                    Dim Height As Single = t.Rows * tf.Height + 6
                    If Not NextY.ContainsKey(t.Location) Then NextY(t.Location) = a.Top + 4
                    Dim x As Single = If(t.Location = SGraphTALocation.TopRight, a.Right - 4 - Total, a.Left + (a.Width - Total) / 2)
                    Dim y As Single = NextY(t.Location)
                    g.FillRectangle(Brushes.White, x, y, Total, Height)
                    g.DrawRectangle(Pens.Black, x, y, Total, Height)
                    If t.Border = TABorder.Double Then g.DrawRectangle(Pens.Black, x + 2, y + 2, Total - 4, Height - 4)
                    Dim cx As Single = x + 4
                    For col As Integer = 0 To t.Columns - 1
                        For r As Integer = 0 To t.Rows - 1
                            Using b As New SolidBrush(If(t.Color(r, col).IsEmpty, t.ForeColor, t.Color(r, col)))
                                g.DrawString(t.Text(r, col), tf, b, cx, y + 3 + r * tf.Height)
                            End Using
                        Next
                        cx += Widths(col) + 6
                    Next
                    NextY(t.Location) = y + Height + 4
                End Using
            Next
        End Sub
    End Class

    ''' <summary>Smith chart: each point (normalized resistance Xii, reactance Yii) is drawn at its reflection coefficient.</summary>
    Public Class Pepso
        Inherits PeChart

        ''' <summary>
        ''' Only the outer circle, the horizontal axis and, with SmithChart.Lines, the single
        ''' resistance circle through the centre are drawn. The stub draws no tick labels,
        ''' annotations or tables on this chart. The Smith chart in ProEssentials draws a full grid
        ''' of resistance and reactance circles.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics, a As Rectangle = PlotArea()
            g.Clear(BackColor)
            Dim R As Single = Math.Min(a.Width, a.Height) / 2.0F, cx As Single = a.Left + a.Width / 2.0F, cy As Single = a.Top + a.Height / 2.0F
            g.DrawEllipse(Pens.Black, cx - R, cy - R, 2 * R, 2 * R)
            g.DrawLine(Pens.Gray, cx - R, cy, cx + R, cy)
            If PePlot.SmithChart = SmithChart.Lines Then g.DrawEllipse(Pens.LightGray, cx, cy - R / 2, R, R)
            Using f As Font = MainFont()
                DrawTitlesAndLegend(g, f)
            End Using
            For s As Integer = 0 To PeData.Subsets - 1
                Dim Prev As PointF, HavePrev As Boolean = False
                Using pen As New Pen(PeColor.SubsetColors(s))
                    For p As Integer = 0 To PeData.Points - 1
                        Dim zr As Double = PeData.Xii(s, p), zx As Double = PeData.Yii(s, p), d As Double = (zr + 1) ^ 2 + zx ^ 2
                        If zr = PeData.NullDataValueX OrElse zx = PeData.NullDataValue OrElse Double.IsNaN(zr + zx) OrElse d = 0 Then Continue For
                        Dim pt As New PointF(CSng(cx + R * (zr * zr + zx * zx - 1) / d), CSng(cy - R * 2 * zx / d))
                        If HavePrev Then g.DrawLine(pen, Prev, pt)
                        If PePlot.MarkDataPoints Then g.DrawRectangle(pen, pt.X - 2, pt.Y - 2, 4, 4)
                        Prev = pt : HavePrev = True
                    Next
                End Using
            Next
        End Sub
    End Class
End Namespace
