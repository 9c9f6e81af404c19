''' <summary>
''' Formats points, lines, line lists, arrays and axis bounds as text and shows each result in a
''' modal message box, one box per call. Each routine builds a single string and calls MsgBox once
''' at the end. Every number first goes through the shared Num2Str helper, which rounds it to two
''' decimals, and is then padded to a six-character column. Each body is wrapped in Try, so a
''' failure while reading or formatting goes to ErrorMessageBox and does not reach the caller.
''' Overloads of ShowLines, ShowLineList and ShowPoint choose the layout from the argument type, so
''' callers only pick the method name.
''' </summary>
Module MsgBoxes
#Region "DataArrays"
    ''' <summary>
    ''' Lists every element of A as one row "Name(i) = value" under a fixed "DblArray:" header. For
    ''' A = {1.5} and Name "A" the row is "A(0)", tab, " = ", tab, "   1.5".
    ''' </summary>
    Friend Sub ShowDblArray(ByVal A() As Single, Optional ByVal Name As String = "A")
        Try
            Dim All As String = Nothing
            Dim L As String = Nothing
            Dim StrNumber As String = Nothing
            All = "DblArray:" & vbNewLine
            ' UBound returns -1 for an empty array, so the loop does not run and only the header
            ' is shown. A Nothing array makes UBound throw, and control passes to the Catch.
            For i = 0 To UBound(A, 1)
                ' PadLeft only pads to six characters and never truncates, so a longer number such
                ' as "-1234.57" widens its row and pushes the following columns right.
                StrNumber = Num2Str(A(i)).PadLeft(6, " "c)
                L = Name & "(" & i.ToString & ")" & vbTab & " = " & vbTab & StrNumber
                All = All & L & vbNewLine
            Next i
            MsgBox(All)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

#Region "Lines"
    ''' <summary>
    ''' Shows one line as Name followed by both endpoints, "P1=x;y" and "P2=x;y", separated by tabs
    ''' on a single row.
    ''' </summary>
    Friend Sub ShowLine(ByVal L As PropertyLine, ByVal Name As String)
        Try
            Dim P1X As String = Nothing
            Dim P1Y As String = Nothing
            Dim P2X As String = Nothing
            Dim P2Y As String = Nothing
            Dim P1 As String = Nothing
            Dim P2 As String = Nothing
            P1X = Num2Str(L.P1.X).PadLeft(6, " "c)
            P1Y = Num2Str(L.P1.Y).PadLeft(6, " "c)
            P2X = Num2Str(L.P2.X).PadLeft(6, " "c)
            P2Y = Num2Str(L.P2.Y).PadLeft(6, " "c)
            P1 = "P1=" & P1X & ";" & P1Y
            P2 = "P2=" & P2X & ";" & P2Y
            MsgBox(Name & vbTab & P1 & vbTab & P2)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

#Region "Lines"
    ''' <summary>
    ''' Shows two lines as two rows in one box; only X and Y of each endpoint are printed.
    ''' </summary>
    Friend Sub ShowLines(ByVal L1 As Lxyz, ByVal L2 As Lxyz)
        Try
            Dim L As String = Nothing
            Dim P1X As String = Nothing
            Dim P1Y As String = Nothing
            Dim P2X As String = Nothing
            Dim P2Y As String = Nothing
            Dim P1 As String = Nothing
            Dim P2 As String = Nothing
            P1X = Num2Str(L1.P1.X).PadLeft(6, " "c)
            P1Y = Num2Str(L1.P1.Y).PadLeft(6, " "c)
            P2X = Num2Str(L1.P2.X).PadLeft(6, " "c)
            P2Y = Num2Str(L1.P2.Y).PadLeft(6, " "c)
            P1 = "P1=" & P1X & ";" & P1Y
            P2 = "P2=" & P2X & ";" & P2Y
            L = "Line" & vbTab & P1 & vbTab & P2
            ' The first row is kept in All here because the same P1X through L variables are
            ' overwritten for the second line.
            Dim All As String = L
            P1X = Num2Str(L2.P1.X).PadLeft(6, " "c)
            P1Y = Num2Str(L2.P1.Y).PadLeft(6, " "c)
            P2X = Num2Str(L2.P2.X).PadLeft(6, " "c)
            P2Y = Num2Str(L2.P2.Y).PadLeft(6, " "c)
            P1 = "P1=" & P1X & ";" & P1Y
            P2 = "P2=" & P2X & ";" & P2Y
            L = "Line" & vbTab & P1 & vbTab & P2
            MsgBox(All & vbNewLine & L)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

#Region "PropertyLines"
    ''' <summary>
    ''' Same two-row layout as the Lxyz overload, chosen when both arguments are PropertyLine.
    ''' </summary>
    Friend Sub ShowLines(ByVal L1 As PropertyLine, ByVal L2 As PropertyLine)
        Try
            Dim L As String = Nothing
            Dim P1X As String = Nothing
            Dim P1Y As String = Nothing
            Dim P2X As String = Nothing
            Dim P2Y As String = Nothing
            Dim P1 As String = Nothing
            Dim P2 As String = Nothing
            P1X = Num2Str(L1.P1.X).PadLeft(6, " "c)
            P1Y = Num2Str(L1.P1.Y).PadLeft(6, " "c)
            P2X = Num2Str(L1.P2.X).PadLeft(6, " "c)
            P2Y = Num2Str(L1.P2.Y).PadLeft(6, " "c)
            P1 = "P1=" & P1X & ";" & P1Y
            P2 = "P2=" & P2X & ";" & P2Y
            L = "Line" & vbTab & P1 & vbTab & P2
            Dim All As String = L
            P1X = Num2Str(L2.P1.X).PadLeft(6, " "c)
            P1Y = Num2Str(L2.P1.Y).PadLeft(6, " "c)
            P2X = Num2Str(L2.P2.X).PadLeft(6, " "c)
            P2Y = Num2Str(L2.P2.Y).PadLeft(6, " "c)
            P1 = "P1=" & P1X & ";" & P1Y
            P2 = "P2=" & P2X & ";" & P2Y
            L = "Line" & vbTab & P1 & vbTab & P2
            MsgBox(All & vbNewLine & L)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

#Region "LineList"
    ''' <summary>
    ''' Prints one row per line, labelled Line(0), Line(1) and so on, under a "LineList:" header.
    ''' </summary>
    Friend Sub ShowLineList(ByVal L As List(Of PropertyLine))
        Try
            Dim All As String = Nothing
            Dim Li As String = Nothing
            Dim P1X As String = Nothing
            Dim P1Y As String = Nothing
            Dim P2X As String = Nothing
            Dim P2Y As String = Nothing
            Dim P1 As String = Nothing
            Dim P2 As String = Nothing
            ' For Each gives no position, so i counts rows by hand; it must be incremented at the
            ' end of each pass to keep the labels in list order.
            Dim i As Integer = 0

            All = "LineList:" & vbNewLine
            ' An empty list gives only the header. A Nothing list throws when enumerated and goes
            ' to the Catch.
            For Each Line As PropertyLine In L
                P1X = Num2Str(Line.P1.X).PadLeft(6, " "c)
                P1Y = Num2Str(Line.P1.Y).PadLeft(6, " "c)
                P2X = Num2Str(Line.P2.X).PadLeft(6, " "c)
                P2Y = Num2Str(Line.P2.Y).PadLeft(6, " "c)
                P1 = "P1=" & P1X & ";" & P1Y
                P2 = "P2=" & P2X & ";" & P2Y
                Li = "Line(" & i.ToString & ")" & vbTab & P1 & vbTab & P2
                All = All & Li & vbNewLine
                i += 1
            Next

            MsgBox(All)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try

    End Sub
#End Region

#Region "General"
    ''' <summary>
    ''' Same row layout as the PropertyLine list, but the header names the list kind and quotes
    ''' Name, for example "TraceLineList: 'edges'".
    ''' </summary>
    Friend Sub ShowLineList(ByVal TL As Generic.List(Of TraceLine), ByVal Name As String)
        Try
            Dim All As String = Nothing
            Dim Li As String = Nothing
            Dim P1X As String = Nothing
            Dim P1Y As String = Nothing
            Dim P2X As String = Nothing
            Dim P2Y As String = Nothing
            Dim P1 As String = Nothing
            Dim P2 As String = Nothing
            Dim i As Integer = 0

            All = "TraceLineList: '" & Name & "'" & vbNewLine
            For Each Line As TraceLine In TL
                P1X = Num2Str(Line.P1.X).PadLeft(6, " "c)
                P1Y = Num2Str(Line.P1.Y).PadLeft(6, " "c)
                P2X = Num2Str(Line.P2.X).PadLeft(6, " "c)
                P2Y = Num2Str(Line.P2.Y).PadLeft(6, " "c)
                P1 = "P1=" & P1X & ";" & P1Y
                P2 = "P2=" & P2X & ";" & P2Y
                Li = "Line(" & i.ToString & ")" & vbTab & P1 & vbTab & P2

                All = All & Li & vbNewLine
                i += 1
            Next

            MsgBox(All)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try

    End Sub

    ''' <summary>
    ''' GridLine variant of the list dump; only the header text differs.
    ''' </summary>
    Friend Sub ShowLineList(ByVal TL As Generic.List(Of GridLine), ByVal Name As String)
        Try
            Dim All As String = Nothing
            Dim Li As String = Nothing
            Dim P1X As String = Nothing
            Dim P1Y As String = Nothing
            Dim P2X As String = Nothing
            Dim P2Y As String = Nothing
            Dim P1 As String = Nothing
            Dim P2 As String = Nothing
            Dim i As Integer = 0

            All = "GridLineList: '" & Name & "'" & vbNewLine
            For Each Line As GridLine In TL
                P1X = Num2Str(Line.P1.X).PadLeft(6, " "c)
                P1Y = Num2Str(Line.P1.Y).PadLeft(6, " "c)
                P2X = Num2Str(Line.P2.X).PadLeft(6, " "c)
                P2Y = Num2Str(Line.P2.Y).PadLeft(6, " "c)
                P1 = "P1=" & P1X & ";" & P1Y
                P2 = "P2=" & P2X & ";" & P2Y
                Li = "Line(" & i.ToString & ")" & vbTab & P1 & vbTab & P2

                All = All & Li & vbNewLine
                i += 1
            Next

            MsgBox(All)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try

    End Sub


    ''' <summary>
    ''' TickLine variant that adds a fourth column holding each line's LineWillBeDrawn flag.
    ''' </summary>
    Friend Sub ShowLineList(ByVal TL As Generic.List(Of TickLine), ByVal Name As String)
        Try
            Dim All As String = Nothing
            Dim Li As String = Nothing
            Dim P1X As String = Nothing
            Dim P1Y As String = Nothing
            Dim P2X As String = Nothing
            Dim P2Y As String = Nothing
            Dim P1 As String = Nothing
            Dim P2 As String = Nothing
            Dim i As Integer = 0

            All = "TickLineList: '" & Name & "'" & vbNewLine
            ' Elements are read through the PropertyLine type, so each TickLine must convert to
            ' PropertyLine; if the conversion fails, the Catch runs.
            For Each Line As PropertyLine In TL
                P1X = Num2Str(Line.P1.X).PadLeft(6, " "c)
                P1Y = Num2Str(Line.P1.Y).PadLeft(6, " "c)
                P2X = Num2Str(Line.P2.X).PadLeft(6, " "c)
                P2Y = Num2Str(Line.P2.Y).PadLeft(6, " "c)
                P1 = "P1=" & P1X & ";" & P1Y
                P2 = "P2=" & P2X & ";" & P2Y
                ' Boolean ToString gives "True" or "False", so a row ends, for example, "P2=
                ' 2;     3", tab, "False".
                Li = "Line(" & i.ToString & ")" & vbTab & P1 & vbTab & P2 & vbTab & Line.LineWillBeDrawn.ToString

                All = All & Li & vbNewLine
                i += 1
            Next

            MsgBox(All)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try

    End Sub

#End Region

#Region "Point List"
    ''' <summary>
    ''' Lists trace points one per row as "Point(i)", tab, "x ; y", with a trailing tab before each
    ''' line break.
    ''' </summary>
    Friend Sub ShowTracePointList(ByVal PL As Generic.List(Of TracePoint), ByVal Name As String)
        Try
            Dim All As String = Nothing
            Dim Temp As String = Nothing
            Dim I As String = Nothing
            Dim Pi As String = Nothing
            Dim Pj As String = Nothing
            Dim PA As String = Nothing
            Dim i1 As Integer = 0

            All = "PointList: '" & Name & "'" & vbNewLine
            For Each Point As TracePoint In PL
                ' Only X and Y are shown, and they are joined by " ; " with spaces, unlike the ";"
                ' used in the line dumps.
                Pi = Num2Str(Point.X).PadLeft(6, " "c)
                Pj = Num2Str(Point.Y).PadLeft(6, " "c)
                PA = Pi & " ; " & Pj

                Temp = "Point(" & i1.ToString & ")" & vbTab & PA & vbTab

                All = All & Temp & vbNewLine
                i1 += 1
            Next

            MsgBox(All)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try

    End Sub
#End Region

#Region "Point List"
    ''' <summary>
    ''' Same layout as ShowTracePointList, applied to Pxyz points.
    ''' </summary>
    Friend Sub ShowPointList(ByVal PL As Generic.List(Of Pxyz), ByVal Name As String)
        Try
            Dim All As String = Nothing
            Dim Temp As String = Nothing
            Dim I As String = Nothing
            Dim Pi As String = Nothing
            Dim Pj As String = Nothing
            Dim PA As String = Nothing
            Dim i1 As Integer = 0

            All = "PointList: '" & Name & "'" & vbNewLine
            For Each Point As Pxyz In PL
                Pi = Num2Str(Point.X).PadLeft(6, " "c)
                Pj = Num2Str(Point.Y).PadLeft(6, " "c)
                PA = Pi & " ; " & Pj

                Temp = "Point(" & i1.ToString & ")" & vbTab & PA & vbTab

                All = All & Temp & vbNewLine
                i1 += 1
            Next

            MsgBox(All)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try

    End Sub
#End Region

#Region "Single Point Pair"
    ''' <summary>
    ''' Shows Name and a colon on the first row and "x;y" on the second.
    ''' </summary>
    Friend Sub ShowPoint(ByVal P As Point, ByVal Name As String)
        Try
            Dim All As String = Nothing
            Dim Pi As String = Nothing
            Dim Pj As String = Nothing
            All = Name & ":" & vbNewLine
            Pi = Num2Str(P.X).PadLeft(6, " "c)
            Pj = Num2Str(P.Y).PadLeft(6, " "c)
            MsgBox(All & Pi & ";" & Pj)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pxyz overload of the same two-row layout.
    ''' </summary>
    Friend Sub ShowPoint(ByVal P As Pxyz, ByVal Name As String)
        Try
            Dim All As String = Nothing
            Dim Pi As String = Nothing
            Dim Pj As String = Nothing
            All = Name & ":" & vbNewLine
            Pi = Num2Str(P.X).PadLeft(6, " "c)
            Pj = Num2Str(P.Y).PadLeft(6, " "c)
            MsgBox(All & Pi & ";" & Pj)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

#Region "PointArrays"
    ''' <summary>
    ''' Rows read "i:", tab, "x;y", and the Name header carries no colon.
    ''' </summary>
    Friend Sub ShowPoints(ByVal P() As PointF, ByVal Name As String)
        Try
            Dim All As String = Nothing
            Dim Pi As String = Nothing
            Dim Pj As String = Nothing
            All = Name & vbNewLine
            ' As in ShowDblArray, an empty array shows only the header row.
            For i = 0 To UBound(P, 1)
                All = All & i.ToString & ":" & vbTab
                Pi = Num2Str(P(i).X).PadLeft(6, " "c)
                Pj = Num2Str(P(i).Y).PadLeft(6, " "c)
                All = All & Pi & ";" & Pj & vbNewLine
            Next
            MsgBox(All)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

#Region "Bounds"
    ''' <summary>
    ''' Lays the bounds out as a small table: a "Min Max" header row, then an X row and a Y row,
    ''' with columns separated by tabs.
    ''' </summary>
    Friend Sub ShowBounds(ByVal B As AxesBounds)
        Try
            Dim All As String = Nothing
            Dim MinX As String = Nothing
            Dim MaxX As String = Nothing
            Dim MinY As String = Nothing
            Dim MaxY As String = Nothing
            All = "Bounds:" & vbNewLine & vbTab & "Min" & vbTab & "Max" & vbNewLine
            MinX = Num2Str(B.xMin).PadLeft(6, " "c)
            MaxX = Num2Str(B.xMax).PadLeft(6, " "c)
            MinY = Num2Str(B.yMin).PadLeft(6, " "c)
            MaxY = Num2Str(B.yMax).PadLeft(6, " "c)
            All = All & "X:" & vbTab & MinX & vbTab & MaxX & vbNewLine
            ' No newline follows the Y row, so the box ends on the last value.
            All = All & "Y:" & vbTab & MinY & vbTab & MaxY
            MsgBox(All)
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Rounds to two decimals and converts with the current culture, so 3.14159 becomes "3.14" and
    ''' 2.5 stays "2.5"; no trailing zeros are added.
    ''' </summary>
    Private Function Num2Str(ByVal Value As Single) As String
        Try
            ' Math.Round runs in Double and the result narrows back to Single. Its default
            ' midpoint rule rounds to even, so 0.125 gives 0.12.
            Dim R As Single = Math.Round(Value, 2)
            Num2Str = R.ToString
        Catch ex As Exception
            ErrorMessageBox(ex)
            ' When formatting fails the function returns Nothing, so the caller's PadLeft then
            ' raises, and that caller's own Catch handles it.
            Return Nothing
        End Try
    End Function
End Module
