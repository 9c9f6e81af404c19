' Draws a plot on a PictureBox from lists of point clouds, traces, polygons, text objects and
' bars, using factory objects that are each built with a reference to this Figure. Drawing has two
' phases: ReMake runs ProduceFigure, where the factories prepare axes, transform every object and
' build its graphics paths; RePaint then clears ObjectGraphics, has PaintFactory draw everything,
' and, unless printing, shows ObjectBitmap as the Image. The constructor sets the size before it
' creates the bitmap and creates ObjectGraphics before ClearGraphics uses it. Mouse events
' hit-test the stored graphics paths to pick the object under the cursor. They then show a fresh
' copy of the bitmap and draw on it the object's path, the click coordinates, a data form or a
' right-click menu whose items follow the picked object.
Option Strict On
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math
Imports System.Drawing.Drawing2D
Public Class Figure
    Inherits PictureBox
    Public INVERSE_Y_AXIS As Boolean
    ''' <summary>
    ''' Set True by ResetTracesOnly and set back to False by ResetAxisMinMax and SetMySettings.
    ''' </summary>
    Public AXISBOUNDSHOLD As Boolean
    Public AXISAUTOBOUNDSFLAG As Boolean
    Public AXISSQUAREFLAG As Boolean
    Public XMINFORCEDZEROFLAG As Boolean
    Public YMINFORCEDZEROFLAG As Boolean
    ''' <summary>
    ''' False by default, and FigureRightClickActions only shows RightClickMenu when this is True,
    ''' so a caller has to set it to get the menu.
    ''' </summary>
    Public RIGHTCLICKOPTIONSAREACTIVE As Boolean
    ''' <summary>
    ''' True when the figure was built with an external Graphics; ClearGraphics then skips clearing
    ''' and SetMyBackGround leaves Image alone, so drawing goes only to that Graphics.
    ''' </summary>
    Public DRAWONPRINTPAGE As Boolean
    ''' <summary>
    ''' Applied to ObjectGraphics on every ClearGraphics, so a change takes effect at the next
    ''' RePaint.
    ''' </summary>
    Public SMOOTHINGMODE As Drawing2D.SmoothingMode


    ''' <summary>
    ''' Created only when no external Graphics is given, sized to the control at construction; it
    ''' stays Nothing in print mode.
    ''' </summary>
    Public ObjectBitmap As Bitmap 'Declare variable "ObjectBitmap" as a bitmap
    ''' <summary>
    ''' Draws into ObjectBitmap, or is the external print Graphics; SetPrintPageGraphics can replace
    ''' it later.
    ''' </summary>
    Public ObjectGraphics As Graphics
    Public AxesFactory As AxesFactory
    Public TraceFactory As TraceFactory
    Public PointCloudFactory As PointCloudFactory
    Public PolygonFactory As PolygonFactory
    Public PaintFactory As PaintFactory
    Public TextObjectFactory As TextObjectFactory
    Public BarFactory As BarFactory
    Public xAxis As New Axis
    Public yAxis As New Axis
    Public Origo As New Origo
    ''' <summary>
    ''' Handed, together with XYBounds and the mouse event, to PaintFactory.DrawClickCoordinates
    ''' when click coordinates are drawn.
    ''' </summary>
    Public Trans As New Transformation
    ''' <summary>
    ''' Only LOW is set in the shown code: 40 for x and 35 for y, in SetAxisPadding.
    ''' </summary>
    Public xPad As New Padding
    Public yPad As New Padding
    Public XYBounds As New AxesBounds
    Private RightClickMenu As New ContextMenuStrip
    Private OptionsMenu As ToolStripMenuItem
    Private PolyShowNameMenu As ToolStripMenuItem
    Private PolyShowMarkerMenu As ToolStripMenuItem
    Private TraceShowNameMenu As ToolStripMenuItem
    Private TraceShowMarkerMenu As ToolStripMenuItem
    ''' <summary>
    ''' OptionsMenuClicked closes and disposes every form in this list before adding the new one, so
    ''' after a click the list holds just that form.
    ''' </summary>
    Public OptionFormList As New List(Of OptionsForm)
    Public OptionsForm As OptionsForm
    Private LocalFigureBackColor As Color
    Private LocalFigureForeColor As Color
    Public PointCloudList As New PointCloudListObject
    Public TraceList As New TraceListObject
    Public PolygonList As New PolygonListObject
    Public TextList As New TextListObject
    Public BarList As New BarListObject
    ''' <summary>
    ''' Overwritten by every hit test in the GetVisible functions; after a search it holds the
    ''' result of the last path tested.
    ''' </summary>
    Private MouseInSideGraphicsPath As Boolean
    ''' <summary>
    ''' Filled from the right-click position by SaveMouseClickLocation.
    ''' </summary>
    Private ClickLoc As New Point
    ''' <summary>
    ''' These three are set together on each MouseDown and MouseMove; each is Nothing when the
    ''' cursor is inside no path of that kind, and more than one can be set at once.
    ''' </summary>
    Private VisiblePolygon As PbPolygon = Nothing
    Private VisibleTrace As Trace = Nothing
    Private VisiblePointCloud As PointCloud = Nothing


    ''' <summary>
    ''' Each helper catches its own errors, so a failing step is reported in a message box and the
    ''' later steps still run. SetMySettings must come first because the bitmap takes Me.Width and
    ''' Me.Height.
    ''' </summary>
    Public Sub New(ByVal NewSize As Size, _
                   Optional ByVal ExternalGraphicsReference As Graphics = Nothing, _
                   Optional ByVal frm As Form = Nothing)

        Try
           
            'Do all settings in plot area
            SetMySettings(NewSize)

            ' The menu items start disabled and unchecked; DynamicMenuItemChanges adapts them on
            ' each right-click.
            CreateRightClickMenu()

            'Set up all padding for axes lower limit
            SetAxisPadding()

            'Create a bitmap and graphics
            CreateObjectBitmapAndGraphics(ExternalGraphicsReference, frm)

            'Create all class factories
            CreateFactories()

            ' Fills the new bitmap with FigureBackColor and applies the smoothing and text
            ' settings, so the figure starts blank.
            ClearGraphics()

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try

    End Sub
    ''' <summary>
    ''' ReMake must run before RePaint so the painted geometry and the hit-test paths match the
    ''' current data and axes.
    ''' </summary>
    Public Sub ReDraw()
        ReMake()
        RePaint()
    End Sub

    Public Sub ReMake()
        'Run this function to produce transformation matrix for axes
        Try
            ProduceFigure()
        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clearing comes first so old drawing is erased; SetMyBackGround comes last so Image is the
    ''' finished ObjectBitmap itself, not a copy.
    ''' </summary>
    Public Sub RePaint()
        'Run this function to draw axes  
        ClearGraphics()
        PlotFigure()
        SetMyBackGround()
    End Sub
    ''' <summary>
    ''' ResetTracesOnly sets AXISBOUNDSHOLD True and ResetAxisMinMax sets it back to False, so
    ''' reversing these calls would leave the bounds held.
    ''' </summary>
    Public Sub ResetTracesAndAxis()
        ResetTracesOnly()
        ResetAxisMinMax()
    End Sub
    ''' <summary>
    ''' Unlike ResetTracesOnly, this ends with ResetAxisMinMax, which leaves AXISBOUNDSHOLD False
    ''' and flags both axes for a min/max reset.
    ''' </summary>
    Public Sub ResetPolygonsAndAxis()
        PolygonList.List.Clear()
        PolygonList.ResetMinMax()
        ResetAxisMinMax()
    End Sub
    ''' <summary>
    ''' Leaves axes and every other list untouched.
    ''' </summary>
    Public Sub ResetTextObjects()
        TextList.Clear()
    End Sub
    Public Sub ResetBarObjectsAndAxis()
        BarList.Clear()
        BarList.ResetMinMax()
        ResetAxisMinMax()
    End Sub

    ''' <summary>
    ''' The only reset that leaves AXISBOUNDSHOLD True; the trace list's min/max and colors are
    ''' reset with the list.
    ''' </summary>
    Public Sub ResetTracesOnly()
        AXISBOUNDSHOLD = True
        TraceList.List.Clear()
        TraceList.ResetMinMaxAndColors()
    End Sub


    ''' <summary>
    ''' Only sets flags; nothing is recomputed or redrawn until ReMake or ReDraw is called.
    ''' </summary>
    Private Sub ResetAxisMinMax()
        AXISBOUNDSHOLD = False
        xAxis.ResetAxisLineMinMaxFlag = True
        yAxis.ResetAxisLineMinMaxFlag = True
    End Sub
    ''' <summary>
    ''' Axes are prepared first, then each object type is prepared and transformed. Point clouds,
    ''' traces and polygons also get graphics paths, which are what the GetVisible functions
    ''' hit-test. An exception ends the rest of the sequence and is shown in a message box.
    ''' </summary>
    Public Sub ProduceFigure()
        Try
            With AxesFactory
                .PrepareAxes()          'Works with graphics path, doing all matrix work

                'Do all axes related stuff, factory
                .CreateTicks()
                .CreateTickTexts()
                .CreateGrids()
                .CreateAxisLines()
                .CreateAxisLabels()

            End With

            With PointCloudFactory
                .PreparePointClouds()
                .CreateAxesPointCloud()
                .CreateGraphicsPathsForSelectionOfPoints()
            End With


            With TraceFactory
                .PrepareTraces()
                .CreateAxesTraces()
                .CreateGraphicsPathsForSelectionOfLines()
            End With

            With PolygonFactory
                .PreparePolygons()
                .CreateAxesPolygons()
                .CreateGraphicsPathsForSelectionOfPolygons()
            End With

            With TextObjectFactory
                .PrepareTextObjects()
                .TransFormTextObjectLocations()
            End With

            With BarFactory
                .PrepareBarObjects()
                .TransformBarObjectLocations()
            End With


        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Later drawing paints over earlier drawing, so ticks and grid lie under the data, and axis
    ''' lines, labels and text objects lie on top.
    ''' </summary>
    Private Sub PlotFigure()
        Try
            With PaintFactory
                'Draw all axes related data, from factory                
                .DrawTicks()
                .DrawTickTexts()
                .DrawGrid()
                .DrawPointCloud()
                .DrawTraces()
                .DrawPolygons()
                .DrawBars()
                .DrawAxisLines()
                .DrawAxisLabels()
                .DrawTextObjects()
            End With
            
        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sets defaults for every flag, the location, size and colors; the size set here fixes the
    ''' bitmap dimensions made next.
    ''' </summary>
    Private Sub SetMySettings(ByVal NewSize As Size)
        Try
            'Standard this is true
            Me.DoubleBuffered = True

            'Set high quality smoothing
            SMOOTHINGMODE = SmoothingMode.HighQuality

            'Standard, axis bounds are updated automatically
            AXISBOUNDSHOLD = False

            'Standard, axis automatic bounds set
            AXISAUTOBOUNDSFLAG = True

            'Standard, axis are given square form
            AXISSQUAREFLAG = True

            XMINFORCEDZEROFLAG = False
            YMINFORCEDZEROFLAG = False

            'Set location and size of the plot area
            Me.Location = New Point(5, 5)
            Me.Size = NewSize
            MouseInSideGraphicsPath = False
            xAxis.ResetAxisLineMinMaxFlag = True ' This line resets x axis min max values
            yAxis.ResetAxisLineMinMaxFlag = True 'Resets y axis min max values

            'Set Standard Back and Fore colors
            FigureBackColor = Color.LightGray
            FigureForeColor = SystemColors.WindowText

            'Right click menu options are inactive by default
            RIGHTCLICKOPTIONSAREACTIVE = False

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    Private Sub SetAxisPadding()
        Try
            xPad.LOW = 40
            yPad.LOW = 35
        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds five clickable items: one options item and four toggles, two for polygons and two for
    ''' traces. Each toggle's Checked state is turned into a show or hide flag in its click handler.
    ''' </summary>
    Private Sub CreateRightClickMenu()
        Try
            OptionsMenu = New ToolStripMenuItem("OptionsMenu")
            OptionsMenu.BackColor = SystemColors.ButtonFace
            OptionsMenu.ForeColor = Color.Black
            OptionsMenu.Text = "Trace and Axes options"
            OptionsMenu.Font = New Font("Arial", 8)
            OptionsMenu.TextAlign = ContentAlignment.BottomRight
            OptionsMenu.TextDirection = ToolStripTextDirection.Horizontal
            OptionsMenu.ToolTipText = "Change min/max, show hide grid, trace colors etc."
            OptionsMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
            AddHandler OptionsMenu.Click, AddressOf OptionsMenuClicked

            Dim Sep As New ToolStripSeparator
            PolyShowNameMenu = New ToolStripMenuItem("PolyShowMarkerMenu")
            PolyShowNameMenu.BackColor = SystemColors.ButtonFace
            PolyShowNameMenu.ForeColor = Color.Black
            PolyShowNameMenu.Text = "Show poly point names"
            PolyShowNameMenu.Font = New Font("Arial", 8)
            PolyShowNameMenu.TextAlign = ContentAlignment.BottomRight
            PolyShowNameMenu.TextDirection = ToolStripTextDirection.Horizontal
            PolyShowNameMenu.ToolTipText = "Show or hide polygon point names for current polygon"
            PolyShowNameMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
            PolyShowNameMenu.Checked = False
            PolyShowNameMenu.Enabled = False
            AddHandler PolyShowNameMenu.Click, AddressOf PolyShowNameMenuClicked

            PolyShowMarkerMenu = New ToolStripMenuItem("PolyShowMarkerMenu")
            PolyShowMarkerMenu.BackColor = SystemColors.ButtonFace
            PolyShowMarkerMenu.ForeColor = Color.Black
            PolyShowMarkerMenu.Text = "Show poly point markers"
            PolyShowMarkerMenu.Font = New Font("Arial", 8)
            PolyShowMarkerMenu.TextAlign = ContentAlignment.BottomRight
            PolyShowMarkerMenu.TextDirection = ToolStripTextDirection.Horizontal
            PolyShowMarkerMenu.ToolTipText = "Show or hide polygon point names for current polygon"
            PolyShowMarkerMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
            PolyShowMarkerMenu.Checked = False
            PolyShowMarkerMenu.Enabled = False
            AddHandler PolyShowMarkerMenu.Click, AddressOf PolyShowMarkerMenuClicked


            TraceShowNameMenu = New ToolStripMenuItem("TraceShowMarkerMenu")
            TraceShowNameMenu.BackColor = SystemColors.ButtonFace
            TraceShowNameMenu.ForeColor = Color.Black
            TraceShowNameMenu.Text = "Show Trace point names"
            TraceShowNameMenu.Font = New Font("Arial", 8)
            TraceShowNameMenu.TextAlign = ContentAlignment.BottomRight
            TraceShowNameMenu.TextDirection = ToolStripTextDirection.Horizontal
            TraceShowNameMenu.ToolTipText = "Show or hide Trace point names for current Trace"
            TraceShowNameMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
            TraceShowNameMenu.Checked = False
            TraceShowNameMenu.Enabled = False
            AddHandler TraceShowNameMenu.Click, AddressOf TraceShowNameMenuClicked


            TraceShowMarkerMenu = New ToolStripMenuItem("TraceShowMarkerMenu")
            TraceShowMarkerMenu.BackColor = SystemColors.ButtonFace
            TraceShowMarkerMenu.ForeColor = Color.Black
            TraceShowMarkerMenu.Text = "Show Trace point markers"
            TraceShowMarkerMenu.Font = New Font("Arial", 8)
            TraceShowMarkerMenu.TextAlign = ContentAlignment.BottomRight
            TraceShowMarkerMenu.TextDirection = ToolStripTextDirection.Horizontal
            TraceShowMarkerMenu.ToolTipText = "Show or hide Trace point names for current Trace"
            TraceShowMarkerMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
            TraceShowMarkerMenu.Checked = False
            TraceShowMarkerMenu.Enabled = False
            AddHandler TraceShowMarkerMenu.Click, AddressOf TraceShowMarkerMenuClicked

            ' A plain text item with no click handler, followed by a separator.
            RightClickMenu.Items.Add("Menu")
            RightClickMenu.Items.Add(Sep)
            RightClickMenu.Items.Add(OptionsMenu)
            RightClickMenu.Items.Add(PolyShowNameMenu)
            RightClickMenu.Items.Add(PolyShowMarkerMenu)
            RightClickMenu.Items.Add(TraceShowNameMenu)
            RightClickMenu.Items.Add(TraceShowMarkerMenu)
            RightClickMenu.Font = New Font("Arial", 12)
            RightClickMenu.ShowImageMargin = False
            ' The check margin is what makes the Checked state of the toggle items visible.
            RightClickMenu.ShowCheckMargin = True
            RightClickMenu.BackColor = SystemColors.ButtonFace

            RightClickMenu.AutoSize = True

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try


    End Sub
    ''' <summary>
    ''' Chooses between drawing into a private bitmap and drawing onto an external Graphics such as
    ''' a print page. DRAWONPRINTPAGE records which one was chosen.
    ''' </summary>
    Private Sub CreateObjectBitmapAndGraphics(Optional ByVal ExternalGraphicsReference As Graphics = Nothing, _
                                              Optional ByRef frm As Windows.Forms.Form = Nothing)

        Try
            If ExternalGraphicsReference Is Nothing Then
                ' Create bitmap
                ObjectBitmap = New Bitmap(Me.Width, Me.Height)

                ' When a form is given, the bitmap takes the form's DPI; the form Graphics is
                ' disposed right after the values are read.
                If frm IsNot Nothing Then
                    Dim FrmGraphics As Graphics = frm.CreateGraphics
                    Dim DPIX As Single = FrmGraphics.DpiX
                    Dim DPIY As Single = FrmGraphics.DpiY
                    FrmGraphics.Dispose()
                    ObjectBitmap.SetResolution(DPIX, DPIY)
                End If

                ' Create graphics from bitmap
                ObjectGraphics = Graphics.FromImage(ObjectBitmap)

                ' Draw on printpage indicator
                DRAWONPRINTPAGE = False
            Else
                ' Draw on printpage indicator
                DRAWONPRINTPAGE = True

                ' Create graphics from external grpahics
                Call SetPrintPageGraphics(ExternalGraphicsReference)
            End If

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Swaps the target Graphics without touching DRAWONPRINTPAGE, so the clear and Image behaviour
    ''' stay as set at construction.
    ''' </summary>
    Public Sub SetPrintPageGraphics(ByVal ExternalGraphicsReference As Graphics)
        'Set print page graphics as external
        ObjectGraphics = ExternalGraphicsReference
    End Sub
    ''' <summary>
    ''' Each factory gets this Figure, so it works on the Figure's lists, axes and ObjectGraphics
    ''' rather than on copies passed in.
    ''' </summary>
    Private Sub CreateFactories()
        Try
            PaintFactory = New PaintFactory(Me)
            AxesFactory = New AxesFactory(Me)
            PointCloudFactory = New PointCloudFactory(Me)
            TraceFactory = New TraceFactory(Me)
            PolygonFactory = New PolygonFactory(Me)
            TextObjectFactory = New TextObjectFactory(Me)
            BarFactory = New BarFactory(Me)

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' In print mode the page is not cleared, so earlier content on it stays; smoothing and text
    ''' hint are reapplied every time because an external Graphics may change.
    ''' </summary>
    Private Sub ClearGraphics()
        Try
            ' Clear graphics object
            If DRAWONPRINTPAGE = False Then
                ObjectGraphics.Clear(FigureBackColor)
            End If

            ' Set smoothing mode
            ObjectGraphics.SmoothingMode = SMOOTHINGMODE

            ' Set text renderig hint
            ObjectGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' In print mode Image is left as it was, because the drawing went to the external Graphics.
    ''' </summary>
    Private Sub SetMyBackGround()
        ' Draw bitmap on picturebox based class
        Try
            If Me.DRAWONPRINTPAGE = False Then
                Me.Image = Me.ObjectBitmap
            End If
        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub

    Public Property FigureBackColor() As Color
        Get
            Return LocalFigureBackColor
        End Get
        Set(ByVal value As Color)
            LocalFigureBackColor = value
        End Set
    End Property
    Public Property FigureForeColor() As Color
        Get
            Return LocalFigureForeColor
        End Get

        Set(ByVal value As Color)
            LocalFigureForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' WinForms raises MouseDown before MouseClick and MouseDoubleClick, so the visible objects are
    ''' picked here before those handlers read them.
    ''' </summary>
    Private Sub BeginMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        Try
            MouseDownActions(e)
        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Right double-clicks are ignored; only the left button opens object data.
    ''' </summary>
    Private Sub Figure_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        Try
            If e.Button = MouseButtons.Right Then
                'Do nothing
            ElseIf e.Button = MouseButtons.Left Then
                FigureLeftDoubleClickActions(e)
            End If
        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    Private Sub Figure_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        Try
            If e.Button = MouseButtons.Right Then
                FigureRightClickActions(sender, e)
            ElseIf e.Button = MouseButtons.Left Then
                FigureLeftClickActions(e)
            End If

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try

    End Sub
    ''' <summary>
    ''' Every move updates the visible objects. With the left button held, each move repeats the
    ''' left-click actions, so the coordinate readout follows a drag.
    ''' </summary>
    Private Sub MouseHold(ByVal sender As Object, _
                          ByVal e As MouseEventArgs) Handles Me.MouseMove
        Try
            SetVisibleObjects(e)
            If e.Button = MouseButtons.Left Then
                FigureLeftClickActions(e)
            End If

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)

        End Try
    End Sub
    ''' <summary>
    ''' Picks objects first, then shows a clean copy of the plot, then outlines the object under the
    ''' cursor.
    ''' </summary>
    Private Sub MouseDownActions(ByVal e As MouseEventArgs)
        SetVisibleObjects(e)
        RefreshPlot()
        FigureShowPathIfAbove(e)
    End Sub
    ''' <summary>
    ''' The fresh copy removes earlier overlays, then the object path and the coordinates are drawn
    ''' on top of it.
    ''' </summary>
    Private Sub FigureLeftClickActions(ByVal e As MouseEventArgs)
        Try
            RefreshPlot()
            FigureShowPathIfAbove(e)
            DrawClickCoords(e)
        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same overlays as a left click, plus the stored location and, when enabled, the menu placed
    ''' 20 pixels right of and below the cursor.
    ''' </summary>
    Private Sub FigureRightClickActions(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            RefreshPlot()
            FigureShowPathIfAbove(e)
            DrawClickCoords(e)
            SaveMouseClickLocation(e)

            If RIGHTCLICKOPTIONSAREACTIVE = True Then
                DynamicMenuItemChanges(e)
                RightClickMenu.Show(CType(sender, Control), New Point(e.X + 20, e.Y + 20))
            End If


        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try

    End Sub
    ''' <summary>
    ''' Point clouds win over traces and traces over polygons. A point cloud only gets its path
    ''' drawn; a trace or polygon also gets a new data form placed 200 right and 100 below the
    ''' cursor.
    ''' </summary>
    Private Sub FigureLeftDoubleClickActions(ByVal e As MouseEventArgs)
        ' Draws the path of the visible object and opens its data form
        Try
            If ThereIsAVisiblePointCloud() = True Then
                PaintFactory.DrawGraphicsPathAndObjectProp(VisiblePointCloud, e)
            ElseIf ThereIsAVisibleTrace() = True Then
                PaintFactory.DrawGraphicsPathAndObjectProp(VisibleTrace, e)
                TraceList.TraceDataForm = New TraceDataForm(VisibleTrace, New Point(e.X + 200, e.Y + 100))
            ElseIf ThereIsAVisiblePolygon() = True Then
                PaintFactory.DrawGraphicsPathAndObjectProp(VisiblePolygon, e)
                PolygonList.PolygonDataForm = New PolygonDataForm(VisiblePolygon, New Point(e.X + 200, e.Y + 100))
            End If

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    Private Sub SaveMouseClickLocation(ByVal e As MouseEventArgs)
        ClickLoc.X = e.X
        ClickLoc.Y = e.Y
    End Sub
    ''' <summary>
    ''' Polygons are checked before traces here, the reverse of FigureShowPathIfAbove. Over a point
    ''' cloud the items keep whatever state the previous right-click left them in.
    ''' </summary>
    Private Sub DynamicMenuItemChanges(ByVal e As MouseEventArgs)

        'Dynamic menu item changes
        If ThereIsAVisiblePolygon() = True Then
            TraceShowNameMenu.Visible = False
            TraceShowMarkerMenu.Visible = False

            PolyShowNameMenu.Visible = True
            PolyShowNameMenu.Enabled = True
            PolyShowNameMenu.Text = "Show names"
            ' The check mirrors the polygon's current flag, so the click handler toggles from the
            ' real state.
            PolyShowNameMenu.Checked = VisiblePolygon.ShowPointNames

            PolyShowMarkerMenu.Visible = True
            PolyShowMarkerMenu.Enabled = True
            PolyShowMarkerMenu.Text = "Show markers"
            PolyShowMarkerMenu.Checked = VisiblePolygon.ShowPointMarkers
        ElseIf ThereIsAVisibleTrace() = True Then
            PolyShowNameMenu.Visible = False
            PolyShowMarkerMenu.Visible = False

            TraceShowNameMenu.Visible = True
            TraceShowNameMenu.Enabled = True
            TraceShowNameMenu.Text = "Show names"
            ' Same mirroring for the trace's flags.
            TraceShowNameMenu.Checked = VisibleTrace.ShowPointNames

            TraceShowMarkerMenu.Visible = True
            TraceShowMarkerMenu.Enabled = True
            TraceShowMarkerMenu.Text = "Show markers"
            TraceShowMarkerMenu.Checked = VisibleTrace.ShowPointMarkers
        ElseIf ThereIsAVisiblePointCloud() = True Then
            ' Do nothing
        Else
            PolyShowNameMenu.Visible = False
            PolyShowMarkerMenu.Visible = False
            TraceShowNameMenu.Visible = False
            TraceShowMarkerMenu.Visible = False

        End If

    End Sub
    ''' <summary>
    ''' Each mouse action starts by showing a fresh copy of ObjectBitmap, so the stored plot is
    ''' never the Image object being shown. The copy shown before is disposed.
    ''' </summary>
    Private Sub RefreshPlot()
        Try
            Dim Shown As Image = Me.Image
            Me.Image = CType(Me.ObjectBitmap.Clone, System.Drawing.Bitmap)
            ' The identity check keeps ObjectBitmap itself, which RePaint sets as Image, from
            ' being disposed; disposing it would make every later Clone fail.
            If Shown IsNot Nothing AndAlso Shown IsNot Me.ObjectBitmap Then Shown.Dispose()

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    Private Sub DrawClickCoords(ByVal e As MouseEventArgs)
        Try
            PaintFactory.DrawClickCoordinates(XYBounds, Trans, e)
        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only one object is outlined even when paths overlap: point cloud first, then trace, then
    ''' polygon.
    ''' </summary>
    Private Sub FigureShowPathIfAbove(ByVal e As MouseEventArgs)
        'Shows path if mouse is inside a path
        Try
            If ThereIsAVisiblePointCloud() = True Then
                PaintFactory.DrawGraphicsPathAndObjectProp(VisiblePointCloud, e)
            ElseIf ThereIsAVisibleTrace() = True Then
                PaintFactory.DrawGraphicsPathAndObjectProp(VisibleTrace, e)
            ElseIf ThereIsAVisiblePolygon() = True Then
                PaintFactory.DrawGraphicsPathAndObjectProp(VisiblePolygon, e)
            End If

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    Private Sub OptionsMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        'opens options dlg form
        Try
            ' The menu is closed before the form opens; closing and disposing the old forms
            ' ensures only the new one remains open from this menu.
            RightClickMenu.Close()

            For Each ofrm As OptionsForm In OptionFormList
                ofrm.Close()
                ofrm.Dispose()
            Next
            OptionFormList.Clear()
            OptionsForm = New OptionsForm(Me)
            OptionFormList.Add(OptionsForm)
            OptionsForm.Show()

        Catch Ex As Exception
            ErrorHandler.ErrorMessageBox(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' The new value is the opposite of the menu's check, not of the polygon's flag. For example,
    ''' Checked True gives False, which hides the names, redraws and unchecks the item. With no
    ''' visible polygon only the check changes.
    ''' </summary>
    Private Sub PolyShowNameMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim ShowPolyNames As Boolean
        If PolyShowNameMenu.Checked = True Then
            ShowPolyNames = False
        Else
            ShowPolyNames = True
        End If
        If ThereIsAVisiblePolygon() = True Then
            VisiblePolygon.ShowPointNames = ShowPolyNames
            ReDraw()
        End If
        PolyShowNameMenu.Checked = ShowPolyNames

    End Sub
    ''' <summary>
    ''' Same toggle for trace point names; the ReDraw rebuilds the figure only when a trace is under
    ''' the cursor.
    ''' </summary>
    Private Sub TraceShowNameMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim ShowPoints As Boolean
        If TraceShowNameMenu.Checked = True Then
            ShowPoints = False
        Else
            ShowPoints = True
        End If
        If ThereIsAVisibleTrace() = True Then
            VisibleTrace.ShowPointNames = ShowPoints
            ReDraw()
        End If
        TraceShowNameMenu.Checked = ShowPoints
    End Sub

    ''' <summary>
    ''' Same toggle for polygon point markers.
    ''' </summary>
    Private Sub PolyShowMarkerMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim ShowMarkers As Boolean
        If PolyShowMarkerMenu.Checked = True Then
            ShowMarkers = False
        Else
            ShowMarkers = True
        End If
        If ThereIsAVisiblePolygon() = True Then
            VisiblePolygon.ShowPointMarkers = ShowMarkers
            ReDraw()
        End If
        PolyShowMarkerMenu.Checked = ShowMarkers
    End Sub
    ''' <summary>
    ''' Same toggle for trace point markers.
    ''' </summary>
    Private Sub TraceShowMarkerMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim ShowMarkers As Boolean
        If TraceShowMarkerMenu.Checked = True Then
            ShowMarkers = False
        Else
            ShowMarkers = True
        End If
        If ThereIsAVisibleTrace() = True Then
            VisibleTrace.ShowPointMarkers = ShowMarkers
            ReDraw()
        End If
        TraceShowMarkerMenu.Checked = ShowMarkers
    End Sub
    ''' <summary>
    ''' Each search runs independently, so the cursor can be inside a point cloud, a trace and a
    ''' polygon at once.
    ''' </summary>
    Private Sub SetVisibleObjects(e As System.Windows.Forms.MouseEventArgs)
        VisiblePointCloud = GetVisiblePointCloud(e.Location)
        VisibleTrace = GetVisibleTrace(e.Location)
        VisiblePolygon = GetVisiblePolygon(e.Location)
    End Sub
    Private Function ThereIsAVisiblePointCloud() As Boolean
        If VisiblePointCloud IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Function ThereIsAVisibleTrace() As Boolean
        If VisibleTrace IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Function ThereIsAVisiblePolygon() As Boolean
        If VisiblePolygon IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns the first polygon in list order whose path contains the point, or Nothing when none
    ''' does or the list is empty. IsVisible tests the path's interior, not just its outline.
    ''' </summary>
    Private Function GetVisiblePolygon(ByVal L As Point) As PbPolygon
        For Each P As PbPolygon In PolygonList.List
            MouseInSideGraphicsPath = P.GP.IsVisible(L)
            If MouseInSideGraphicsPath = True Then
                Return P
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Same first-match search over traces.
    ''' </summary>
    Private Function GetVisibleTrace(ByVal L As Point) As Trace
        For Each T As Trace In TraceList.List
            MouseInSideGraphicsPath = T.GP.IsVisible(L)
            If MouseInSideGraphicsPath = True Then
                Return T
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Same first-match search over point clouds.
    ''' </summary>
    Private Function GetVisiblePointCloud(ByVal L As Point) As PointCloud
        For Each T As PointCloud In PointCloudList.List
            MouseInSideGraphicsPath = T.GP.IsVisible(L)
            If MouseInSideGraphicsPath = True Then
                Return T
            End If
        Next
        Return Nothing
    End Function
End Class
