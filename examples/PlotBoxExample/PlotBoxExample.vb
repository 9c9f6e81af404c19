Imports PlotBox

''' <summary>
''' One Figure holding a trace, a text object, a point cloud, a polygon and a horizontal bar, with
''' the right-click options on. Hover over, click, double-click and right-click the objects.
''' </summary>
Module PlotBoxExample
    Sub Main()
        Dim Frm As New Form With {.Text = "PlotBox example", .ClientSize = New Size(610, 460)}
        Dim Fig As New Figure(New Size(600, 450), Nothing, Frm)
        With Fig
            .RIGHTCLICKOPTIONSAREACTIVE = True
            .AXISSQUAREFLAG = False
            .TraceFactory.LoadTrace({0.0, 2, 4, 6, 8}, {1.0, 3, 2, 5, 4}, "Trace")
            .PointCloudFactory.LoadPointCloud({1.0, 3, 5, 7}, {6.0, 7, 6.5, 7.5}, "Points")
            .PointCloudList.List(0).ShowPoints = True
            .PolygonFactory.LoadAPolygonToMPO(New Single() {5, 8, 8, 5, 5}, New Single() {0.5, 0.5, 2, 2, 0.5})
            .BarFactory.LoadHorisontalBarObject(1, 8.5, 6, 8.5, 0.5, "Bar")
            .TextObjectFactory.LoadTextObject("Text")
            .TextList.LastItem.P.X = 1
            .TextList.LastItem.P.Y = 4
            .ReDraw()
        End With
        Frm.Controls.Add(Fig)
        Application.Run(Frm)
    End Sub
End Module
