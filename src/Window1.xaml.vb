Imports System.IO.Ports
Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' The settings window: the serial port, the record length, the capture mode, the trigger edge
''' and the trigger level. Each control puts its choice into PublicVars at once.
''' </summary>
Public Class Window1

    Private Sub Window1_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ComboBox4.ItemsSource = SerialPort.GetPortNames()
        ComboBox4.Text = V
        RadioButton1.IsChecked = RB1
        RadioButton2.IsChecked = RB2
        RadioButton3.IsChecked = RB3
        RadioButton4.IsChecked = RB4
        RadioButton5.IsChecked = RB5
        RadioButton6.IsChecked = RB6
        Slider3.Value = Slider3Value
    End Sub

    ''' <summary>
    ''' MainWindow builds its port from this setting, so the new port is used from the next start.
    ''' </summary>
    Private Sub ComboBox4_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ComboBox4.SelectionChanged
        If ComboBox4.SelectedItem IsNot Nothing Then
            V = ComboBox4.SelectedItem
            SaveSetting("selviRioMini", "Startup", "ComboBox4text", V)
        End If
    End Sub

    ' A radio button raises Checked after the others of its group are unchecked, so each pair is
    ' read whole.
    Private Sub Record_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton1.Checked, RadioButton2.Checked
        RB1 = RadioButton1.IsChecked
        RB2 = RadioButton2.IsChecked
    End Sub

    Private Sub Mode_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton3.Checked, RadioButton4.Checked
        RB3 = RadioButton3.IsChecked
        RB4 = RadioButton4.IsChecked
    End Sub

    Private Sub Edge_Checked(sender As Object, e As RoutedEventArgs) Handles RadioButton5.Checked, RadioButton6.Checked
        RB5 = RadioButton5.IsChecked
        RB6 = RadioButton6.IsChecked
    End Sub

    Private Sub Slider3_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles Slider3.ValueChanged
        Slider3Value = CInt(Slider3.Value)
    End Sub

End Class
