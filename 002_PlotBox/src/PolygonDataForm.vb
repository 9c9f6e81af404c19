Imports System.Data
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math
Public Class PolygonDataForm

    Private RefPolygon As PbPolygon

    Private PointsGrid As New DataGridView
    Private PointsTable As DataTable
    Private PolygonPropertyGrid As New DataGridView
    Private PolygonPropertyTable As DataTable
    Public Font As Font
    Public FontFormat As StringFormat
    Public FontBrush As SolidBrush
    Private LocalFontColor As Color

    ''' <summary>
    ''' Number of decimals Num2Str rounds to for every value in both grids.
    ''' </summary>
    Private TOL As Integer = 3

    Public Sub New(ByRef P As PbPolygon, ByVal Position As Point)
        Try
            ' The designer's settings come first, so SetMySettings' size and title replace its own.
            InitializeComponent()
            ' The form is kept hidden while building. SetMySettings makes it visible again before
            ' the tables are loaded.
            Visible = False
            ' Must come before SetMySettings, which reads the polygon's Name for the title.
            RefPolygon = P
            SetMySettings(Position)
            LoadPolyPointsDataToPointGridView()
            ' Each width step follows its own DataSource assignment, since the grid's columns are
            ' generated from the bound table.
            SetGridCellSettingsOfPointsGrid()
            LoadPolygonPropertiesToPolygonPropertyGrid()
            SetGridCellSettingsOfPropertyGrid()
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub


    Private Sub SetMySettings(ByVal Position As Point)
        Try
            Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point)
            FontFormat = New StringFormat
            FontFormat.Alignment = StringAlignment.Near
            FontFormat.LineAlignment = StringAlignment.Near
            LocalFontColor = Color.Black
            FontBrush = New SolidBrush(LocalFontColor)


            ' A Manual start position makes the form honour Location instead of placing itself.
            Me.StartPosition = FormStartPosition.Manual
            Me.Size = New Size(450, 315)
            Me.Location = Position
            Me.Text = "Polygon: " + RefPolygon.Name

            ' Define where the text grinf with point data is to be displayed.
            PointsGrid.Location = New Point(5, 5)
            PointsGrid.AutoSize = False
            PointsGrid.Size = New Size(170, 260)
            PointsGrid.RowHeadersVisible = False
            PointsGrid.ColumnHeadersVisible = False
            PointsGrid.Font = Font
            PointsGrid.BackgroundColor = Color.White
            PointsGrid.BorderStyle = BorderStyle.None
            PointsGrid.CellBorderStyle = DataGridViewCellBorderStyle.None

            ' Disable the possibility to move or change the datagrids.
            PointsGrid.AllowUserToResizeColumns = False
            PointsGrid.AllowUserToResizeRows = False
            PointsGrid.AllowUserToAddRows = False
            PointsGrid.AllowUserToDeleteRows = False
            PointsGrid.AllowUserToOrderColumns = False
            PointsGrid.ReadOnly = True

            ' Add the grid to the form.
            Controls.Add(PointsGrid)


            ' Define where the text grinf with polygon property data is to be displayed.
            PolygonPropertyGrid.Location = New Point(180, 5)
            PolygonPropertyGrid.AutoSize = False
            PolygonPropertyGrid.Size = New Size(250, 260)
            PolygonPropertyGrid.RowHeadersVisible = False
            PolygonPropertyGrid.ColumnHeadersVisible = False
            PolygonPropertyGrid.Font = Font
            PolygonPropertyGrid.BackgroundColor = Color.White
            PolygonPropertyGrid.BorderStyle = BorderStyle.None
            PolygonPropertyGrid.CellBorderStyle = DataGridViewCellBorderStyle.None

            ' Disable the possibility to move or change the datagrids.
            PolygonPropertyGrid.AllowUserToResizeColumns = False
            PolygonPropertyGrid.AllowUserToResizeRows = False
            PolygonPropertyGrid.AllowUserToAddRows = False
            PolygonPropertyGrid.AllowUserToDeleteRows = False
            PolygonPropertyGrid.AllowUserToOrderColumns = False
            PolygonPropertyGrid.ReadOnly = True

            ' Add the grid to the form.
            Controls.Add(PolygonPropertyGrid)

            Me.Visible = True

        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub


    Private Sub LoadPolyPointsDataToPointGridView()
        Try
            ' Initiate the datatable which data is to be added.
            PointsTable = New DataTable("Polygon")

            ' Add the collumns of the datatable.
            PointsTable.Columns.Add("P")
            PointsTable.Columns.Add("X")
            PointsTable.Columns.Add("Y")

            ' Add the rows of the datatable including header names.
            PointsTable.Rows.Add("Points", "of", RefPolygon.Name)
            PointsTable.Rows.Add("Name", "X", "Y")


            ' Add each point of the polygon to the dataatble.
            For Each P In RefPolygon.Points
                PointsTable.Rows.Add(P.Name, Num2Str(P.X), Num2Str(P.Y))
            Next


            ' Add the table to the grid.
            PointsGrid.DataSource = PointsTable
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub
    Private Sub SetGridCellSettingsOfPointsGrid()
        Try
            PointsGrid.Columns(0).Width = 50
            PointsGrid.Columns(1).Width = 50
            ' Three 50-pixel columns take 150 of the 170-pixel grid.
            PointsGrid.Columns(2).Width = 50
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub


    Private Sub LoadPolygonPropertiesToPolygonPropertyGrid()
        Try
            ' Initiate the datatable which data is to be added.
            PolygonPropertyTable = New DataTable("Polygon")


            ' Add the collumns of the datatable.
            PolygonPropertyTable.Columns.Add("1")
            PolygonPropertyTable.Columns.Add("2")
            PolygonPropertyTable.Columns.Add("3")
            PolygonPropertyTable.Columns.Add("4")

            ' Add the rows of the datatable including header names.
            PolygonPropertyTable.Rows.Add("Egenskap", Nothing, "Värde", "Enhet")
            ' Each property row reads the polygon once, at construction. The table is not
            ' refreshed if the polygon changes later.
            PolygonPropertyTable.Rows.Add("Area", "=", Num2Str(RefPolygon.Area), "unit²")
            PolygonPropertyTable.Rows.Add("TyngP x", "=", Num2Str(RefPolygon.Centroide.X), "unit")
            PolygonPropertyTable.Rows.Add("TyngP y", "=", Num2Str(RefPolygon.Centroide.Y), "unit")
            PolygonPropertyTable.Rows.Add("Max x", "=", Num2Str(RefPolygon.xMax), "unit")
            PolygonPropertyTable.Rows.Add("Min x", "=", Num2Str(RefPolygon.xMin), "unit")
            PolygonPropertyTable.Rows.Add("Max y", "=", Num2Str(RefPolygon.yMax), "unit")
            PolygonPropertyTable.Rows.Add("Min y", "=", Num2Str(RefPolygon.yMin), "unit")
            PolygonPropertyTable.Rows.Add("dx", "=", Num2Str(RefPolygon.dx), "unit")
            PolygonPropertyTable.Rows.Add("yx", "=", Num2Str(RefPolygon.dy), "unit")



            ' Add the table to the grid.
            PolygonPropertyGrid.DataSource = PolygonPropertyTable
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub
    Private Sub SetGridCellSettingsOfPropertyGrid()
        Try
            ' Widths 103 + 15 + 80 + 50 = 248 fit the 250-pixel grid. The narrow second column
            ' holds only the "=" sign.
            PolygonPropertyGrid.Columns(0).Width = 103
            PolygonPropertyGrid.Columns(1).Width = 15

            PolygonPropertyGrid.Columns(2).Width = 80
            PolygonPropertyGrid.Columns(3).Width = 50
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    Public Function Num2Str(ByVal Num As Single) As String
        ' Rounds halves to even and formats with the current culture, e.g. 12.34567 gives "12.346"
        ' or "12,346".
        Return Round(Num, TOL).ToString
    End Function


    Public Property FontColor() As Color
        Get
            Return LocalFontColor
        End Get
        Set(ByVal value As Color)
            LocalFontColor = value
            ' FontBrush is created in SetMySettings, and this setter relies on that having run.
            FontBrush.Color = LocalFontColor
        End Set
    End Property
End Class
