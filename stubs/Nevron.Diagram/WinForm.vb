' Stand-in for the diagram library's Windows Forms controls (namespace Nevron.Diagram.WinForm),
' written from what src/ calls: a view that paints a drawing document, and a pan and zoom control
' that previews the view's document and moves and zooms the view.
Namespace Nevron.Diagram.WinForm

    ''' <summary>Paints a document's active layer in document coordinates, for the view and the preview.</summary>
    Friend Module Painter
        ''' <summary>
        ''' Painter draws a document's active layer in document coordinates, and both NDrawingView
        ''' and NViewportPreview set a transform on the Graphics first and then call it. The view's
        ''' transform puts the corner of Painter.Extent at the padding offset plus the scroll
        ''' position, scaled by the zoom, and setting Zoom sizes the scroll area from that same
        ''' extent. The preview scales the extent to fit its client area, draws the view's
        ''' VisibleArea over it as a red band, and on a left-button press or drag inverts its own
        ''' transform and calls CenterOn. NPanAndZoomControl hosts the preview, which reads its
        ''' Parent as that control, and a hidden track bar whose value divided by 100 becomes the
        ''' view's Zoom; setting MasterView makes each repaint of the view repaint the preview.
        ''' </summary>
        Private ReadOnly centred As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        ' The outline and stroke where no style says otherwise.
        Private ReadOnly blackStroke As New NStrokeStyle(1, Color.Black)

        Friend Function Extent(document As NDrawingDocument) As RectangleF
            Dim result As RectangleF
            For Each element As NShape In document.ActiveLayer
                Dim bounds = element.GetPath().GetBounds()
                result = If(result.IsEmpty, bounds, RectangleF.Union(result, bounds))
            Next
            Return result
        End Function

        ''' <summary>Each element in order, its shadow (ShadowsZOrder.BelowOwner) right below it.</summary>
        Friend Sub Paint(g As Graphics, document As NDrawingDocument, font As Font)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim shadow = document.Style.ShadowStyle
            For Each element As NShape In document.ActiveLayer
                Dim path = element.GetPath()
                Dim connector = TryCast(element, NConnector)
                Dim sheet = TryCast(document.StyleSheets.GetChildByName(element.StyleSheetName, -1), NStyleSheet)
                Dim style = If(sheet Is Nothing, New NStyle, sheet.Style)
                Dim stroke = If(style.StrokeStyle, blackStroke)
                If shadow IsNot Nothing Then
                    Dim state = g.Save()
                    g.TranslateTransform(shadow.Offset.X, shadow.Offset.Y)
                    If connector Is Nothing Then g.FillPath(New SolidBrush(shadow.Color), path) Else g.DrawPath(New Pen(shadow.Color, stroke.Width), path)
                    g.Restore(state)
                End If
                If connector Is Nothing Then g.FillPath(Brushes.LightSteelBlue, path)
                g.DrawPath(New Pen(stroke.Color, stroke.Width), path)
                If connector Is Nothing Then
                    g.DrawString(element.Text, font, Brushes.Black, element.Bounds, centred)
                    Continue For
                End If
                DrawArrowhead(g, path.PathPoints, If(style.EndArrowheadStyle.StrokeStyle, blackStroke))
                Dim middle = PathMiddle(path)
                Dim size = g.MeasureString(element.Text, font)
                Dim backplane = If(style.TextStyle Is Nothing, Nothing, style.TextStyle.BackplaneStyle)
                If backplane IsNot Nothing AndAlso backplane.Visible Then
                    Dim plate As New RectangleF(middle.X - size.Width / 2, middle.Y - size.Height / 2, size.Width, size.Height)
                    g.FillRectangle(Brushes.White, plate)
                    Dim border = backplane.StandardFrameStyle.InnerBorderWidth.Value
                    If border > 0 Then g.DrawRectangle(New Pen(Color.Black, border), plate.X, plate.Y, plate.Width, plate.Height)
                End If
                g.DrawString(element.Text, font, Brushes.Black, middle, centred)
            Next
        End Sub

        Private Sub DrawArrowhead(g As Graphics, points As PointF(), stroke As NStrokeStyle)
            Dim tip = points(points.Length - 1), back = points(points.Length - 2)
            Dim length = Distance(tip, back) / 10
            Dim dx = (tip.X - back.X) / length, dy = (tip.Y - back.Y) / length
            Dim head = {tip, New PointF(tip.X - dx - dy / 2, tip.Y - dy + dx / 2), New PointF(tip.X - dx + dy / 2, tip.Y - dy - dx / 2)}
            g.FillPolygon(New SolidBrush(stroke.Color), head)
            g.DrawPolygon(New Pen(stroke.Color, stroke.Width), head)
        End Sub

        ''' <summary>The point halfway along the path.</summary>
        Private Function PathMiddle(path As GraphicsPath) As PointF
            Dim flat = CType(path.Clone(), GraphicsPath)
            flat.Flatten()
            Dim p = flat.PathPoints
            Dim walked(p.Length - 1) As Single
            For i = 1 To p.Length - 1
                walked(i) = walked(i - 1) + Distance(p(i - 1), p(i))
            Next
            Dim half = walked(p.Length - 1) / 2
            Dim j = Math.Max(1, Array.FindIndex(walked, Function(w) w >= half))
            Dim t = If(walked(j) > walked(j - 1), (half - walked(j - 1)) / (walked(j) - walked(j - 1)), 0)
            Return New PointF(p(j - 1).X + (p(j).X - p(j - 1).X) * t, p(j - 1).Y + (p(j).Y - p(j - 1).Y) * t)
        End Function

        Private Function Distance(a As PointF, b As PointF) As Single
            Return CSng(Math.Sqrt((a.X - b.X) ^ 2 + (a.Y - b.Y) ^ 2))
        End Function
    End Module

    Public Class NGlobalVisibility
        Public ShowPorts As Boolean = True
    End Class

    Public Class NGrid
        Public Visible As Boolean = True
    End Class

    ''' <summary>Shows a document's active layer, zoomed and scrolled; no grid, ports or pages are drawn.</summary>
    Public Class NDrawingView
        Inherits ScrollableControl
        Public Document As NDrawingDocument
        Public DesignTimeState As NBinaryState
        Public ReadOnly GlobalVisibility As New NGlobalVisibility
        Public ReadOnly Grid As New NGrid
        Public ViewLayout As ViewLayout
        Public DocumentPadding As New NMargins(0)
        Private zoomFactor As Single = 1

        Public Sub New()
            AutoScroll = True
            DoubleBuffered = True
            BackColor = Color.White
        End Sub

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
            Zoom = zoomFactor
        End Sub

        ''' <summary>Setting it lays the scroll area out anew: the document's extent times the zoom, plus the padding.</summary>
        Friend Property Zoom As Single
            Get
                Return zoomFactor
            End Get
            Set(value As Single)
                zoomFactor = value
                Dim extent = If(Document Is Nothing, RectangleF.Empty, Painter.Extent(Document))
                AutoScrollMinSize = New Size(CInt(extent.Width * value + DocumentPadding.Left + DocumentPadding.Right), CInt(extent.Height * value + DocumentPadding.Top + DocumentPadding.Bottom))
                Invalidate()
            End Set
        End Property

        ''' <summary>Document to view coordinates.</summary>
        Private Function ViewTransform() As Matrix
            Dim extent = Painter.Extent(Document)
            Dim m As New Matrix
            m.Translate(AutoScrollPosition.X + DocumentPadding.Left, AutoScrollPosition.Y + DocumentPadding.Top)
            m.Scale(zoomFactor, zoomFactor)
            m.Translate(-extent.X, -extent.Y)
            Return m
        End Function

        ''' <summary>The part of the document that the view shows, in document coordinates.</summary>
        Friend Function VisibleArea() As RectangleF
            Dim m = ViewTransform()
            m.Invert()
            Dim corners = {PointF.Empty, New PointF(ClientSize.Width, ClientSize.Height)}
            m.TransformPoints(corners)
            Return RectangleF.FromLTRB(corners(0).X, corners(0).Y, corners(1).X, corners(1).Y)
        End Function

        ''' <summary>Scrolls so that the document point is at the middle of the view.</summary>
        Friend Sub CenterOn(point As PointF)
            Dim p = {point}
            ViewTransform().TransformPoints(p)
            AutoScrollPosition = New Point(CInt(p(0).X - AutoScrollPosition.X - ClientSize.Width / 2), CInt(p(0).Y - AutoScrollPosition.Y - ClientSize.Height / 2))
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If Document IsNot Nothing Then
                Dim state = e.Graphics.Save()
                e.Graphics.Transform = ViewTransform()
                Painter.Paint(e.Graphics, Document, Font)
                e.Graphics.Restore(state)
            End If
            MyBase.OnPaint(e)
        End Sub
    End Class

    ''' <summary>The master view's document scaled to fit, with the band over the part the view shows; pressing or dragging centres the view there.</summary>
    Public Class NViewportPreview
        Inherits Control

        Public Sub New()
            Dock = DockStyle.Fill
            DoubleBuffered = True
            BackColor = Color.White
        End Sub

        Private ReadOnly Property View As NDrawingView
            Get
                Return CType(Parent, NPanAndZoomControl).MasterView
            End Get
        End Property

        ''' <summary>Document to preview coordinates.</summary>
        Private Function PreviewTransform() As Matrix
            Dim extent = Painter.Extent(View.Document)
            Dim scale = Math.Min(ClientSize.Width / extent.Width, ClientSize.Height / extent.Height)
            Dim m As New Matrix
            m.Scale(scale, scale)
            m.Translate(-extent.X, -extent.Y)
            Return m
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If View IsNot Nothing AndAlso View.Document IsNot Nothing Then
                Dim m = PreviewTransform()
                e.Graphics.Transform = m
                Painter.Paint(e.Graphics, View.Document, Font)
                e.Graphics.ResetTransform()
                Dim band = View.VisibleArea()
                Dim corners = {band.Location, New PointF(band.Right, band.Bottom)}
                m.TransformPoints(corners)
                e.Graphics.DrawRectangle(Pens.Red, corners(0).X, corners(0).Y, corners(1).X - corners(0).X, corners(1).Y - corners(0).Y)
            End If
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If e.Button = MouseButtons.Left AndAlso View IsNot Nothing AndAlso View.Document IsNot Nothing Then
                Dim m = PreviewTransform()
                m.Invert()
                Dim p = {New PointF(e.X, e.Y)}
                m.TransformPoints(p)
                View.CenterOn(p(0))
            End If
        End Sub
    End Class

    ''' <summary>A viewport preview of the master view and, under it when shown, a zoom navigator: a track bar of zoom levels in percent.</summary>
    Public Class NPanAndZoomControl
        Inherits Control
        Public ReadOnly ViewportPreview As New NViewportPreview
        Private ReadOnly zoomNavigator As New TrackBar With {.Dock = DockStyle.Bottom, .Minimum = 10, .Maximum = 400, .Value = 100, .TickFrequency = 10, .Visible = False}
        Private view As NDrawingView

        Public Sub New()
            Controls.Add(ViewportPreview)
            Controls.Add(zoomNavigator)
            AddHandler zoomNavigator.ValueChanged, Sub() If view IsNot Nothing Then view.Zoom = zoomNavigator.Value / 100.0F
        End Sub

        ''' <summary>The view that the control previews and moves; the preview repaints when the view does.</summary>
        Public Property MasterView As NDrawingView
            Get
                Return view
            End Get
            Set(value As NDrawingView)
                view = value
                If value IsNot Nothing Then AddHandler value.Paint, Sub() ViewportPreview.Invalidate()
                ViewportPreview.Invalidate()
            End Set
        End Property

        Public WriteOnly Property ShowZoomNavigator As Boolean
            Set(value As Boolean)
                zoomNavigator.Visible = value
            End Set
        End Property

        Public Property LargeZoomChangeFactor As UInteger
            Get
                Return CUInt(zoomNavigator.LargeChange)
            End Get
            Set(value As UInteger)
                zoomNavigator.LargeChange = CInt(value)
            End Set
        End Property
    End Class

End Namespace
