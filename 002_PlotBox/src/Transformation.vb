' Maps coordinates between axis space and figure space with a separate linear rule per axis:
' figure = axis * scale + offset, using xS and xT for X and yS and yT for Y. The four scalar
' functions do the arithmetic, and the object methods reuse them on a clone of the input,
' replacing only X and Y. Nothing here computes the four fields, so they must be set before any
' conversion. On an exception most methods report through ErrorMessageBox and return a fallback
' value.
Option Strict On

Public Class Transformation
    ''' <summary>
    ''' xS and xT are the X scale and offset: with xS = 2 and xT = 10, axis X 5 maps to figure X 20.
    ''' </summary>
    Public xS As Single
    Public xT As Single
    Public yS As Single
    Public yT As Single
#Region "Point"
    Public Function AxisXToFigX(ByVal AxisX As Single) As Single
        Try
            ' If the arithmetic throws, the Catch returns the input unchanged.
            AxisXToFigX = AxisX * xS + xT
        Catch ex As Exception
            ErrorMessageBox(ex)
            AxisXToFigX = AxisX
        End Try
    End Function
    Public Function FigXToAxisX(ByVal FigX As Single) As Single
        Try
            ' Inverse of AxisXToFigX: (20 - 10) / 2 gives back 5. With xS = 0, Single division
            ' yields Infinity or NaN without throwing, so the Catch fallback is not reached.
            FigXToAxisX = (FigX - xT) / xS
        Catch ex As Exception
            ErrorMessageBox(ex)
            FigXToAxisX = FigX
        End Try
    End Function
    Public Function AxisYToFigY(ByVal AxisY As Single) As Single
        Try
            AxisYToFigY = AxisY * yS + yT
        Catch ex As Exception
            ErrorMessageBox(ex)
            AxisYToFigY = AxisY
        End Try
    End Function
    Public Function FigYToAxisY(ByVal FigY As Single) As Single
        Try
            ' Same inverse for Y, with the same zero-scale behaviour when yS = 0.
            FigYToAxisY = (FigY - yT) / yS
        Catch ex As Exception
            ErrorMessageBox(ex)
            FigYToAxisY = FigY
        End Try
    End Function
#End Region

#Region "Line"
    ''' <summary>
    ''' Converts both endpoints to figure space on the object returned by L.Clone, reading the
    ''' source coordinates from L. If anything throws, L itself is returned.
    ''' </summary>
    Public Function LineToFig(ByVal L As PropertyLine) As PropertyLine
        Try
            Dim LT As New PropertyLine
            Dim LA As PropertyLine = L.Clone
            LA.P1.X = AxisXToFigX(L.P1.X)
            LA.P1.Y = AxisYToFigY(L.P1.Y)
            LA.P2.X = AxisXToFigX(L.P2.X)
            LA.P2.Y = AxisYToFigY(L.P2.Y)
            LineToFig = LA
        Catch ex As Exception
            ErrorMessageBox(ex)
            LineToFig = L
        End Try
    End Function
#End Region


#Region "Point"
    Public Function PointCloudPointToFig(ByVal TP As PointCloudPoint) As PointCloudPoint
        ' TA is created before the Try, so if the clone call throws (for example when TP is
        ' Nothing), the Catch still returns a new default point rather than Nothing.
        Dim TA As New PointCloudPoint
        Try
            TA = TP.ClonePointCloudPoint
            TA.X = AxisXToFigX(TP.X)
            TA.Y = AxisYToFigY(TP.Y)
            PointCloudPointToFig = TA
        Catch ex As Exception
            ErrorMessageBox(ex)
            PointCloudPointToFig = TA
        End Try
    End Function
    Public Function PointCloudPointToAxis(ByVal TP As PointCloudPoint) As PointCloudPoint
        ' Inverse of PointCloudPointToFig, using the Fig-to-Axis formulas with the same
        ' default-object fallback.
        Dim TA As New PointCloudPoint
        Try
            TA = TP.ClonePointCloudPoint
            TA.X = FigXToAxisX(TP.X)
            TA.Y = FigYToAxisY(TP.Y)
            PointCloudPointToAxis = TA
        Catch ex As Exception
            ErrorMessageBox(ex)
            PointCloudPointToAxis = TA
        End Try
    End Function
#End Region

#Region "Trace Line"
    Public Function TraceLineToFig(ByVal L As TraceLine) As TraceLine
        ' Same clone-then-transform pattern for trace lines; the pre-created LA is what the Catch
        ' returns.
        Dim LA As New TraceLine
        Try
            LA = L.Clone
            LA.P1.X = AxisXToFigX(L.P1.X)
            LA.P1.Y = AxisYToFigY(L.P1.Y)
            LA.P2.X = AxisXToFigX(L.P2.X)
            LA.P2.Y = AxisYToFigY(L.P2.Y)
            TraceLineToFig = LA
        Catch ex As Exception
            ErrorMessageBox(ex)
            TraceLineToFig = LA
        End Try
    End Function
#End Region

#Region "Trace Point"
    Public Function TracePointToFig(ByVal TP As TracePoint) As TracePoint
        ' Trace-point version; TracePointToAxis below applies the inverse formulas.
        Dim TA As New TracePoint
        Try
            TA = TP.CloneTracePoint
            TA.X = AxisXToFigX(TP.X)
            TA.Y = AxisYToFigY(TP.Y)
            TracePointToFig = TA
        Catch ex As Exception
            ErrorMessageBox(ex)
            TracePointToFig = TA
        End Try
    End Function
    Public Function TracePointToAxis(ByVal TP As TracePoint) As TracePoint
        Dim TA As New TracePoint
        Try
            TA = TP.CloneTracePoint
            TA.X = FigXToAxisX(TP.X)
            TA.Y = FigYToAxisY(TP.Y)
            TracePointToAxis = TA
        Catch ex As Exception
            ErrorMessageBox(ex)
            TracePointToAxis = TA
        End Try
    End Function
#End Region

#Region "Polypoint"
    Public Function PolyPointToFig(ByVal PP As PbPolyPoint) As PbPolyPoint
        ' Poly-point version with the same fallback to a new default object.
        Dim TA As New PbPolyPoint
        Try
            TA = PP.ClonePolyPoint
            TA.X = AxisXToFigX(PP.X)
            TA.Y = AxisYToFigY(PP.Y)
            PolyPointToFig = TA
        Catch ex As Exception
            ErrorMessageBox(ex)
            PolyPointToFig = TA
        End Try
    End Function
    Public Function PolyPointToAxis(ByVal PP As PbPolyPoint) As PbPolyPoint
        Dim TA As New PbPolyPoint
        Try
            TA = PP.ClonePolyPoint
            TA.X = FigXToAxisX(PP.X)
            TA.Y = FigYToAxisY(PP.Y)
            PolyPointToAxis = TA
        Catch ex As Exception
            ErrorMessageBox(ex)
            PolyPointToAxis = TA
        End Try
    End Function
#End Region

    Public Function PxyzToFig(ByVal P As Pxyz) As Pxyz
        ' Pxyz version; only X and Y change, and any other members keep what ClonePxyz gave them.
        Dim TA As New Pxyz
        Try
            TA = P.ClonePxyz
            TA.X = AxisXToFigX(P.X)
            TA.Y = AxisYToFigY(P.Y)
            PxyzToFig = TA
        Catch ex As Exception
            ErrorMessageBox(ex)
            PxyzToFig = TA
        End Try
    End Function

    ''' <summary>
    ''' Converts a distance, not a position, so the offset xT is left out and the sign of xS carries
    ''' through.
    ''' </summary>
    Public Function AxisLengthXToFig(ByVal L As Single) As Single
        AxisLengthXToFig = L * xS
    End Function
    Public Function AxisLengthYToFig(ByVal L As Single) As Single
        ' Math.Abs keeps Y lengths non-negative even when yS is negative: with yS = -3, a length
        ' of 2 becomes 6.
        AxisLengthYToFig = L * Math.Abs(yS)
    End Function
End Class
