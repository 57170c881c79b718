' Stand-in for the NationalInstruments measurement library: ComplexDouble and the in-place,
' unscaled forward FFT of Analysis.Dsp.Transforms, handed to MathNet.Numerics.
Imports System.Numerics
Imports MathNet.Numerics.IntegralTransforms

Namespace NationalInstruments

    Public Structure ComplexDouble
        Public Real As Double
        Public Imaginary As Double

        Public Sub New(ByVal real As Double, ByVal imaginary As Double)
            Me.Real = real
            Me.Imaginary = imaginary
        End Sub

        Public ReadOnly Property Magnitude As Double
            Get
                Return Complex.Abs(New Complex(Real, Imaginary))
            End Get
        End Property

        Public Shared Function ComposeArray(ByVal realParts() As Double, ByVal imaginaryParts() As Double) As ComplexDouble()
            Dim result(realParts.Length - 1) As ComplexDouble
            For i As Integer = 0 To realParts.Length - 1
                result(i) = New ComplexDouble(realParts(i), imaginaryParts(i))
            Next
            Return result
        End Function

        Public Shared Operator /(ByVal a As ComplexDouble, ByVal b As ComplexDouble) As ComplexDouble
            Dim c As Complex = New Complex(a.Real, a.Imaginary) / New Complex(b.Real, b.Imaginary)
            Return New ComplexDouble(c.Real, c.Imaginary)
        End Operator
    End Structure

End Namespace

Namespace NationalInstruments.Analysis.Dsp

    Public NotInheritable Class Transforms
        Public Shared Sub Fft(ByRef data() As ComplexDouble)
            Dim values(data.Length - 1) As Complex
            For i As Integer = 0 To data.Length - 1
                values(i) = New Complex(data(i).Real, data(i).Imaginary)
            Next
            Fourier.Forward(values, FourierOptions.NoScaling)
            For i As Integer = 0 To data.Length - 1
                data(i) = New ComplexDouble(values(i).Real, values(i).Imaginary)
            Next
        End Sub
    End Class

End Namespace
