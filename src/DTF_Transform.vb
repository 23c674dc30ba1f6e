' Turns arrays of magnitude and phase samples into a loss trace over a chosen distance range,
' using a chirp-z transform built from padded power-of-two FFTs. ConvertToDTF shifts the input
' into one-based arrays, converts and windows the magnitudes, and loads them as complex vectors
' into the shared Warray. It then calls ChirpZTransform, which fills Varray with a chirp,
' convolves the two through FFT and leaves the result back in Warray. ConvertToDTF then reads out
' magnitudes, adds a linear cable-loss ramp in dB and converts to the requested units.
' FFTMaxPoints must be set and both arrays re-dimensioned before ChirpZTransform runs, while the
' Mandelbrot routines use the Complex helpers but none of that state.
Option Strict On
Option Explicit On

Class DTF_Transform
    ''' <summary>
    ''' Working buffer with data at indices 1 to FFTMaxPoints: ConvertToDTF loads the windowed input
    ''' here, ChirpZTransform transforms it in place, and Convert1to0Relative finally shifts the
    ''' result down to start at index 0.
    ''' </summary>
    Private Warray() As Complex
    ''' <summary>
    ''' Chirp sequence built and transformed inside ChirpZTransform, sized like Warray so the two
    ''' can be multiplied element by element after their FFTs.
    ''' </summary>
    Private Varray() As Complex
    ''' <summary>
    ''' Power-of-two FFT length; ConvertToDTF sets it before the arrays are re-dimensioned, and
    ''' ChirpZTransform and FFT loop up to it.
    ''' </summary>
    Private FFTMaxPoints As Integer = 0
    ''' <summary>
    ''' Being a structure, a Complex is copied on assignment and when passed ByVal, which is why the
    ''' helpers return new values and CplxSwap and Butterfly take ByRef arguments.
    ''' </summary>
    Private Structure Complex
        Friend Real, Imag As Double
    End Structure

    Friend Sub ConvertToDTF(ByVal InputMags() As Double, ByVal InputAngles() As Double, ByRef OutputLoss() As Double, ByVal DTFSettings As DTFStruct)
        'This code is derived from Numerical Recipes in C, Chapter 12: Fast Fourier Transform
        '   and uses Chirp-Z algorithm for DTF generation
        Dim UnitsConvert As Double          'loss to be added each step due to unit conversion
        Dim UnitsSlope As Double            'loss to be added to each step due to unit conversion
        Dim loopcntr As Integer
        ' Point count N is NumPts_0Rel plus one; it must be at least 2, because several steps
        ' below divide by N - 1.
        Dim NumPoints_1rel As Integer = DTFSettings.NumPts_0Rel + 1
        ' Start and span of the distance window as fractions of MaxDist, which become the chirp-z
        ' start angle and sweep; StartDist 10, StopDist 60 and MaxDist 100 give 0.1 and 0.5.
        Dim StartPercent As Double = (DTFSettings.StartDist / DTFSettings.MaxDist)
        Dim StepPercent As Double = ((DTFSettings.StopDist - DTFSettings.StartDist) / DTFSettings.MaxDist)
        ' One more than the rounded-up base-2 log of N, so the padded length is at least twice N,
        ' as the circular convolution in ChirpZTransform needs; 201 points gives a log of 7.65,
        ' rounded up to 8, plus 1, so 512.
        Dim LogNumPoints As Integer = CInt(Math.Ceiling(Math.Log10(NumPoints_1rel) _
                                    / Math.Log10(2))) + 1
        'set up UnitsSlope and UnitsConvert to 0-base and 100% relative cable loss to convert
        UnitsSlope = ((2.0 * DTFSettings.CableLoss) * (DTFSettings.StopDist - DTFSettings.StartDist)) / _
                                    (NumPoints_1rel - 1)
        ' The ramp starts at doubled CableLoss times StartDist and grows by UnitsSlope per point;
        ' with CableLoss 0.1, StartDist 0, StopDist 50 and 101 points the step is 2*0.1*50/100 =
        ' 0.1, and the last point gets 10.
        UnitsConvert = (2.0 * DTFSettings.CableLoss) * DTFSettings.StartDist
        'initialize indexes to 0
        loopcntr = 0
        Dim InputAngles_Rel1() As Double
        Dim InputMags_Rel1() As Double
        ' N+1 slots let data sit at 1 to N with slot 0 unused.
        ReDim InputMags_Rel1(NumPoints_1rel)
        ReDim InputAngles_Rel1(NumPoints_1rel)
        Convert0to1Relative(InputMags, InputMags_Rel1)          'convert to one-based relative
        Convert0to1Relative(InputAngles, InputAngles_Rel1)          'convert to one-based relative
        'set up FFTMaxPoints to pad data to correct dimensions
        FFTMaxPoints = CInt(2 ^ LogNumPoints)
        ' ReDim without Preserve zeroes both arrays, so Warray slots beyond N act as the zero
        ' padding and nothing carries over from a previous call.
        ReDim Warray(FFTMaxPoints) : ReDim Varray(FFTMaxPoints)
        'Convert mags to lin volt or watts for Chirp-Z, as the two are interchangeable)
        InputMags_Rel1 = Convert.BatchConvert(InputMags_Rel1, DTFSettings.YUnits, DTF_ImpConvert.VEXT_FREE, 0, 0)
        'apply window function
        ApplyWindow(NumPoints_1rel, DTFSettings.WindowType, InputMags_Rel1)
        'set up Warray with input data converted to vector orientation
        For loopcntr = 1 To NumPoints_1rel
            ' Each sample becomes the vector mag*cos(angle) + i*mag*sin(angle), with angles in
            ' radians as Math.Cos and Math.Sin expect.
            Warray(loopcntr).Real = InputMags_Rel1(loopcntr) * Math.Cos(InputAngles_Rel1(loopcntr))
            Warray(loopcntr).Imag = InputMags_Rel1(loopcntr) * Math.Sin(InputAngles_Rel1(loopcntr))
        Next
        'call Chirp-Z transform
        ChirpZTransform(StartPercent, StepPercent, NumPoints_1rel)
        ' Moves the transform output from slots 1..N down to 0..N-1 to match the zero-based
        ' OutputLoss.
        Convert1to0Relative(Warray)
        'compute mag from vector orientation; return mags to Output array
        For loopcntr = 0 To (NumPoints_1rel - 1)
            ' OutputLoss must already hold at least N elements; each gets the vector length of one
            ' transform output.
            OutputLoss(loopcntr) = Math.Sqrt((Warray(loopcntr).Real ^ 2) + (Warray(loopcntr).Imag ^ 2))
        Next
        OutputLoss = Convert.BatchConvert(OutputLoss, DTF_ImpConvert.VEXT_FREE, DTF_ImpConvert.dBV_ms, 0, 0)
        'convert to distance, adding cable length to correct slope of fixed-length cables
        '      ->dBm and V can just have slope added in;
        '      ->watts are non-linear and have to be passed back to VEXT_free, corrected, and passed forward
        '        to prevent loss from being slightly misinterpreted at endpoint
        For loopcntr = 0 To (NumPoints_1rel - 1)
            ' UnitsConvert is advanced after each use, so point k gets the start value plus k
            ' times UnitsSlope.
            OutputLoss(loopcntr) += UnitsConvert : UnitsConvert += UnitsSlope
        Next
        'convert back to unit presentation needed
        OutputLoss = Convert.BatchConvert(OutputLoss, DTF_ImpConvert.dBV_ms, DTFSettings.YUnits, 0, 0)
    End Sub
    ''' <summary>
    ''' Scales the magnitudes in slots 1..N by C0 - C1 cos(a) + C2 cos(2a) - C3 cos(3a), divided by
    ''' C0, with a = 2πk/(N-1); for SmoothLow an end point is scaled by (0.54348-0.45652)/0.54348 ≈
    ''' 0.16 and the centre by 1/0.54348 ≈ 1.84. Any other WindowType leaves C0 at 1 and the rest at
    ''' 0, so every weight is 1.
    ''' </summary>
    Private Sub ApplyWindow(ByVal L_NumPoints_1rel As Integer, ByVal L_WindowType As Integer, ByRef L_Mags() As Double)
        Dim AngleStep As Double, C0 As Double, C1 As Double, C2 As Double, C3 As Double
        Dim loopcntr As Integer
        AngleStep = 2 * Math.PI / (L_NumPoints_1rel - 1)
        C0 = 0 : C1 = 0 : C2 = 0 : C3 = 0
        Dim Rel_Point As Double
        Const W_HaningDeriv1 As Double = 0.54348
        Const W_HaningDeriv2 As Double = 0.45652
        Const W_BH1stDeriv1 As Double = 0.42323
        Const W_BH1stDeriv2 As Double = 0.49755
        Const W_BH1stDeriv3 As Double = 0.07922
        Const W_BH4thDeriv1 As Double = 0.35875
        Const W_BH4thDeriv2 As Double = 0.48829
        Const W_BH4thDeriv3 As Double = 0.14128
        Const W_BH4thDeriv4 As Double = 0.01168
        Select Case L_WindowType
            Case GlobalConst.SmoothLow 'Hanning Window
                C0 = W_HaningDeriv1
                C1 = W_HaningDeriv2
            Case GlobalConst.SmoothMed '1st derivative Blackman-Harris window
                C0 = W_BH1stDeriv1
                C1 = W_BH1stDeriv2
                C2 = W_BH1stDeriv3
            Case GlobalConst.SmoothHigh '4th derivative Blackman-Harris window
                C0 = W_BH4thDeriv1
                C1 = W_BH4thDeriv2
                C2 = W_BH4thDeriv3
                C3 = W_BH4thDeriv4
            Case Else
                C0 = 1
        End Select
        For loopcntr = 0 To (L_NumPoints_1rel - 1)
            Rel_Point = (C0 - (C1 * Math.Cos(AngleStep * loopcntr)) + (C2 * Math.Cos(2 * AngleStep * loopcntr)) _
                         - (C3 * Math.Cos(3 * AngleStep * loopcntr))) / C0
            L_Mags(loopcntr + 1) = L_Mags(loopcntr + 1) * Rel_Point
        Next

    End Sub
    ''' <summary>
    ''' Evaluates the N points in Warray at N frequencies by splitting nk into (n² + k² - (k-n)²)/2:
    ''' the input is premultiplied by a chirp, convolved with Varray through FFTs and postmultiplied
    ''' by the conjugate chirp, leaving the result in Warray slots 1..N.
    ''' </summary>
    Private Sub ChirpZTransform(ByVal L_Start As Double, ByVal L_StepSize As Double, ByVal L_Numpoints_1Rel As Integer)
        Dim VConj() As Complex
        Dim loopcntr As Integer
        Dim Scale As Double
        Dim K As Integer, StartAngle As Double, ChirpStep As Double
        Dim TmpComplex As DTF_Transform.Complex 'single complex number for calculation
        Scale = 1 / (L_Numpoints_1Rel - 1)
        StartAngle = (L_Start * 2 * Math.PI)
        ' Half the angular step between outputs, because the quadratic phase ChirpStep·k² comes
        ' from that split of nk into squares.
        ChirpStep = L_StepSize * Math.PI / (L_Numpoints_1Rel - 1)
        ReDim VConj(L_Numpoints_1Rel)
        For loopcntr = 1 To L_Numpoints_1Rel
            K = loopcntr - 1
            TmpComplex.Real = Math.Cos((StartAngle * K) + (ChirpStep * (K ^ 2)))
            TmpComplex.Imag = -Math.Sin((StartAngle * K) + (ChirpStep * (K ^ 2)))
            ' Conjugating the input here and the output at the end turns the negative-exponent
            ' products into a sum with a positive exponent.
            Warray(loopcntr) = CplxConjugate(Warray(loopcntr))
            Warray(loopcntr) = CplxMultiply(Warray(loopcntr), TmpComplex)
            Varray(loopcntr).Real = Math.Cos(ChirpStep * (K ^ 2))
            Varray(loopcntr).Imag = Math.Sin(ChirpStep * (K ^ 2))
            VConj(loopcntr) = CplxConjugate(Varray(loopcntr))
        Next
        'loopcntr is now on the area beyond Numpoints_1rel
        For loopcntr = (L_Numpoints_1Rel + 1) To FFTMaxPoints
            Varray(loopcntr).Real = 0 : Varray(loopcntr).Imag = 0
        Next
        ' Mirrors chirp values for k=1..N-1 to the top of the buffer (slot j is copied to
        ' FFTMaxPoints+2-j, e.g. slot 2 to 512 when the length is 512) so the circular convolution
        ' sees the chirp at negative lags; the zeros between keep wrapped terms apart.
        For loopcntr = 2 To L_Numpoints_1Rel
            K = FFTMaxPoints + 2 - loopcntr
            Varray(K).Real = Varray(loopcntr).Real
            Varray(K).Imag = Varray(loopcntr).Imag
        Next
        ' Direction -1 is the unscaled forward transform and 1 the inverse that divides by the
        ' length, so after the pointwise product the inverse gives the circular convolution of
        ' Warray with Varray.
        FFT(Varray, FFTMaxPoints, -1) : FFT(Warray, FFTMaxPoints, -1)
        For loopcntr = 1 To FFTMaxPoints
            Warray(loopcntr) = CplxMultiply(Warray(loopcntr), Varray(loopcntr))
        Next
        FFT(Warray, FFTMaxPoints, 1)
        'divide output by NumPoints, post FFT; this truncates to the first NumPoints from FFTMaxPoints
        Scale = 1 / L_Numpoints_1Rel
        For loopcntr = 1 To L_Numpoints_1Rel
            ' Slot m+1 ends as the sum of x_k·e^(iω_m·k)/N, with ω_m = 2π(L_Start +
            ' L_StepSize·m/(N-1)); with L_Start 0.1, L_StepSize 0.5 and 101 points, ω runs from
            ' 0.2π to 1.2π.
            Warray(loopcntr) = CplxMultiply(Warray(loopcntr), VConj(loopcntr))
            Warray(loopcntr).Real *= Scale
            Warray(loopcntr).Imag *= Scale
            Warray(loopcntr) = CplxConjugate(Warray(loopcntr))
        Next
    End Sub
    ''' <summary>
    ''' In-place radix-2 transform of Data(1..FFT_NumPoints_1rel), whose length must be a power of
    ''' two: indices are put in bit-reversed order, then butterflies combine blocks of Span 1, 2, 4
    ''' and so on. Only a Direction other than -1 divides the result by the length, and slot 0 is
    ''' never touched.
    ''' </summary>
    Private Sub FFT(ByRef Data() As Complex, _
                ByVal FFT_NumPoints_1rel As Integer, _
                ByVal Direction As Integer)
        Dim loopcntr As Integer
        Dim Angle As Double
        Dim Partner, Span, Stride As Integer
        Dim Twiddle, TwiddleStep As Complex
        Dim Offset As Integer
        Dim DIVFactor As Double

        ' Partner tracks the one-based bit-reversed index of loopcntr, and swapping only when
        ' Partner > loopcntr swaps each pair once; for length 8 the order becomes 1,5,3,7,2,6,4,8.
        Partner = 1
        For loopcntr = 1 To FFT_NumPoints_1rel
            If Partner > loopcntr Then CplxSwap(Data(Partner), Data(loopcntr))
            Offset = CInt(Math.Floor(FFT_NumPoints_1rel / 2))
            Do While Offset >= 2 AndAlso Partner > Offset
                Partner -= Offset : Offset = CInt(Math.Floor(Offset / 2))
            Loop
            Partner += Offset
        Next
        Span = 1
        Do While Span < FFT_NumPoints_1rel
            Stride = Span * 2
            ' Angle is π/Span with the sign of Direction, so for Span 4 and Direction -1 the
            ' twiddle turns by -π/4 per offset.
            Angle = Math.PI / (Direction * Span)
            TwiddleStep.Real = Math.Cos(Angle) : TwiddleStep.Imag = Math.Sin(Angle)
            Twiddle.Real = 1 : Twiddle.Imag = 0
            For Offset = 1 To Span
                For loopcntr = Offset To FFT_NumPoints_1rel Step Stride
                    Partner = (loopcntr + Span)
                    Butterfly(Data(loopcntr), Data(Partner), Twiddle)
                Next
                ' Twiddle is advanced by repeated multiplication rather than recomputed with Cos
                ' and Sin, so rounding error builds up across a block.
                Twiddle = CplxMultiply(Twiddle, TwiddleStep)
            Next
            Span = Stride
        Loop
        If Direction = -1 Then
            DIVFactor = 1
        Else
            DIVFactor = FFT_NumPoints_1rel
        End If
        For loopcntr = 1 To FFT_NumPoints_1rel
            Data(loopcntr).Real = (Data(loopcntr).Real / DIVFactor)
            Data(loopcntr).Imag = (Data(loopcntr).Imag / DIVFactor)
        Next
    End Sub

    Private Function CplxMultiply(ByVal Num1 As Complex, ByVal Num2 As Complex) As Complex
        'Multiplication of two complex numbers
        '   (r1 + i1)*(r2 + i2) = r1r2 + i1r2 + r1i2 - i1i2
        '                       = (r1r2 - i1i2) + i(i1r2 + r1i2)
        Dim Output As Complex
        Output.Real = (Num1.Real * Num2.Real) - (Num1.Imag * Num2.Imag)
        Output.Imag = (Num1.Real * Num2.Imag) + (Num1.Imag * Num2.Real)
        Return (Output)
    End Function
    Private Function CplxConjugate(ByVal Num1 As Complex) As Complex
        Dim Output As Complex
        Output.Real = Num1.Real : Output.Imag = -Num1.Imag
        Return (Output)
    End Function
    Private Sub CplxSwap(ByRef Num1 As Complex, _
            ByRef Num2 As Complex)
        Dim TempVar As New Complex

        TempVar.Real = Num1.Real : TempVar.Imag = Num1.Imag
        Num1.Real = Num2.Real : Num1.Imag = Num2.Imag
        Num2.Real = TempVar.Real : Num2.Imag = TempVar.Imag
    End Sub
    ''' <summary>
    ''' Num2 is computed while Num1 still holds its old value, giving the pair Num1 + t·Num2 and
    ''' Num1 - t·Num2; swapping the assignment order would use the updated Num1.
    ''' </summary>
    Private Sub Butterfly(ByRef Num1 As Complex, ByRef Num2 As Complex, ByVal Twiddle As Complex)
        Dim TempNumber As New Complex
        TempNumber = CplxMultiply(Twiddle, Num2)
        Num2.Real = Num1.Real - TempNumber.Real
        Num2.Imag = Num1.Imag - TempNumber.Imag
        Num1.Real = Num1.Real + TempNumber.Real
        Num1.Imag = Num1.Imag + TempNumber.Imag
    End Sub

    ''' <summary>
    ''' Samples a 301 by 281 grid with real parts from -1.5 to 0 and imaginary parts from 1 down to
    ''' 0 (column 150, row 140 is -0.75 + 0.5i), shows progress boxes at two columns, and writes
    ''' each marked point as a tab-separated line to a text file.
    ''' </summary>
    Private Sub MandelbrotControl()
        Dim width As Integer = 300, height As Integer = 280
        Dim ComplexArray(width, height) As Complex
        Dim loopcntr1, loopcntr2 As Integer
        Dim CalcArray(width, height) As Boolean
        Dim Work As New System.Text.StringBuilder("", 18000)

        For loopcntr1 = 0 To width
            For loopcntr2 = 0 To height
                ComplexArray(loopcntr1, loopcntr2).Real = -1.5 + (loopcntr1 / (width / 1.5))
                ComplexArray(loopcntr1, loopcntr2).Imag = 1 - (loopcntr2 / (height / 1))
                CalcArray(loopcntr1, loopcntr2) = CalculateMandelbrotSet(ComplexArray(loopcntr1, loopcntr2))
            Next
            If loopcntr1 = CInt(Math.Floor(width / 3)) OrElse _
                    loopcntr1 = CInt(Math.Floor(width * (2 / 3))) Then
                MsgBox("Partly through the math")
            End If
        Next
        MsgBox("writing")
        For loopcntr1 = 0 To width
            For loopcntr2 = 0 To height
                If CalcArray(loopcntr1, loopcntr2) = True Then
                    Work.Append(CStr(ComplexArray(loopcntr1, loopcntr2).Real) & vbTab & _
                          CStr(ComplexArray(loopcntr1, loopcntr2).Imag) & vbNewLine)
                End If
            Next
        Next
        IO.File.WriteAllText("C:\Mandelbrot.txt", Work.ToString)
        MsgBox("done")
    End Sub
    ''' <summary>
    ''' Iterates z = z² + c from z = 0 for at most 101 rounds and returns False once the squared
    ''' modulus exceeds 2; c = 1 leaves in the second round, with z = 2 and a squared modulus of 4.
    ''' </summary>
    Private Function CalculateMandelbrotSet(ByVal TestValue As Complex) As Boolean
        Dim loopcntr1 As Integer
        Dim ITVector As New Complex
        ITVector.Real = 0 : ITVector.Imag = 0

        For loopcntr1 = 0 To 100
            ITVector = CplxMultiply(ITVector, ITVector)
            ITVector.Real += TestValue.Real : ITVector.Imag += TestValue.Imag
            If ((ITVector.Real ^ 2) + (ITVector.Imag ^ 2) > 2) Then
                Return (False)
            End If
        Next
        Return (True)
    End Function

    ''' <summary>
    ''' Copies Input(0..n-2) into Output(1..n-1), where n is Output's length, and puts -999 in slot
    ''' 0; Input must hold at least n-1 values, and extra values are ignored.
    ''' </summary>
    Private Sub Convert0to1Relative(ByVal Input() As Double, ByRef Output() As Double)
        Dim loopcntr As Integer
        Output(0) = -999
        For loopcntr = 0 To (Output.Length - 2)
            Output(loopcntr + 1) = Input(loopcntr)
        Next
    End Sub
    ''' <summary>
    ''' Each slot takes the value of the one above it across the whole array, so the last slot keeps
    ''' its old value.
    ''' </summary>
    Private Sub Convert1to0Relative(ByRef Data() As Complex)
        Dim loopcntr As Integer
        For loopcntr = 1 To (Data.Length - 1)
            Data(loopcntr - 1).Real = Data(loopcntr).Real
            Data(loopcntr - 1).Imag = Data(loopcntr).Imag
        Next
    End Sub
End Class

''' <summary>
''' The units of Convert that the transform passes through: linear reflection (Rho) and return loss in dB.
''' </summary>
Enum DTF_ImpConvert
    ''' <summary>
    ''' ConvertToDTF passes these codes to Convert.BatchConvert as from and to units alongside
    ''' DTFSettings.YUnits.
    ''' </summary>
    VEXT_FREE = 23
    dBV_ms = 22
End Enum
