' Runs an oscilloscope-style capture and display: it sends a one-byte capture command plus two
' parameter bytes over a serial port, reads 8-bit samples back into the shared buffer scdata, and
' plots them on Canvas1 with a grid and two draggable measurement cursors. Horbar sets the zoom
' state (SX, PS) that every redraw and cursor conversion reads, so it must run before them. A
' one-second timer redraws the visible slice on each tick and, when repeat capture is on, captures
' first. The port is opened on activation and closed on deactivation, and the rate, range and gain
' selections persist through registry-backed GetSetting/SaveSetting.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports System.Windows.Shapes
Imports System.IO.Ports
Imports Microsoft.Win32

Public Class MainWindow
    ''' <summary>
    ''' dpTimer drives TickMe once a second from the constructor; dpTimer2 is only created and
    ''' started in New2.
    ''' </summary>
    Dim dpTimer, dpTimer2 As System.Windows.Threading.DispatcherTimer
    ''' <summary>
    ''' Canvas width in pixels, set by Window_Loaded and re-read on activation; it bounds the redraw
    ''' loops and the cursor clamps.
    ''' </summary>
    Dim PSW As Integer
    Dim YP As Integer
    ''' <summary>
    ''' Number of samples visible across the canvas at the current zoom, rounded by Horbar; cursor
    ''' positions are scaled by PS/PSW to turn pixels into sample indices.
    ''' </summary>
    Dim PS As Single
    Dim YP0 As Integer
    Dim YPP0 As Integer
    Dim XPP As Integer
    Dim XPP0 As Integer
    Dim YPP As Integer
    ''' <summary>
    ''' Pixels per sample, Slider1.Value / Slider2.Value; for example 5 / 2 gives 2.5 pixels for
    ''' each sample step.
    ''' </summary>
    Dim SX As Single
    Dim XP As Integer
    Dim XCP As Integer
    Dim I1 As Integer
    Dim YK As Single
    Dim iki As Long
    Dim ss As Long
    Dim i2 As Long
    Dim ikk As Long
    ''' <summary>
    ''' iv and ivk are kept as fields because DrawWaveform reads iv and DrawWaveformSegment reads
    ''' ivk directly, so every caller's loop must set them before each call.
    ''' </summary>
    Dim iv As Long
    Dim ivk As Long
    ''' <summary>
    ''' The two sample values of the next segment DrawWaveformSegment draws; the caller loads them
    ''' from scdata before the call.
    ''' </summary>
    Dim sce, sce2 As Long
    ''' <summary>
    ''' Buffer indices under Cursor1 and Cursor2. Each drag handler recomputes only its own index
    ''' and reuses the other's last value, so the difference readouts combine one fresh and one
    ''' stored index.
    ''' </summary>
    Dim adatpontszama, adatpontszama2 As Integer
    Dim Xres As Integer
    ''' <summary>
    ''' Clamped left canvas positions of the two cursor thumbs.
    ''' </summary>
    Dim kuadat1, kuadat2 As Integer
    Dim dragging As Boolean = False
    Dim dragging2 As Boolean = False
    Dim EX As Integer = 30
    Dim EX2 As Integer = 55
    Dim EY As Integer = 30
    Dim EY2 As Integer = 55
    Dim Xmin As Single
    Dim Xmax As Single
    ''' <summary>
    ''' Seconds per sample, 1 / rate, set by Combobox1_LostFocus; it stays 0 until that handler has
    ''' run, so every time readout is 0 before then.
    ''' </summary>
    Dim PTime As Single
    Dim Ffreki As Integer
    Dim ms As Integer
    ''' <summary>
    ''' One spectrum window is created with this window and reused by every FFT_Click.
    ''' </summary>
    Dim P1 As New SpectrumWindow
    ''' <summary>
    ''' Repeat-capture flag: Button6 sets it, Button2 clears it, and TickMe checks it each tick.
    ''' </summary>
    Dim sample_engedely4k As Boolean = False

    ''' <summary>
    ''' The port is created in the constructor, opened in Window_Activated and closed in
    ''' Window_Deactivated; every command write and sample read goes through it, so Mintavetel only
    ''' works while the window is active.
    ''' </summary>
    Private WithEvents ADRport As System.IO.Ports.SerialPort
    ''' <summary>
    ''' Builds the port from the stored port name, falling back to reg, at 115200 baud, no parity, 8
    ''' data bits and 1 stop bit, but does not open it. The redraw timer starts here, so TickMe can
    ''' fire before the first activation.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Me.ADRport = New SerialPort(GetSetting("selviRioMini", "Startup", "ComboBox4text", reg), 115200, System.IO.Ports.Parity.None, 8, 1)

        dpTimer = New System.Windows.Threading.DispatcherTimer

        dpTimer.Interval = TimeSpan.FromMilliseconds(1000)
        AddHandler dpTimer.Tick, AddressOf TickMe

        dpTimer.Start()
    End Sub

    ''' <summary>
    ''' Shows Window1 modelessly; with Owner set, it stays above this window and closes along with
    ''' it.
    ''' </summary>
    Private Sub OpenWindow(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Instantiate the dialog box
        Dim dlg As New Window1
        dlg.Owner = Me
        dlg.Show()
    End Sub

    ''' <summary>
    ''' Restores the three combo box selections from settings on every activation, opens the port
    ''' and redraws the grid. Open pairs with the Close in Window_Deactivated; opening a SerialPort
    ''' that is already open throws, so the two handlers must stay paired.
    ''' </summary>
    Private Sub Window_Activated(ByVal sender As Object, ByVal e As EventArgs)

        cimke.Content = "Serial Port:  " & V
        Combobox1.Text = GetSetting("selviRioMini", "Startup", "ComboBox1textForm1", reg1)
        Combobox2.Text = GetSetting("selviRioMini", "Startup", "ComboBox2textForm1", reg2)
        Combobox3.Text = GetSetting("selviRioMini", "Startup", "ComboBox3textForm1", reg3)
        Combobox1.Items.Refresh()
        Combobox2.Items.Refresh()
        Combobox3.Items.Refresh()
        ' Opening of serial port
        ADRport.Open()
        ' Re-reading the canvas width keeps PSW equal to the layout Window_Loaded chose.
        PSW = Canvas1.Width
        Racsozas()
        clabelsc1.Content = "Scale 1-25"
        Slider1.IsSnapToTickEnabled = True
        Slider2.IsSnapToTickEnabled = True
        labelsc2.Content = "Scale/1-30"
        ' YK is half the vertical scrollbar's range minus its value; for example a range of 0..400
        ' with the value at 150 gives 200 − 150 = 50.
        YK = (ScrollbarVer.Maximum - ScrollbarVer.Minimum) / 2.0 - ScrollbarVer.Value
        Button1.Visibility = Windows.Visibility.Visible
        FFT.Visibility = Windows.Visibility.Visible
        Button2.Visibility = Windows.Visibility.Hidden
        Button6.Visibility = Windows.Visibility.Hidden
        ' Cleared on each activation; only Mainwindow_Closing sets it.
        Window3_close = False
        ' Called last so its mode-specific visibility overrides the defaults set just above.
        gomb_display()

    End Sub

    ''' <summary>
    ''' Discards any pending bytes in both directions before closing, so Window_Activated can open
    ''' the port again, then stores the combo box selections the same way Setup_Click does.
    ''' </summary>
    Private Sub Window_Deactivated(ByVal sender As Object, ByVal e As EventArgs)
        SaveSetting("selviRioMini", "Startup", "Top", 76)
        ADRport.DiscardInBuffer()
        ADRport.DiscardOutBuffer()
        ADRport.Close()

        reg1 = Combobox1.Text
        SaveSetting("selviRioMini", "Startup", "ComboBox1textForm1", reg1)
        reg2 = Combobox2.Text
        SaveSetting("selviRioMini", "Startup", "ComboBox2textForm1", reg2)
        reg3 = Combobox3.Text
        SaveSetting("selviRioMini", "Startup", "ComboBox3textForm1", reg3)

    End Sub

    ''' <summary>
    ''' Toggles KU and shows its state with one of two background colors; a capture runs once on
    ''' every click, whatever KU is.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        KU = Not KU
        If KU = True Then
            Button1.Background = New SolidColorBrush(Color.FromArgb(&HFF, &HF3, &H8B, &HE))
        Else
            Button1.Background = New SolidColorBrush(Color.FromArgb(&HFF, &HA0, &HD4, &H6C))
        End If
        Mintavetel()
    End Sub
    ''' <summary>
    ''' Maps the range box (Combobox2) and gain box (Combobox3) to the full-scale span maxfesz and
    ''' its label. Each step of the range box multiplies the value by ten, and "5x" or "10x" give
    ''' 0.4 or 0.2 times the "2x" value: "1l10" with "5x" gives 4. A pair not in the table leaves
    ''' both maxfesz and the label as they were.
    ''' </summary>
    Private Sub Combobox2_LostFocus(sender As System.Object, e As RoutedEventArgs) Handles Combobox2.LostFocus
        If Combobox2.Text = "1l1" And Combobox3.Text = "2x" Then
            cimke9.Content = "max. feszültség   1V"
            maxfesz = 1
        End If
        If Combobox2.Text = "1l10" And Combobox3.Text = "2x" Then
            cimke9.Content = "max. feszültség  10V"
            maxfesz = 10
        End If
        If Combobox2.Text = "1l100" And Combobox3.Text = "2x" Then
            cimke9.Content = "max. feszültség 100V"
            maxfesz = 100
        End If
        If Combobox2.Text = "1l1" And Combobox3.Text = "5x" Then
            cimke9.Content = "max. feszültség 400mV"
            maxfesz = 0.4
        End If
        If Combobox2.Text = "1l10" And Combobox3.Text = "5x" Then
            cimke9.Content = "max. feszültség   4V"
            maxfesz = 4.0
        End If
        If Combobox2.Text = "1l100" And Combobox3.Text = "5x" Then
            cimke9.Content = "max. feszültség  40V"
            maxfesz = 40
        End If
        If Combobox2.Text = "1l1" And Combobox3.Text = "10x" Then
            cimke9.Content = "max. feszültség 200mV"
            maxfesz = 0.2
        End If
        If Combobox2.Text = "1l10" And Combobox3.Text = "10x" Then
            cimke9.Content = "max. feszültség   2V"
            maxfesz = 2.0
        End If
        If Combobox2.Text = "1l100" And Combobox3.Text = "10x" Then
            cimke9.Content = "max. feszültség  20V"
            maxfesz = 20
        End If
    End Sub
    ''' <summary>
    ''' Same table as Combobox2_LostFocus, so the span updates whichever box loses focus last; the
    ''' two handlers must be kept identical.
    ''' </summary>
    Private Sub Combobox3_LostFocus(sender As System.Object, e As RoutedEventArgs) Handles Combobox3.LostFocus
        If Combobox2.Text = "1l1" And Combobox3.Text = "2x" Then
            cimke9.Content = "max. feszültség   1V"
            maxfesz = 1
        End If
        If Combobox2.Text = "1l10" And Combobox3.Text = "2x" Then
            cimke9.Content = "max. feszültség  10V"
            maxfesz = 10
        End If
        If Combobox2.Text = "1l100" And Combobox3.Text = "2x" Then
            cimke9.Content = "max. feszültség 100V"
            maxfesz = 100
        End If
        If Combobox2.Text = "1l1" And Combobox3.Text = "5x" Then
            cimke9.Content = "max. feszültség 400mV"
            maxfesz = 0.4
        End If
        If Combobox2.Text = "1l10" And Combobox3.Text = "5x" Then
            cimke9.Content = "max. feszültség   4V"
            maxfesz = 4.0
        End If
        If Combobox2.Text = "1l100" And Combobox3.Text = "5x" Then
            cimke9.Content = "max. feszültség  40V"
            maxfesz = 40
        End If
        If Combobox2.Text = "1l1" And Combobox3.Text = "10x" Then
            cimke9.Content = "max. feszültség 200mV"
            maxfesz = 0.2
        End If
        If Combobox2.Text = "1l10" And Combobox3.Text = "10x" Then
            cimke9.Content = "max. feszültség   2V"
            maxfesz = 2.0
        End If
        If Combobox2.Text = "1l100" And Combobox3.Text = "10x" Then
            cimke9.Content = "max. feszültség  20V"
            maxfesz = 20
        End If
    End Sub
    ''' <summary>
    ''' Redraws immediately on scrolling with the same steps as TickMe; Clear also removes the grid,
    ''' so Racsozas has to run after the trace.
    ''' </summary>
    Private Sub ScrollbarHor_ValueChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Double)) Handles ScrollbarHor.ValueChanged
        Horbar()
        Canvas1.Children.Clear()
        ' Segment ivk joins samples Value+ivk and Value+ivk+1. With PSW 1100 and SX 2.5 the loop
        ' runs 0..440, so 441 segments reach x = 1102.5, just past the right edge.
        For ivk = 0 To (PSW / SX)
            sce = scdata(ScrollbarHor.Value + ivk)
            sce2 = scdata(ScrollbarHor.Value + ivk + 1)
            DrawWaveformSegment()
        Next
        Racsozas()
    End Sub

    ''' <summary>
    ''' Resetting the scroll position to 0 redraws through ScrollbarHor_ValueChanged only if the
    ''' value actually changes; otherwise the new zoom appears on the next tick.
    ''' </summary>
    Private Sub Slider1_ValueChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Double)) Handles Slider1.ValueChanged
        clabelsc1.Content = "Scale 1-25  " & Slider1.Value
        ScrollbarHor.Value = 0
    End Sub

    Private Sub Slider2_ValueChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Double)) Handles Slider2.ValueChanged
        labelsc2.Content = "Scale/1-30  " & Slider2.Value
        ScrollbarHor.Value = 0
    End Sub
    ''' <summary>
    ''' Exactly one layout applies: a primary screen 1920 pixels wide or more gets the 1640-pixel
    ''' canvas, anything narrower gets the 1100-pixel one (a 1366-wide screen takes the second).
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Xres = SystemParameters.PrimaryScreenWidth
        If ((Xres = 1920) Or Xres > 1920) Then
            Me.Width = 1920
            Me.Height = 780
            Canvas1.Width = 1640
            PSW = 1640
            Canvas1.Height = 400
        End If
        If ((Xres = 1280) Or (Xres < 1920)) Then
            Me.Width = 1280
            Me.Height = 780
            Canvas1.Width = 1100
            PSW = 1100
            Canvas1.Height = 400
        End If
        ' Keeps the scrollbars the same length as the canvas they control.
        ScrollbarHor.Width = Canvas1.Width
        ScrollbarVer.Height = Canvas1.Height
    End Sub

    ''' <summary>
    ''' Sends one command byte chosen by rate and mode, then two parameter bytes, then reads the
    ''' reply. Rates in the order 12500000 down to 25000 take positions 0..8; the index is 2 ×
    ''' position, plus 1 for RB2 (4K read) and plus 18 for RB4. For example 1250000 (position 3)
    ''' with RB2 and RB4 gives 6 + 1 + 18 = 25. If the text matches no listed rate, or neither RB3
    ''' nor RB4 is set, nothing is sent and the buffer is untouched.
    ''' </summary>
    Private Sub Mintavetel()
        ' Only indices 0..35 are ever sent; each branch writes exactly one byte at its own index
        ' through Write(buffer, offset, 1).
        Dim sendByes As Byte() = New Byte(200) {}
        sendByes(0) = &H1
        sendByes(1) = &H2
        sendByes(2) = &H3
        sendByes(3) = &H4
        sendByes(4) = &H5
        sendByes(5) = &H6
        sendByes(6) = &H7
        sendByes(7) = &H8
        sendByes(8) = &H9
        sendByes(9) = &HA
        sendByes(10) = &HB
        sendByes(11) = &HC
        sendByes(12) = &HD
        sendByes(13) = &HE
        sendByes(14) = &HF
        sendByes(15) = &H10
        sendByes(16) = &H11
        sendByes(17) = &H12
        sendByes(18) = &H13
        sendByes(19) = &H14
        sendByes(20) = &H15
        sendByes(21) = &H16
        sendByes(22) = &H17
        sendByes(23) = &H18
        sendByes(24) = &H19
        sendByes(25) = &H1A
        sendByes(26) = &H1B
        sendByes(27) = &H1C
        sendByes(28) = &H1D
        sendByes(29) = &H1E
        sendByes(30) = &H1F
        sendByes(31) = &H20
        sendByes(32) = &H21
        sendByes(33) = &H22
        sendByes(34) = &H23
        sendByes(35) = &H24
        sendByes(36) = &H25
        sendByes(37) = &H26
        sendByes(38) = &H27
        sendByes(39) = &H28
        sendByes(40) = &H29
        sendByes(42) = &H2B
        sendByes(43) = &H2C
        sendByes(44) = &H2D
        sendByes(45) = &H2E
        sendByes(46) = &H2F
        sendByes(47) = &H30
        sendByes(48) = &H31
        sendByes(49) = &H32
        sendByes(50) = &H33
        sendByes(51) = &H34
        sendByes(52) = &H35
        sendByes(53) = &H36


        ' RB3 branches send the fixed parameters 0 and 1 as one-character strings, encoded with
        ' the port's Encoding.
        If Combobox1.Text = "12500000" And RB1 And RB3 Then
            ADRport.Write(sendByes, 0, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas()
        End If
        If Combobox1.Text = "12500000" And RB2 And RB3 Then
            ADRport.Write(sendByes, 1, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "6250000" And RB1 And RB3 Then
            ADRport.Write(sendByes, 2, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas()
        End If
        If Combobox1.Text = "6250000" And RB2 And RB3 Then
            ADRport.Write(sendByes, 3, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "2500000" And RB1 And RB3 Then
            ADRport.Write(sendByes, 4, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas()
        End If
        If Combobox1.Text = "2500000" And RB2 And RB3 Then
            ADRport.Write(sendByes, 5, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "1250000" And RB1 And RB3 Then
            ADRport.Write(sendByes, 6, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas()
        End If
        If Combobox1.Text = "1250000" And RB2 And RB3 Then
            ADRport.Write(sendByes, 7, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "625000" And RB1 And RB3 Then
            ADRport.Write(sendByes, 8, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas()
        End If
        If Combobox1.Text = "625000" And RB2 And RB3 Then
            ADRport.Write(sendByes, 9, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "250000" And RB1 And RB3 Then
            ADRport.Write(sendByes, 10, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas()
        End If
        If Combobox1.Text = "250000" And RB2 And RB3 Then
            ADRport.Write(sendByes, 11, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "125000" And RB1 And RB3 Then
            ADRport.Write(sendByes, 12, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas()
        End If
        If Combobox1.Text = "125000" And RB2 And RB3 Then
            ADRport.Write(sendByes, 13, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "62500" And RB1 And RB3 Then
            ADRport.Write(sendByes, 14, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas()
        End If
        If Combobox1.Text = "62500" And RB2 And RB3 Then
            ADRport.Write(sendByes, 15, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "25000" And RB1 And RB3 Then
            ADRport.Write(sendByes, 16, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas()
        End If
        If Combobox1.Text = "25000" And RB2 And RB3 Then
            ADRport.Write(sendByes, 17, 1)
            ADRport.Write(ChrW(0))
            ADRport.Write(ChrW(1))
            adatbeolvas4k()
        End If
        ' RB4 branches send 1 for RB5 and 2 for RB6 (neither sends nothing for that byte, both
        ' send both), then Slider3Value as a character.
        If Combobox1.Text = "12500000" And RB1 And RB4 Then
            ADRport.Write(sendByes, 18, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas()
        End If
        If Combobox1.Text = "12500000" And RB2 And RB4 Then
            ADRport.Write(sendByes, 19, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas4k()
        End If

        If Combobox1.Text = "6250000" And RB1 And RB4 Then
            ADRport.Write(sendByes, 20, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas()
        End If
        If Combobox1.Text = "6250000" And RB2 And RB4 Then
            ADRport.Write(sendByes, 21, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "2500000" And RB1 And RB4 Then
            ADRport.Write(sendByes, 22, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas()
        End If
        If Combobox1.Text = "2500000" And RB2 And RB4 Then
            ADRport.Write(sendByes, 23, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "1250000" And RB1 And RB4 Then
            ADRport.Write(sendByes, 24, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas()
        End If
        If Combobox1.Text = "1250000" And RB2 And RB4 Then
            ADRport.Write(sendByes, 25, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "625000" And RB1 And RB4 Then
            ADRport.Write(sendByes, 26, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas()
        End If
        If Combobox1.Text = "625000" And RB2 And RB4 Then
            ADRport.Write(sendByes, 27, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "250000" And RB1 And RB4 Then
            ADRport.Write(sendByes, 28, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas()
        End If
        If Combobox1.Text = "250000" And RB2 And RB4 Then
            ADRport.Write(sendByes, 29, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "125000" And RB1 And RB4 Then
            ADRport.Write(sendByes, 30, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas()
        End If
        If Combobox1.Text = "125000" And RB2 And RB4 Then
            ADRport.Write(sendByes, 31, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "62500" And RB1 And RB4 Then
            ADRport.Write(sendByes, 32, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas()
        End If
        If Combobox1.Text = "62500" And RB2 And RB4 Then
            ADRport.Write(sendByes, 33, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas4k()
        End If
        If Combobox1.Text = "25000" And RB1 And RB4 Then
            ADRport.Write(sendByes, 34, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas()
        End If
        If Combobox1.Text = "25000" And RB2 And RB4 Then
            ADRport.Write(sendByes, 35, 1)
            If RB5 Then ADRport.Write(ChrW(1))
            If RB6 Then ADRport.Write(ChrW(2))
            ADRport.Write(ChrW(Slider3Value))
            adatbeolvas4k()
        End If

    End Sub


    ''' <summary>
    ''' Sets the zoom state the redraws and cursors share. LargeChange equals one screenful, so a
    ''' page click moves exactly one view. With PSW 1100 and SX 2.5, PS is 440, and a scroll value
    ''' of 1000 labels the view X=1000 to X=1440.
    ''' </summary>
    Sub Horbar()
        SX = Slider1.Value / Slider2.Value
        'Scroll  bar
        PS = CInt(PSW / SX)
        ScrollbarHor.LargeChange = PS
        CimkeXkord2.Content = "X=" & Int(PS + ScrollbarHor.Value)
        CimkeXkord1.Content = "X=" & Int(ScrollbarHor.Value)
    End Sub

    ''' <summary>
    ''' Loads a saved capture. OpenFile is called only to confirm that the chosen file opens and is
    ''' closed at once; the StreamReader then reopens it by name. Any exception from the dialog, the
    ''' open or the reads lands in the Catch, and the draw loop after the Try runs either way.
    ''' </summary>
    Private Sub Megnyitas_click()

        Dim objfile As System.IO.FileStream
        Dim objStreamReader As System.IO.StreamReader = Nothing
        Dim openFileDialog1 As New Microsoft.Win32.OpenFileDialog

        Try
            openFileDialog1.Filter = "Text (*.dat)|*.dat"
            openFileDialog1.InitialDirectory = "C:\Program Files\selviRioMini\"
            openFileDialog1.ShowDialog()
            objfile = openFileDialog1.OpenFile()
            If Not objfile Is Nothing Then
                objfile.Close()
            End If
            ' Create an instance of the StreamReader class.
            objStreamReader = New System.IO.StreamReader(openFileDialog1.FileName)
            Filenev.Content = openFileDialog1.FileName
            objStreamReader.BaseStream.Seek(0, SeekOrigin.Begin)
            ' Reads exactly 32768 lines, one sample per line, the same count Mentes_click writes,
            ' and mirrors each value into scdata_double.
            For iki = 0 To 32767
                scdata(iki) = objStreamReader.ReadLine()
                scdata_double(iki) = scdata(iki)
            Next
            objStreamReader.Close()
        Catch objException As Exception
            ' Catch any exception and display an error message. A file that failed part-way is
            ' closed here.
            If objStreamReader IsNot Nothing Then objStreamReader.Close()
            MsgBox("The file specified could not be opened." &
              vbNewLine &
              "Error message:" & vbNewLine & vbNewLine &
              objException.Message,
              MsgBoxStyle.OkCancel,
              "File Could Not Be Opened!")
        End Try
        ' Draws one pixel per sample from index 0, ignoring zoom and scroll; the next TickMe
        ' clears this and redraws the zoomed view.
        For iv = 0 To PSW
            DrawWaveform()
        Next

    End Sub

    ''' <summary>
    ''' Saves all 32768 samples, one per line, under a name built from rate, range, gain and a
    ''' timestamp to the second, such as "1250000Hz_1l10_2x_…dat"; cancelling the dialog exits
    ''' without writing.
    ''' </summary>
    Private Sub Mentes_click()
        Dim Fname As String
        Dim DateStr As String
        Dim FmStr As String
        Dim saveFileDialog1 As New Microsoft.Win32.SaveFileDialog()

        Dim d As Date = Date.Now
        FmStr = "yyyy.M.d._HH.mm.ss"
        DateStr = d.ToString(FmStr)
        Fname = Combobox1.Text & "Hz_" & Combobox2.Text & "_" & Combobox3.Text & "_" & DateStr & ".dat"
        saveFileDialog1.FileName = Fname
        saveFileDialog1.Filter = "Text (*.dat)|*.dat"
        saveFileDialog1.InitialDirectory = "C:\Program Files\selviRioMini\"
        If saveFileDialog1.ShowDialog() <> True Then Exit Sub
        ' Create an instance of the StreamWriter class.
        Dim objStreamWriter As System.IO.StreamWriter
        objStreamWriter = New System.IO.StreamWriter(saveFileDialog1.FileName)
        objStreamWriter.BaseStream.Seek(0, SeekOrigin.Begin)
        For ikk = 0 To 32767
            ' Str puts a leading space before non-negative numbers, so every line starts with a
            ' blank or a minus sign.
            objStreamWriter.WriteLine(Str(scdata(ikk)))
        Next

        objStreamWriter.Close()

    End Sub

    ''' <summary>
    ''' Uses iv as both the sample index and the x pixel, so it draws at one pixel per sample with
    ''' no scroll offset.
    ''' </summary>
    Sub DrawWaveform()
        Dim Sp As Polyline = New Polyline()
        Sp.Stroke = Brushes.Black
        Sp.StrokeThickness = 1
        Sp.FillRule = FillRule.EvenOdd

        ' y = 380 − v × 1.41: sample 0 lands on the bottom grid line at 380, and 255 lands at 380
        ' − 359.55 ≈ 20.45, next to the top line at 20.
        Dim point1 As Point = New Point(iv, 380 - scdata(iv) * 1.41)
        Dim point2 As Point = New Point(iv + 1, 380 - scdata(iv + 1) * 1.41)
        Dim myPointCollection As PointCollection = New PointCollection()
        myPointCollection.Add(point1)
        myPointCollection.Add(point2)
        Sp.Points = myPointCollection
        Canvas1.Children.Add(Sp)

    End Sub

    ''' <summary>
    ''' Moves Cursor1 by the drag delta, clamps it, turns its position into a sample index and
    ''' refreshes every time and voltage readout.
    ''' </summary>
    Private Sub Thumb_DragDelta(ByVal sender As System.Object, ByVal e As System.Windows.Controls.Primitives.DragDeltaEventArgs)

        Dim thumb As Thumb = TryCast(sender, Thumb)
        Canvas.SetLeft(thumb, Canvas.GetLeft(thumb) + e.HorizontalChange)
        D1_line1.Content = Canvas.GetLeft(thumb)


        ' Clamping to −20..PSW−20 keeps left+20, the pixel the index is taken from, within 0..PSW.
        If Canvas.GetLeft(thumb) < -20 Then
            Canvas.SetLeft(Cursor1, -20)
        End If

        If Canvas.GetLeft(thumb) > (PSW - 20) Then
            Canvas.SetLeft(Cursor1, (PSW - 20))
        End If

        kuadat1 = Canvas.GetLeft(thumb)
        ' Pixel to index: with PS 440, PSW 1100, left 80 and scroll 0, 0.4 × 100 = 40. Assigning
        ' to an Integer rounds rather than truncates.
        adatpontszama = PS / PSW * (kuadat1 + 20) + ScrollbarHor.Value
        adatpontsz.Content = CStr(adatpontszama)

        ' Time is index × PTime: index 40 at 1250000 Hz gives 40 × 8e-7 = 3.2e-5 s.
        Textbox1.Text = adatpontszama * PTime
        Textbox3.Text = (adatpontszama2 * PTime) - (adatpontszama * PTime)
        ' Equal indices make the difference zero; the operands are floating point, so the result
        ' is Infinity, not an exception.
        Textbox7.Text = Math.Abs(1 / ((adatpontszama2 * PTime) - (adatpontszama * PTime)))
        ' A sample maps to a span centered on zero: with maxfesz 10, 255 gives 5, 0 gives −5 and
        ' 127.5 gives 0.
        Textbox4.Text = (scdata(adatpontszama) * maxfesz / 255.0) - (maxfesz / 2.0)
        Textbox5.Text = (scdata(adatpontszama2) * maxfesz / 255.0) - (maxfesz / 2.0)
        ' The −maxfesz/2 offsets cancel in the difference, so only the scale factor is applied.
        Textbox6.Text = (scdata(adatpontszama2) - scdata(adatpontszama)) * maxfesz / 255.0

    End Sub
    ''' <summary>
    ''' Same as Thumb_DragDelta for Cursor2, but with a 40-pixel offset and Textbox2 for its own
    ''' time; the clamp −40..PSW−40 keeps left+40 within 0..PSW.
    ''' </summary>
    Private Sub Thumb_DragDelta2(ByVal sender As System.Object, ByVal e As System.Windows.Controls.Primitives.DragDeltaEventArgs) Handles Cursor2.DragDelta

        Dim thumb As Thumb = TryCast(sender, Thumb)
        Canvas.SetLeft(thumb, Canvas.GetLeft(thumb) + e.HorizontalChange)
        D2_line2.Content = Canvas.GetLeft(thumb)

        If Canvas.GetLeft(thumb) < -40 Then
            Canvas.SetLeft(Cursor2, -40)
        End If

        If Canvas.GetLeft(thumb) > (PSW - 40) Then
            Canvas.SetLeft(Cursor2, (PSW - 40))
        End If
        kuadat2 = Canvas.GetLeft(thumb)
        adatpontszama2 = PS / PSW * (kuadat2 + 40) + ScrollbarHor.Value
        adatpontsz.Content = CStr(adatpontszama2)
        Textbox2.Text = adatpontszama2 * PTime
        Textbox3.Text = (adatpontszama2 * PTime) - (adatpontszama * PTime)
        Textbox7.Text = Math.Abs(1 / ((adatpontszama2 * PTime) - (adatpontszama * PTime)))
        Textbox4.Text = (scdata(adatpontszama) * maxfesz / 255.0) - (maxfesz / 2.0)
        Textbox5.Text = (scdata(adatpontszama2) * maxfesz / 255.0) - (maxfesz / 2.0)
        Textbox6.Text = (scdata(adatpontszama2) - scdata(adatpontszama)) * maxfesz / 255.0

    End Sub

    ''' <summary>
    ''' Puts both thumbs at left 0, which maps to pixel 20 for Cursor1 and 40 for Cursor2, not the
    ''' first sample; the stored indices and readouts stay unchanged until the next drag.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        Canvas.SetLeft(Cursor1, 0)
        Canvas.SetLeft(Cursor2, 0)
        D1_line1.Content = Canvas.GetLeft(Cursor1)
        D2_line2.Content = Canvas.GetLeft(Cursor2)
    End Sub

    ''' <summary>
    ''' Converts the rate text implicitly to an Integer, so non-numeric text throws here. Every
    ''' listed rate fits; 625000 gives PTime = 1.6e-6 s.
    ''' </summary>
    Private Sub Combobox1_LostFocus(sender As System.Object, e As RoutedEventArgs) Handles Combobox1.LostFocus
        Ffreki = Combobox1.Text
        samplingRateHz = Convert.ToDouble(Combobox1.Text)
        PTime = 1 / Ffreki
    End Sub

    ''' <summary>
    ''' Reuses the single P1 instance; Show on a window that is already visible just keeps it open,
    ''' and Focus brings it forward.
    ''' </summary>
    Sub FFT_Click(sender As Object, e As RoutedEventArgs) Handles FFT.Click

        P1.Owner = Me
        P1.Show()
        P1.Focus()


    End Sub

    ''' <summary>
    ''' Reads 32768 bytes one by one, each ReadByte waiting up to 100 ms. The first timeout stops
    ''' the loop, so later entries keep their previous contents, and the status text is cleared only
    ''' after a complete read.
    ''' </summary>
    Private Sub adatbeolvas()
        Try
            '32K = 32768 byte
            ADRport.ReadTimeout = 100
            For i2 = 0 To 32767
                scdata(i2) = ADRport.ReadByte()
                scdata_double(i2) = scdata(i2)
            Next
            hiba.Content = ""

        Catch ex As TimeoutException
            ' A short record is drawn all the same, so the timeout is shown beside it.
            hiba.Content = "Timeout"
        End Try


        ' Draws the new data right away without clearing; the next TickMe replaces it with the
        ' zoomed view.
        For iv = 0 To PSW
            DrawWaveform()
        Next

    End Sub
    ''' <summary>
    ''' Turns on repeat capture; the next tick captures if the port is open.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As RoutedEventArgs) Handles Button6.Click
        sample_engedely4k = True
    End Sub
    ''' <summary>
    ''' Reads a 4096-byte record the same way as adatbeolvas. The zero fill below runs even after a
    ''' timeout, so indices 4096 and above never show an older 32K capture; zeros plot on the bottom
    ''' line at y = 380.
    ''' </summary>
    Private Sub adatbeolvas4k()
        Try
            '4K = 4096 byte
            ADRport.ReadTimeout = 100
            For i2 = 0 To 4095
                scdata(i2) = ADRport.ReadByte()
                scdata_double(i2) = scdata(i2)
            Next
            hiba.Content = ""
        Catch ex As TimeoutException
            hiba.Content = "Timeout"
        End Try

        For i2 = 4096 To 32767
            scdata(i2) = 0
            scdata_double(i2) = scdata(i2)
        Next

        For iv = 0 To PSW
            DrawWaveform()
        Next

    End Sub

    ''' <summary>
    ''' Turns off the repeat capture TickMe performs.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        sample_engedely4k = False
    End Sub

    ''' <summary>
    ''' RB1 alone selects 32K mode with the single-capture and spectrum buttons; RB2 alone selects
    ''' 4K mode with the repeat start/stop buttons; neither hides all four. With both set, no branch
    ''' matches and visibility stays as it was.
    ''' </summary>
    Sub gomb_display()

        If RB1 = True And RB2 = False Then
            Button5.Content = "32K"
            Button1.Visibility = Windows.Visibility.Visible
            FFT.Visibility = Windows.Visibility.Visible
            Button2.Visibility = Windows.Visibility.Hidden
            Button6.Visibility = Windows.Visibility.Hidden
        End If
        If RB1 = False And RB2 = True Then
            Button5.Content = "4K"
            Button1.Visibility = Windows.Visibility.Hidden
            Button2.Visibility = Windows.Visibility.Visible
            Button6.Visibility = Windows.Visibility.Visible
            FFT.Visibility = Windows.Visibility.Hidden

        End If
        If RB1 = False And RB2 = False Then
            Button5.Content = "32K"
            Button1.Visibility = Windows.Visibility.Hidden
            FFT.Visibility = Windows.Visibility.Hidden
            Button2.Visibility = Windows.Visibility.Hidden
            Button6.Visibility = Windows.Visibility.Hidden
        End If
    End Sub

    ''' <summary>
    ''' Creates and starts a second timer that calls TickMe2 every 700 ms.
    ''' </summary>
    Sub New2()
        dpTimer2 = New System.Windows.Threading.DispatcherTimer
        dpTimer2.Interval = TimeSpan.FromMilliseconds(700)
        AddHandler dpTimer2.Tick, AddressOf TickMe2
        dpTimer2.Start()
    End Sub
    Sub TickMe2()

        If (sample_engedely4k = True) Then
        End If

    End Sub
    ''' <summary>
    ''' Stores the same settings as Window_Deactivated, without touching the port.
    ''' </summary>
    Private Sub Setup_Click(sender As Object, e As RoutedEventArgs) Handles Setup.Click

        SaveSetting("selviRioMini", "Startup", "Top", 76)
        reg1 = Combobox1.Text
        SaveSetting("selviRioMini", "Startup", "ComboBox1textForm1", reg1)
        reg2 = Combobox2.Text
        SaveSetting("selviRioMini", "Startup", "ComboBox2textForm1", reg2)
        reg3 = Combobox3.Text
        SaveSetting("selviRioMini", "Startup", "ComboBox3textForm1", reg3)

    End Sub

    ''' <summary>
    ''' Stores the settings, then shuts the application down; Shutdown closes every window, so
    ''' Mainwindow_Closing still runs and closes P1.
    ''' </summary>
    Sub kilepes()

        SaveSetting("selviRioMini", "Startup", "Top", 76)
        reg1 = Combobox1.Text
        SaveSetting("selviRioMini", "Startup", "ComboBox1textForm1", reg1)
        reg2 = Combobox2.Text
        SaveSetting("selviRioMini", "Startup", "ComboBox2textForm1", reg2)
        reg3 = Combobox3.Text
        SaveSetting("selviRioMini", "Startup", "ComboBox3textForm1", reg3)
        Application.Current.Shutdown()

    End Sub

    Sub Help()

        System.Diagnostics.Process.Start("c:\Program Files (x86)\selvirio\evmetia scope.pdf")

    End Sub
    ''' <summary>
    ''' P1 is closed together with the main window. Until then its close box only hides it.
    ''' </summary>
    Private Sub Mainwindow_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Window3_close = True
        P1.Close()
    End Sub

    ''' <summary>
    ''' This runs every second, even while the window is inactive. Any repeated capture comes before
    ''' the clear and redraw, so new samples appear on the same tick. It waits while the port is
    ''' closed, that is while the window is inactive, and goes on once it is activated again. The
    ''' full redraw also picks up zoom changes that did not move the scrollbar.
    ''' </summary>
    Private Sub TickMe()
        If (sample_engedely4k = True) And ADRport.IsOpen Then
            Mintavetel()
        End If
        Horbar()
        Canvas1.Children.Clear()
        ' Same segment layout as ScrollbarHor_ValueChanged, starting from the current scroll
        ' position.
        For ivk = 0 To (PSW / SX)

            sce = scdata(ScrollbarHor.Value + ivk)
            sce2 = scdata(ScrollbarHor.Value + ivk + 1)
            DrawWaveformSegment()
        Next
        Racsozas()

    End Sub

    ''' <summary>
    ''' Places segment ivk at x = SX × ivk to SX × (ivk + 1), so with SX 2.5, ivk 10 spans 25 to
    ''' 27.5; y uses the same scale as DrawWaveform.
    ''' </summary>
    Sub DrawWaveformSegment()
        Dim Sp As Polyline = New Polyline()
        Sp.Stroke = Brushes.Black
        Sp.StrokeThickness = 1

        Dim point1 As Point = New Point(SX * ivk, 380 - sce * 1.41)
        Dim point2 As Point = New Point(SX * (ivk + 1), 380 - sce2 * 1.41)
        Dim myPointCollection As PointCollection = New PointCollection()
        myPointCollection.Add(point1)
        myPointCollection.Add(point2)
        Sp.Points = myPointCollection
        Canvas1.Children.Add(Sp)

    End Sub

    Sub Racsozas()
        Dim myLine As Line = New Line()

        myLine.Stroke = Brushes.LightGray
        myLine.X1 = 0
        myLine.X2 = Canvas1.Width
        myLine.Y1 = 200
        myLine.Y2 = 200
        myLine.HorizontalAlignment = HorizontalAlignment.Left
        myLine.VerticalAlignment = VerticalAlignment.Center
        myLine.StrokeThickness = 1
        Canvas1.Children.Add(myLine)

        Dim myLine1 As Line = New Line()
        myLine1.Stroke = Brushes.LightGray
        myLine1.X1 = 0
        myLine1.X2 = Canvas1.Width
        myLine1.Y1 = 20
        myLine1.Y2 = 20
        myLine1.HorizontalAlignment = HorizontalAlignment.Left
        myLine1.VerticalAlignment = VerticalAlignment.Center
        myLine1.StrokeThickness = 1
        Canvas1.Children.Add(myLine1)

        Dim myLine2 As Line = New Line()
        myLine2.Stroke = Brushes.LightGray
        myLine2.X1 = 0
        myLine2.X2 = Canvas1.Width
        myLine2.Y1 = 380
        myLine2.Y2 = 380
        myLine2.HorizontalAlignment = HorizontalAlignment.Left
        myLine2.VerticalAlignment = VerticalAlignment.Center
        myLine2.StrokeThickness = 1
        Canvas1.Children.Add(myLine2)

        Dim myLine3 As Line = New Line()
        myLine3.Stroke = Brushes.LightGray
        myLine3.X1 = 0
        myLine3.X2 = Canvas1.Width
        myLine3.Y1 = 110
        myLine3.Y2 = 110
        myLine3.HorizontalAlignment = HorizontalAlignment.Left
        myLine3.VerticalAlignment = VerticalAlignment.Center
        myLine3.StrokeThickness = 1
        Canvas1.Children.Add(myLine3)

        Dim myLine4 As Line = New Line()
        myLine4.Stroke = Brushes.LightGray
        myLine4.X1 = 0
        myLine4.X2 = Canvas1.Width
        myLine4.Y1 = 290
        myLine4.Y2 = 290
        myLine4.HorizontalAlignment = HorizontalAlignment.Left
        myLine4.VerticalAlignment = VerticalAlignment.Center
        myLine4.StrokeThickness = 1
        Canvas1.Children.Add(myLine4)

        Dim myLine5 As Line = New Line()
        myLine5.Stroke = Brushes.LightGray
        ' At width 1100 the vertical lines fall at 110, 220, and so on up to 990.
        myLine5.X1 = (Canvas1.Width / 10 * 1)
        myLine5.X2 = (Canvas1.Width / 10 * 1)
        myLine5.Y1 = 0
        myLine5.Y2 = Canvas1.Height
        myLine5.HorizontalAlignment = HorizontalAlignment.Left
        myLine5.VerticalAlignment = VerticalAlignment.Center
        myLine5.StrokeThickness = 1
        Canvas1.Children.Add(myLine5)

        Dim myLine6 As Line = New Line()
        myLine6.Stroke = Brushes.LightGray
        myLine6.X1 = (Canvas1.Width / 10 * 2)
        myLine6.X2 = (Canvas1.Width / 10 * 2)
        myLine6.Y1 = 0
        myLine6.Y2 = Canvas1.Height
        myLine6.HorizontalAlignment = HorizontalAlignment.Left
        myLine6.VerticalAlignment = VerticalAlignment.Center
        myLine6.StrokeThickness = 1
        Canvas1.Children.Add(myLine6)

        Dim myLine7 As Line = New Line()
        myLine7.Stroke = Brushes.LightGray
        myLine7.X1 = (Canvas1.Width / 10 * 3)
        myLine7.X2 = (Canvas1.Width / 10 * 3)
        myLine7.Y1 = 0
        myLine7.Y2 = Canvas1.Height
        myLine7.HorizontalAlignment = HorizontalAlignment.Left
        myLine7.VerticalAlignment = VerticalAlignment.Center
        myLine7.StrokeThickness = 1
        Canvas1.Children.Add(myLine7)

        Dim myLine8 As Line = New Line()
        myLine8.Stroke = Brushes.LightGray
        myLine8.X1 = (Canvas1.Width / 10 * 4)
        myLine8.X2 = (Canvas1.Width / 10 * 4)
        myLine8.Y1 = 0
        myLine8.Y2 = Canvas1.Height
        myLine8.HorizontalAlignment = HorizontalAlignment.Left
        myLine8.VerticalAlignment = VerticalAlignment.Center
        myLine8.StrokeThickness = 1
        Canvas1.Children.Add(myLine8)

        Dim myLine9 As Line = New Line()
        myLine9.Stroke = Brushes.LightGray
        myLine9.X1 = (Canvas1.Width / 10 * 5)
        myLine9.X2 = (Canvas1.Width / 10 * 5)
        myLine9.Y1 = 0
        myLine9.Y2 = Canvas1.Height
        myLine9.HorizontalAlignment = HorizontalAlignment.Left
        myLine9.VerticalAlignment = VerticalAlignment.Center
        myLine9.StrokeThickness = 1
        Canvas1.Children.Add(myLine9)

        Dim myLine10 As Line = New Line()
        myLine10.Stroke = Brushes.LightGray
        myLine10.X1 = (Canvas1.Width / 10 * 6)
        myLine10.X2 = (Canvas1.Width / 10 * 6)
        myLine10.Y1 = 0
        myLine10.Y2 = Canvas1.Height
        myLine10.HorizontalAlignment = HorizontalAlignment.Left
        myLine10.VerticalAlignment = VerticalAlignment.Center
        myLine10.StrokeThickness = 1
        Canvas1.Children.Add(myLine10)

        Dim myLine11 As Line = New Line()
        myLine11.Stroke = Brushes.LightGray
        myLine11.X1 = (Canvas1.Width / 10 * 7)
        myLine11.X2 = (Canvas1.Width / 10 * 7)
        myLine11.Y1 = 0
        myLine11.Y2 = Canvas1.Height
        myLine11.HorizontalAlignment = HorizontalAlignment.Left
        myLine11.VerticalAlignment = VerticalAlignment.Center
        myLine11.StrokeThickness = 1
        Canvas1.Children.Add(myLine11)

        Dim myLine12 As Line = New Line()
        myLine12.Stroke = Brushes.LightGray
        myLine12.X1 = (Canvas1.Width / 10 * 8)
        myLine12.X2 = (Canvas1.Width / 10 * 8)
        myLine12.Y1 = 0
        myLine12.Y2 = Canvas1.Height
        myLine12.HorizontalAlignment = HorizontalAlignment.Left
        myLine12.VerticalAlignment = VerticalAlignment.Center
        myLine12.StrokeThickness = 1
        Canvas1.Children.Add(myLine12)

        Dim myLine13 As Line = New Line()
        myLine13.Stroke = Brushes.LightGray
        myLine13.X1 = (Canvas1.Width / 10 * 9)
        myLine13.X2 = (Canvas1.Width / 10 * 9)
        myLine13.Y1 = 0
        myLine13.Y2 = Canvas1.Height
        myLine13.HorizontalAlignment = HorizontalAlignment.Left
        myLine13.VerticalAlignment = VerticalAlignment.Center
        myLine13.StrokeThickness = 1
        Canvas1.Children.Add(myLine13)

    End Sub
End Class
