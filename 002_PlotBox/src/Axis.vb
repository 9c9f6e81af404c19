Option Explicit On
Option Strict On

''' <summary>
''' A class to handle information about an axis in the plot box.
''' </summary>
''' <remarks>
''' 160116
''' LineWillBeDrawn, CoordinateRotationCenter, Clone, DrawUpDownXml
''' moved to AxisLine
''' </remarks>
Public Class Axis : Inherits AxisLine : Implements IDisposable
#Region " MyBase includes"
    ''' <summary>
    ''' Property DrawPrimaryAxisLine - sets the LineWillBeDrawn property of the axis.
    ''' </summary>
    ''' <remarks>
    ''' Declared in BaseClass AxisLine
    ''' Default value in Axis constructor is true for private variable
    ''' </remarks>
    ''' <example>
    ''' <code>
    ''' Axis.DrawPrimaryAxisLine = False
    ''' </code>
    ''' </example>
    Public Property DrawPrimaryAxisLine As Boolean
        Get
            DrawPrimaryAxisLine = LocalDrawPrimaryAxisLine
        End Get
        'definition=true
        Set(value As Boolean)
            ' Primary line flag, LineWillBeDrawn and the primary ticks are set together here, so
            ' assigning LineWillBeDrawn or Ticks.DrawALL directly can leave them out of step with
            ' this property.
            LocalDrawPrimaryAxisLine = value
            LineWillBeDrawn = LocalDrawPrimaryAxisLine
            Ticks.DrawALL = LocalDrawPrimaryAxisLine
        End Set
    End Property
    Private LocalDrawPrimaryAxisLine As Boolean

    ''' <summary>
    ''' Property DrawSecondaryAxisLine - controls the LineWillBeDrawn property 
    ''' of the SecondaryAxisLine.
    ''' </summary>
    ''' <remarks>
    ''' Default value in Axis constructor is false for private variable.
    ''' </remarks>
    ''' <example>
    ''' <code>
    ''' Axis.DrawSecondaryAxisLine = True
    ''' </code>
    ''' </example>
    Public Property DrawSecondaryAxisLine As Boolean
        Get
            DrawSecondaryAxisLine = LocalDrawSecondaryAxisLine
        End Get
        'definition=false
        Set(value As Boolean)
            LocalDrawSecondaryAxisLine = value
            ' SecondLine and SecondTicks are field initializers, which run before the constructor
            ' body, so this setter is safe to call from SetMySettings.
            SecondLine.LineWillBeDrawn = LocalDrawSecondaryAxisLine
            SecondTicks.DrawALL = LocalDrawSecondaryAxisLine
        End Set
    End Property
    Private LocalDrawSecondaryAxisLine As Boolean

    Public Property ResetAxisLineMinMaxFlag As Boolean
        Get
            ResetAxisLineMinMaxFlag = LocalResetAxisLineMinMaxFlag
        End Get
        Set(value As Boolean)
            LocalResetAxisLineMinMaxFlag = value
        End Set
    End Property
    Private LocalResetAxisLineMinMaxFlag As Boolean

    ''' <summary>
    ''' Includes a zero level axis line in diagrams with signed (+/-) vaules
    ''' </summary>
    ''' <remarks>
    ''' The default value is set to False in the Axis construtor
    ''' </remarks>
    Public Property DrawZeroAxisLine As Boolean
        Get
            DrawZeroAxisLine = LocalDrawZeroAxisLine
        End Get
        'definition=false
        Set(value As Boolean)
            LocalDrawZeroAxisLine = value
            ZeroLine.LineWillBeDrawn = LocalDrawZeroAxisLine
        End Set
    End Property
    Private LocalDrawZeroAxisLine As Boolean

    ''' <summary>
    ''' Read only property that is set when the Min and Max value is set
    ''' </summary>
    ''' <remarks>
    ''' Automatically set when the Min and Max values are set.
    ''' </remarks>
    Public ReadOnly Property ValueRange As Single
        Get
            ' Recalculated only by SetValueRange, which the Min and Max setters call.
            ValueRange = LocalValueRange
        End Get
    End Property
    Private LocalValueRange As Single

    ''' <summary>
    ''' Property Min - sets the Min value of the MajorLine so the local
    ''' variable ValueRange is recalculated.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' YAxis.Min=0
    ''' or 
    ''' YAxis.Min = 0.011
    ''' </code>
    ''' </example>
    Public Property Min As Single
        Get
            Min = LocalMin
        End Get
        Set(value As Single)
            LocalMin = value
            SetValueRange()
        End Set
    End Property
    Private LocalMin As Single

    ''' <summary>
    ''' Property Max - sets the Max value of the MajorLine
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' YAxis.Max=100
    ''' or 
    ''' YAxis.Max = 0.011
    ''' </code>
    ''' </example>
    Public Property Max As Single
        Get
            Max = LocalMax
        End Get
        Set(value As Single)
            LocalMax = value
            SetValueRange()
        End Set
    End Property
    Private LocalMax As Single

    ''' <summary>
    ''' Set the ValueRange variable
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetValueRange()
        ' No ordering check: Min 0 and Max 100 give 100, but Max below Min gives a negative range
        ' and equal values give zero.
        LocalValueRange = LocalMax - LocalMin
    End Sub
#End Region

#Region " Axis specific "
    ''' <summary>
    ''' An Axis object has two ticks objects, one for each of the two lines (primary and secondary).
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Ticks As New Ticks
    Public SecondTicks As New Ticks
    Public Grid As New Grid
    Public Label As New AxisLabel
    Public SecondLine As New AxisLine
    Public ZeroLine As New AxisLine
    Public AxisLength As Single

    Private Sub SetMySettings()
        Try

            ' Each assignment recalculates the range, so after both lines ValueRange is 100.
            Min = 0
            Max = 100
            LineWillBeDrawn = True
            DrawPrimaryAxisLine = True
            DrawZeroAxisLine = False
            DrawSecondaryAxisLine = False


            ' The axis pen colour is copied once here with alpha 100 of 255, so the zero line is
            ' fainter; later changes to the axis colour do not reach ZeroLine.
            ZeroLine.PenColor =
                Color.FromArgb(100, _
                                PenColor.R, PenColor.G, PenColor.B)


        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Errors are shown in a message box rather than thrown, so a failing setting leaves a partly
    ''' configured Axis and the caller is not told.
    ''' </summary>
    Public Sub New()
        Try
            'Set all the settings that are dependent of the Axis
            SetMySettings()
        Catch ex As Exception
            ErrorMessageBox(ex)
        End Try
    End Sub
#End Region

#Region " Currently not in use - Planned"
    Private Function GetMaxAxisValue() As Double

    End Function
#End Region

#Region "IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only Label is released; repeated calls do nothing once disposedValue is set.
        If Not Me.disposedValue Then
            Label.Dispose()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub
#End Region
#End Region

End Class
