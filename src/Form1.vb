Imports Nevron.Diagram
Imports Nevron.Diagram.Shapes
Imports Nevron.Diagram.WinForm
Imports Nevron.GraphicsCore

Public Class Form1

    ''' <summary>
    ''' Builds the sample flowchart once the form has loaded, then attaches the pan and zoom control
    ''' to the finished view.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        NDrawingView1.BeginInit()

        ' Associated the DrawingDocument with the DrawingView
        NDrawingView1.Document = NDrawingDocument1

        ' Hide ports by default
        NDrawingView1.GlobalVisibility.ShowPorts = False

        ' Hide grid by default
        NDrawingView1.Grid.Visible = False

        ' We want to show the pages as beeing continuously stacked on top of each other.
        ' In addition to that we also have options like ZoomPageByPage or ZoomSinglePage, 
        ' which can be found on the PageLayout class or ZoomToWholePageOnDoubleClick,
        ' ZoomToWholeDocumentOnDoubleClick, ProcessMouseWheel, etc. found on the NViewInteractionOptions
        NDrawingView1.ViewLayout = ViewLayout.PageContinuous

        ' Set the document padding.
        NDrawingView1.DocumentPadding = New NMargins(10)

        ' The document's BeginInit/EndInit pair is nested inside the view's pair, so the
        ' document's EndInit comes before the view's EndInit.
        NDrawingDocument1.BeginInit()

        ' Create a flow chart shape factory and cache is as it will be used heavily
        Dim flowChartingFactory As NFlowChartingShapesFactory = New NFlowChartingShapesFactory(NDrawingDocument1)

        ' Highlight the connector labels in the connectors style sheet.
        Dim connectorsStyleSheet As NStyleSheet = CType(NDrawingDocument1.StyleSheets.GetChildByName(NDR.NameConnectorsStyleSheet, -1), NStyleSheet)
        ' A new NTextStyle replaces the sheet's whole text style, not just the backplane settings.
        Dim textStyle As NTextStyle = New NTextStyle
        textStyle.BackplaneStyle.Visible = True
        textStyle.BackplaneStyle.StandardFrameStyle.InnerBorderWidth = New NLength(0)
        connectorsStyleSheet.Style.TextStyle = textStyle

        ' set stroke color to black on the stylesheet arrowheads
        connectorsStyleSheet.Style.StrokeStyle = New NStrokeStyle(1.0F, Color.Black)
        ' The arrowheads get their own stroke styles, set apart from the line stroke above.
        connectorsStyleSheet.Style.StartArrowheadStyle.StrokeStyle = New NStrokeStyle(1.0F, Color.Black)
        connectorsStyleSheet.Style.EndArrowheadStyle.StrokeStyle = New NStrokeStyle(1.0F, Color.Black)

        ' Create a begin shape
        Dim beginShape As NShape = flowChartingFactory.CreateShape(FlowChartingShapes.Start)
        ' Bounds are x, y, width, height, so BEGIN spans 100-200 on both axes.
        beginShape.Bounds = New NRectangleF(100, 100, 100, 100)
        beginShape.Text = "BEGIN"
        NDrawingDocument1.ActiveLayer.AddChild(beginShape)

        ' Create a Step1 shape
        Dim step1Shape As NShape = flowChartingFactory.CreateShape(FlowChartingShapes.Process)
        step1Shape.Bounds = New NRectangleF(100, 400, 100, 100)
        step1Shape.Text = "STEP1"
        NDrawingDocument1.ActiveLayer.AddChild(step1Shape)

        ' Create a bezier
        Dim bezier As NBezierCurveShape = New NBezierCurveShape
        ' Each connector takes its label, stroke and arrowhead styling from the connectors style
        ' sheet by this name.
        bezier.StyleSheetName = NDR.NameConnectorsStyleSheet
        bezier.Text = "BEZIER"
        ' BEGIN's bottom edge is at y = 200 and STEP1's top edge at y = 400. Both control points
        ' sit midway at y = 300, at the left and right edges of the shapes' x range (100-200).
        bezier.FirstControlPoint = New NPointF(100, 300)
        bezier.SecondControlPoint = New NPointF(200, 300)
        NDrawingDocument1.ActiveLayer.AddChild(bezier)
        ' Every connector is added to the active layer before its ends are set, and later
        ' connectors follow the same order.
        bezier.FromShape = beginShape
        bezier.ToShape = step1Shape

        ' Create a Question1 shape
        Dim question1Shape As NShape = flowChartingFactory.CreateShape(FlowChartingShapes.Decision)
        question1Shape.Bounds = New NRectangleF(300, 400, 100, 100)
        question1Shape.Text = "QUESTION1"
        NDrawingDocument1.ActiveLayer.AddChild(question1Shape)

        ' Create A line
        Dim line As NLineShape = New NLineShape
        line.StyleSheetName = NDR.NameConnectorsStyleSheet
        line.Text = "LINE"
        NDrawingDocument1.ActiveLayer.AddChild(line)
        line.FromShape = step1Shape
        line.ToShape = question1Shape

        ' Create a Step2 shape
        Dim step2Shape As NShape = flowChartingFactory.CreateShape(FlowChartingShapes.Process)
        step2Shape.Bounds = New NRectangleF(500, 100, 100, 100)
        step2Shape.Text = "STEP2"
        NDrawingDocument1.ActiveLayer.AddChild(step2Shape)

        ' Create step2 connectors
        Dim hv1 As NStep2Connector = New NStep2Connector(False)
        hv1.StyleSheetName = NDR.NameConnectorsStyleSheet
        hv1.Text = "HV1"
        NDrawingDocument1.ActiveLayer.AddChild(hv1)
        hv1.FromShape = step2Shape
        hv1.ToShape = question1Shape

        Dim hv2 As NStep2Connector = New NStep2Connector(False)
        hv2.StyleSheetName = NDR.NameConnectorsStyleSheet
        hv2.Text = "HV2"
        NDrawingDocument1.ActiveLayer.AddChild(hv2)
        hv2.FromShape = question1Shape
        hv2.ToShape = step2Shape

        ' Create a self loop
        Dim selfLoop As NBezierCurveShape = New NBezierCurveShape()
        selfLoop.StyleSheetName = NDR.NameConnectorsStyleSheet
        selfLoop.Text = "SELF LOOP"
        NDrawingDocument1.ActiveLayer.AddChild(selfLoop)
        selfLoop.FromShape = step2Shape
        selfLoop.ToShape = step2Shape
        ' Reflex is called only after both ends point at step2Shape.
        selfLoop.Reflex()

        ' Create a Step3 shape
        Dim step3Shape As NShape = flowChartingFactory.CreateShape(FlowChartingShapes.Process)
        step3Shape.Bounds = New NRectangleF(700, 600, 100, 100)
        step3Shape.Text = "STEP3"
        NDrawingDocument1.ActiveLayer.AddChild(step3Shape)

        ' Create a step3 connector
        Dim hvh1 As NStep3Connector = New NStep3Connector(False, 50, 0, True)
        hvh1.StyleSheetName = NDR.NameConnectorsStyleSheet
        hvh1.Text = "HVH1"
        NDrawingDocument1.ActiveLayer.AddChild(hvh1)
        hvh1.FromShape = question1Shape
        hvh1.ToShape = step3Shape

        ' Create the end shape
        Dim endShape As NShape = flowChartingFactory.CreateShape(FlowChartingShapes.Start)
        endShape.Bounds = New NRectangleF(300, 700, 100, 100)
        endShape.Text = "END"
        NDrawingDocument1.ActiveLayer.AddChild(endShape)

        ' Create a step2 connector
        Dim vh1 As NStep2Connector = New NStep2Connector(True)
        vh1.StyleSheetName = NDR.NameConnectorsStyleSheet
        vh1.Text = "VH1"
        NDrawingDocument1.ActiveLayer.AddChild(vh1)
        vh1.FromShape = step3Shape
        vh1.ToShape = endShape

        ' Create a Routable connector
        Dim routableConnector As NRoutableConnector = New NRoutableConnector(RoutableConnectorType.Curve)
        routableConnector.StyleSheetName = NDR.NameConnectorsStyleSheet
        routableConnector.Text = "CURVE"
        NDrawingDocument1.ActiveLayer.AddChild(routableConnector)
        ' A child that is not an NPort yields Nothing, and Nothing is what Connect then receives.
        routableConnector.StartPlug.Connect(TryCast(question1Shape.Ports.GetChildAt(3), NPort))
        routableConnector.EndPlug.Connect(TryCast(endShape.Ports.GetChildAt(1), NPort))
        ' This inserts the point at index 1, right after the start point, once both plugs are
        ' connected. (500, 600) lies to the right of QUESTION1 (x 300-400) and END (x 300-400), so
        ' the curve bends out to the right between them.
        routableConnector.InsertPoint(1, New NPointF(500, 600))

        ' Define custom document style
        NDrawingDocument1.Style.ShadowStyle = New NShadowStyle(ShadowType.Drop, Color.Gray, New NPointL(5, 5), 1, New NLength(3))

        ' Disable assigning zorder automatically to shadows
        NDrawingDocument1.ShadowsZOrder = ShadowsZOrder.BelowOwner

        ' Now allow the document to update everything it needs and then
        ' initialize all shapes and connectors in the document
        NDrawingDocument1.EndInit()

        ' Certain objects will not change until the whole view is initializes, so you
        ' should always call BeginInit() before working with a view and call EndInit()
        ' after you are done
        NDrawingView1.EndInit()

        ' Specify what the pan and zoom control shows
        panAndZoomControl.MasterView = Me.NDrawingView1

        ' Use a zoom navigator to quickly zoom to commonly used zoom levels.
        panAndZoomControl.ShowZoomNavigator = True

        ' Refresh the pan and zoom control
        panAndZoomControl.Refresh()

        ' Make sure the viewport preview is visible
        panAndZoomControl.ViewportPreview.Visible = True

    End Sub

End Class
