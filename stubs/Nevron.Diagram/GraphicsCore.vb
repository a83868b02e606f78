' Stand-in for the diagram library's graphics types (namespace Nevron.GraphicsCore), written
' from what src/ calls: geometry values and the styles that the view paints with.
Namespace Nevron.GraphicsCore

    ''' <summary>
    ''' Plain value holders for points, rectangles, lengths, margins and styles, with widening
    ''' conversions from NPointF and NRectangleF to the System.Drawing types that the painting code
    ''' works with; none of the constructors checks its arguments.
    ''' </summary>
    Public Structure NPointF
        Public X, Y As Single

        Public Sub New(x As Single, y As Single)
            Me.X = x
            Me.Y = y
        End Sub

        Public Shared Widening Operator CType(point As NPointF) As PointF
            Return New PointF(point.X, point.Y)
        End Operator
    End Structure

    Public Structure NPointL
        Public X, Y As Integer

        Public Sub New(x As Integer, y As Integer)
            Me.X = x
            Me.Y = y
        End Sub
    End Structure

    Public Structure NRectangleF
        Public X, Y, Width, Height As Single

        Public Sub New(x As Single, y As Single, width As Single, height As Single)
            Me.X = x
            Me.Y = y
            Me.Width = width
            Me.Height = height
        End Sub

        Public Shared Widening Operator CType(rectangle As NRectangleF) As RectangleF
            Return New RectangleF(rectangle.X, rectangle.Y, rectangle.Width, rectangle.Height)
        End Operator
    End Structure

    Public Structure NLength
        Public Value As Single

        Public Sub New(value As Single)
            Me.Value = value
        End Sub
    End Structure

    Public Class NMargins
        Public Left, Top, Right, Bottom As Single

        Public Sub New(all As Single)
            Left = all
            Top = all
            Right = all
            Bottom = all
        End Sub
    End Class

    Public Class NStrokeStyle
        Public Width As Single
        Public Color As Color

        Public Sub New(width As Single, color As Color)
            Me.Width = width
            Me.Color = color
        End Sub
    End Class

    Public Class NTextStyle
        Public ReadOnly BackplaneStyle As New NBackplaneStyle
    End Class

    ''' <summary>The plate drawn behind a label.</summary>
    Public Class NBackplaneStyle
        Public Visible As Boolean
        Public ReadOnly StandardFrameStyle As New NStandardFrameStyle
    End Class

    Public Class NStandardFrameStyle
        Public InnerBorderWidth As NLength
    End Class

    Public Enum ShadowType
        Drop
    End Enum

    Public Class NShadowStyle
        Public Color As Color
        Public Offset As NPointL

        ''' <summary>Only the colour and the offset are painted; the other values are taken and left.</summary>
        Public Sub New(type As ShadowType, color As Color, offset As NPointL, scale As Integer, fadeLength As NLength)
            Me.Color = color
            Me.Offset = offset
        End Sub
    End Class

End Namespace
