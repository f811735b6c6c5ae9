Namespace Math
''' <summary>
''' Holds only shared functions over the ComplexNumber structure, so no instance is needed.
''' ComplexNumber is a value type, so each function gets copies of its arguments and returns a new
''' value without changing them.
''' </summary>
Public Class ComplexNumbers
    #Region "Types"
    ''' <summary>
    ''' Complex number structure
    ''' </summary>
    Public Structure ComplexNumber
        ''' <summary>
        ''' Real part
        ''' </summary>
        Public RealPart As Double
        ''' <summary>
        ''' Imaginary part
        ''' </summary>
        Public ImaginaryPart As Double
    End Structure
    #End Region

    #Region "Constants"
    ''' <summary>
    ''' PI value
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PI As Double = 3.14159265358979
    #End Region

    #Region "Instance Methods"


    ''' <summary>
    ''' Add two complex variables
    ''' </summary>
    ''' <param name="a">First complex</param>
    ''' <param name="b">Second complex</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Add(ByVal a As ComplexNumber, ByVal b As ComplexNumber) As ComplexNumber
        Dim s As ComplexNumber
        s.RealPart = a.RealPart + b.RealPart
        s.ImaginaryPart = a.ImaginaryPart + b.ImaginaryPart
        Return s
    End Function

    ''' <summary>
    ''' Multiply two complex variables
    ''' </summary>
    ''' <param name="a">First complex</param>
    ''' <param name="b">Second complex</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Multiply(ByVal a As ComplexNumber, ByVal b As ComplexNumber) As ComplexNumber
        Dim s As ComplexNumber
        ' Expands (a.Re + a.Im i)(b.Re + b.Im i) with i squared equal to -1, e.g. (1+2i)(3+4i) =
        ' (3-8) + (4+6)i = -5+10i.
        s.RealPart = a.RealPart * b.RealPart - a.ImaginaryPart * b.ImaginaryPart
        s.ImaginaryPart = a.RealPart * b.ImaginaryPart + a.ImaginaryPart * b.RealPart
        Return s
    End Function

    ''' <summary>
    ''' Gets the conjugate of complex variable
    ''' </summary>
    ''' <param name="a">Complex</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Conjugate(ByVal a As ComplexNumber) As ComplexNumber
        Dim c As ComplexNumber
        c.RealPart = a.RealPart
        ' Only the sign of the imaginary part flips; a number times its conjugate gives the
        ' squared modulus, e.g. (3+4i)(3-4i) = 25.
        c.ImaginaryPart = -a.ImaginaryPart
        Return c
    End Function

    ''' <summary>
    ''' Modulo of complex variable
    ''' </summary>
    ''' <param name="a">Complex</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Modulo(ByVal a As ComplexNumber) As Double
        ' Distance from the origin, e.g. 3+4i gives 5.
        Dim r As Double = System.Math.Sqrt(a.RealPart ^ 2 + a.ImaginaryPart ^ 2)
        Return r
    End Function

    ''' <summary>
    ''' Argument of complex variable
    ''' </summary>
    ''' <param name="a">Complex</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Argument(ByVal a As ComplexNumber) As Double
        Dim r As Double
        Dim i As Integer
        Dim c() As Double
        ReDim c(3)

        ' Zero has no defined angle and Modulo would be a zero divisor below, so -10 is returned
        ' instead, a value outside [-PI, PI].
        If a.RealPart = 0 And a.ImaginaryPart = 0 Then
            r = -10
            Return r
        End If

        ' c(0) and c(1) are the two angles with the given sine, c(2) and c(3) the two with the
        ' given cosine; the argument is the angle found in both pairs.
        c(0) = Standard.ASin(a.ImaginaryPart / Modulo(a))
        c(1) = PI - c(0)
        c(2) = Standard.ACos(a.RealPart / Modulo(a))
        c(3) = -1 * c(2)

        For i = 0 To 3
            Do While c(i) > PI
                c(i) = c(i) - 2 * PI
            Loop
            Do While c(i) < -PI
                c(i) = c(i) + 2 * PI
            Loop
        Next

        ' The checks run in this order and the closest pair wins; on a tie a later pair overrides
        ' an earlier one.
        Dim d As Double = System.Math.Abs(c(0) - c(2))
        r = c(0)

        If System.Math.Abs(c(1) - c(2)) <= d Then
            d = System.Math.Abs(c(1) - c(2))
            r = c(1)
        End If

        If System.Math.Abs(c(0) - c(3)) <= d Then
            d = System.Math.Abs(c(0) - c(3))
            r = c(0)
        End If

        If System.Math.Abs(c(1) - c(3)) <= d Then
            d = System.Math.Abs(c(1) - c(3))
            r = c(1)
        End If

        Return r
    End Function

#End Region

End Class
End Namespace
