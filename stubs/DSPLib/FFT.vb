' Stand-in for the DSPLib library, written from its callers: the FFT that
' SpectrumWindow.FFT_szamol runs. The transform itself is MathNet.Numerics's.
Imports System.Numerics
Imports MathNet.Numerics.IntegralTransforms

Public Class FFT

    Private length As Integer

    ''' <summary>
    ''' The transform length is the input length plus the zero padding.
    ''' </summary>
    Public Sub Initialize(inputLength As Integer, zeroPaddingLength As Integer)
        length = inputLength + zeroPaddingLength
    End Sub

    ''' <summary>
    ''' The single-sided spectrum, bins 0 to length / 2, of the samples padded with zeros to the
    ''' transform length. Bin 0 shows the mean, and the last bin, which has no mirror image, is
    ''' scaled the same way; the other bins show a sine that falls on them at its RMS value.
    ''' </summary>
    Public Function Execute(samples As Double()) As Complex()
        Dim buffer(length - 1) As Complex
        For i As Integer = 0 To System.Math.Min(samples.Length, length) - 1
            buffer(i) = New Complex(samples(i), 0.0)
        Next
        Fourier.Forward(buffer, FourierOptions.NoScaling)

        Dim half As Integer = length \ 2
        Dim result(half) As Complex
        For k As Integer = 0 To half
            If k = 0 Or k = half Then
                result(k) = buffer(k) / length
            Else
                result(k) = buffer(k) * (System.Math.Sqrt(2.0) / length)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' The frequency of each bin that Execute returns: bin k at k * samplingRate / length.
    ''' </summary>
    Public Function FrequencySpan(samplingRate As Double) As Double()
        Dim result(length \ 2) As Double
        For k As Integer = 0 To length \ 2
            result(k) = k * samplingRate / length
        Next
        Return result
    End Function

End Class
