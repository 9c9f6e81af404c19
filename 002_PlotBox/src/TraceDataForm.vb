Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math

''' <summary>
'''   Contains a form where data of a PlotBox.Trace object is displayed
''' </summary>
Public Class TraceDataForm
    ''' <summary> Contains the trace object </summary>
    Private RefT As Trace

    ''' <summary>
    '''   Contains the Nummber of decimals 
    ''' </summary>
    Private Num2StrPrecision As Integer = 3

    ''' <summary> Contains a grid where pointdata is displayed </summary>
    Private PointGrid As New DataGridView
    ''' <summary> Contains the table where pointdata is displayed </summary>
    Private PointTable As DataTable

    ''' <summary>
    '''   Contains font settings, used when formating the text in the grid
    ''' </summary>
    Public Font As Font
    ''' <summary>
    '''   Contains font location settings
    ''' </summary>
    Public FontFormat As StringFormat
    ''' <summary>
    '''   Contains fontbrush settings
    ''' </summary>
    Public FontBrush As SolidBrush
    ''' <summary>
    '''   Contains font color settngs of the text in the grid
    ''' </summary>
    Private LocalFontColor As Color

    ''' <summary>
    '''   Inits a new instance of TraceDataForm, displaying data of the Trace
    '''   given in argument form
    ''' </summary>
    ''' <param name="T">
    '''   Trace object to be displayed as Trace data
    ''' </param>
    ''' <param name="Position">
    '''   Position of the form on the screen
    ''' </param>
    Public Sub New(ByRef T As Trace, ByVal Position As Point)
        Try
            ' RefT must be set first, because SetMySettings reads its Name for the title and
            ' LoadTraceDataToGridView reads its Points. A Nothing trace is reported by each step's
            ' own handler.
            RefT = T
            SetMySettings(Position)
            LoadTraceDataToGridView()
            ' Runs after the data source is set, since the grid's columns are generated from the
            ' bound table.
            SetGridCellSettings()
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    ''' <summary>
    '''   Sets the settings of the form and its grid
    ''' </summary>
    Private Sub SetMySettings(ByVal Position As Point)
        Try
            Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point)
            FontFormat = New StringFormat
            FontFormat.Alignment = StringAlignment.Near
            FontFormat.LineAlignment = StringAlignment.Near
            LocalFontColor = Color.Black
            FontBrush = New SolidBrush(LocalFontColor)

            Me.Visible = False
            ' Without a Manual start position the form ignores Location when it is shown.
            StartPosition = FormStartPosition.Manual
            Size = New Size(250, 315)
            Location = Position
            Text = "Linje: " & RefT.Name

            ' Define where the text grinf with point data is to be displayed.
            PointGrid.Location = New Point(5, 5)
            PointGrid.AutoSize = False
            PointGrid.Size = New Size(220, 260)
            PointGrid.RowHeadersVisible = False
            PointGrid.ColumnHeadersVisible = False
            PointGrid.Font = Font
            PointGrid.BackgroundColor = Color.White
            PointGrid.BorderStyle = BorderStyle.None

            ' Add the grid to the form.
            Controls.Add(PointGrid)

            ' Shows the form from the constructor, before the points are loaded.
            Me.Visible = True
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    ''' <summary>
    '''   Loads the trace data into the grid for display
    ''' </summary>
    Private Sub LoadTraceDataToGridView()
        Try
            ' Initiate the datatable which data is to be added.
            PointTable = New DataTable("Trace")
            ' Add the collumns of the datatable.
            PointTable.Columns.Add("P")
            PointTable.Columns.Add("X")
            PointTable.Columns.Add("Y")

            ' Add the rows of the datatable including header names.
            PointTable.Rows.Add("Name", "X", "Y")

            ' Add each point of the trace to the dataatble.
            For Each P In RefT.Points
                ' Columns were added untyped, so they hold strings. For example, X = 1.23456 is
                ' shown as "1.235" with three decimals, in the current culture's format.
                PointTable.Rows.Add(P.Name, Round(P.X, Num2StrPrecision), Round(P.Y, Num2StrPrecision))
            Next

            ' Add the table to the grid.
            PointGrid.DataSource = PointTable
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    ''' <summary>
    '''   Sets the settings for the cells on the grid
    ''' </summary>
    Private Sub SetGridCellSettings()
        Try
            PointGrid.Columns(0).Width = 50
            PointGrid.Columns(1).Width = 50
            ' Three 50-pixel columns take 150 of the grid's 220 pixels.
            PointGrid.Columns(2).Width = 50
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    ''' <summary>
    '''   Sets/gets FontColor of the grid text. When FontColor is set, the new 
    '''   color is automatically assigned to the fontbrush.
    ''' </summary>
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
