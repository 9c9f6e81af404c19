''' <summary>
''' Holds a rectangular x/y window, defaulting to 0 to 1 on both axes, and derives its corners and
''' edges from the four current limits. Corners P1 to P4 walk around the rectangle from (xMin,yMin)
''' through (xMax,yMin) and (xMax,yMax) to (xMin,yMax). Edges B1 to B4 join consecutive corners in
''' that same order, and B4 closes back to P1. Every read builds new Pxyz and Lxyz objects, so
''' points taken earlier do not follow later changes to the limits. Nothing enforces xMin below xMax
''' or yMin below yMax.
''' </summary>
Public Class AxesBounds
    Private LocalxMin As Single
    Private LocalyMin As Single
    Private LocalxMax As Single
    Private LocalyMax As Single

    Public Sub New()
        Try
            SetMySettings()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unit-square defaults, so a fresh instance is a usable window before any limits are set.
    ''' </summary>
    Private Sub SetMySettings()
        Try
            LocalxMin = 0
            LocalyMin = 0
            LocalxMax = 1
            LocalyMax = 1
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    Public Property xMin As Single
        Get
            Return LocalxMin
        End Get
        Set(value As Single)
            LocalxMin = value
        End Set
    End Property

    Public Property xMax As Single
        Get
            Return LocalxMax
        End Get
        Set(value As Single)
            LocalxMax = value
        End Set
    End Property

    Public Property yMin As Single
        Get
            Return LocalyMin
        End Get
        Set(value As Single)
            LocalyMin = value
        End Set
    End Property

    Public Property yMax As Single
        Get
            Return LocalyMax
        End Get
        Set(value As Single)
            LocalyMax = value
        End Set
    End Property

    Public ReadOnly Property P1 As Pxyz
        Get
            Return New Pxyz With {.X = xMin, .Y = yMin}
        End Get
    End Property

    Public ReadOnly Property P2 As Pxyz
        Get
            Return New Pxyz With {.X = xMax, .Y = yMin}
        End Get
    End Property

    Public ReadOnly Property P3 As Pxyz
        Get
            Return New Pxyz With {.X = xMax, .Y = yMax}
        End Get
    End Property

    Public ReadOnly Property P4 As Pxyz
        Get
            Return New Pxyz With {.X = xMin, .Y = yMax}
        End Get
    End Property

    Public ReadOnly Property Points As List(Of Pxyz)
        Get
            ' Five entries with P1 repeated last, so consecutive pairs trace the closed outline;
            ' with the defaults this gives (0,0), (1,0), (1,1), (0,1), (0,0).
            Return New List(Of Pxyz) From {P1, P2, P3, P4, P1}
        End Get
    End Property

    Public ReadOnly Property B1 As Lxyz
        Get
            ' This is the bottom edge when yMin is below yMax. Its end points are new copies, so
            ' editing the returned line does not touch the bounds.
            Return New Lxyz With {.P1 = New Pxyz With {.X = P1.X, .Y = P1.Y}, .P2 = New Pxyz With {.X = P2.X, .Y = P2.Y}}
        End Get
    End Property

    Public ReadOnly Property B2 As Lxyz
        Get
            Return New Lxyz With {.P1 = New Pxyz With {.X = P2.X, .Y = P2.Y}, .P2 = New Pxyz With {.X = P3.X, .Y = P3.Y}}
        End Get
    End Property

    Public ReadOnly Property B3 As Lxyz
        Get
            Return New Lxyz With {.P1 = New Pxyz With {.X = P3.X, .Y = P3.Y}, .P2 = New Pxyz With {.X = P4.X, .Y = P4.Y}}
        End Get
    End Property

    Public ReadOnly Property B4 As Lxyz
        Get
            Return New Lxyz With {.P1 = New Pxyz With {.X = P4.X, .Y = P4.Y}, .P2 = New Pxyz With {.X = P1.X, .Y = P1.Y}}
        End Get
    End Property

    Public Sub ShowPoints()
        Try
            Dim tempstr As String = "Points As List(Of Pxyz)" & vbNewLine
            ' Points builds a new five-item list on each access: once for the loop limit and again
            ' on every iteration.
            For i = 0 To Points.Count - 1
                tempstr = tempstr & "Points(" & i.ToString & ")" & vbTab & Points(i).X.ToString & vbTab & Points(i).Y.ToString & vbNewLine
            Next
            ' Exceptions from building or showing the text are caught and dropped without a
            ' message, unlike the other members of this class.
            MsgBox(tempstr)
        Catch ex As Exception

        End Try
    End Sub
End Class
