' Stand-in for the DSPLib library, written from its callers: the window, arithmetic and
' conversion members that SpectrumWindow.FFT_szamol calls.
Imports System.Numerics

Public Class DSP

    Public Class Window

        ''' <summary>
        ''' The window types in the order of the spectrum window's CBablak items, so that the
        ''' item's index selects the type.
        ''' </summary>
        Public Enum WindowType
            ''' <summary>
            ''' This stub's enum ends at Nutall4B, unlike DSPLib, whose window type list goes on
            ''' with the flat-top windows (SFT3F, HFT70, HFT248D and others). In this stub, any type
            ''' that Coefficients does not name gives every coefficient 1.0, the same as
            ''' Rectangular.
            ''' </summary>
            None
            Rectangular
            Welch
            Bartlett
            Hanning
            Hann
            Hamming
            Nutall3
            Nutall4
            Nutall3A
            Nutall3B
            Nutall4A
            BH92
            Nutall4B
        End Enum

        ''' <summary>
        ''' The window's coefficients for j = 0 to points - 1, with z = 2*pi*j/points.
        ''' </summary>
        Public Shared Function Coefficients(type As WindowType, points As Integer) As Double()
            Dim result(points - 1) As Double
            Dim n As Double = points
            For j As Integer = 0 To points - 1
                Dim z As Double = 2.0 * System.Math.PI * j / n
                Select Case type
                    Case WindowType.Welch
                        result(j) = 1.0 - ((2.0 * j - n) / n) ^ 2
                    Case WindowType.Bartlett
                        result(j) = 1.0 - System.Math.Abs(2.0 * j / n - 1.0)
                    Case WindowType.Hanning, WindowType.Hann
                        result(j) = 0.5 - 0.5 * System.Math.Cos(z)
                    Case WindowType.Hamming
                        result(j) = 0.54 - 0.46 * System.Math.Cos(z)
                    Case WindowType.Nutall3
                        result(j) = Cosines(z, 0.375, 0.5, 0.125, 0.0)
                    Case WindowType.Nutall4
                        result(j) = Cosines(z, 0.3125, 0.46875, 0.1875, 0.03125)
                    Case WindowType.Nutall3A
                        result(j) = Cosines(z, 0.40897, 0.5, 0.09103, 0.0)
                    Case WindowType.Nutall3B
                        result(j) = Cosines(z, 0.4243801, 0.4973406, 0.0782793, 0.0)
                    Case WindowType.Nutall4A
                        result(j) = Cosines(z, 0.338946, 0.481973, 0.161054, 0.018027)
                    Case WindowType.BH92
                        result(j) = Cosines(z, 0.35875, 0.48829, 0.14128, 0.01168)
                    Case WindowType.Nutall4B
                        result(j) = Cosines(z, 0.355768, 0.487396, 0.144232, 0.012604)
                    Case Else
                        ' None and Rectangular leave the samples as they are.
                        result(j) = 1.0
                End Select
            Next
            Return result
        End Function

        Private Shared Function Cosines(z As Double, a0 As Double, a1 As Double, a2 As Double, a3 As Double) As Double
            Return a0 - a1 * System.Math.Cos(z) + a2 * System.Math.Cos(2.0 * z) - a3 * System.Math.Cos(3.0 * z)
        End Function

        Public Class ScaleFactor

            ''' <summary>
            ''' 1 / the mean of the coefficients: multiplying a windowed spectrum by it gives a sine
            ''' its amplitude back.
            ''' </summary>
            Public Shared Function Signal(coefficients As Double()) As Double
                Dim sum As Double = 0.0
                For Each c As Double In coefficients
                    sum += c
                Next
                Return coefficients.Length / sum
            End Function

        End Class

    End Class

    Public Class Math

        Public Shared Function Multiply(a As Double(), b As Double()) As Double()
            Dim result(a.Length - 1) As Double
            For i As Integer = 0 To a.Length - 1
                result(i) = a(i) * b(i)
            Next
            Return result
        End Function

        Public Shared Function Multiply(a As Double(), factor As Double) As Double()
            Dim result(a.Length - 1) As Double
            For i As Integer = 0 To a.Length - 1
                result(i) = a(i) * factor
            Next
            Return result
        End Function

    End Class

    Public Class ConvertComplex

        Public Shared Function ToMagnitude(values As Complex()) As Double()
            Dim result(values.Length - 1) As Double
            For i As Integer = 0 To values.Length - 1
                result(i) = values(i).Magnitude
            Next
            Return result
        End Function

    End Class

End Class
