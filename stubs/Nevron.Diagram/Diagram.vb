' Stand-in for the diagram library's document model (namespaces Nevron.Diagram and
' Nevron.Diagram.Shapes), written from what src/ calls: a document of shapes and connectors with
' style sheets, each connector working out its path from its ends whenever it is drawn.
Namespace Nevron.Diagram

    <Serializable()>
    Public Class NBinaryState
    End Class

    Public Enum ViewLayout
        PageContinuous
    End Enum

    Public Enum ShadowsZOrder
        BelowOwner
    End Enum

    Public Enum RoutableConnectorType
        Curve
    End Enum

    Public NotInheritable Class NDR
        Public Const NameConnectorsStyleSheet As String = "Connectors"
    End Class

    ''' <summary>Children kept in the order they were added.</summary>
    Public Class NNodeCollection
        Inherits List(Of Object)

        Public Sub AddChild(child As Object)
            Add(child)
        End Sub

        Public Function GetChildAt(index As Integer) As Object
            Return If(index < Count, Me(index), Nothing)
        End Function

        Public Function GetChildByName(name As String, depth As Integer) As Object
            Return Find(Function(child) child.Name = name)
        End Function
    End Class

    Public Class NArrowheadStyle
        Public StrokeStyle As NStrokeStyle
    End Class

    Public Class NStyle
        Public TextStyle As NTextStyle
        Public StrokeStyle As NStrokeStyle
        Public ReadOnly StartArrowheadStyle As New NArrowheadStyle
        Public ReadOnly EndArrowheadStyle As New NArrowheadStyle
        Public ShadowStyle As NShadowStyle
    End Class

    Public Class NStyleSheet
        Public Name As String
        Public ReadOnly Style As New NStyle
    End Class

    Public Class NDrawingDocument
        Public DesignTimeState As NBinaryState
        Public ReadOnly Style As New NStyle
        Public ShadowsZOrder As ShadowsZOrder
        Public ReadOnly ActiveLayer As New NNodeCollection
        Public ReadOnly StyleSheets As New NNodeCollection From {New NStyleSheet With {.Name = NDR.NameConnectorsStyleSheet}}

        ' Paths are worked out when they are drawn, so there is nothing to hold back or update.
        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub
    End Class

    Public Class NShape
        Public Bounds As NRectangleF
        Public Text As String
        Public StyleSheetName As String
        Public ReadOnly Ports As New NNodeCollection
        Friend Kind As FlowChartingShapes

        ''' <summary>The outline, in document coordinates.</summary>
        Friend Overridable Function GetPath() As GraphicsPath
            Dim r As RectangleF = Bounds
            Dim path As New GraphicsPath
            Select Case Kind
                Case FlowChartingShapes.Start
                    Dim d = Math.Min(r.Width, r.Height) / 2
                    path.AddArc(r.X, r.Y, d, d, 180, 90)
                    path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
                    path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
                    path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
                    path.CloseFigure()
                Case FlowChartingShapes.Decision
                    path.AddPolygon(Ports.Cast(Of NPort).Select(Function(port) port.Location).ToArray())
                Case Else
                    path.AddRectangle(r)
            End Select
            Return path
        End Function
    End Class

    Public Class NPort
        Friend Shape As NShape
        ' The place within the shape's bounds, as parts of its width and height.
        Friend X, Y As Single

        Friend ReadOnly Property Location As PointF
            Get
                Return New PointF(Shape.Bounds.X + X * Shape.Bounds.Width, Shape.Bounds.Y + Y * Shape.Bounds.Height)
            End Get
        End Property
    End Class

    Public Class NPlug
        Friend Port As NPort

        Public Sub Connect(port As NPort)
            Me.Port = port
        End Sub
    End Class

    ''' <summary>A shape drawn along a path from one end to the other; straight unless a subclass routes it.</summary>
    Public Class NConnector
        Inherits NShape
        Public FromShape As NShape
        Public ToShape As NShape

        Protected Overridable Function Route(start As PointF, [end] As PointF) As PointF()
            Return {start, [end]}
        End Function

        ''' <summary>Each end sits on its shape's port nearest to the next point of the path, as first routed between the shapes' centres.</summary>
        Friend Overridable Function GetPoints() As PointF()
            Dim points = Route(Centre(FromShape), Centre(ToShape))
            Return Route(NearestPort(FromShape, points(1)), NearestPort(ToShape, points(points.Length - 2)))
        End Function

        Friend Overrides Function GetPath() As GraphicsPath
            Dim path As New GraphicsPath
            AddPath(path, GetPoints())
            Return path
        End Function

        Protected Overridable Sub AddPath(path As GraphicsPath, points As PointF())
            path.AddLines(points)
        End Sub

        Private Shared Function Centre(shape As NShape) As PointF
            Return New PointF(shape.Bounds.X + shape.Bounds.Width / 2, shape.Bounds.Y + shape.Bounds.Height / 2)
        End Function

        Private Shared Function NearestPort(shape As NShape, target As PointF) As PointF
            Return shape.Ports.Cast(Of NPort).Select(Function(port) port.Location).OrderBy(Function(p) (p.X - target.X) ^ 2 + (p.Y - target.Y) ^ 2).First()
        End Function
    End Class

    Public Class NLineShape
        Inherits NConnector
    End Class

    Public Class NBezierCurveShape
        Inherits NConnector
        Public FirstControlPoint As NPointF
        Public SecondControlPoint As NPointF

        ''' <summary>Places the control points a shape's width off the right of the shapes at the ends, so that the curve leaves its shape and comes back as a loop.</summary>
        Public Sub Reflex()
            Dim from As RectangleF = FromShape.Bounds, [to] As RectangleF = ToShape.Bounds
            FirstControlPoint = New NPointF(from.Right + from.Width, from.Top)
            SecondControlPoint = New NPointF([to].Right + [to].Width, [to].Bottom)
        End Sub

        Protected Overrides Function Route(start As PointF, [end] As PointF) As PointF()
            Return {start, FirstControlPoint, SecondControlPoint, [end]}
        End Function

        Protected Overrides Sub AddPath(path As GraphicsPath, points As PointF())
            path.AddBeziers(points)
        End Sub
    End Class

    ''' <summary>Two orthogonal segments.</summary>
    Public Class NStep2Connector
        Inherits NConnector
        Private ReadOnly firstVertical As Boolean

        Public Sub New(firstVertical As Boolean)
            Me.firstVertical = firstVertical
        End Sub

        Protected Overrides Function Route(start As PointF, [end] As PointF) As PointF()
            Return {start, If(firstVertical, New PointF(start.X, [end].Y), New PointF([end].X, start.Y)), [end]}
        End Function
    End Class

    ''' <summary>Three orthogonal segments, the middle one at a percent of the way between the ends or at an offset from the start.</summary>
    Public Class NStep3Connector
        Inherits NConnector
        Private ReadOnly firstVertical, usePercent As Boolean
        Private ReadOnly percent, offset As Single

        Public Sub New(firstVertical As Boolean, percent As Single, offset As Single, usePercent As Boolean)
            Me.firstVertical = firstVertical
            Me.percent = percent
            Me.offset = offset
            Me.usePercent = usePercent
        End Sub

        Protected Overrides Function Route(start As PointF, [end] As PointF) As PointF()
            If firstVertical Then
                Dim y = If(usePercent, start.Y + ([end].Y - start.Y) * percent / 100, start.Y + offset)
                Return {start, New PointF(start.X, y), New PointF([end].X, y), [end]}
            End If
            Dim x = If(usePercent, start.X + ([end].X - start.X) * percent / 100, start.X + offset)
            Return {start, New PointF(x, start.Y), New PointF(x, [end].Y), [end]}
        End Function
    End Class

    ''' <summary>A smooth curve through its points, the first and last on its plugs' ports where they are connected.</summary>
    Public Class NRoutableConnector
        Inherits NConnector
        Public ReadOnly StartPlug As New NPlug
        Public ReadOnly EndPlug As New NPlug
        Private ReadOnly points As New List(Of PointF) From {PointF.Empty, PointF.Empty}

        ' Curve is the only type there is.
        Public Sub New(type As RoutableConnectorType)
        End Sub

        Public Sub InsertPoint(index As Integer, point As NPointF)
            points.Insert(index, point)
        End Sub

        Friend Overrides Function GetPoints() As PointF()
            If StartPlug.Port IsNot Nothing Then points(0) = StartPlug.Port.Location
            If EndPlug.Port IsNot Nothing Then points(points.Count - 1) = EndPlug.Port.Location
            Return points.ToArray()
        End Function

        Protected Overrides Sub AddPath(path As GraphicsPath, points As PointF())
            path.AddCurve(points)
        End Sub
    End Class

End Namespace

Namespace Nevron.Diagram.Shapes

    Public Enum FlowChartingShapes
        Start
        Process
        Decision
    End Enum

    Public Class NFlowChartingShapesFactory
        Public Sub New(document As NDrawingDocument)
        End Sub

        ''' <summary>A shape drawn by its kind, with ports at the middles of its left, top, right and bottom sides.</summary>
        Public Function CreateShape(kind As FlowChartingShapes) As NShape
            Dim shape As New NShape With {.Kind = kind}
            For Each place In {New PointF(0, 0.5), New PointF(0.5, 0), New PointF(1, 0.5), New PointF(0.5, 1)}
                shape.Ports.AddChild(New NPort With {.Shape = shape, .X = place.X, .Y = place.Y})
            Next
            Return shape
        End Function
    End Class

End Namespace
