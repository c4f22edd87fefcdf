''' <summary>
''' Arithmetic on pComplex values; each function builds its result through its own name and only
''' reads its ByRef arguments. ComplexDiv multiplies through by the denominator's conjugate, and
''' GetPowerSpectrum returns the modulus.
''' </summary>
Public Module cComplex
    Public Structure pComplex
        Public Real As Double
        Public Imag As Double
    End Structure

    ''' <summary>
    ''' NImag defaults to 0, so Complex(2) is the real number 2.
    ''' </summary>
    Public Function Complex(ByVal NReal As Double, Optional ByVal NImag As Double = 0) As pComplex
        Complex.Real = NReal : Complex.Imag = NImag
    End Function

    Public Function ComplexConjugate(ByRef n1 As pComplex) As pComplex
        ComplexConjugate.Real = n1.Real : ComplexConjugate.Imag = -n1.Imag
    End Function

    'e based complex exponentive
    Public Function ComplexExp(ByRef n1 As pComplex) As pComplex
        ' Euler's formula e^(a+ib) = e^a(cos b + i sin b); example: 0+πi gives -1+0i.
        ComplexExp.Real = Math.Exp(n1.Real) * Math.Cos(n1.Imag) : ComplexExp.Imag = Math.Exp(n1.Real) * Math.Sin(n1.Imag)
    End Function

    Public Function ComplexMult(ByRef n1 As pComplex, ByRef n2 As pComplex) As pComplex
        ' Example: (1+2i)(3+4i) = (3-8) + (4+6)i = -5+10i.
        ComplexMult.Real = n1.Real * n2.Real - n1.Imag * n2.Imag : ComplexMult.Imag = n1.Real * n2.Imag + n2.Real * n1.Imag
    End Function

    Public Function ComplexAdd(ByRef n1 As pComplex, ByRef n2 As pComplex) As pComplex
        ComplexAdd.Real = n1.Real + n2.Real : ComplexAdd.Imag = n1.Imag + n2.Imag
    End Function

    Public Function ComplexSubtract(ByRef n1 As pComplex, ByRef n2 As pComplex) As pComplex
        ComplexSubtract.Real = n1.Real - n2.Real : ComplexSubtract.Imag = n1.Imag - n2.Imag
    End Function

    Public Function ComplexDiv(ByRef n1 As pComplex, ByRef n2 As pComplex) As pComplex
        Dim ComplexConjugateN1 As pComplex
        ComplexConjugateN1 = ComplexConjugate(n2)
        ' conj(n2)·n1 is divided by conj(n2)·n2, which is the real |n2|². Example: (1+i)/(1-i)
        ' gives (1+i)(1+i)=2i over 2, so i.
        ComplexDiv.Real = ComplexMult(ComplexConjugateN1, n1).Real / ComplexMult(ComplexConjugateN1, n2).Real
        ComplexConjugateN1 = ComplexConjugate(n2)
        ComplexDiv.Imag = ComplexMult(ComplexConjugateN1, n1).Imag / ComplexMult(ComplexConjugateN1, n2).Real
    End Function

    'only runs once/no checks
    Public Function ComplexSquareRoot(ByRef n1 As pComplex) As pComplex
        ' The imaginary part is sqrt((|z|-Re)/2) with the sign of Im, and the real part follows from
        ' Re = a²-b². Example: 3+4i gives imaginary 1 and real sqrt(3+1)=2, so 2+i; 3-4i gives 2-i.
        ComplexSquareRoot.Imag = If(n1.Imag < 0, -1, 1) * SquareRoot(-0.5 * n1.Real + 0.5 * SquareRoot(Math.Pow(n1.Imag, 2) + Math.Pow(n1.Real, 2)))
        ComplexSquareRoot.Real = SquareRoot(n1.Real + Math.Pow(ComplexSquareRoot.Imag, 2))
    End Function

    Public Function GetPowerSpectrum(ByRef n1 As pComplex) As Double
        ' Square root of Re²+Im², so the magnitude and not its square; example: 3+4i gives 5.
        GetPowerSpectrum = SquareRoot(n1.Real * n1.Real + n1.Imag * n1.Imag)
    End Function
End Module
