''' <summary>
'''   Contains settings of how ticks of an axis should be set/drawn/displayed
''' </summary>
Public Class Ticks
    ''' <summary>
    '''   <code>True</code> - set number of ticks on half axis;
    '''   <code>False</code> - set number of ticks showing plotter-like marings 
    '''   of the axis
    ''' </summary>
    Public ChangeTicksByNumberOfTicks As Boolean

    ''' <summary> Contains majortickline objects that are to be drawn </summary>
    Public TickMajorList As New List(Of TickLine)
    ''' <summary> Contains minortickline object that are to be drawn </summary>
    Public TickMinorList As New List(Of TickLine)
    '''<summary> Contains text for the tickline objects that are to be drawn. </summary>
    Public TickTextList As New List(Of TickText)

    ''' <summary> Sets/cet number of majorticks on half axis </summary>
    Public NumberOfMajor As New IntVar

    ''' <summary>
    '''   Step value between two tick lines of type major
    ''' </summary>
    Public StepMajor As Single

    ''' <summary>
    '''   Length of tickline
    ''' </summary>
    Public LengthMajor As Single

    ''' <summary>
    '''   Number of dividing smaller ticks between two larger ticks
    ''' </summary>
    Public NumberOfMinorDividingMajor As Integer


    ''' <summary>
    '''   Length of minorline
    ''' </summary>
    Public StepMinor As Single

    ''' <summary>
    '''   Length of minor line
    ''' </summary>
    Public LengthMinor As Single


    ''' <summary> Contains information if ticks are to be drawn or not </summary>
    Private LocalDrawALL As Boolean
    Private LocalDrawMajor As Boolean
    Private LocalDrawMinor As Boolean
    Private LocalDrawText As Boolean

    Private LocalTextHeight As Integer


    ''' <summary>
    ''' Field initializers run before this body, so the three lists already exist, empty, when the
    ''' defaults call the Draw setters.
    ''' </summary>
    Public Sub New()
        Try
            SetStandardSettings()
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub


    Private Sub SetStandardSettings()
        Try
            NumberOfMajor.Val = 10
            NumberOfMinorDividingMajor = 2
            LengthMajor = 4
            LengthMinor = 2


            ' These go through the properties, but with the lists still empty they only store the
            ' flags.
            DrawMajor = True
            DrawMinor = True
            DrawText = True

            ChangeTicksByNumberOfTicks = True

        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub

    ''' <summary>
    '''   Sets/get drawn state for all ticks.
    '''   If state is true, draw all majorticks and minorticks. If false, draw
    '''   none of majorticks or minorticks.
    ''' </summary>
    Public Property DrawALL As Boolean
        Get
            Return LocalDrawALL
        End Get
        Set(ByVal value As Boolean)
            ' DrawALL only records the last value given to it. It is not updated when DrawMajor,
            ' DrawMinor or DrawText are set on their own.
            LocalDrawALL = value
            ' Setting through the properties, not the fields, pushes the state down to every tick
            ' already in the lists.
            DrawMajor = LocalDrawALL
            DrawMinor = LocalDrawALL
            DrawText = LocalDrawALL
        End Set
    End Property

    Public Property DrawMajor As Boolean
        Get
            Return LocalDrawMajor
        End Get
        Set(ByVal Value As Boolean)

            LocalDrawMajor = Value
            ' Only items in the list at this moment are changed. The stored flag is not applied to
            ' items added afterwards.
            SetWillDrawOfList(TickMajorList, LocalDrawMajor)
        End Set
    End Property

    Public Property DrawMinor As Boolean
        Get
            Return LocalDrawMinor
        End Get
        Set(ByVal Value As Boolean)

            LocalDrawMinor = Value
            SetWillDrawOfList(TickMinorList, LocalDrawMinor)
        End Set
    End Property

    Public Property DrawText As Boolean
        Get
            Return LocalDrawText
        End Get
        Set(ByVal Value As Boolean)

            LocalDrawText = Value
            SetWillDrawOfList(TickTextList, LocalDrawText)
        End Set
    End Property

    Public Property TextHeight() As Integer
        Get
            Return LocalTextHeight
        End Get
        Set(ByVal value As Integer)
            LocalTextHeight = value
            ' Like the draw flags, the height reaches only texts already in TickTextList.
            SetTextHeightOfList(TickTextList, LocalTextHeight)
        End Set
    End Property


    ''' <summary>
    ''' Overloaded on the list type: tick lines carry LineWillBeDrawn, tick texts carry WillBeDrawn.
    ''' </summary>
    Private Sub SetWillDrawOfList(ByRef List As List(Of TickLine), ByVal IsDrawn As Boolean)
        Try
            For Each item In List
                item.LineWillBeDrawn = IsDrawn
            Next
        Catch ex As Exception : ErrorMessageBox(ex) : End Try
    End Sub
    Private Sub SetTextHeightOfList(ByRef List As List(Of TickText), ByVal height As Integer)
        Try
            For Each item In List
                item.FontHeight = height
            Next

        Catch ex As Exception : ErrorMessageBox(ex) : End Try

    End Sub

    Private Sub SetWillDrawOfList(ByRef List As List(Of TickText), ByVal IsDrawn As Boolean)
        Try
            For Each item In List
                item.WillBeDrawn = IsDrawn
            Next

        Catch ex As Exception : ErrorMessageBox(ex) : End Try

    End Sub


End Class
