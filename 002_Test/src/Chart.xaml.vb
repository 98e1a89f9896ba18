' Fills a bar-chart control with data and draws it. On load it draws six random bars with hover,
' tooltip and click enabled. Buttons rebuild it with 21 bars in a narrower range, save it as a
' bitmap, or recolor one bar. Each handler adds its bar data first and calls BarChart last.
Imports System.Windows
Imports System.Windows.Media

Public Class Chart
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        Dim Ro As New Random
        ' Ro.Next(0, 100) yields 0 to 99, because the upper bound is exclusive.
        Chart1.SetBarData(Ro.Next(0, 100), Brushes.Red, "")
        Chart1.SetBarData(Ro.Next(0, 100), Brushes.Blue, "")
        Chart1.SetBarData(Ro.Next(0, 100), Brushes.Green, "")
        Chart1.SetBarData(Ro.Next(0, 100), Brushes.Black, "")
        Chart1.SetBarData(Ro.Next(0, 100), Brushes.Brown, "")
        Chart1.SetBarData(Ro.Next(0, 100), Brushes.SlateGray, "")
        Chart1.BarHoverStyle = True
        Chart1.BarToolTip = True
        Chart1.BarClickEvent = True
        Chart1.BarChart()
    End Sub


    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        Dim rnd As New Random()
        Chart1.ResetChart()
        Chart1.Minimum = 25
        Chart1.Maximum = 75
        Chart1.SpaceBetweenBars = 2
        Chart1.BarHoverStyle = True
        Dim i As Integer = 0
        ' Runs 21 times (0 to 20 inclusive); rnd.Next(25, 75) gives 25 to 74, which stays within
        ' the 25 to 75 limits set above.
        For i = 0 To 20
            Chart1.SetBarData(rnd.Next(25, 75), Brushes.Brown, "Bar" & i.ToString())
        Next
        Chart1.BarChart()
    End Sub

    Private Sub Button_Click_1(sender As Object, e As RoutedEventArgs)
        Chart1.SaveAsBMPFileDialog(96)
    End Sub

    ''' <summary>
    ''' Shows the value string that the chart reports through its ChartBarValue event.
    ''' </summary>
    Private Sub ChartBarValue1(ByVal Value As String) Handles Chart1.ChartBarValue
        MsgBox(Value, vbInformation)
    End Sub

    Private Sub Button_Click_2(sender As Object, e As RoutedEventArgs)
        Chart1.ChangeBarColorByIndex(Brushes.Blue, 3)
    End Sub
End Class
