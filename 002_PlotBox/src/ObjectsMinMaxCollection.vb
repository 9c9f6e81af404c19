''' <summary>
''' Holds a mixed set of plot list objects and reports their combined extent and size. Each property
''' walks Items in order and tests every entry against the four known list types. It casts each
''' match and folds that object's own value into a running result: the largest for the max
''' properties, the smallest for the min properties, and a sum for the count. An entry of any other
''' type shows a message box and is skipped, and the loop goes on. Items is a public untyped
''' Collection, so nothing checks what is added to it until a property is read.
''' </summary>
Public Class ObjectsMinMaxCollection
    Public Items As New Collection()

    Public ReadOnly Property xMax() As Single
        Get
            ' Starts at Single.MinValue so the first known object's xMax always replaces it; with
            ' an empty Items that value is returned unchanged. Example: objects reporting 3 and 7
            ' leave TMax at 7.
            Dim TMax As Single = Single.MinValue
            For Each I In Items
                If TypeOf (I) Is PolygonListObject Then
                    If CType(I, PolygonListObject).xMax > TMax Then
                        TMax = CType(I, PolygonListObject).xMax
                    End If
                ElseIf TypeOf (I) Is TraceListObject Then
                    If CType(I, TraceListObject).xMax > TMax Then
                        TMax = CType(I, TraceListObject).xMax
                    End If
                ElseIf TypeOf (I) Is BarListObject Then
                    If CType(I, BarListObject).xMax > TMax Then
                        TMax = CType(I, BarListObject).xMax
                    End If
                ElseIf TypeOf (I) Is PointCloudListObject Then
                    If CType(I, PointCloudListObject).xMax > TMax Then
                        TMax = CType(I, PointCloudListObject).xMax
                    End If
                Else
                    ' Unknown entries do not throw; the box appears once per such entry on every
                    ' read, and the entry adds nothing to the result.
                    MsgBox("Okänt object i ObjectsMinMaxCollection.xMax")
                End If
            Next
            Return TMax
        End Get
    End Property

    Public ReadOnly Property xMin() As Single
        Get
            ' This mirrors xMax: any real xMin replaces Single.MaxValue, so an empty collection
            ' reports an xMin greater than its xMax.
            Dim TMin As Single = Single.MaxValue
            For Each I In Items
                If TypeOf (I) Is PolygonListObject Then
                    If CType(I, PolygonListObject).xMin < TMin Then
                        TMin = CType(I, PolygonListObject).xMin
                    End If
                ElseIf TypeOf (I) Is TraceListObject Then
                    If CType(I, TraceListObject).xMin < TMin Then
                        TMin = CType(I, TraceListObject).xMin
                    End If
                ElseIf TypeOf (I) Is BarListObject Then
                    If CType(I, BarListObject).xMin < TMin Then
                        TMin = CType(I, BarListObject).xMin
                    End If
                ElseIf TypeOf (I) Is PointCloudListObject Then
                    If CType(I, PointCloudListObject).xMin < TMin Then
                        TMin = CType(I, PointCloudListObject).xMin
                    End If
                Else
                    MsgBox("Okänt object i ObjectsMinMaxCollection.xMin")
                End If
            Next
            Return TMin
        End Get
    End Property

    Public ReadOnly Property yMax() As Single
        Get
            ' The same fold runs on the y axis; with no items the result stays Single.MinValue.
            Dim TMax As Single = Single.MinValue
            For Each I In Items
                If TypeOf (I) Is PolygonListObject Then
                    If CType(I, PolygonListObject).yMax > TMax Then
                        TMax = CType(I, PolygonListObject).yMax
                    End If
                ElseIf TypeOf (I) Is TraceListObject Then
                    If CType(I, TraceListObject).yMax > TMax Then
                        TMax = CType(I, TraceListObject).yMax
                    End If
                ElseIf TypeOf (I) Is BarListObject Then
                    If CType(I, BarListObject).yMax > TMax Then
                        TMax = CType(I, BarListObject).yMax
                    End If
                ElseIf TypeOf (I) Is PointCloudListObject Then
                    If CType(I, PointCloudListObject).yMax > TMax Then
                        TMax = CType(I, PointCloudListObject).yMax
                    End If
                Else
                    MsgBox("Okänt object i ObjectsMinMaxCollection.xMax")
                End If
            Next
            Return TMax
        End Get
    End Property

    Public ReadOnly Property yMin() As Single
        Get
            ' The result is the lowest yMin across all known objects, or Single.MaxValue when
            ' there are none.
            Dim TMin As Single = Single.MaxValue
            For Each I In Items
                If TypeOf (I) Is PolygonListObject Then
                    If CType(I, PolygonListObject).yMin < TMin Then
                        TMin = CType(I, PolygonListObject).yMin
                    End If
                ElseIf TypeOf (I) Is TraceListObject Then
                    If CType(I, TraceListObject).yMin < TMin Then
                        TMin = CType(I, TraceListObject).yMin
                    End If
                ElseIf TypeOf (I) Is BarListObject Then
                    If CType(I, BarListObject).yMin < TMin Then
                        TMin = CType(I, BarListObject).yMin
                    End If
                ElseIf TypeOf (I) Is PointCloudListObject Then
                    If CType(I, PointCloudListObject).yMin < TMin Then
                        TMin = CType(I, PointCloudListObject).yMin
                    End If
                Else
                    MsgBox("Okänt object i ObjectsMinMaxCollection.xMin")
                End If
            Next
            Return TMin
        End Get
    End Property

    Public ReadOnly Property NumOfSubObjects() As Integer
        Get
            ' Sums the sub-item counts of every known object; for example, a polygon list with 3
            ' entries and a bar list with 2 give 5.
            Dim TNum As Integer = 0
            For Each I In Items
                If TypeOf (I) Is PolygonListObject Then
                    TNum += CType(I, PolygonListObject).List.Count
                ElseIf TypeOf (I) Is TraceListObject Then
                    TNum += CType(I, TraceListObject).List.Count
                ElseIf TypeOf (I) Is BarListObject Then
                    ' Bar lists are counted through their own Count member, not through a List
                    ' field like the other three types.
                    TNum += CType(I, BarListObject).Count
                ElseIf TypeOf (I) Is PointCloudListObject Then
                    TNum += CType(I, PointCloudListObject).List.Count
                Else
                    MsgBox("Okänt object i ObjectsMinMaxCollection.NumOfSubObjects")
                End If
            Next
            Return TNum
        End Get
    End Property

End Class
