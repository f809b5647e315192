' Computes a windowed FFT of the shared sample buffer and draws its magnitude spectrum on a
' canvas, either across the whole band up to half the sampling rate or within a range typed into
' two boxes. Each button handler runs the same chain: FFT_szamol fills outputarray and frekvenc,
' MaxKereses reports the peak, Horadata reads the range, and a loop adds one short segment per
' pixel column. Fields carry state between these calls: ij is the column the drawing routines
' read, PSW is the canvas width set on load, and tolij, igij, AH and FH hold the range of the last
' Szamol_Click, which the cursor readout reuses.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Shapes
Imports System.Windows.Media
Imports System.Numerics
Imports DSPLib
Public Class SpectrumWindow
    Dim Xres As Integer
    ''' <summary>
    ''' Canvas width in pixels, set on load; the drawing loops add one segment per pixel, and the
    ''' cursor maps pixels to bins by it.
    ''' </summary>
    Dim PSW As Integer
    ''' <summary>
    ''' Number of bins from AH to FH, which FFT_rajzol2 spreads across PSW pixels.
    ''' </summary>
    Dim resztartomany As Integer
    Dim FH As Integer
    Dim AH As Integer
    Dim tolij As Integer
    Dim igij As Integer
    Dim tarto As Integer
    Dim ii As Integer
    ''' <summary>
    ''' Current pixel column; the drawing loops use this field as their loop variable because
    ''' FFT_rajzol and FFT_rajzol2 read it directly.
    ''' </summary>
    Dim ij As Integer
    Dim maxvalue As Double
    Dim fr As Double
    Dim fra As Double
    Dim frb As Double
    ''' <summary>
    ''' Holds adatszam32k+1 magnitudes, from bin 0 up to the bin at half the sampling rate; frekvenc
    ''' holds the matching frequencies.
    ''' </summary>
    Dim outputarray(PublicVars.adatszam32k) As Double
    Dim frekvenc(PublicVars.adatszam32k) As Double
    Dim Xmin As Double
    Dim Xmax As Double
    Dim baladat As Integer
    Dim ablak As Integer

    Private Sub Spinbutton_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles Spinbutton.ValueChanged


        ' Setting Value here raises ValueChanged again with 1, so this control never copies a zero
        ' zoom factor into nagyitas.
        If Spinbutton.Value = 0 Then
            Spinbutton.Value = 1
        End If


        nagyitas.Text = Spinbutton.Value

    End Sub

    Private Sub Szamol_Click(sender As Object, e As RoutedEventArgs) Handles szamol.Click

        FFT_szamol()

        MaxKereses()

        Horadata()

        ' Horadata has set Xmin and Xmax from the boxes, with 0 and samplingRateHz/2 for an empty
        ' one, so the plot and the cursor use the range that the labels show.
        tolij = CInt(Xmin)
        igij = CInt(Xmax)


        ' Converts frequencies to bin numbers using the bin width samplingRateHz/2/adatszam32k;
        ' with a 0.5 Hz width, 100 to 300 Hz gives AH=200, FH=600 and resztartomany=400.
        FH = CInt(igij / (PublicVars.samplingRateHz / 2 / PublicVars.adatszam32k))
        AH = CInt(tolij / (PublicVars.samplingRateHz / 2 / PublicVars.adatszam32k))
        resztartomany = FH - AH

        Canvas3.Children.Clear()

        ' When both boxes are empty the whole band is drawn; a value in either box draws only bins
        ' AH to FH.
        If tol.Text = "" And ig.Text = "" Then

            For ij = 0 To PSW - 1

                FFT_rajzol()

            Next

        Else

            For ij = 0 To PSW - 1

                FFT_rajzol2()

            Next

        End If

    End Sub

    Private Sub Window3_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Xres = System.Windows.SystemParameters.PrimaryScreenWidth


        ' PSW must be set here before any drawing, since the drawing loops run from 0 to PSW-1.
        If Xres = 1920 Or Xres > 1920 Then

            Width = 1920
            Height = 780

            Canvas3.Width = Width

            PSW = CInt(Canvas3.Width)

            Canvas3.Height = 500

        End If

        If Xres = 1280 Or Xres < 1920 Then

            Width = 1280
            Height = 800

            Canvas3.Width = Width

            PSW = CInt(Canvas3.Width)

            Canvas3.Height = 500

        End If


    End Sub
    Private Sub MaxKereses()

        Dim k As Integer

        maxvalue = 0
        fr = 0

        ' Only bins from 2 upward are tested, which keeps the zero-frequency end out of the peak
        ' search; the strict comparison keeps the first of equal peaks.
        For k = 0 To PublicVars.adatszam32k

            If k > 1 Then
                If maxvalue < outputarray(k) Then
                    maxvalue = outputarray(k)
                    fr = frekvenc(k)
                End If
            End If

        Next

        ' The peak is scaled by maxfesz/255, the same factor the cursor readout applies.
        Text1.Text = Format((PublicVars.maxfesz / 255) * maxvalue, "###0.0000")
        Text2.Text = Format(fr, "#######0.00")

    End Sub
    Sub Horadata()

        ' If a box holds text that isn't a number, CDbl throws, and this ends the calling handler
        ' before anything is drawn.
        If tol.Text = "" Then
            fmin.Content = "fmin.(Hz)=0"
            Xmin = 0
        Else
            ' A frequency above samplingRateHz/2 has no bin, so the box is read up to that limit.
            Xmin = Math.Min(CDbl(tol.Text), PublicVars.samplingRateHz / 2)
            fmin.Content = "fmin.(Hz)=" & Xmin
        End If

        If ig.Text = "" Then
            fmax.Content = "fmax.(Hz)=" & PublicVars.samplingRateHz / 2
            Xmax = PublicVars.samplingRateHz / 2
        Else
            Xmax = Math.Min(CDbl(ig.Text), PublicVars.samplingRateHz / 2)
            fmax.Content = "fmax.(Hz)=" & Xmax
        End If

    End Sub

    Private Sub Xauto_Click(sender As Object, e As RoutedEventArgs) Handles xauto.Click

        FFT_szamol()

        MaxKereses()

        Horadata()

        ' Horadata ran before the boxes are cleared, so the labels are reset below to the full
        ' band that this loop draws.
        Canvas3.Children.Clear()

        tol.Text = ""
        ig.Text = ""

        For ij = 0 To PSW - 1

            FFT_rajzol()

        Next

        fmin.Content = "fmin.(Hz)=0"

        fmax.Content = "fmax.(Hz)=" & PublicVars.samplingRateHz / 2

    End Sub

    Private Sub Yauto_Click(sender As Object, e As RoutedEventArgs) Handles yauto.Click

        FFT_szamol()

        MaxKereses()

        ' Makes the peak reach the top of the 500 px canvas. A zero peak leaves the zoom as it is.
        If maxvalue > 0 Then nagyitas.Text = 500 / maxvalue

        ' Szamol_Click draws the range that the boxes set, as the labels and the cursor read it.
        Szamol_Click(sender, e)

    End Sub


    Private Sub Kurzor3_DragDelta(sender As Object, e As System.Windows.Controls.Primitives.DragDeltaEventArgs) Handles kurzor3.DragDelta


        Dim thumb3kurzor As Primitives.Thumb = TryCast(sender, Primitives.Thumb)


        ' The thumb's left edge is held between -20 and PSW-20, so adding 20 gives a pixel column
        ' from 0 to PSW that is then mapped to a bin.
        Canvas.SetLeft(thumb3kurzor, Canvas.GetLeft(thumb3kurzor) + e.HorizontalChange)


        If Canvas.GetLeft(thumb3kurzor) < -20 Then
            Canvas.SetLeft(kurzor3, -20)
        End If

        If Canvas.GetLeft(thumb3kurzor) > PSW - 20 Then
            Canvas.SetLeft(kurzor3, PSW - 20)
        End If

        If tol.Text = "" And ig.Text = "" Then

            ' For example, with PSW=1280, a left edge of 620 gives column 640 and bin
            ' adatszam32k/2, the middle of the band.
            baladat = CInt(PublicVars.adatszam32k / PSW * (Canvas.GetLeft(thumb3kurzor) + 20))

            frekvencia.Text = frekvenc(baladat)

            amplitudo.Text = Format((outputarray(baladat) / 255) * PublicVars.maxfesz, "###0.00000000")

        End If

        If tol.Text <> "" Or ig.Text <> "" Then

            Dim reszfft As Integer

            ' Uses tolij and igij from the last Szamol_Click: reszfft is the bin count of that
            ' range and tarto is its first bin, so the cursor reads the same bins that FFT_rajzol2
            ' drew.
            reszfft = CInt((igij - tolij) / (PublicVars.samplingRateHz / 2 / PublicVars.adatszam32k))

            tarto = CInt(tolij / (PublicVars.samplingRateHz / 2 / PublicVars.adatszam32k))

            baladat = CInt(reszfft / PSW * (Canvas.GetLeft(thumb3kurzor) + 20))

            frekvencia.Text = frekvenc(baladat + tarto)

            amplitudo.Text = Format((outputarray(baladat + tarto) / 255) * PublicVars.maxfesz, "###0.00000000")

        End If

    End Sub
    Sub FFT_szamol()

        Dim j As Integer
        Const FFTlen As Integer = 32768

        ' Any other text leaves ablak at its previous value, which is 0 before the first match.
        If CBablak.Text = "None" Then
            ablak = 0
        End If
        If CBablak.Text = "Rectangular" Then
            ablak = 1
        End If
        If CBablak.Text = "Welch" Then
            ablak = 2
        End If
        If CBablak.Text = "Bartlett" Then
            ablak = 3
        End If
        If CBablak.Text = "Hanning" Then
            ablak = 4
        End If
        If CBablak.Text = "Hann" Then
            ablak = 5
        End If
        If CBablak.Text = "Hamming" Then
            ablak = 6
        End If
        If CBablak.Text = "Nutall3" Then
            ablak = 7
        End If
        If CBablak.Text = "Nutall4" Then
            ablak = 8
        End If
        If CBablak.Text = "Nutall3A" Then
            ablak = 9
        End If
        If CBablak.Text = "Nutall3B" Then
            ablak = 10
        End If
        If CBablak.Text = "Nutall4A" Then
            ablak = 11
        End If
        If CBablak.Text = "BH92" Then
            ablak = 12
        End If
        If CBablak.Text = "Nutall4B" Then
            ablak = 13
        End If


        ' The number is passed as DSPLib's window type, so the cases above follow that type's
        ' order; the sample buffer must hold FFTlen values to be multiplied by these coefficients.
        Dim windowCoeffs() As Double = DSPLib.DSP.Window.Coefficients(ablak, FFTlen)
        Dim windowedData() As Double = DSPLib.DSP.Math.Multiply(PublicVars.scdata_double, windowCoeffs)

        ' Multiplying the magnitudes by this factor corrects them for the amplitude the window
        ' removes.
        Dim scaleFactor_signal As Double = DSP.Window.ScaleFactor.Signal(windowCoeffs)

        Dim fftCalc As New FFT()

        ' With zero padding set to 0, the transform length is exactly FFTlen.
        fftCalc.Initialize(FFTlen, 0)
        Dim fftValues() As Complex = fftCalc.Execute(windowedData)

        Dim fftMag() As Double = DSPLib.DSP.ConvertComplex.ToMagnitude(fftValues)

        fftMag = DSPLib.DSP.Math.Multiply(fftMag, scaleFactor_signal)

        ' Only bins 0 to adatszam32k are copied, matching the bounds of the two arrays.
        For j = 0 To PublicVars.adatszam32k

            outputarray(j) = fftMag(j)

        Next

        ' FrequencySpan gives the frequency of each magnitude bin; the peak and cursor readouts
        ' use these values.
        Dim fftFreq() As Double = fftCalc.FrequencySpan(PublicVars.samplingRateHz)

        For j = 0 To PublicVars.adatszam32k

            frekvenc(j) = fftFreq(j)


        Next


    End Sub
    Sub FFT_rajzol()

        Dim polyline3 As New Polyline

        polyline3.Stroke = Brushes.Black
        polyline3.StrokeThickness = 1.0
        polyline3.FillRule = FillRule.EvenOdd

        ' Pixel x reads bin adatszam32k/PSW*x, and y=0 at the top, so the trace rises from the
        ' bottom of the 500 px canvas.
        Dim start3 As New Point(ij, 500 - (outputarray(CInt(PublicVars.adatszam32k / PSW * ij)) * CDbl(nagyitas.Text)))
        ' At the last column ij+1 equals PSW, so the index reaches adatszam32k, the last element
        ' of outputarray.
        Dim end3 As New Point(ij + 1, 500 - (outputarray(CInt(PublicVars.adatszam32k / PSW * (ij + 1))) * CDbl(nagyitas.Text)))

        Dim pointc3 As New PointCollection

        pointc3.Add(start3)
        pointc3.Add(end3)

        polyline3.Points = pointc3

        Canvas3.Children.Add(polyline3)

    End Sub
    Sub FFT_rajzol2()

        Dim polyline3 As New Polyline

        polyline3.Stroke = Brushes.Black
        polyline3.StrokeThickness = 1.0
        polyline3.FillRule = FillRule.EvenOdd

        ' Adding AH starts the plot at the first bin of the range, and at ij=PSW-1 the end point
        ' reaches bin FH.
        Dim start3 As New Point(ij, 500 - (outputarray(CInt(resztartomany / PSW * ij + AH)) * CDbl(nagyitas.Text)))
        Dim end3 As New Point(ij + 1, 500 - (outputarray(CInt(resztartomany / PSW * (ij + 1) + AH)) * CDbl(nagyitas.Text)))

        Dim pointc3 As New PointCollection

        pointc3.Add(start3)
        pointc3.Add(end3)

        polyline3.Points = pointc3

        Canvas3.Children.Add(polyline3)

    End Sub

    Private Sub Scope_Click(sender As Object, e As RoutedEventArgs) Handles Scope.Click

        ' Hiding instead of closing keeps the window and its computed arrays for the next time it
        ' is shown.
        Window3.Visibility = Visibility.Hidden

    End Sub

    Private Sub Window3_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' The close box hides the window as Scope does, since a closed window can't be shown again
        ' by the next FFT click. The main window sets Window3_close when it closes.
        If Not Window3_close Then
            e.Cancel = True
            Window3.Visibility = Visibility.Hidden
        End If

    End Sub
End Class
