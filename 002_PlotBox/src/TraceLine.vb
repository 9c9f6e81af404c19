' A PropertyLine with flags for each endpoint lying outside bounds, flags for crossing each
' boundary and an intersection point, all set from outside this class. GetLxyz copies only the X
' and Y of the endpoints into a plain Lxyz. Clone copies the endpoints and pen settings into a new
' TraceLine. IsCompletelyOutOfBounds combines the two endpoint flags.
Imports System.Drawing.Drawing2D
Public Class TraceLine
    Inherits PropertyLine

#Region "Fields"
    Public P1OutsideBounds As Boolean
    Public P2OutsideBounds As Boolean
    Public CrossesXmin As Boolean
    Public CrossesXmax As Boolean
    Public CrossesYmin As Boolean
    Public CrossesYmax As Boolean
    Public PBoundsIntersect As Pxyz
#End Region
#Region "Constructor"
    Sub New()

    End Sub
#End Region
#Region "Methods"

    Public Function GetLxyz() As Lxyz
        Try

            Dim L As New Lxyz
            With L
                .P1.X = P1.X
                .P1.Y = P1.Y
                .P2.X = P2.X
                .P2.Y = P2.Y
            End With
            Return L
        Catch ex As Exception
            ErrorMessageBox(ex)
            ' On failure the line itself is returned, not a copy.
            Return Me
        End Try
    End Function
    ''' <summary>
    ''' Z, the crossing flags and PBoundsIntersect are not copied; the clone starts with them at
    ''' their defaults.
    ''' </summary>
    Public Overloads Function Clone() As TraceLine
        Try


            Dim T As New TraceLine
            With T
                .P1.X = P1.X
                .P1.Y = P1.Y
                .P2.X = P2.X
                .P2.Y = P2.Y
                .PenDashStyle = PenDashStyle
                .PenColor = PenColor
                .PenWidth = PenWidth
                .LineWillBeDrawn = LineWillBeDrawn
            End With
            Return T
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return Me
        End Try
    End Function
    ''' <summary>
    ''' Returns true if both TraceLine points are outside bounds
    ''' all clippings are then set to false, otherwise returns false
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsCompletelyOutOfBounds() As Boolean
        Try


            ' Reads the two flags and changes nothing; both must already have been set by the
            ' caller.
            IsCompletelyOutOfBounds = P1OutsideBounds And P2OutsideBounds

        Catch ex As Exception
            ErrorMessageBox(ex)
            Return False
        End Try
    End Function
#End Region
End Class
