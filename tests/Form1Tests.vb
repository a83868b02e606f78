''' <summary>One test a job, through Form1 as the program starts it: shown, so that Form1_Load runs.</summary>
Public Class Form1Tests

    Private Shared Function ShowForm() As NevronExample.Form1
        Dim form As New NevronExample.Form1
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub LoadBuildsTheSampleFlowchartInTheView()
        Using form = ShowForm()
            Dim layer = form.Controls.OfType(Of NDrawingView)().Single().Document.ActiveLayer
            Assert.Equal({"BEGIN", "STEP1", "BEZIER", "QUESTION1", "LINE", "STEP2", "HV1", "HV2", "SELF LOOP", "STEP3", "HVH1", "END", "VH1", "CURVE"},
                         layer.Cast(Of NShape)().Select(Function(s) s.Text))
            Dim connectors = layer.OfType(Of NConnector)().ToList()
            Assert.All(connectors, Sub(c) Assert.Equal(NDR.NameConnectorsStyleSheet, c.StyleSheetName))
            ' The first seven connectors are checked through their end shapes, and the eighth, the
            ' routable curve, is checked through its plugs below.
            Assert.Equal({"BEGIN>STEP1", "STEP1>QUESTION1", "STEP2>QUESTION1", "QUESTION1>STEP2", "STEP2>STEP2", "QUESTION1>STEP3", "STEP3>END"},
                         connectors.Take(7).Select(Function(c) c.FromShape.Text & ">" & c.ToShape.Text))
            Dim curve = CType(connectors(7), NRoutableConnector)
            ' The factory adds ports in the order left, top, right, bottom, so the curve starts at
            ' the bottom middle of QUESTION1 (layer 3) and ends at the top middle of END (layer
            ' 11).
            Assert.Same(CType(layer(3), NShape).Ports(3), curve.StartPlug.Port)
            Assert.Same(CType(layer(11), NShape).Ports(1), curve.EndPlug.Port)
            ' GetPoints swaps in port locations only at the first and last positions, so index 1
            ' is a point inserted into the curve's own list and does not move with either shape.
            Assert.Equal(New PointF(500, 600), curve.GetPoints()(1))
        End Using
    End Sub

    <Fact>
    Public Sub PanAndZoomControlPreviewsTheView()
        Using form = ShowForm()
            Dim panAndZoom = form.Controls.OfType(Of NPanAndZoomControl)().Single()
            Assert.Same(form.Controls.OfType(Of NDrawingView)().Single(), panAndZoom.MasterView)
            ' Control.Visible reads false while any parent is hidden, so this also depends on the
            ' form having been shown.
            Assert.True(panAndZoom.ViewportPreview.Visible)
        End Using
    End Sub

End Class
