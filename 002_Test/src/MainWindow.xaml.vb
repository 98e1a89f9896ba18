' Mirrors a slider onto eight bar controls. Each slider change stores the value and redraws every
' bar with it, shown as text with zero or two decimals. Only B1 gets fixed limits and four marker
' values. Buttons save B8 as a bitmap, print B1, remove B1's text, or open the chart window.
Imports System.Windows

Class MainWindow
    ''' <summary>
    ''' Holds the latest slider value, which Bar() reads.
    ''' </summary>
    Dim Value As Double = 0
    Private Sub S1_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles S1.ValueChanged
        Value = S1.Value
        Bar()
    End Sub


    Private Sub Bar()
        Try
            ' B1's range and markers are set again on every slider change.
            B1.Maximum = 100
            B1.Minimum = 0
            B1.BarMarker1Value = 75
            B1.BarMarker2Value = 50
            B1.BarMarker3Value = 30
            B1.BarMarker4Value = 20
            ' FormatNumber rounds for display: 42.6 becomes 43 with 0 digits and 42.60 with 2.
            B1.ShowText(FormatNumber(Value, 0))
            B2.ShowText(FormatNumber(Value, 2))
            B3.ShowText(FormatNumber(Value, 0))
            B4.ShowText(FormatNumber(Value, 2))
            B5.ShowText(FormatNumber(Value, 0))
            B6.ShowText(FormatNumber(Value, 2))
            B7.ShowText(FormatNumber(Value, 0))
            B8.ShowText(FormatNumber(Value, 0))

            B1.Value = Value
            B2.Value = Value
            B3.Value = Value
            B4.Value = Value
            B5.Value = Value
            B6.Value = Value
            B7.Value = Value
            B8.Value = Value
            tb1.Text = CStr(S1.Value)
        Catch ex As Exception
            MsgBox(ex.ToString, vbCritical)
        End Try
    End Sub


    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        B8.SaveAsBMPFileDialog(96)
    End Sub

    Private Sub Button_Click_1(sender As Object, e As RoutedEventArgs)
        B1.Print()
    End Sub
    Private Sub Button_Click_2(sender As Object, e As RoutedEventArgs)
        B1.RemoveTextValue()    
    End Sub

    Private Sub Button_Click_3(sender As Object, e As RoutedEventArgs)
        ' Each click opens a new Chart window, so several can be open at once.
        Dim chart As New Chart()
        chart.Show()
    End Sub
End Class
