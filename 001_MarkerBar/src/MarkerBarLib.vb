' Implements a WPF user control that draws one value bar with up to four threshold marker lines
' and, in the same grid, an optional bar chart built from rows added at run time. Most property
' setters store a value in a private field, copy it to a named XAML element, and often call
' UpdateBar, which turns Min, Max, Val and the marker values into pixel lengths and margins.
' SetOrientationDirection must run before UpdateBar, because it anchors the elements to the edge
' that UpdateBar measures from. The chart keeps its data in a DataTable filled by SetBarData, and
' BarChart rebuilds it from scratch as an axis grid (G2) holding a bar grid (G3) inside G1.
' Resizing reruns UpdateBar and BarChart, while chart settings redraw only when BarChart next
' runs, except in the designer, where they regenerate random sample data.
Imports System.ComponentModel
Imports System.Data
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Imaging
Imports System.Windows.Media
Imports System.Windows.Shapes

Partial Public Class MarkerBar
    ''' <summary>
    ''' Orient is stored in the Boolean mBarOrientation: Vertical (0) converts to False and
    ''' Horizontal (1) converts to True, and the BarOrientation getter maps the Boolean back to the
    ''' enum.
    ''' </summary>
    Public Enum Orient
        Vertical
        Horizontal
    End Enum
    ''' <summary>
    ''' Direction is stored in mBarDirection, False for Normal and True for Reverse. Reverse makes
    ''' the bar and markers grow from the top or right edge instead of the bottom or left.
    ''' </summary>
    Public Enum Direction
        Normal
        Reverse
    End Enum
    ''' <summary>
    ''' ControlStyle turns each of the seven styles into a border style plus a shared bar style, and
    ''' None clears both styles.
    ''' </summary>
    Public Enum SetStyle
        None
        BarStyle1
        BarStyle2
        BarStyle3
        BarStyle4
        BarStyle5
        BarStyle6
        BarStyle7
    End Enum
    ''' <summary>
    ''' Max, Min and Val hold the range and the current value. The Minimum, Maximum and Value
    ''' setters keep Min at 0 or above, Max above Min and Val between them, so (Max - Min) stays
    ''' positive while those setters are the only writers.
    ''' </summary>
    Private Max As Double = 100
    Private Min As Double = 0
    Private Val As Double = 0

    ''' <summary>
    ''' The marker thresholds default to a descending 75, 70, 60, 50. This order suits
    ''' AutoFillBarColor, which tests markers 1 to 4 in turn and takes the first one reached. Marker
    ''' values are never clamped to the range.
    ''' </summary>
    Private mBarMarker1Value As Double = 75
    Private mBarMarker1Color As Brush = Brushes.Red
    ''' <summary>
    ''' The Show flag sets the marker's visibility. It also decides whether UpdateBar moves the
    ''' marker and whether AutoFillBarColor considers it.
    ''' </summary>
    Private mBarMarker1Show As Boolean = False
    ''' <summary>
    ''' Only UpdateBar reads this flag, and only while the marker is shown.
    ''' </summary>
    Private mBarMarker1ShowToolTip As Boolean = False

    Private mBarMarker2Value As Double = 70
    Private mBarMarker2Color As Brush = Brushes.Yellow
    Private mBarMarker2Show As Boolean = False
    Private mBarMarker2ShowToolTip As Boolean = False

    Private mBarMarker3Value As Double = 60
    Private mBarMarker3Color As Brush = Brushes.Gray
    Private mBarMarker3Show As Boolean = False
    Private mBarMarker3ShowToolTip As Boolean = False

    Private mBarMarker4Value As Double = 50
    Private mBarMarker4Color As Brush = Brushes.Blue
    Private mBarMarker4Show As Boolean = False
    Private mBarMarker4ShowToolTip As Boolean = False

    ''' <summary>
    ''' This brush is the bar fill set by BarColor. AutoFillBarColor also uses it when no shown
    ''' marker has been reached.
    ''' </summary>
    Private mbarColor As Brush = Brushes.Green
    ''' <summary>
    ''' False means a vertical bar and True a horizontal one; UpdateBar and SetOrientationDirection
    ''' branch on it.
    ''' </summary>
    Private mBarOrientation As Boolean = False
    Private mBarShowBorder As Boolean = True
    Private mBarBorderColor As Brush = Brushes.Black
    ''' <summary>
    ''' UpdateBar reads this flag only after it has set the bar length.
    ''' </summary>
    Private mBarAutoFill As Boolean = False
    ''' <summary>
    ''' The corner radii are applied to both the border R1 and BarValue so their corners match.
    ''' </summary>
    Private mBarRadiusX As Integer = 0
    Private mBarRadiusY As Integer = 0
    ''' <summary>
    ''' After SetControlStyle runs, at most one of these seven flags is True; all False means no
    ''' style.
    ''' </summary>
    Private mBarStyle1 As Boolean = False
    Private mBarStyle2 As Boolean = False
    Private mBarStyle3 As Boolean = False
    Private mBarStyle4 As Boolean = False
    Private mBarStyle5 As Boolean = False
    Private mBarStyle6 As Boolean = False
    Private mBarStyle7 As Boolean = False
    ''' <summary>
    ''' The text settings are kept here so that ShowText can apply them again to txtBlock on every
    ''' call.
    ''' </summary>
    Private mBarTextColor As Color = Colors.Black
    Private mBarTextFont As FontFamily = New FontFamily("Courier")
    Private mBarTextWeight As FontWeight = FontWeights.Bold
    Private mBarTextStyle As FontStyle = FontStyles.Normal
    Private mBarTextStretch As FontStretch = FontStretches.Normal
    Private mBarTextSize As Integer = 14
    ''' <summary>
    ''' False means Normal direction (growth from the bottom or left) and True means Reverse.
    ''' </summary>
    Private mBarDirection As Boolean = False
    'Ctor.
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' Recomputes the position of each shown marker and the length of BarValue for the four
    ''' combinations of direction and orientation. Each branch scales by the control's ActualHeight
    ''' (vertical) or ActualWidth (horizontal) divided by (Max - Min). It measures from the edge
    ''' that SetOrientationDirection aligned the elements to, so both methods must agree. Hidden
    ''' markers keep their last margin.
    ''' </summary>
    Public Sub UpdateBar()
        Try
            ' Normal direction: the margins below are bottom margins for a vertical bar and left
            ' margins for a horizontal one.
            If Not mBarDirection Then
                If Not mBarOrientation Then
                    ' Example: an ActualHeight of 200 with Min 0 and Max 100 gives 2 px per unit.
                    ' Marker 1 at 75 then gets a 150 px bottom margin and, being bottom-aligned,
                    ' sits 150 px above the bottom edge.
                    Dim xScale As Double = (ActualHeight) / (Max - Min)
                    If mBarMarker1Show Then
                        If mBarMarker1ShowToolTip Then
                            ' The tooltip shows the marker's numeric value and is assigned again
                            ' on every update while the flag is on.
                            BarMarker1.ToolTip = mBarMarker1Value
                        End If
                        ' A marker below Min is placed at zero margin, on the starting edge,
                        ' instead of taking a negative margin. A value above Max gives a margin
                        ' larger than the control.
                        If mBarMarker1Value < Min Then
                            BarMarker1.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker1.Margin = New Thickness(0, 0, 0, ((mBarMarker1Value - Min) * xScale))
                        End If
                    End If
                    If mBarMarker2Show Then
                        If mBarMarker2ShowToolTip Then
                            BarMarker2.ToolTip = mBarMarker2Value
                        End If
                        If mBarMarker2Value < Min Then
                            BarMarker2.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker2.Margin = New Thickness(0, 0, 0, ((mBarMarker2Value - Min) * xScale))
                        End If
                    End If
                    If mBarMarker3Show Then
                        If mBarMarker3ShowToolTip Then
                            BarMarker3.ToolTip = mBarMarker3Value
                        End If
                        If mBarMarker3Value < Min Then
                            BarMarker3.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker3.Margin = New Thickness(0, 0, 0, ((mBarMarker3Value - Min) * xScale))
                        End If
                    End If
                    If mBarMarker4Show Then
                        If mBarMarker4ShowToolTip Then
                            BarMarker4.ToolTip = mBarMarker4Value
                        End If
                        If mBarMarker4Value < Min Then
                            BarMarker4.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker4.Margin = New Thickness(0, 0, 0, ((mBarMarker4Value - Min) * xScale))
                        End If
                    End If

                    ' Bar length is (Val - Min) * xScale, floored at 0. With the same 200 px and
                    ' range 0 to 100, Val 40 gives a Height of 80 that grows up from the bottom.
                    If Val < Min Then
                        BarValue.Height = 0
                    Else
                        BarValue.Height = ((Val - Min) * xScale)
                    End If

                    ' Colour is chosen after the length is set; AutoFillBarColor compares values,
                    ' not the drawn length.
                    If mBarAutoFill Then
                        AutoFillBarColor()
                    End If
                Else
                    ' Horizontal: width sets the scale and the margin is a Left margin, so a
                    ' left-aligned marker moves right. With 300 px and range 0 to 100 this is 3 px
                    ' per unit, and a marker at 50 sits 150 px from the left.
                    Dim xScale As Double = (ActualWidth) / (Max - Min)
                    If mBarMarker1Show Then
                        If mBarMarker1ShowToolTip Then
                            BarMarker1.ToolTip = mBarMarker1Value
                        End If
                        If mBarMarker1Value < Min Then
                            BarMarker1.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker1.Margin = New Thickness(((mBarMarker1Value - Min) * xScale), 0, 0, 0)
                        End If
                    End If
                    If mBarMarker2Show Then
                        If mBarMarker2ShowToolTip Then
                            BarMarker2.ToolTip = mBarMarker2Value
                        End If
                        If mBarMarker2Value < Min Then
                            BarMarker2.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker2.Margin = New Thickness(((mBarMarker2Value - Min) * xScale), 0, 0, 0)
                        End If
                    End If
                    If mBarMarker3Show Then
                        If mBarMarker3ShowToolTip Then
                            BarMarker3.ToolTip = mBarMarker3Value
                        End If
                        If mBarMarker3Value < Min Then
                            BarMarker3.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker3.Margin = New Thickness(((mBarMarker3Value - Min) * xScale), 0, 0, 0)
                        End If
                    End If
                    If mBarMarker4Show Then
                        If mBarMarker4ShowToolTip Then
                            BarMarker4.ToolTip = mBarMarker4Value
                        End If
                        If mBarMarker4Value < Min Then
                            BarMarker4.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker4.Margin = New Thickness(((mBarMarker4Value - Min) * xScale), 0, 0, 0)
                        End If
                    End If

                    If Val < Min Then
                        BarValue.Width = 0
                    Else
                        BarValue.Width = ((Val - Min) * xScale)
                    End If

                    If mBarAutoFill Then
                        AutoFillBarColor()
                    End If
                End If
            Else
                ' Reverse direction uses the same values but measures from the top edge (vertical)
                ' or the right edge (horizontal).
                If Not mBarOrientation Then
                    Dim xScale As Double = (ActualHeight) / (Max - Min)
                    If mBarMarker1Show Then
                        If mBarMarker1ShowToolTip Then
                            BarMarker1.ToolTip = mBarMarker1Value
                        End If
                        If mBarMarker1Value < Min Then
                            BarMarker1.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            ' A top margin pushes the top-aligned marker down. With 200 px and
                            ' range 0 to 100, a marker at 75 sits 150 px below the top.
                            BarMarker1.Margin = New Thickness(0, ((mBarMarker1Value - Min) * xScale), 0, 0)
                        End If
                    End If
                    If mBarMarker2Show Then
                        If mBarMarker2ShowToolTip Then
                            BarMarker2.ToolTip = mBarMarker2Value
                        End If
                        If mBarMarker2Value < Min Then
                            BarMarker2.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker2.Margin = New Thickness(0, ((mBarMarker2Value - Min) * xScale), 0, 0)
                        End If
                    End If
                    If mBarMarker3Show Then
                        If mBarMarker3ShowToolTip Then
                            BarMarker3.ToolTip = mBarMarker3Value
                        End If
                        If mBarMarker3Value < Min Then
                            BarMarker3.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker3.Margin = New Thickness(0, ((mBarMarker3Value - Min) * xScale), 0, 0)
                        End If
                    End If
                    If mBarMarker4Show Then
                        If mBarMarker4ShowToolTip Then
                            BarMarker4.ToolTip = mBarMarker4Value
                        End If
                        If mBarMarker4Value < Min Then
                            BarMarker4.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker4.Margin = New Thickness(0, ((mBarMarker4Value - Min) * xScale), 0, 0)
                        End If
                    End If

                    If Val < Min Then
                        BarValue.Height = 0
                    Else
                        ' BarValue is top-aligned in this layout, so the same height grows
                        ' downward from the top edge.
                        BarValue.Height = ((Val - Min) * xScale)
                    End If

                    If mBarAutoFill Then
                        AutoFillBarColor()
                    End If
                Else
                    Dim xScale As Double = (ActualWidth) / (Max - Min)
                    If mBarMarker1Show Then
                        If mBarMarker1ShowToolTip Then
                            BarMarker1.ToolTip = mBarMarker1Value
                        End If
                        If mBarMarker1Value < Min Then
                            BarMarker1.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            ' A right margin pushes the right-aligned marker toward the left edge.
                            BarMarker1.Margin = New Thickness(0, 0, ((mBarMarker1Value - Min) * xScale), 0)
                        End If
                    End If
                    If mBarMarker2Show Then
                        If mBarMarker2ShowToolTip Then
                            BarMarker2.ToolTip = mBarMarker2Value
                        End If
                        If mBarMarker2Value < Min Then
                            BarMarker2.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker2.Margin = New Thickness(0, 0, ((mBarMarker2Value - Min) * xScale), 0)
                        End If
                    End If
                    If mBarMarker3Show Then
                        If mBarMarker3ShowToolTip Then
                            BarMarker3.ToolTip = mBarMarker3Value
                        End If
                        If mBarMarker3Value < Min Then
                            BarMarker3.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker3.Margin = New Thickness(0, 0, ((mBarMarker3Value - Min) * xScale), 0)
                        End If
                    End If
                    If mBarMarker4Show Then
                        If mBarMarker4ShowToolTip Then
                            BarMarker4.ToolTip = mBarMarker4Value
                        End If
                        If mBarMarker4Value < Min Then
                            BarMarker4.Margin = New Thickness(0, 0, 0, 0)
                        Else
                            BarMarker4.Margin = New Thickness(0, 0, ((mBarMarker4Value - Min) * xScale), 0)
                        End If
                    End If

                    If Val < Min Then
                        BarValue.Width = 0
                    Else
                        ' BarValue is right-aligned here, so its width grows leftward from the
                        ' right edge.
                        BarValue.Width = ((Val - Min) * xScale)
                    End If

                    If mBarAutoFill Then
                        AutoFillBarColor()
                    End If
                End If
            End If

        Catch ex As Exception
            ' A failure here shows the full exception text and also stops AutoFillBarColor from
            ' running.
            MsgBox(ex.ToString(), MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' A resize changes the ActualHeight and ActualWidth that all the lengths are computed from, so
    ''' both the marker bar and the chart are recomputed. On Error Resume Next lets BarChart run
    ''' even if UpdateBar raises.
    ''' </summary>
    Private Sub UserControl_SizeChanged(sender As Object, e As SizeChangedEventArgs)
        On Error Resume Next
        UpdateBar()
        BarChart()
    End Sub
    ''' <summary>
    ''' Sets the bar fill to the colour of the first shown marker, checked from 1 to 4, whose value
    ''' Val has reached, and otherwise to mbarColor. Both sides use the same factor, so the test
    ''' amounts to Val &gt;= marker value. Example: markers 1 (75, red) and 2 (70, yellow) are shown
    ''' and Val is 72. Marker 1 fails, marker 2 passes, and the fill becomes yellow. If ActualHeight
    ''' is 0, both sides are 0 and the first shown marker wins.
    ''' </summary>
    Private Sub AutoFillBarColor()
        Try
            Dim xScale As Double = (ActualHeight) / (Max - Min)
            If mBarMarker1Show And ((Val - Min) * xScale) >= ((mBarMarker1Value - Min) * xScale) Then
                BarValue.Fill = mBarMarker1Color
            ElseIf mBarMarker2Show And ((Val - Min) * xScale) >= ((mBarMarker2Value - Min) * xScale) Then
                BarValue.Fill = mBarMarker2Color
            ElseIf mBarMarker3Show And ((Val - Min) * xScale) >= ((mBarMarker3Value - Min) * xScale) Then
                BarValue.Fill = mBarMarker3Color
            ElseIf mBarMarker4Show And ((Val - Min) * xScale) >= ((mBarMarker4Value - Min) * xScale) Then
                BarValue.Fill = mBarMarker4Color
            Else
                ' No marker is shown, or none has been reached, so the plain bar colour is used.
                BarValue.Fill = mbarColor
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(0),
     Description("The current value for the Bar, in the range specified by the Minimum and Maximum properties.")>
    Public Property Value() As Double
        Get
            Return Val
        End Get
        Set(ByVal value As Double)
            ' Out-of-range input is clamped, not rejected. With a range of 0 to 100, setting 120
            ' stores 100 and setting -5 stores 0.
            If value < Minimum Then
                Val = Minimum
            ElseIf value > Maximum Then
                Val = Maximum
            Else
                Val = value
            End If
            ' Every set triggers a full UpdateBar, including the tooltip and auto-fill steps.
            UpdateBar()
        End Set
    End Property
    <Category("Global"), RefreshProperties(RefreshProperties.All), DefaultValue(0),
     Description("The lower bound of the range this Bar is working with.")>
    Public Property Minimum() As Double
        Get
            Return Min
        End Get
        Set(ByVal value As Double)
            ' Negative minimums become 0, so this property can never start the range below zero.
            If value < 0 Then
                value = 0
            End If
            Min = value
            ' Keeps Max above Min. With Max at 100, setting Minimum to 150 raises Max to 151, and
            ' Val is then pulled up to the new Min.
            If Min >= Max Then Max = Min + 1
            If Val < Min Then Val = Min
            UpdateBar()
        End Set
    End Property
    <Category("Global"), RefreshProperties(RefreshProperties.All), DefaultValue(100),
     Description("The upper bound of the range this Bar is working with.")>
    Public Property Maximum() As Double
        Get
            Return Max
        End Get
        Set(ByVal value As Double)
            ' A maximum at or below Min is replaced by Min + 1; for example, Min 10 and a value of
            ' 5 give Max 11. Val is then capped at the new Max.
            If value <= Min Then
                Max = Min + 1
            Else
                Max = value
            End If
            If Val > Max Then Val = Max
            UpdateBar()
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(75),
     Description("The current value for Marker1 Bar.")>
    Public Property BarMarker1Value() As Double
        Get
            Return mBarMarker1Value
        End Get
        Set(ByVal value As Double)
            ' The marker value is stored as given, and UpdateBar decides where an out-of-range
            ' marker is drawn.
            mBarMarker1Value = value
            UpdateBar()
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(70),
     Description("The current value for Marker2 Bar.")>
    Public Property BarMarker2Value() As Double
        Get
            Return mBarMarker2Value
        End Get
        Set(ByVal value As Double)
            mBarMarker2Value = value
            UpdateBar()
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(60),
     Description("The current value for Marker3 Bar.")>
    Public Property BarMarker3Value() As Double
        Get
            Return mBarMarker3Value
        End Get
        Set(ByVal value As Double)
            mBarMarker3Value = value
            UpdateBar()
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(50),
     Description("The current value for Marker4 Bar.")>
    Public Property BarMarker4Value() As Double
        Get
            Return mBarMarker4Value
        End Get
        Set(ByVal value As Double)
            mBarMarker4Value = value
            UpdateBar()
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(False),
     Description("Show Marker1 Bar line.")>
    Public Property BarMarker1Show() As Boolean
        Get
            Return mBarMarker1Show
        End Get
        Set(ByVal value As Boolean)
            ' Hidden keeps the marker's layout space. UpdateBar moves a marker only while it is
            ' shown, so it is called here to place the marker once it becomes visible.
            mBarMarker1Show = value
            If Not mBarMarker1Show Then
                BarMarker1.Visibility = Visibility.Hidden
            Else
                BarMarker1.Visibility = Visibility.Visible
            End If
            UpdateBar()
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(False),
     Description("Show Marker2 Bar line.")>
    Public Property BarMarker2Show() As Boolean
        Get
            Return mBarMarker2Show
        End Get
        Set(ByVal value As Boolean)
            mBarMarker2Show = value
            If Not mBarMarker2Show Then
                BarMarker2.Visibility = Visibility.Hidden
            Else
                BarMarker2.Visibility = Visibility.Visible
            End If
            UpdateBar()
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(False),
     Description("Show Marker3 Bar line.")>
    Public Property BarMarker3Show() As Boolean
        Get
            Return mBarMarker3Show
        End Get
        Set(ByVal value As Boolean)
            mBarMarker3Show = value
            If Not mBarMarker3Show Then
                BarMarker3.Visibility = Visibility.Hidden
            Else
                BarMarker3.Visibility = Visibility.Visible
            End If
            UpdateBar()
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(False),
     Description("Show Marker4 Bar line.")>
    Public Property BarMarker4Show() As Boolean
        Get
            Return mBarMarker4Show
        End Get
        Set(ByVal value As Boolean)
            mBarMarker4Show = value
            If Not mBarMarker4Show Then
                BarMarker4.Visibility = Visibility.Hidden
            Else
                BarMarker4.Visibility = Visibility.Visible
            End If
            UpdateBar()
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(True),
     Description("Show Border of the control.")>
    Public Property BarShowBorder() As Boolean
        Get
            Return mBarShowBorder
        End Get
        Set(ByVal value As Boolean)
            ' Only the visibility of the border rectangle R1 changes here; no layout is
            ' recomputed.
            mBarShowBorder = value
            If Not mBarShowBorder Then
                R1.Visibility = Visibility.Hidden
            Else
                R1.Visibility = Visibility.Visible
            End If
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(False),
     Description("Show tooltip for Marker1.")>
    Public Property BarMarker1ShowToolTip() As Boolean
        Get
            Return mBarMarker1ShowToolTip
        End Get
        Set(ByVal value As Boolean)
            ' The flag is only stored. The tooltip is assigned on the next UpdateBar, for example
            ' after a Value change, a resize or a marker setter.
            mBarMarker1ShowToolTip = value
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(False),
     Description("Show tooltip for Marker2.")>
    Public Property BarMarker2ShowToolTip() As Boolean
        Get
            Return mBarMarker2ShowToolTip
        End Get
        Set(ByVal value As Boolean)
            mBarMarker2ShowToolTip = value
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(False),
     Description("Show tooltip for Marker3.")>
    Public Property BarMarker3ShowToolTip() As Boolean
        Get
            Return mBarMarker3ShowToolTip
        End Get
        Set(ByVal value As Boolean)
            mBarMarker3ShowToolTip = value
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(False),
     Description("Show tooltip for Marker4.")>
    Public Property BarMarker4ShowToolTip() As Boolean
        Get
            Return mBarMarker4ShowToolTip
        End Get
        Set(ByVal value As Boolean)
            mBarMarker4ShowToolTip = value
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(Orient), "Vertical"), Description("Orientation of the Bar.")>
    Public Property BarOrientation As Orient
        Get
            If mBarOrientation Then
                Return Orient.Horizontal
            Else
                Return Orient.Vertical
            End If
        End Get
        Set(Value As Orient)
            ' Assigning an Orient to the Boolean turns Vertical into False and Horizontal into
            ' True. SetOrientationDirection resets the alignments and sets the bar length to zero,
            ' then UpdateBar lays everything out again, so these two calls must run in this order.
            mBarOrientation = Value
            SetOrientationDirection()
            UpdateBar()
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(Direction), "Normal"), Description("Set Bar Direction.")>
    Public Property BarDirection As Direction
        Get
            If mBarDirection = False Then
                Return Direction.Normal
            Else
                Return Direction.Reverse
            End If
        End Get
        Set(Value As Direction)
            ' Maps the enum to the flag, followed by the same two-step relayout as BarOrientation.
            If Value = Direction.Normal Then
                mBarDirection = False
            Else
                mBarDirection = True
            End If
            SetOrientationDirection()
            UpdateBar()
        End Set
    End Property
    <Category("MarkerBar"), RefreshProperties(RefreshProperties.All), DefaultValue(False),
     Description("This will auto fill the main bar color best on the BarMarker 1,2,3 or 4 values and colors.")>
    Public Property BarAutoFill() As Boolean
        Get
            Return mBarAutoFill
        End Get
        Set(ByVal value As Boolean)
            ' The flag is only stored. It changes the fill from the next UpdateBar onward, and
            ' switching it off leaves the current fill until BarColor is set.
            mBarAutoFill = value
        End Set
    End Property
    ''' <summary>
    ''' Prepares BarValue and the four markers for one of four layouts. It anchors them to the edge
    ''' UpdateBar measures from (bottom, left, top or right) and stretches them across the other
    ''' axis by setting that size to NaN (Auto). It makes the markers 1.5 px thick lines and sets
    ''' the bar's length to zero until UpdateBar sizes it.
    ''' </summary>
    Private Sub SetOrientationDirection()
        If Not mBarDirection Then
            If Not mBarOrientation Then

                BarMarker1.VerticalAlignment = VerticalAlignment.Bottom
                BarMarker2.VerticalAlignment = VerticalAlignment.Bottom
                BarMarker3.VerticalAlignment = VerticalAlignment.Bottom
                BarMarker4.VerticalAlignment = VerticalAlignment.Bottom
                BarValue.VerticalAlignment = VerticalAlignment.Bottom

                BarMarker1.HorizontalAlignment = HorizontalAlignment.Stretch
                BarMarker2.HorizontalAlignment = HorizontalAlignment.Stretch
                BarMarker3.HorizontalAlignment = HorizontalAlignment.Stretch
                BarMarker4.HorizontalAlignment = HorizontalAlignment.Stretch
                BarValue.HorizontalAlignment = HorizontalAlignment.Stretch

                ' NaN is WPF's Auto size, which lets the Stretch alignment above fill the full
                ' width.
                BarMarker1.Width = Double.NaN
                BarMarker2.Width = Double.NaN
                BarMarker3.Width = Double.NaN
                BarMarker4.Width = Double.NaN
                BarValue.Width = Double.NaN

                ' Markers become thin 1.5 px horizontal lines. The bar length is reset to 0 and
                ' stays there until the UpdateBar that follows.
                BarMarker1.Height = 1.5
                BarMarker2.Height = 1.5
                BarMarker3.Height = 1.5
                BarMarker4.Height = 1.5
                BarValue.Height = 0
            Else

                ' Horizontal, Normal: the elements are anchored on the left and fill the full
                ' height, and the markers become 1.5 px wide vertical lines.
                BarMarker1.VerticalAlignment = VerticalAlignment.Stretch
                BarMarker2.VerticalAlignment = VerticalAlignment.Stretch
                BarMarker3.VerticalAlignment = VerticalAlignment.Stretch
                BarMarker4.VerticalAlignment = VerticalAlignment.Stretch
                BarValue.VerticalAlignment = VerticalAlignment.Stretch

                BarMarker1.HorizontalAlignment = HorizontalAlignment.Left
                BarMarker2.HorizontalAlignment = HorizontalAlignment.Left
                BarMarker3.HorizontalAlignment = HorizontalAlignment.Left
                BarMarker4.HorizontalAlignment = HorizontalAlignment.Left
                BarValue.HorizontalAlignment = HorizontalAlignment.Left

                BarMarker1.Height = Double.NaN
                BarMarker2.Height = Double.NaN
                BarMarker3.Height = Double.NaN
                BarMarker4.Height = Double.NaN
                BarValue.Height = Double.NaN

                BarMarker1.Width = 1.5
                BarMarker2.Width = 1.5
                BarMarker3.Width = 1.5
                BarMarker4.Width = 1.5
                BarValue.Width = 0
            End If
        Else
            If Not mBarOrientation Then

                ' Vertical, Reverse: the elements are anchored at the top, so UpdateBar's top
                ' margins and heights grow downward.
                BarMarker1.VerticalAlignment = VerticalAlignment.Top
                BarMarker2.VerticalAlignment = VerticalAlignment.Top
                BarMarker3.VerticalAlignment = VerticalAlignment.Top
                BarMarker4.VerticalAlignment = VerticalAlignment.Top
                BarValue.VerticalAlignment = VerticalAlignment.Top

                BarMarker1.HorizontalAlignment = HorizontalAlignment.Stretch
                BarMarker2.HorizontalAlignment = HorizontalAlignment.Stretch
                BarMarker3.HorizontalAlignment = HorizontalAlignment.Stretch
                BarMarker4.HorizontalAlignment = HorizontalAlignment.Stretch
                BarValue.HorizontalAlignment = HorizontalAlignment.Stretch

                BarMarker1.Width = Double.NaN
                BarMarker2.Width = Double.NaN
                BarMarker3.Width = Double.NaN
                BarMarker4.Width = Double.NaN
                BarValue.Width = Double.NaN

                BarMarker1.Height = 1.5
                BarMarker2.Height = 1.5
                BarMarker3.Height = 1.5
                BarMarker4.Height = 1.5
                BarValue.Height = 0
            Else

                BarMarker1.VerticalAlignment = VerticalAlignment.Stretch
                BarMarker2.VerticalAlignment = VerticalAlignment.Stretch
                BarMarker3.VerticalAlignment = VerticalAlignment.Stretch
                BarMarker4.VerticalAlignment = VerticalAlignment.Stretch
                BarValue.VerticalAlignment = VerticalAlignment.Stretch

                ' Horizontal, Reverse: the elements are anchored on the right, matching the right
                ' margins UpdateBar sets.
                BarMarker1.HorizontalAlignment = HorizontalAlignment.Right
                BarMarker2.HorizontalAlignment = HorizontalAlignment.Right
                BarMarker3.HorizontalAlignment = HorizontalAlignment.Right
                BarMarker4.HorizontalAlignment = HorizontalAlignment.Right
                BarValue.HorizontalAlignment = HorizontalAlignment.Right

                BarMarker1.Height = Double.NaN
                BarMarker2.Height = Double.NaN
                BarMarker3.Height = Double.NaN
                BarMarker4.Height = Double.NaN
                BarValue.Height = Double.NaN

                BarMarker1.Width = 1.5
                BarMarker2.Width = 1.5
                BarMarker3.Width = 1.5
                BarMarker4.Width = 1.5
                BarValue.Width = 0
            End If

        End If
    End Sub
    <Category("MarkerBar"), DefaultValue(GetType(Brush), "Green"), Description("The foreground color used to display the current progress value of the Bar.")>
    Public Property BarColor() As Brush
        Get
            Return mbarColor
        End Get
        Set(ByVal value As Brush)
            ' The fill is applied at once; with BarAutoFill on, the next UpdateBar may replace it
            ' with a marker colour.
            mbarColor = value
            BarValue.Fill = mbarColor
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(Brush), "Red"), Description("The line color used to display the Marker1 line.")>
    Public Property BarMarker1Color() As Brush
        Get
            Return mBarMarker1Color
        End Get
        Set(ByVal value As Brush)
            ' The colour becomes the marker line's Stroke and is also the fill AutoFillBarColor
            ' picks when this marker is reached.
            mBarMarker1Color = value
            BarMarker1.Stroke = mBarMarker1Color
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(Brush), "Yellow"), Description("The line color used to display the Marker2 line.")>
    Public Property BarMarker2Color() As Brush
        Get
            Return mBarMarker2Color
        End Get
        Set(ByVal value As Brush)
            mBarMarker2Color = value
            BarMarker2.Stroke = mBarMarker2Color
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(Brush), "Gray"), Description("The line color used to display the Marker3 line.")>
    Public Property BarMarker3Color() As Brush
        Get
            Return mBarMarker3Color
        End Get
        Set(ByVal value As Brush)
            mBarMarker3Color = value
            BarMarker3.Stroke = mBarMarker3Color
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(Brush), "Blue"), Description("The line color used to display the Marker3 line.")>
    Public Property BarMarker4Color() As Brush
        Get
            Return mBarMarker4Color
        End Get
        Set(ByVal value As Brush)
            mBarMarker4Color = value
            BarMarker4.Stroke = mBarMarker4Color
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(Brush), "Black"), Description("The border color of the control.")>
    Public Property BarBorderColor() As Brush
        Get
            Return mBarBorderColor
        End Get
        Set(ByVal value As Brush)
            mBarBorderColor = value
            ' Only the outline colour of the border rectangle R1 changes.
            R1.Stroke = mBarBorderColor
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(Color), "Black"), Description("The border color of the control.")>
    Public Property BarTextColor() As Color
        Get
            Return mBarTextColor
        End Get
        Set(ByVal value As Color)
            mBarTextColor = value
            ' A new SolidColorBrush is built from the Color on each set; ShowText does the same on
            ' every call.
            txtBlock.Foreground = New SolidColorBrush(mBarTextColor)
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(FontFamily), "Courier"), Description("The border color of the control.")>
    Public Property BarTextFont() As FontFamily
        Get
            Return mBarTextFont
        End Get
        Set(ByVal Value As FontFamily)
            mBarTextFont = Value
            ' Font settings go to txtBlock at once, even while it is not shown, and ShowText
            ' applies them again each time.
            txtBlock.FontFamily = mBarTextFont
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(FontWeight), "Bold"), Description("The border color of the control.")>
    Public Property BarTextWeight() As FontWeight
        Get
            Return mBarTextWeight
        End Get
        Set(ByVal Value As FontWeight)
            mBarTextWeight = Value
            txtBlock.FontWeight = mBarTextWeight
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(FontStyle), "Normal"), Description("The border color of the control.")>
    Public Property BarTextStyle() As FontStyle
        Get
            Return mBarTextStyle
        End Get
        Set(ByVal Value As FontStyle)
            mBarTextStyle = Value
            txtBlock.FontStyle = mBarTextStyle
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(FontStretch), "Normal"), Description("The border color of the control.")>
    Public Property BarTextStretch() As FontStretch
        Get
            Return mBarTextStretch
        End Get
        Set(ByVal Value As FontStretch)
            mBarTextStretch = Value
            txtBlock.FontStretch = mBarTextStretch
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(Integer), "14"), Description("The border color of the control.")>
    Public Property BarTestSize() As Integer
        Get
            Return mBarTextSize
        End Get
        Set(ByVal Value As Integer)
            mBarTextSize = Value
            ' The Integer size is widened to the Double that FontSize takes.
            txtBlock.FontSize = mBarTextSize
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(Integer), "0"), Description("Set Bar RadiusX.")>
    Public Property BarRadiusX() As Integer
        Get
            Return mBarRadiusX
        End Get
        Set(ByVal Value As Integer)
            mBarRadiusX = Value
            ' The same radius goes to the border and the bar, so a rounded border and a rounded
            ' fill line up.
            R1.RadiusX = mBarRadiusX
            BarValue.RadiusX = mBarRadiusX
        End Set
    End Property
    <Category("MarkerBar"), DefaultValue(GetType(Integer), "0"), Description("Set Bar RadiusY.")>
    Public Property BarRadiusY() As Integer
        Get
            Return mBarRadiusY
        End Get
        Set(ByVal Value As Integer)
            mBarRadiusY = Value
            R1.RadiusY = mBarRadiusY
            BarValue.RadiusY = mBarRadiusY
        End Set
    End Property
    <Category("Global"), DefaultValue(GetType(SetStyle), "None"), Description("Set Bar Style.")>
    Public Property SetControlStyle() As SetStyle
        Get
            ' Returns the first flag that is True, or None when all are False; the setter ensures
            ' at most one is True.
            If mBarStyle1 Then
                Return SetStyle.BarStyle1
            ElseIf mBarStyle2 Then
                Return SetStyle.BarStyle2
            ElseIf mBarStyle3 Then
                Return SetStyle.BarStyle3
            ElseIf mBarStyle4 Then
                Return SetStyle.BarStyle4
            ElseIf mBarStyle5 Then
                Return SetStyle.BarStyle5
            ElseIf mBarStyle6 Then
                Return SetStyle.BarStyle6
            ElseIf mBarStyle7 Then
                Return SetStyle.BarStyle7
            Else
                Return SetStyle.None
            End If
        End Get
        Set(Value As SetStyle)
            'reset the styles
            mBarStyle1 = False
            mBarStyle2 = False
            mBarStyle3 = False
            mBarStyle4 = False
            mBarStyle5 = False
            mBarStyle6 = False
            mBarStyle7 = False
            ' All flags were cleared just above, so at most one flag is set below, and
            ' ControlStyle then applies the matching styles.
            If Value = SetStyle.None Then
                mBarStyle1 = False
                mBarStyle2 = False
                mBarStyle3 = False
                mBarStyle4 = False
                mBarStyle5 = False
                mBarStyle6 = False
                mBarStyle7 = False
            ElseIf Value = SetStyle.BarStyle1 Then
                mBarStyle1 = True
            ElseIf Value = SetStyle.BarStyle2 Then
                mBarStyle2 = True
            ElseIf Value = SetStyle.BarStyle3 Then
                mBarStyle3 = True
            ElseIf Value = SetStyle.BarStyle4 Then
                mBarStyle4 = True
            ElseIf Value = SetStyle.BarStyle5 Then
                mBarStyle5 = True
            ElseIf Value = SetStyle.BarStyle6 Then
                mBarStyle6 = True
            ElseIf Value = SetStyle.BarStyle7 Then
                mBarStyle7 = True
            End If
            'reset the style
            ControlStyle()
        End Set
    End Property
    ''' <summary>
    ''' Opens the print dialog and prints the control's current rendering. Cancelling returns
    ''' without printing, and On Error Resume Next ignores any printing error.
    ''' </summary>
    Public Sub Print()
        On Error Resume Next
        Dim pDialog As New PrintDialog
        If pDialog.ShowDialog() = True Then
            ' The second argument is the job description shown in the print queue.
            pDialog.PrintVisual(Me, "Jordan's MarkerBar")
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Lets the user pick a path, then renders the control to a bitmap and writes it through
    ''' SaveRTBAsPNG. Errors show a message box and are not rethrown.
    ''' </summary>
    Public Sub SaveAsBMPFileDialog(Optional ByVal dpi As Integer = 96)
        Try
            Dim sfd As New Microsoft.Win32.SaveFileDialog()
            sfd.FileName = "Image"
            sfd.DefaultExt = ".bmp"
            ' The filter offers only .bmp names, so the file name the user picks ends in .bmp.
            sfd.Filter = "image (.bmp)|*.bmp"
            If sfd.ShowDialog() = True Then
                Dim filename As String = sfd.FileName
                ' The pixel size is the render size plus 10 each way, scaled by dpi / 96, so a 60 x
                ' 300 control gives a 70 x 310 bitmap at the default 96 dpi and 140 x 620 at 192.
                ' SaveRTBAsPNG writes PNG-encoded bytes; the dialog only sets the file name and
                ' extension.
                Dim bmp As New RenderTargetBitmap((Me.RenderSize.Width + 10) * dpi / 96, (Me.RenderSize.Height + 10) * dpi / 96, dpi, dpi, PixelFormats.Pbgra32)
                bmp.Render(Me)
                SaveRTBAsPNG(bmp, filename)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same render and encode steps as SaveAsBMPFileDialog but takes the path from the
    ''' caller. Failures show a message box and the method returns normally.
    ''' </summary>
    Public Sub SaveAsBMP(filename As String, Optional ByVal dpi As Integer = 96)
        Try
            ' The size expressions are Double and are converted to the Integer pixel counts the
            ' constructor takes, rounding to the nearest whole number.
            Dim bmp As New RenderTargetBitmap((Me.RenderSize.Width + 10) * dpi / 96, (Me.RenderSize.Height + 10) * dpi / 96, dpi, dpi, PixelFormats.Pbgra32)
            bmp.Render(Me)
            SaveRTBAsPNG(bmp, filename)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Wraps the bitmap in a single frame and encodes it as PNG. File.Create creates the file or
    ''' truncates an existing one, and Using closes the stream even when Save throws. Errors are
    ''' shown and swallowed, so callers cannot detect a failed write.
    ''' </summary>
    Private Shared Sub SaveRTBAsPNG(ByVal bmp As RenderTargetBitmap, ByVal filename As String)
        Try
            Dim enc As New PngBitmapEncoder()
            enc.Frames.Add(BitmapFrame.Create(bmp))

            Using stm As System.IO.FileStream = File.Create(filename)
                enc.Save(stm)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' A single overlay TextBlock is reused for every ShowText call; it belongs to G1 only while
    ''' ShowText has added it.
    ''' </summary>
    Dim txtBlock As New TextBlock
    ''' <summary>
    ''' Overlays text on the bar, centred in G1, after applying the stored colour, font, size,
    ''' weight, style and stretch again.
    ''' </summary>
    Public Sub ShowText(ByVal TextValue As String)
        Try
            txtBlock.Foreground = New SolidColorBrush(mBarTextColor)
            txtBlock.FontFamily = mBarTextFont
            txtBlock.FontSize = mBarTextSize
            txtBlock.FontWeight = mBarTextWeight
            txtBlock.FontStyle = mBarTextStyle
            txtBlock.FontStretch = mBarTextStretch

            ' On a vertical bar the text is stacked one character per line. SetVerticalText
            ' measures it with the font set just above, so the font must be applied first.
            If Not mBarOrientation Then
                ' Alignment is set and the block added only while txtBlock is not yet in G1; later
                ' calls just replace Text.
                If Not G1.Children.Contains(txtBlock) Then txtBlock.HorizontalAlignment = HorizontalAlignment.Center
                If Not G1.Children.Contains(txtBlock) Then txtBlock.VerticalAlignment = VerticalAlignment.Center
                txtBlock.Text = SetVerticalText(TextValue)
                If Not G1.Children.Contains(txtBlock) Then G1.Children.Add(txtBlock)
            Else
                If Not G1.Children.Contains(txtBlock) Then txtBlock.HorizontalAlignment = HorizontalAlignment.Center
                If Not G1.Children.Contains(txtBlock) Then txtBlock.VerticalAlignment = VerticalAlignment.Center
                ' On a horizontal bar the text is shown as given, on one line.
                txtBlock.Text = TextValue
                If Not G1.Children.Contains(txtBlock) Then G1.Children.Add(txtBlock)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Detaches the overlay. txtBlock keeps its text and settings, so a later ShowText adds it
    ''' back.
    ''' </summary>
    Public Sub RemoveTextValue()
        On Error Resume Next
        ' The block is removed only while it is in G1.
        If G1.Children.Contains(txtBlock) Then G1.Children.Remove(txtBlock)
    End Sub
    ''' <summary>
    ''' Builds a string with one character per line and shifts the centred block by a measured
    ''' margin. Example: for "AB", index 0 stays Nothing, s(1) is "A" plus CrLf and s(2) is "B".
    ''' Join with a space then gives " A", CrLf, " B", so each line starts with a space.
    ''' </summary>
    Private Function SetVerticalText(ByVal VText As String) As String
        On Error Resume Next
        Dim sa As String = "" 'temp string
        Dim lp As Integer
        Dim s() As String = Nothing
        Dim fr As FormattedText
        sa = VText 'save the users string
        For lp = 1 To Len(sa)
            ' ReDim Preserve grows the array by one slot per character, keeping indices 0 to lp.
            ' Mid$ is 1-based, so lp walks the characters in order.
            ReDim Preserve s(lp)
            If lp = Len(sa) Then
                s(lp) = Mid$(sa, lp, 1)
            Else
                s(lp) = Mid$(sa, lp, 1) + vbCrLf
            End If
        Next
        sa = Join(s, " ")
        fr = New FormattedText(sa, System.Globalization.CultureInfo.CurrentUICulture,
            FlowDirection.LeftToRight, New Typeface(txtBlock.FontFamily, txtBlock.FontStyle,
            txtBlock.FontWeight, txtBlock.FontStretch), txtBlock.FontSize, txtBlock.Foreground)
        ' FormattedText.Width is the width of the widest line in the current font. The right
        ' margin is half of that minus 3, so a 20 px wide column gets a 7 px right margin.
        txtBlock.Margin = New Thickness(0, 0, ((fr.Width) / 2) - 3, 0)
        Return sa
    End Function
    ''' <summary>
    ''' Looks up seven border styles and one bar style by resource key. TryFindResource returns
    ''' Nothing for a missing key, so a missing key clears that style. The seven choices differ only
    ''' in the border style; the bar always gets MainBarTemplate1.
    ''' </summary>
    Private Sub ControlStyle()
        On Error Resume Next
        Dim r1sty1 As Style = TryCast(TryFindResource("R1Template1"), Style)
        Dim r1sty2 As Style = TryCast(TryFindResource("R1Template2"), Style)
        Dim r1sty3 As Style = TryCast(TryFindResource("R1Template3"), Style)
        Dim r1sty4 As Style = TryCast(TryFindResource("R1Template4"), Style)
        Dim r1sty5 As Style = TryCast(TryFindResource("R1Template5"), Style)
        Dim r1sty6 As Style = TryCast(TryFindResource("R1Template6"), Style)
        Dim r1sty7 As Style = TryCast(TryFindResource("R1Template7"), Style)

        Dim MainBarStyle1 As Style = TryCast(TryFindResource("MainBarTemplate1"), Style)

        If mBarStyle1 Then
            R1.Style = r1sty1
            BarValue.Style = MainBarStyle1
        ElseIf mBarStyle2 Then
            R1.Style = r1sty2
            BarValue.Style = MainBarStyle1
        ElseIf mBarStyle3 Then
            R1.Style = r1sty3
            BarValue.Style = MainBarStyle1
        ElseIf mBarStyle4 Then
            R1.Style = r1sty4
            BarValue.Style = MainBarStyle1
        ElseIf mBarStyle5 Then
            R1.Style = r1sty5
            BarValue.Style = MainBarStyle1
        ElseIf mBarStyle6 Then
            R1.Style = r1sty6
            BarValue.Style = MainBarStyle1
        ElseIf mBarStyle7 Then
            R1.Style = r1sty7
            BarValue.Style = MainBarStyle1
        Else
            ' With no style selected, both elements return to their default look.
            R1.Style = Nothing
            BarValue.Style = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Holds the chart data, one row per bar. BarChart, SetBarText and ChartLegend read the columns
    ''' by index: 0 is the value, 1 is the brush and 2 is the name.
    ''' </summary>
    Dim BarTable As New DataTable("BarData1")
    ''' <summary>
    ''' Adds the three columns. Adding them a second time would raise a duplicate-column error, so
    ''' both callers first check that Columns.Count is 0.
    ''' </summary>
    Private Sub SetUpTable()
        Try
            BarTable.Columns.Add("BarValue", GetType(Double))
            BarTable.Columns.Add("BarColor", GetType(Brush))
            BarTable.Columns.Add("BarName", GetType(String))
            Return
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Appends one bar row. Inside this method the BarValue parameter hides the BarValue rectangle.
    ''' bottomMargin and CShowBarText are set from this row's name alone, so the last row added
    ''' decides them for the whole chart.
    ''' </summary>
    Public Sub SetBarData(ByVal BarValue As Double, ByVal BarColor As Brush, Optional BarName As String = "")
        Try
            ' The new row is not drawn until BarChart runs again.
            If BarTable.Columns.Count = 0 Then SetUpTable()
            BarTable.Rows.Add(New Object() {BarValue, BarColor, BarName})
            ' With names placed below the axis, a named row sets bottomMargin to 75 and an unnamed
            ' row to 60. With names on top of the bars it stays 60 either way, and only
            ' CShowBarText changes.
            If Not CBarTextBottomTop Then
                If BarName = "" Then
                    bottomMargin = 60
                    CShowBarText = False
                Else
                    bottomMargin = 75
                    CShowBarText = True
                End If
            Else
                If BarName = "" Then
                    bottomMargin = 60
                    CShowBarText = False
                Else
                    bottomMargin = 60
                    CShowBarText = True
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    Dim DR As DataRow
    ''' <summary>
    ''' Returns the largest value in the first column, or 0 when all values are negative or an error
    ''' occurs.
    ''' </summary>
    Private Function FindMaxDataTableValue(ByRef dt As DataTable) As Double
        Dim DtMaxValue As Double
        Dim defaultView As DataView
        Dim indexCount As Integer
        Dim colValue As Double
        Try
            defaultView = dt.DefaultView
            ' Each pass sorts the default view on the first column in descending order and reads
            ' the first cell of the top row, so each pass yields the same largest value. The sort
            ' stays on DefaultView, while BarChart reads Rows directly, so bar order is
            ' unaffected.
            For indexCount = 0 To dt.Columns.Count - 1
                defaultView.Sort = dt.Columns(0).ColumnName & " DESC"
                colValue = CDbl(defaultView(0)(0))
                If colValue > DtMaxValue Then
                    DtMaxValue = colValue
                End If
            Next
            Return DtMaxValue
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Function
    ''' <summary>
    ''' G2 holds the axes, ticks, labels and legend, and G3 inside it holds the bars. Both are
    ''' rebuilt by every BarChart, and G2 is kept so that the next call can remove it.
    ''' </summary>
    Dim G2 As Grid, G3 As Grid
    Dim rect1 As Rectangle
    ''' <summary>
    ''' Rebuilds the chart. It applies auto-scale, ensures the table has columns and returns early
    ''' when there are no rows. It then replaces G2 and lays it out so the axes can use its actual
    ''' size, adds G3 and lays it out for the height scale, and adds one column, bar and label set
    ''' per row, with the legend last.
    ''' </summary>
    Public Sub BarChart()
        Try
            ' Auto-scale goes through the Maximum property, which also clamps Val and calls
            ' UpdateBar. Values of 40, 85 and 62 with Min 0 give Max 85, so the tallest bar
            ' reaches the top line. A largest value at or below Min yields Min + 1.
            If CUseAutoScale And BarTable.Rows.Count > 0 Then
                Maximum = FindMaxDataTableValue(BarTable)
            End If

            ' Columns are created lazily here or in SetBarData, whichever runs first.
            If BarTable.Columns.Count = 0 Then SetUpTable()
            If BarTable.Rows.Count = 0 Then Exit Sub
            ' This removes the G2 appended last time before appending the new one, so each redraw
            ' replaces the previous chart instead of stacking another.
            If G2 IsNot Nothing Then G1.Children.Remove(G2)
            G2 = New Grid
            G3 = New Grid
            G1.Children.Add(G2)
            ' UpdateLayout forces measure and arrange so that G2's ActualWidth and ActualHeight
            ' are real before DrawXYAxis computes positions from them. Without it, they would
            ' still be 0 on a freshly added grid.
            G1.UpdateLayout()

            G2.HorizontalAlignment = HorizontalAlignment.Stretch
            G2.VerticalAlignment = VerticalAlignment.Stretch

            G2.Width = Double.NaN
            G2.Height = Double.NaN
            G2.Margin = New Thickness(0, 0, 0, 0)

            ' The axes are added before G3, so the bars, drawn later in child order, appear over
            ' the grid lines.
            DrawXYAxis()

            G2.Children.Add(G3)
            ' G3 must be arranged before its ActualHeight is read for the bar scale.
            G2.UpdateLayout()

            G3.HorizontalAlignment = HorizontalAlignment.Stretch
            G3.VerticalAlignment = VerticalAlignment.Stretch

            G3.Width = Double.NaN
            G3.Height = Double.NaN
            ' Insetting G3 by the left and right margins makes its columns exactly fill the space
            ' between the two vertical frame lines DrawXYAxis draws.
            G3.Margin = New Thickness(leftMargin, 0, rightMargin, 0)

            'ScaleH
            Dim ScaleH As Double = 100 / (Max - Min) * (G3.ActualHeight - bottomMargin - topMargin) / 100

            Dim rect1 As New Rectangle
            RemoveBarEvents(rect1)
            Dim k As Integer = 0

            For k = 0 To BarTable.Rows.Count - 1

                ' A new ColumnDefinition defaults to one star, so all bars share the width
                ' equally.
                Dim co As New ColumnDefinition
                G3.ColumnDefinitions.Add(co)

                DR = BarTable.Rows(k)

                rect1 = New Rectangle
                rect1.StrokeThickness = 1
                ' The row's brush must be a SolidColorBrush. Any other brush type raises a cast
                ' error, which is caught below and stops the build at that bar.
                rect1.Fill = CType(DR(1), SolidColorBrush)
                rect1.Stroke = CType(DR(1), SolidColorBrush)
                rect1.HorizontalAlignment = HorizontalAlignment.Stretch
                rect1.VerticalAlignment = VerticalAlignment.Bottom
                ' ScaleH reduces to plot height / (Max - Min). If G3 is 300 px tall with top 40
                ' and bottom 60, 200 px remain, so a range of 0 to 100 gives 2 px per unit and a
                ' value of 40 draws an 80 px bar. A value below Min draws no bar.
                rect1.Height = Math.Max(0, (CDbl(DR(0)) - Min) * ScaleH)
                rect1.Width = Double.NaN
                ' The top and bottom margins put the bar's bottom on the baseline G2.ActualHeight
                ' - bottomMargin, where the frame lines end. CSpaceBetweenBars on both sides
                ' leaves twice that gap between neighbours, so the default of 2 gives 4 px.
                rect1.Margin = New Thickness(CSpaceBetweenBars, topMargin, CSpaceBetweenBars, bottomMargin)
                ' The tag and tooltip read as name and value, e.g. "Bar1 40". Bar_MouseLeftButtonDown
                ' sends the tag, so a click reports it with BarToolTip on or off.
                rect1.Tag = (DR(2).ToString()) & " " & (DR(0).ToString())
                If CBarShowToolTip Then rect1.ToolTip = rect1.Tag

                ' Handlers are attached to each new rectangle; the old rectangles go away with the
                ' old G2.
                SetBarEvents(rect1)

                Grid.SetRow(rect1, 0)
                ' Column k ties each bar to row order, and ChangeBarColorByIndex relies on that
                ' order.
                Grid.SetColumn(rect1, k)
                G3.Children.Add(rect1)

                ' DR still holds row k at this point, and SetBarText reads it when names are
                ' placed on top of the bars.
                SetBarText(k, CDbl(DR(0)), DR(2).ToString(), ScaleH)

            Next

            ' The legend is drawn after the bars, from the same rows, so its entries follow bar
            ' order.
            If CShowChartLegend Then ChartLegend()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the rows but keeps the columns. BarChart returns before removing G2 when the table
    ''' is empty, so the chart drawn last stays on screen.
    ''' </summary>
    Public Sub ResetChart()
        On Error Resume Next
        BarTable.Clear()
        ' DR points into BarTable, so this clears the same table again. When no chart has been
        ' drawn yet, DR is Nothing and On Error Resume Next skips the error.
        DR.Table.Clear()
    End Sub
    ''' <summary>
    ''' Draws the plot frame, title, axis labels, and eleven ticks with grid lines and value labels
    ''' into G2. Every position comes from G2's actual size and the four margins.
    ''' </summary>
    Private Sub DrawXYAxis()
        Try
            Dim AxisY As New Line()
            ' This line is vertical: it marks the plot's left edge at leftMargin, from topMargin
            ' down to the baseline.
            AxisY.X1 = leftMargin
            AxisY.Y1 = topMargin
            AxisY.X2 = leftMargin
            AxisY.Y2 = G2.ActualHeight - bottomMargin
            AxisY.Stroke = CChartGridLineColor
            ' A one-element dash array makes dashes and gaps equal, each CSetDashSize times the
            ' stroke thickness.
            If CDashedLine Then AxisY.StrokeDashArray = New DoubleCollection From {CSetDashSize}

            G2.Children.Add(AxisY)

            Dim AxisX As New Line()
            ' This second line is also vertical and closes the plot on the right, at G2's width
            ' minus rightMargin.
            AxisX.X1 = G2.ActualWidth - rightMargin
            AxisX.Y1 = topMargin
            AxisX.X2 = G2.ActualWidth - rightMargin
            AxisX.Y2 = G2.ActualHeight - bottomMargin
            AxisX.Stroke = CChartGridLineColor
            If CDashedLine Then AxisX.StrokeDashArray = New DoubleCollection From {CSetDashSize}

            G2.Children.Add(AxisX)

            'Draw Chart Title
            Dim ChartTitleTextBlock As New TextBlock
            ChartTitleTextBlock.Text = CChartTitle
            ChartTitleTextBlock.FontSize = CChartTitleSize
            ChartTitleTextBlock.FontFamily = CChartTitleFont
            ChartTitleTextBlock.Foreground = CChartGridLineColor

            ChartTitleTextBlock.HorizontalAlignment = HorizontalAlignment.Center
            ChartTitleTextBlock.TextAlignment = TextAlignment.Center
            ' The title's top sits at topMargin - 25, which is 15 px with the default 40.
            ChartTitleTextBlock.Margin = New Thickness(0, topMargin - 25, 0, 0)

            G2.Children.Add(ChartTitleTextBlock)

            ' Draw AxisYLabel
            Dim AxisYlabelTextBlock As New TextBlock
            AxisYlabelTextBlock.Text = CAxisYlabel
            AxisYlabelTextBlock.FontSize = CAxisYlabelSize
            AxisYlabelTextBlock.FontFamily = CAxisYlabelFont
            AxisYlabelTextBlock.Foreground = CChartGridLineColor

            AxisYlabelTextBlock.HorizontalAlignment = HorizontalAlignment.Left
            AxisYlabelTextBlock.VerticalAlignment = VerticalAlignment.Center
            AxisYlabelTextBlock.TextAlignment = TextAlignment.Center
            ' When CRotate is -90, G1 is rotated left, so this label is turned +90; otherwise it
            ' is turned -90. RenderTransform does not affect layout, so the margins are set as
            ' fixed offsets for each case.
            If CRotate = -90 Then
                AxisYlabelTextBlock.Margin = New Thickness(leftMargin - 35, topMargin - 70, 0, 0)
                AxisYlabelTextBlock.RenderTransform = New RotateTransform(90)
            Else
                AxisYlabelTextBlock.Margin = New Thickness(leftMargin - 55, topMargin, 0, 0)
                AxisYlabelTextBlock.RenderTransform = New RotateTransform(-90)
            End If

            G2.Children.Add(AxisYlabelTextBlock)

            ' Draw AxisXLabel
            Dim AxisXlabelTextBlock As New TextBlock
            AxisXlabelTextBlock.Text = CAxisXlabel
            AxisXlabelTextBlock.FontSize = CAxisXlabelSize
            AxisXlabelTextBlock.FontFamily = CAxisXlabelFont
            AxisXlabelTextBlock.Foreground = CChartGridLineColor

            AxisXlabelTextBlock.HorizontalAlignment = HorizontalAlignment.Center
            AxisXlabelTextBlock.VerticalAlignment = VerticalAlignment.Bottom
            AxisXlabelTextBlock.TextAlignment = TextAlignment.Center
            ' With names below the bars and bottomMargin 75, the label sits 75 - 70 = 5 px from
            ' the bottom, under the name row. Without names, it sits 60 - 40 = 20 px from the
            ' bottom.
            If Not CBarTextBottomTop Then
                If Not CShowBarText Then
                    AxisXlabelTextBlock.Margin = New Thickness(0, 0, 0, bottomMargin - 40)
                Else
                    AxisXlabelTextBlock.Margin = New Thickness(0, 0, 0, bottomMargin - 70)
                End If
            Else
                AxisXlabelTextBlock.Margin = New Thickness(0, 0, 0, bottomMargin - 40)
            End If
            G2.Children.Add(AxisXlabelTextBlock)

            Dim hSize As Double = 10
            Dim ValueXIncrement As Double = (Max - Min) / hSize
            Dim PixelXIncrement As Double = 5
            ' This reduces to plot height divided by 10, after CSng rounds the value step to
            ' single precision. With G2 300 px tall and margins of 40 and 60, each tick is 20 px
            ' apart.
            PixelXIncrement = CSng(ValueXIncrement) * 100 / (Max - Min) * (G2.ActualHeight - bottomMargin - topMargin) / 100
            Dim LineY As Double = G2.ActualHeight - bottomMargin
            Dim Value As Double = 0

            Dim MarkerLine As Line
            ' i runs from 0 to 10 inclusive, giving eleven ticks. With range 0 to 100 and the
            ' sizes above, the labels read 0 to 100 from y 240 up to y 40.
            For i As Integer = 0 To hSize
                MarkerLine = AddMarkerLineToChart(LineY)
                DrawHorizontalGrid(MarkerLine.X1, LineY)
                AddMarkerTextToChart(LineY, Value)
                LineY -= PixelXIncrement
                Value += ValueXIncrement
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Draws one grid line from the start of the tick across to the right frame line.
    ''' </summary>
    Private Sub DrawHorizontalGrid(ByVal x1 As Double, ByVal y1 As Double)
        Dim myLine As New Line()
        myLine.X1 = x1
        myLine.Y1 = y1
        myLine.X2 = G2.ActualWidth - rightMargin
        myLine.Y2 = y1
        myLine.StrokeThickness = 1
        If CDashedLine Then myLine.StrokeDashArray = New DoubleCollection From {CSetDashSize}
        myLine.Stroke = CChartGridLineColor
        G2.Children.Add(myLine)
    End Sub
    ''' <summary>
    ''' The label shows markerTextValue + Min, converted implicitly from Double to text, so with Min
    ''' 20 and a step of 8 the ticks read 20, 28 and so on.
    ''' </summary>
    Private Sub AddMarkerTextToChart(ByVal top As Double, ByVal markerTextValue As Double)
        Dim MarkerTextLabel As New TextBlock()
        MarkerTextLabel.Text = markerTextValue + Min
        MarkerTextLabel.Width = 30
        MarkerTextLabel.FontSize = 10
        MarkerTextLabel.Foreground = CChartGridLineColor
        MarkerTextLabel.HorizontalAlignment = HorizontalAlignment.Left
        MarkerTextLabel.TextAlignment = TextAlignment.Right
        ' Counter-rotation offsets G1's rotation. In the unrotated case the 30 px right-aligned
        ' box spans from 23 to 53 px with leftMargin 60, just left of the tick, and is shifted 7
        ' px up from the tick line.
        If CRotate = -90 Then
            MarkerTextLabel.RenderTransform = New RotateTransform(90)
            MarkerTextLabel.Margin = New Thickness((leftMargin - 5), (top - 26), 0, 0)
        ElseIf CRotate = 90 Then
            MarkerTextLabel.RenderTransform = New RotateTransform(-90)
            MarkerTextLabel.Margin = New Thickness((leftMargin - 25), (top + 25), 0, 0)
        Else
            MarkerTextLabel.Margin = New Thickness((leftMargin - 37), (top - 7), 0, 0)
        End If
        G2.Children.Add(MarkerTextLabel)
    End Sub
    Private Function AddMarkerLineToChart(ByVal top As Double) As Line
        Dim MarkerLine As New Line()
        ' The tick is 6 px long and ends at leftMargin. The line is returned so that the grid line
        ' can start from its X1.
        MarkerLine.X1 = leftMargin - 6
        MarkerLine.Y1 = top
        MarkerLine.X2 = MarkerLine.X1 + 6
        MarkerLine.Y2 = top
        MarkerLine.Stroke = CChartGridLineColor
        G2.Children.Add(MarkerLine)
        Return MarkerLine
    End Function
    ''' <summary>
    ''' Adds under bar i a value label, a short tick and, optionally, the bar's name, all in column
    ''' i of G3.
    ''' </summary>
    Private Sub SetBarText(ByVal i As Integer, ByVal TextValue As Double, ByVal BarName As String, ByVal ScaleH As Double)
        Dim BarTextLabel As New TextBlock()
        BarTextLabel.Text = TextValue
        BarTextLabel.FontSize = 10
        BarTextLabel.Foreground = CChartGridLineColor
        BarTextLabel.HorizontalAlignment = HorizontalAlignment.Center
        BarTextLabel.VerticalAlignment = VerticalAlignment.Bottom
        BarTextLabel.TextAlignment = TextAlignment.Center

        If CRotate = -90 Then
            BarTextLabel.Margin = New Thickness(25, 0, 0, bottomMargin - 22)
            ' Counter-rotates the label against G1's -90 rotation, with a fixed offset for that
            ' case.
            BarTextLabel.RenderTransform = New RotateTransform(90)
        ElseIf CRotate = 90 Then
            BarTextLabel.Margin = New Thickness(0, 0, 5, bottomMargin - 37)
            BarTextLabel.RenderTransform = New RotateTransform(-90)
        Else
            ' With bottomMargin 60, the value label sits 40 px from the bottom, 20 px below the
            ' baseline.
            BarTextLabel.Margin = New Thickness(0, 0, 0, bottomMargin - 20)
        End If

        Grid.SetRow(BarTextLabel, 0)
        Grid.SetColumn(BarTextLabel, i)
        G3.Children.Add(BarTextLabel)

        'add marker line
        Dim MarkerLine As New Line()
        MarkerLine.HorizontalAlignment = HorizontalAlignment.Center
        MarkerLine.VerticalAlignment = VerticalAlignment.Bottom
        ' The tick is 8 px tall with its bottom 9 px below the baseline, so it spans from 9 px to
        ' 1 px below the bar.
        MarkerLine.Margin = New Thickness(0, 0, 0, bottomMargin - 9)
        MarkerLine.X1 = 0
        MarkerLine.Y1 = 0
        MarkerLine.X2 = 0
        MarkerLine.Y2 = 8
        MarkerLine.Stroke = CChartGridLineColor
        Grid.SetRow(MarkerLine, 0)
        Grid.SetColumn(MarkerLine, i)
        G3.Children.Add(MarkerLine)

        ' Names are drawn only when the last added row had a name and the legend is off; when the
        ' legend is on, it lists the names instead.
        If CShowBarText And Not CShowChartLegend Then
            Dim TextBarTextLabel As New TextBlock()
            TextBarTextLabel.Text = BarName
            TextBarTextLabel.FontSize = CBarTextBottomTopSize
            TextBarTextLabel.FontFamily = CBarTextBottomTopFont
            TextBarTextLabel.Foreground = CChartGridLineColor
            TextBarTextLabel.HorizontalAlignment = HorizontalAlignment.Center
            TextBarTextLabel.VerticalAlignment = VerticalAlignment.Bottom
            TextBarTextLabel.TextAlignment = TextAlignment.Center

            If Not CBarTextBottomTop Then
                'change margin based on amount of bars
                If BarTable.Rows.Count > 10 Then
                    ' With more than 10 bars, names alternate between two rows. With bottomMargin
                    ' 75, even bars sit 40 px from the bottom and odd bars 25 px.
                    If i Mod 2 = 0 Then
                        TextBarTextLabel.Margin = New Thickness(0, 0, 0, bottomMargin - 35)
                    Else
                        TextBarTextLabel.Margin = New Thickness(0, 0, 0, bottomMargin - 50)
                    End If
                Else
                    TextBarTextLabel.Margin = New Thickness(0, 0, 0, bottomMargin - 35)
                End If
            Else
                ' In top mode the margin is the bar height plus bottomMargin, which puts the
                ' name's bottom at the bar's top. An 80 px bar with bottomMargin 60 gives 140. DR
                ' is the row BarChart set just before this call.
                TextBarTextLabel.Margin = New Thickness(0, 0, 0, ((CDbl(DR(0)) - Min) * ScaleH) + bottomMargin)
            End If

            Grid.SetRow(TextBarTextLabel, 0)
            Grid.SetColumn(TextBarTextLabel, i)
            G3.Children.Add(TextBarTextLabel)
        End If
    End Sub
    ''' <summary>
    ''' On leave, the bar's style is set to Nothing, restoring its default look; this happens only
    ''' while hover styling is on.
    ''' </summary>
    Private Sub Bar_MouseLeave(sender As Object, e As Input.MouseEventArgs)
        If CBarHoverStyle Then
            Dim hoveredRect = TryCast(sender, Rectangle)
            hoveredRect.Style = Nothing
        End If
    End Sub
    ''' <summary>
    ''' On enter, the bar takes the R1Template6 resource; a missing key yields Nothing, which leaves
    ''' the bar with no style.
    ''' </summary>
    Private Sub Bar_MouseEnter(sender As Object, e As Input.MouseEventArgs)
        If CBarHoverStyle Then
            Dim hoveredRect = TryCast(sender, Rectangle)
            Dim r1Sty As Style = TryCast(TryFindResource("R1Template6"), Style)
            hoveredRect.Style = r1Sty
        End If
    End Sub
    Private Sub SetBarEvents(ByVal rect As Rectangle)
        ' Wires hover and click handlers on one bar; RemoveBarEvents detaches the same three
        ' handlers.
        AddHandler rect.MouseEnter, AddressOf Bar_MouseEnter
        AddHandler rect.MouseLeave, AddressOf Bar_MouseLeave
        AddHandler rect.MouseLeftButtonDown, AddressOf Bar_MouseLeftButtonDown
    End Sub
    Private Sub RemoveBarEvents(ByVal rect As Rectangle)
        RemoveHandler rect.MouseEnter, AddressOf Bar_MouseEnter
        RemoveHandler rect.MouseLeave, AddressOf Bar_MouseLeave
        RemoveHandler rect.MouseLeftButtonDown, AddressOf Bar_MouseLeftButtonDown
    End Sub
    Public Shared Event ChartBarValue(Value As String)
    Private Sub Bar_MouseLeftButtonDown(sender As Object, e As Input.MouseEventArgs)
        If CBarClickEvent Then
            Dim clickedRect = TryCast(sender, Rectangle)
            ' ChartBarValue is Shared, so a handler receives clicks from every MarkerBar instance.
            ' The payload is the bar's Tag, its name and value.
            RaiseEvent ChartBarValue(clickedRect.Tag)
        End If
    End Sub
    ''' <summary>
    ''' Recolours only the bars now drawn. G3's Rectangle children are only bars, because labels and
    ''' ticks are TextBlocks and Lines. BarTable is unchanged, so the next BarChart restores the
    ''' stored colours. G3 is Nothing until the first chart is drawn.
    ''' </summary>
    Public Sub ChangeAllBarColors(BrushColor As Media.Brush)
        For Each ctrl As UIElement In G3.Children
            If ctrl.GetType = GetType(Rectangle) Then
                Dim rect As Rectangle = CType(ctrl, Rectangle)
                rect.Fill = BrushColor
                rect.Stroke = BrushColor
            End If
        Next
        G3.UpdateLayout()
    End Sub

    ''' <summary>
    ''' Counts rectangles in child order, so index 0 is the first row's bar. An index outside the
    ''' bar count changes nothing.
    ''' </summary>
    Public Sub ChangeBarColorByIndex(BrushColor As Media.Brush, BarIndex As Integer)
        Dim intCounter As Integer = 0
        For Each ctrl As UIElement In G3.Children
            If ctrl.GetType = GetType(Rectangle) Then
                If intCounter = BarIndex Then
                    Dim rect As Rectangle = CType(ctrl, Rectangle)
                    rect.Fill = BrushColor
                    rect.Stroke = BrushColor
                End If
                intCounter += 1
            End If
        Next
        G3.UpdateLayout()
    End Sub
    ''' <summary>
    ''' Runs only in the designer. It clears the rows and calls BarChart, which returns early on the
    ''' empty table, then adds six random rows that appear on the next BarChart, for example on
    ''' resize. Every chart setter calls it, so at run time those setters only store their value.
    ''' </summary>
    Private Sub RunOnDesign()
        On Error Resume Next
        If DesignerProperties.GetIsInDesignMode(Me) Then
            Dim rand As New Random()
            ResetChart()
            BarChart()
            ' Random.Next excludes its upper bound, and the Double Min and Max convert to Integer,
            ' so a range of 0 to 100 yields values from 0 to 99.
            SetBarData(rand.Next(Min, Max), Brushes.Red, "Bar1")
            SetBarData(rand.Next(Min, Max), Brushes.Blue, "Bar2")
            SetBarData(rand.Next(Min, Max), Brushes.Green, "Bar3")
            SetBarData(rand.Next(Min, Max), Brushes.Black, "Bar4")
            SetBarData(rand.Next(Min, Max), Brushes.Brown, "Bar5")
            SetBarData(rand.Next(Min, Max), Brushes.SlateGray, "Bar6")
        End If
    End Sub
    ''' <summary>
    ''' Draws, in G2's right margin, a rounded box and a title, then for each row a 10 px colour
    ''' swatch and its name, stacked 12 px apart.
    ''' </summary>
    Private Sub ChartLegend()
        Try
            'legend box
            Dim recLegendBox As New Rectangle
            ' A newly created element is not yet in the visual tree, so IsVisible is False and
            ' this block runs on every call.
            If Not recLegendBox.IsVisible Then
                recLegendBox.StrokeThickness = 1
                recLegendBox.Stroke = CChartGridLineColor
                recLegendBox.HorizontalAlignment = HorizontalAlignment.Right
                recLegendBox.VerticalAlignment = VerticalAlignment.Top
                recLegendBox.Height = G2.ActualHeight - bottomMargin - topMargin
                ' With the legend on, rightMargin is 120, so the box is 100 px wide and sits 10 px
                ' in from the right edge.
                recLegendBox.Width = rightMargin - 20
                recLegendBox.RadiusX = 5
                recLegendBox.RadiusY = 5
                recLegendBox.Margin = New Thickness(10, topMargin, 10, bottomMargin)
                G2.Children.Add(recLegendBox)
            End If
            'legend title
            Dim LegendTitle As New TextBlock
            If Not LegendTitle.IsVisible Then
                LegendTitle.Text = CChartLegendText
                LegendTitle.FontSize = CChartTitleSize
                LegendTitle.FontFamily = CChartTitleFont
                LegendTitle.Foreground = CChartGridLineColor

                LegendTitle.HorizontalAlignment = HorizontalAlignment.Stretch
                LegendTitle.VerticalAlignment = VerticalAlignment.Top
                LegendTitle.TextAlignment = TextAlignment.Center
                ' The title's left margin starts where the plot ends, so its centred text lies
                ' within the legend strip.
                LegendTitle.Margin = New Thickness(G2.ActualWidth - rightMargin, topMargin - 15, 10, bottomMargin)

                G2.Children.Add(LegendTitle)
            End If

            Dim newMarkerTopRec As Integer = 0
            Dim g As Integer = 0

            For g = 0 To BarTable.Rows.Count - 1
                DR = BarTable.Rows(g)

                Dim rectBarBox As New Rectangle
                rectBarBox.StrokeThickness = 1
                rectBarBox.Fill = CType(DR(1), SolidColorBrush)
                rectBarBox.Stroke = CType(DR(1), SolidColorBrush)
                rectBarBox.HorizontalAlignment = HorizontalAlignment.Right
                rectBarBox.VerticalAlignment = VerticalAlignment.Top
                rectBarBox.Height = 10
                rectBarBox.Width = 10
                ' Swatch tops are topMargin + 5 + 12 per row: 45, 57, 69 and so on with the
                ' default topMargin.
                rectBarBox.Margin = New Thickness(0, topMargin + 5 + newMarkerTopRec, 96, bottomMargin)
                ' The swatch tooltip shows the bar's value, while the entry text shows its name.
                If CBarShowToolTip Then rectBarBox.ToolTip = DR(0).ToString()
                G2.Children.Add(rectBarBox)

                Dim BarTextLabel As New TextBlock()
                BarTextLabel.Text = DR(2).ToString()
                BarTextLabel.FontSize = CBarTextBottomTopSize
                BarTextLabel.FontFamily = CBarTextBottomTopFont
                BarTextLabel.Foreground = CChartGridLineColor
                BarTextLabel.HorizontalAlignment = HorizontalAlignment.Left
                BarTextLabel.VerticalAlignment = VerticalAlignment.Top
                BarTextLabel.TextAlignment = TextAlignment.Left
                ' The name's left edge is G2's width minus leftMargin minus 35, which is 95 px
                ' from the right edge with leftMargin 60.
                BarTextLabel.Margin = New Thickness(G2.ActualWidth - leftMargin - 35, topMargin + 5 + newMarkerTopRec, 4, bottomMargin)
                If CBarShowToolTip Then BarTextLabel.ToolTip = DR(0).ToString()
                G2.Children.Add(BarTextLabel)

                newMarkerTopRec += 12
            Next
            G2.UpdateLayout()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub
#Region "Bar Chart Property"
    ''' <summary>
    ''' The margins, in pixels, bound the plot inside G2: from leftMargin to width minus rightMargin
    ''' across, and from topMargin to height minus bottomMargin down.
    ''' </summary>
    Dim CSpaceBetweenBars As Double = 2
    Dim leftMargin As Double = 60
    Dim topMargin As Double = 40
    ''' <summary>
    ''' SetBarData switches this between 60 and 75 depending on row names and name placement.
    ''' </summary>
    Dim bottomMargin As Double = 60
    ''' <summary>
    ''' ShowChartLegend sets this to 120 to make room for the legend, or back to 5.
    ''' </summary>
    Dim rightMargin As Double = 5

    ''' <summary>
    ''' One brush colours the frame, grid, ticks and all chart text.
    ''' </summary>
    Dim CChartGridLineColor As Brush = Brushes.Black
    Dim CChartTitle As String = "Chart Title"
    Dim CChartTitleSize As Integer = 12
    Dim CChartTitleFont As FontFamily = New FontFamily("Courier")
    Dim CAxisYlabel As String = "AxisYlabel"
    Dim CAxisYlabelSize As Integer = 12
    Dim CAxisYlabelFont As FontFamily = New FontFamily("Courier")
    Dim CAxisXlabel As String = "AxisXlabel"
    Dim CAxisXlabelSize As Integer = 12
    Dim CAxisXlabelFont As FontFamily = New FontFamily("Courier")
    ''' <summary>
    ''' Set by SetBarData from the last row's name, not by a property.
    ''' </summary>
    Dim CShowBarText As Boolean = False
    Dim CBarTextBottomTop As Boolean = False
    Dim CBarTextBottomTopSize As Integer = 10
    Dim CBarTextBottomTopFont As FontFamily = New FontFamily("Courier")
    Dim CDashedLine As Boolean = False
    Dim CSetDashSize As Double = 2
    ''' <summary>
    ''' Rotation in degrees; label placement has special cases only for exactly -90 and 90.
    ''' </summary>
    Dim CRotate As Double = 0
    Dim CUseAutoScale As Boolean = False
    Dim CBarShowToolTip As Boolean = False
    Dim CShowChartLegend As Boolean = False
    Dim CChartLegendText As String = "Legend"
    Dim CBarHoverStyle As Boolean = False
    Dim CBarClickEvent As Boolean = False

    <Category("BarChart"), DefaultValue(GetType(Brush), "Black"),
     Description("Set the chart grid line color.")>
    Public Property ChartGridLineColor() As Brush
        Get
            Return CChartGridLineColor
        End Get
        Set(ByVal value As Brush)
            ' Like the other chart setters, this only stores the value at run time; the chart
            ' shows it on the next BarChart.
            CChartGridLineColor = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(String), "Chart Title"), Description("Set chart title.")>
    Public Property ChartTitle() As String
        Get
            Return CChartTitle
        End Get
        Set(ByVal value As String)
            CChartTitle = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(Integer), "12"), Description("Set chart title font size.")>
    Public Property ChartTitleSize() As Integer
        Get
            Return CChartTitleSize
        End Get
        Set(ByVal value As Integer)
            CChartTitleSize = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(FontFamily), "Courier"), Description("Set chart title font.")>
    Public Property ChartTitleFont() As FontFamily
        Get
            Return CChartTitleFont
        End Get
        Set(ByVal value As FontFamily)
            CChartTitleFont = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(String), "AxisYlabel"), Description("Set chart Y-Axis label.")>
    Public Property AxisYlabel() As String
        Get
            Return CAxisYlabel
        End Get
        Set(ByVal value As String)
            CAxisYlabel = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(Integer), "12"), Description("Set Y-Axis font size.")>
    Public Property AxisYlabelSize() As Integer
        Get
            Return CAxisYlabelSize
        End Get
        Set(ByVal value As Integer)
            CAxisYlabelSize = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(FontFamily), "Courier"), Description("Set Y-Axis font.")>
    Public Property AxisYlabelFont() As FontFamily
        Get
            Return CAxisYlabelFont
        End Get
        Set(ByVal value As FontFamily)
            CAxisYlabelFont = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(String), "AxisXlabel"), Description("Set chart X-Axis label.")>
    Public Property AxisXlabel() As String
        Get
            Return CAxisXlabel
        End Get
        Set(ByVal value As String)
            CAxisXlabel = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(Integer), "12"), Description("Set X-Axis font size.")>
    Public Property AxisXlabelSize() As Integer
        Get
            Return CAxisXlabelSize
        End Get
        Set(ByVal value As Integer)
            CAxisXlabelSize = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(FontFamily), "Courier"), Description("Set X-Axis font.")>
    Public Property AxisXlabelFont() As FontFamily
        Get
            Return CAxisXlabelFont
        End Get
        Set(ByVal value As FontFamily)
            CAxisXlabelFont = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(Double), "2"), Description("Set Space Between Bars.")>
    Public Property SpaceBetweenBars() As Double
        Get
            Return CSpaceBetweenBars
        End Get
        Set(ByVal value As Double)
            CSpaceBetweenBars = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(Boolean), "False"), Description("Set BarText to Bottom or Top of bar.")>
    Public Property BarTextBottomTop() As Boolean
        Get
            Return CBarTextBottomTop
        End Get
        Set(ByVal value As Boolean)
            CBarTextBottomTop = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(Integer), "10"), Description("Set BarText Size.")>
    Public Property BarTextBottomTopSize() As Integer
        Get
            Return CBarTextBottomTopSize
        End Get
        Set(ByVal value As Integer)
            CBarTextBottomTopSize = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(FontFamily), "Courier"), Description("Set BarText font.")>
    Public Property BarTextBottomTopFont() As FontFamily
        Get
            Return CBarTextBottomTopFont
        End Get
        Set(ByVal value As FontFamily)
            CBarTextBottomTopFont = value
            RunOnDesign()
        End Set
    End Property

    <Category("BarChart"), DefaultValue(GetType(Boolean), "False"), Description("Set the chart lines to Dashed.")>
    Public Property DashedLine() As Boolean
        Get
            Return CDashedLine
        End Get
        Set(ByVal value As Boolean)
            CDashedLine = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(Double), "2"), Description("Set the chart line dash size.")>
    Public Property SetDashSize() As Double
        Get
            Return CSetDashSize
        End Get
        Set(ByVal value As Double)
            CSetDashSize = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(Double), "0"), Description("Rotate Chart left or right. EX: -90 or 90")>
    Public Property RotateChart() As Double
        Get
            Return CRotate
        End Get
        Set(ByVal value As Double)
            CRotate = value
            ' The rotation is applied to G1 at once as a LayoutTransform, which also swaps its
            ' layout width and height at ±90. Label counter-rotation follows on the next BarChart.
            G1.LayoutTransform = New RotateTransform(CRotate)
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(Boolean), "False"), Description("Auto scale the chart Y-Axis.")>
    Public Property UseAutoScale() As Boolean
        Get
            Return CUseAutoScale
        End Get
        Set(ByVal value As Boolean)
            ' Read at the start of each BarChart, where it resets Maximum from the data.
            CUseAutoScale = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(Boolean), "False"), Description("Bar Chart Show ToolTip Text.")>
    Public Property BarToolTip() As Boolean
        Get
            Return CBarShowToolTip
        End Get
        Set(ByVal value As Boolean)
            ' Controls tooltips on the bars (name and value) and on legend entries (value).
            CBarShowToolTip = value
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(Boolean), "False"), Description("Show or Hide Chart Legend.")>
    Public Property ShowChartLegend() As Boolean
        Get
            Return CShowChartLegend
        End Get
        Set(ByVal value As Boolean)
            CShowChartLegend = value
            ' The plot narrows to leave 120 px for the legend, or widens back to 5 px, on the next
            ' BarChart.
            rightMargin = If(value, 120, 5)
            RunOnDesign()
        End Set

    End Property
    <Category("BarChart"), DefaultValue(GetType(Boolean), "False"), Description("Show or Hide Bar Hover Style.")>
    Public Property BarHoverStyle() As Boolean
        Get
            Return CBarHoverStyle
        End Get
        Set(ByVal value As Boolean)
            CBarHoverStyle = value
            ' Read by the bar MouseEnter and MouseLeave handlers on each hover.
            RunOnDesign()
        End Set
    End Property
    <Category("BarChart"), DefaultValue(GetType(String), "Legend"), Description("Set Chart Legend Text.")>
    Public Property ChartLegendText() As String
        Get
            Return CChartLegendText
        End Get
        Set(ByVal value As String)
            CChartLegendText = value
            RunOnDesign()
        End Set

    End Property
    <Category("BarChart"), DefaultValue(GetType(Boolean), "False"), Description("Enables the bar click event. This will show a message box with the bar name and value.")>
    Public Property BarClickEvent() As Boolean
        Get
            Return CBarClickEvent
        End Get
        Set(ByVal value As Boolean)
            ' When on, a left click on a bar raises the shared ChartBarValue event with the bar's
            ' tag.
            CBarClickEvent = value
            RunOnDesign()
        End Set

    End Property
#End Region
End Class
