Module modProbability

    Public Function LP3(ByVal Prob As Double, ByVal Skew As Double) As Double
        Static j As Double

        '-----------------------------------------------------------------------------
        'GIVEN FREQUENCY P AND ASSUMING THAT THE CURVE IS A LOG-PEARSON TYPE III
        'CURVE AS DEFINED BY THE FOLLOWING EQUATIONS:
        '   X = M + S*K;  X IS IN LOGS;  M IS THE MEAN; S IS THE STANDARD DEVIATION.
        '   K = (2/G)*((1 + G*Z/6 - (G**2)/36)**3 - 1);  G IS SKEW COEFFICIENT
        '   Z IS A CORRESPONDING NORMAL DEVIATE OR FREQUENCY FACTOR (FROM LINE 3 OF
        '   TABLE 3, WRD BULLETIN 17B, TABLE OF NORMAL DIRVIATES BASED UPPER-TAIL PROB.)
        'THIS FUNCTION COMPUTES THE PRODUCT OF K = 2/G * ((1 + G*Z/6 - (G**2)/36)**3 - 1.
        '-----------------------------------------------------------------------------

        j = NormalInv(Prob)                         'CALL NRMDEV (PROB, J, IW)
        ' With zero skew the factor is the normal deviate itself, which is also the limit of the
        ' formula below as Skew tends to 0.
        If (Skew = 0.0) Then
            LP3 = j
        Else
            ' This equals (2/Skew)((1 + Skew*j/6 - Skew^2/36)^3 - 1); for example, Skew 0.5 with j
            ' 1 gives about 0.99.
            LP3 = 2.0 / Skew * (1.0 + Skew * j / 6.0 - Skew ^ 2 / 36.0) ^ 3 - 2.0 / Skew
        End If

    End Function

    Public Function Normal(ByVal z As Double) As Double

        'NORMAL CUMULATIVE AS FUNCTION OF Z
        If (z < 0.0) Then
            ' Phi(z) = 0.5(1 + erf(z/sqrt 2)); negative z uses 1 - Phi(|z|), e.g. z = -1.96 gives
            ' about 0.025.
            Return 1.0 - 0.5 * (1.0 + (ERF(Math.Abs(z) * Math.Sqrt(0.5))))
        Else
            Return 0.5 * (1.0 + (ERF(Math.Abs(z) * Math.Sqrt(0.5))))
        End If

    End Function

    Public Function NormalInv(ByVal Prob As Double) As Double
        Static l As Double
        Static m As Double

        'COMPUTES THE NORMAL DEVIATE CORRESPONDING TO PROB WHERE PROB IS THE
        'PROBABILITY FROM THE UPPER TAIL
        'SAMPLE VALUES
        '    Prob    z
        '   -----   ----
        '   0.001    3.09
        '   0.01     2.33
        '   0.05     1.64
        '   0.1      1.28
        '   0.5      0.
IF1:
        ' Prob outside (0,1) leaves through Exit Function and returns 0 rather than raising.
        If ((Prob <= 0) Or (Prob >= 1)) Then
            Exit Function
        End If
        If (Prob <> 0.5) Then GoTo IF2    'USE FORMULA
        Return 0.0
IF2:
        If (Prob < 0.5) Then GoTo EXIT_IF3
        ' m = -ln(2 min(Prob, 1-Prob)); Prob 0.01 gives m about 3.91 and a magnitude of about
        ' 2.33.
        m = -System.Math.Log(2 * (1 - Prob))
        GoTo END_IF3
EXIT_IF3:
        m = -System.Math.Log(2 * Prob)
END_IF3:
        l = -System.Math.Sqrt(m * m * ((4.0 * m + 100.0) * m + 205.0) /
           (((2.0 * m + 56.0) * m + 192.0) * m + 131.0))
IF4:
        ' Only Prob below 0.5 gives a positive result; above 0.5 the value stays negative,
        ' e.g. 0.01 returns about 2.33.
        If (Prob > 0.5) Then GoTo ESCAPE
        l = -l

ESCAPE:
        Return l
    End Function

    Private Function ERF(ByVal x As Double) As Double
        Static eps As Double
        Static z2 As Double
        Static errf As Double
        Static r As Double
        Static c As Double
        Static gamma As Double
        Static m As Short

        'This program calculates the error function, erf(z). This is a refinement on
        'the Taylor series which provides solutions of both a series form and a
        'continued fraction form. For large arguments we use the asymptotic
        'expansion, erfc(z)=exp(-z^2)/[z sqrt(Pi)] times the sum (1-1/2z^2+...
        'This code calculates erf(z) for a real argument. Note that the error function
        'only has meaning in the range 0 = < Pi < infinite.
        'At present, the answer converges to 13 digits in both the series and
        'continued fraction expansions. This is probably more accuracy than we want,
        '-----------------------------------------------------------------------------

        eps = 0.00000000001
        z2 = x * x
        ' The series is odd in x and needs no sign correction. The asymptotic branch works on |x|
        ' and restores the sign at the end.
        If (Math.Abs(x) < 3.5) Then
            '               Series expansion
            r = 1.0
            c = 1.0
            m = 1
            Do
                ' Each term is the previous one times 2x^2/(2m+1). The loop stops when a term
                ' falls below 1e-11 of the sum, or after 50 terms.
                c = c * z2 / (m + 0.5)
                r = r + c
                If (Math.Abs(c) <= (Math.Abs(r) * eps)) Then Exit Do
                m = m + 1

            Loop While (m <= 50)
            gamma = 2.0 / Math.Sqrt(Math.PI) * x * Math.Exp(-z2)
            errf = gamma * r
            '               Continued fraction expansion
        Else

            r = 1.0
            c = 1.0
            m = 1
            Do
                ' The asymptotic series diverges, so it is cut at a fixed count. At x=3.5 the term
                ' ratio (m-0.5)/12.25 stays below 1 through m=12.
                c = -c * (m - 0.5) / z2
                r = r + c
                m = m + 1

            Loop While (m <= 12)
            gamma = Math.Exp(-z2) / (Math.Abs(x) * Math.Sqrt(Math.PI))
            errf = 1.0 - gamma * r
            If (x < 0.0) Then errf = -errf

        End If
        Return errf
    End Function

    Public Function Normal_Cumulative(ByVal x As Double) As Double
        'Returns the NORMAL CUMULATIVE as a function of x. The NORMAL CUMULATIVE is
        'estimated to five significant figures using Zelen and Severo (1964).
        Dim t As Double

        t = 1.0 / (1.0 + 0.2316419 * Math.Abs(x))
        t = Normal_density(Math.Abs(x)) * (0.31938153 * t - 0.356563781 * t ^ 2 + 1.781477937 * t ^ 3 - 1.821255978 * t ^ 4 + _
             1.330274429 * t ^ 5)
        ' The polynomial gives the tail beyond |x|, and positive x returns its complement. At x=0
        ' the polynomial sums to 1.2533, which times the density 0.3989 gives 0.5.
        If (x > 0.0) Then
            Return 1.0 - t
        Else
            Return t
        End If

    End Function

    Public Function Normal_density(ByVal x As Double) As Double
        'Returns the NORMAL probability density as a function of x.
        Return Math.Exp(-x * x / 2.0) / Math.Sqrt(2.0 * Math.PI)
    End Function


End Module
