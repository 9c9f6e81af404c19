''' <summary>
''' A PropertyPoint whose drawing objects come from SetStandardSettings, with its name and marker
''' hidden; ClonePolyPoint copies its coordinates and display settings into a new instance.
''' </summary>
Public Class PbPolyPoint
    Inherits PropertyPoint
    Sub New()
        Try
            ' SetStandardSettings must run first so MarkerPen and NameFontBrush exist; Settings
            ' then overrides the visibility flags.
            SetStandardSettings()
            Settings()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try


    End Sub

    Private Sub Settings()
        Try

            NameWillBeDrawn = False
            MarkerWillBeDrawn = False

        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try


    End Sub

    Public Function ClonePolyPoint() As PbPolyPoint

        Try


            ' The initializer swaps in the source's MarkerPen, so the colour, dash and width
            ' setters after it write into that shared pen. Font, format and name brush stay the
            ' new point's defaults. On failure the source itself is returned.
            Dim P As New PbPolyPoint With {.X = X, .Y = Y, .Z = Z, _
         .MarkerPen = MarkerPen, _
         .PenDashStyle = PenDashStyle, _
         .MarkerColor = MarkerColor, _
         .PenWidth = PenWidth, _
         .MarkerWillBeDrawn = MarkerWillBeDrawn, _
         .NameWillBeDrawn = NameWillBeDrawn, _
         .Name = Name}

            Return P
        Catch ex As Exception
            ErrorMessageBox(ex)
            Return Me
        End Try
    End Function

End Class
