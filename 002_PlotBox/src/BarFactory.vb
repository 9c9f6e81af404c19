''' <summary>
''' Builds four-corner bar rectangles in axis coordinates, adds them to the shared figure's BarList,
''' then maps each one into figure coordinates as a copy in BarList.TransformedList.
''' PrepareBarObjects empties that list, so calling it before TransformBarObjectLocations stops
''' copies piling up across redraws.
''' </summary>
Public Class BarFactory

#Region " Constants "
    Private Const TOL = 6
#End Region

    Public RefFig As Figure
    Public Sub New(ByRef Fig As Figure)
        RefFig = Fig
    End Sub
    Public Sub LoadHorisontalBarObject(ByVal StartCx As Single, ByVal StartCy As Single, ByVal EndCx As Single, ByVal EndCy As Single, ByVal BarWidth As Single, ByVal Name As String)
        Dim BarObj As New BarObject
        ' Corners are set as start-low, start-high, end-high, end-low around the centre line;
        ' StartCy 5 and BarWidth 2 put the long edges at y 4 and 6.
        BarObj.Bar(0).X = StartCx
        BarObj.Bar(0).Y = StartCy - BarWidth / 2
        BarObj.Bar(1).X = StartCx
        BarObj.Bar(1).Y = StartCy + BarWidth / 2
        BarObj.Bar(2).X = EndCx
        BarObj.Bar(2).Y = StartCy + BarWidth / 2
        BarObj.Bar(3).X = EndCx
        BarObj.Bar(3).Y = StartCy - BarWidth / 2
        BarObj.FaceColor = Color.FromArgb(100, 255, 0, 0)
        BarObj.Name.Text = Name
        BarObj.Name.WillDrawMask = True
        RefFig.BarList.AddBar(BarObj)
    End Sub

    Public Sub TransformBarObjectLocations()
        For Each Bar As BarObject In RefFig.BarList
            Dim NewBar As BarObject = Bar.Clone
            For i = 0 To 3
                NewBar.Bar(i).X = RefFig.Trans.AxisXToFigX(Bar.Bar(i).X)
                NewBar.Bar(i).Y = RefFig.Trans.AxisYToFigY(Bar.Bar(i).Y)
            Next
            ' Copies are only appended here and stay until the list is cleared.
            RefFig.BarList.TransformedList.Add(NewBar)
        Next
    End Sub
    Public Sub PrepareBarObjects()
        Try
            '1 - Clear all the TransformedList objects inside:
            ClearBarInnerLists()

        Catch ex As Exception
            ErrorHandler.ErrorMessageBox(ex)
        End Try
    End Sub

    Private Sub ClearBarInnerLists()
        RefFig.BarList.TransformedList.Clear()
    End Sub

    Private Function R(ByVal V As Single) As Single
        ' Rounds to TOL decimal places, so 1.23456789 becomes 1.234568.
        Return CSng(Math.Round(V, TOL))
    End Function
End Class
