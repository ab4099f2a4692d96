' Stand-in for the chart control, written for MotorAutoSetup: the chart parts, collections and
' enums the program uses, and nothing more. They keep what they are given and tell the chart of
' a change; Chart.vb draws and zooms.
Imports System.Collections.ObjectModel

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum AntiAliasingStyles
        Graphics = 2
    End Enum
    Public Enum AxisEnabled
        [True] = 1
    End Enum
    Public Enum AxisType
        Primary = 0     ' the default of Series.YAxisType
        Secondary = 1
    End Enum
    Public Enum ChartColorPalette
        None = 0
    End Enum
    Public Enum ChartDashStyle
        Dash = 1
        Dot = 3
        Solid = 5
    End Enum
    Public Enum DateTimeIntervalType
        Auto = 0
    End Enum
    Public Enum Docking
        Top = 0
    End Enum
    Public Enum GradientStyle
        DiagonalLeft = 5
    End Enum
    Public Enum IntervalAutoMode
        VariableCount = 1
    End Enum
    Public Enum ScrollBarButtonStyles
        SmallScroll = 2
    End Enum
    Public Enum SeriesChartType
        FastLine = 6
    End Enum
    ' The program also assigns CInt of a resource string, so these keep the numbers it expects.
    Public Enum TextOrientation
        Rotated90 = 2
        Rotated270 = 3
    End Enum
    Public Enum TickMarkStyle
        AcrossAxis = 2
    End Enum

    ''' <summary>Base of the parts that collections can look up by Name.</summary>
    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
    End Class

    ''' <summary>A list indexed by position or by Name; tells its chart when it changes.</summary>
    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits Collection(Of T)
        Friend Changed As Action

        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                For Each e As T In Me
                    If e.Name = name Then Return e
                Next
                Throw New ArgumentException("No chart element named '" & name & "'.")
            End Get
        End Property

        ''' <summary>
        ''' Names are not checked here, so a duplicate Name is added and the name indexer then
        ''' returns the first match, whereas the library's collection rejects a duplicate name with
        ''' an ArgumentException.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            If Changed IsNot Nothing Then Changed()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As T)
            MyBase.SetItem(index, item)
            If Changed IsNot Nothing Then Changed()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            If Changed IsNot Nothing Then Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Changed IsNot Nothing Then Changed()
        End Sub
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property AxisY2 As New Axis
        Public ReadOnly Property CursorX As New Cursor
        Public ReadOnly Property CursorY As New Cursor
        Public Property BackSecondaryColor As Color
        Public Property BackGradientStyle As GradientStyle
        Public Property BorderDashStyle As ChartDashStyle
        Public Property IsSameFontSizeForAllAxes As Boolean
    End Class

    Public Class Axis
        Public Property Enabled As AxisEnabled = AxisEnabled.True
        Public Property IsLogarithmic As Boolean
        Public Property IsMarksNextToAxis As Boolean = True
        Public Property IsStartedFromZero As Boolean = True
        Public Property InterlacedColor As Color
        Public Property IntervalAutoMode As IntervalAutoMode
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid With {.Enabled = True}
        Public ReadOnly Property MinorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark With {.Enabled = True}
        Public ReadOnly Property MinorTickMark As New TickMark
        Public ReadOnly Property ScaleView As New AxisScaleView
        Public ReadOnly Property ScrollBar As New AxisScrollBar
    End Class

    Public Class LabelStyle
        Public Property Format As String = ""
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        Public Property IntervalOffsetType As DateTimeIntervalType
        Public Property IntervalType As DateTimeIntervalType
        Public Property TruncatedLabels As Boolean
    End Class

    Public Class Grid
        Public Property Enabled As Boolean
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        Public Property IntervalOffsetType As DateTimeIntervalType
        Public Property IntervalType As DateTimeIntervalType
        Public Property LineColor As Color = Color.Black
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
    End Class

    Public Class TickMark
        Inherits Grid
        Public Property Size As Single = 1.0!
        Public Property TickMarkStyle As TickMarkStyle
    End Class

    Public Class AxisScaleView
        Public Property SmallScrollMinSize As Double
        Friend Changed As Action
        ''' <summary>The range a mouse drag zoomed to (log10 of it on a logarithmic axis); Nothing shows all.</summary>
        Friend View As Tuple(Of Double, Double)

        ''' <summary>Returns the axis to its full range. This stand-in keeps one zoom, so any number of views undoes it.</summary>
        Public Sub ZoomReset(numberOfViews As Integer)
            View = Nothing
            If Changed IsNot Nothing Then Changed()
        End Sub
    End Class

    Public Class AxisScrollBar
        Public Property ButtonStyle As ScrollBarButtonStyles
        Public Property IsPositionedInside As Boolean
    End Class

    Public Class Cursor
        Public Property Interval As Double = 1
        Public Property IsUserSelectionEnabled As Boolean
        Public Property SelectionColor As Color
    End Class

    Public Class Legend
        Inherits ChartNamedElement
        Public Property Docking As Docking
        Public Property TextWrapThreshold As Integer = 25
    End Class

    Public Class Title
        Inherits ChartNamedElement
        Public Property Text As String = ""
        Public Property TextOrientation As TextOrientation
        Public ReadOnly Property Position As New ElementPosition
    End Class

    ''' <summary>Where a title sits, in percent of the chart; Auto stacks it at the top.</summary>
    Public Class ElementPosition
        Public Property Auto As Boolean = True
        Public Property X As Single
        Public Property Y As Single
        Public Property Width As Single
        Public Property Height As Single
    End Class

    Public Class BorderSkin
        Public Property BackColor As Color
    End Class

    Public Class Series
        Inherits ChartNamedElement
        Public Property ChartArea As String = ""
        Public Property ChartType As SeriesChartType
        Public Property Legend As String = ""
        Public Property ToolTip As String = ""
        Public Property Color As Color = Color.Empty
        Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property IsVisibleInLegend As Boolean = True
        Public Property YAxisType As AxisType
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class DataPoint
        ''' <summary>
        ''' The library's DataPoint has a public XValue and a YValues array, while here both values
        ''' are Friend, so only this assembly can read or set them.
        ''' </summary>
        Friend XValue As Double
        Friend YValue As Double
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)
        ''' <summary>
        ''' Only DataBindXY and Clear tell the chart to repaint, so points added one by one through
        ''' Add or Insert show only at the next repaint from elsewhere, unlike the library, where
        ''' adding a point redraws the chart.
        ''' </summary>
        Friend Changed As Action

        ''' <summary>Replaces the points with (x, first y) pairs; further y lists are ignored.</summary>
        Public Sub DataBindXY(xValue As IEnumerable, ParamArray yValues As IEnumerable())
            MyBase.ClearItems()
            Dim xs As New List(Of Double)
            For Each v As Object In xValue
                xs.Add(Convert.ToDouble(v))
            Next
            Dim i As Integer = 0
            For Each v As Object In yValues(0)
                If i >= xs.Count Then Exit For
                MyBase.InsertItem(Count, New DataPoint With {.XValue = xs(i), .YValue = Convert.ToDouble(v)})
                i += 1
            Next
            If Changed IsNot Nothing Then Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Changed IsNot Nothing Then Changed()
        End Sub
    End Class

    Public MustInherit Class Annotation
        Inherits ChartNamedElement
        Friend Changed As Action
        Private _visible As Boolean = True
        Public Property AnchorDataPoint As DataPoint
        Public Property AnchorX As Double = Double.NaN
        Public Property AnchorY As Double = Double.NaN
        Public Property Alignment As ContentAlignment = ContentAlignment.MiddleCenter

        ''' <summary>Shows or hides the annotation; its chart repaints at once.</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Changed IsNot Nothing Then Changed()
            End Set
        End Property
    End Class

    Public Class CalloutAnnotation
        Inherits Annotation
        Public Property Text As String = ""
        Public Property Font As Font
    End Class

End Namespace
