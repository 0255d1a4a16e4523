Module modNLFit
    Public FitMethod As clsProject.enumFitMethod

    Public MaxIterations As Integer

    ''' <summary>
    ''' x holds one abscissa per data point, so k selects x(k). Parameters are read from p(1)
    ''' upward, so p must reach index 2, 3, 5, 4 or 3 for the five methods in the order listed. A
    ''' FitMethod matching no case leaves y as it was passed in.
    ''' </summary>
    Friend Sub USERFUNC(ByVal k As Long, ByVal x() As Double, ByVal p() As Double, ByRef y As Double)
        '-------------------------------------------------------------
        'THIS PROCEDURE RETURNS THE VALUE Y = F(X,P) WHERE THE
        '"PARAMETER VECTOR P" IS (p(1),p(2),...,p(N)), THE "DATA
        'VECTOR x" IS A PARTICULAR MEMBER OF THE SET OF DATA VECTORS:
        ' (x(1,1),...,x(1,N)), (x(2,1),...,x(2,N)), ... ,(x(M,1),...,x(M,N))
        'M IS THE NUMBER OF DATA VECTORS, AND THE VALUE 'K'
        'DETERMINES WHICH PARTICULAR DATA VECTOR THE FUNCTION WILL
        'RETURN A VALUE FOR.
        '-------------------------------------------------------------
        '  Begin Model_Functions
        Select Case FitMethod
            Case clsProject.enumFitMethod.FirstOrder
                y = clsProject.FirstOrder(x(k), p(1), p(2))
            Case clsProject.enumFitMethod.Logistics
                y = clsProject.Logistics(x(k), p(1), p(2), p(3))
            Case clsProject.enumFitMethod.FirstOrderPlusLogistics
                y = clsProject.FirstOrder(x(k), p(1), p(2)) + clsProject.Logistics(x(k), p(3), p(4), p(5))
            Case clsProject.enumFitMethod.DualFirstOrder
                y = clsProject.FirstOrder(x(k), p(1), p(2)) + clsProject.FirstOrder(x(k), p(3), p(4))
            Case clsProject.enumFitMethod.LaggedFirstOrder
                y = clsProject.LaggedFirstOrder(x(k), p(1), p(2), p(3))
        End Select
        '  End Model_Functions
    End Sub


    '-----------------------------------------------------
    'THIS SUBROUTINE DECOMPOSES A SYMMETRIC POSITIVE - DEFINITE MATRIX
    'BMATRIX WHICH IS ASSUMED TO BE STORED IN THE N BY N REAL ARRAY
    'BMATRIX.  BMATRIX WILL BE DECOMPOSED INTO AN ORTHOGONAL MATRIX
    'Q AND A DIAGONAL MATRIX RESPECTIVELY.  Q IS OVERWEITTEN ON
    'BMATRIX, AND R OVERWRITES ON THE DIAGONAL OF THE REAL DIMENSION
    '1 ARRAY D.
    'AT THE END OF THIS SUBROUTINE THE PRODUCT OF Q'DQ WILL BE EQ-
    'JUAL TO THE ORIGINAL B MATRIX IF IT WERE ENTERED INTO THE CALL.
    'AT THE CONCLUSION THE SWEEP OPERATIONS ARE PERFOREMED.
    '----------------------------------------------------
    Public Sub DECOMPOSE(ByRef N As Integer, ByRef EMATRIX() As Double,
                         ByRef BMATRIX(,) As Double)

        ' Rotations act on columns from the right. For a symmetric positive-definite input, the
        ' final column norms are therefore its eigenvalues and the normalised columns its
        ' eigenvectors. FIND relies on EMATRIX(k) pairing with column k.
        Dim pw As Double
        Dim AEA As Double
        Dim AEB As Double
        Dim POW As Double
        Dim LL As Double
        Dim AZEE As Double
        Dim GROSS As Double
        Dim RHO As Double
        Dim B0 As Double
        Dim DUMMY As Double
        Dim S As Double
        Dim C As Double
        Dim I As Integer
        Dim y As Integer
        Dim Z As Integer
        Dim AS1 As Integer
        Dim AT As Integer
        Dim AU As Integer
        Dim av As Double
        Dim X As Double
        '-------------------------------------------------------------------
        'TEST CONVERGENCE USING FOLLOWING VERY SMALL QUANTITY.
        av = 0.00000001
        'SET MAXIMUM NUMBER OF SWEEPS
        AU = 10
        '
        AT = 0
        ' Z counts pairs since the last rotation and returns to AS1 on every rotation. Sweeping
        ' therefore ends once AS1 consecutive pairs need none, or after AU sweeps; N=5 gives
        ' AS1=10.
        AS1 = CInt((N * (N - 1)) / 2)
        Z = AS1
BEGIN:
        AT = AT + 1
        'ROUTINE FOR SWEEP
        For y = 1 To N - 1
            For X = y + 1 To N
                pw = 0
                AEA = 0
                AEB = 0

                For I = 1 To N
                    POW = BMATRIX(I, y)
                    LL = BMATRIX(I, CInt(X))
                    pw = pw + POW * LL
                    AEA = AEA + POW * POW
                    AEB = AEB + LL * LL
                Next I

                AZEE = Math.Sqrt(AEB * AEA)

                ' GROSS is the absolute cosine of the angle between columns y and X. A zero column
                ' gives 0, so it is never rotated on that account.
                If AZEE > 0.0 Then
                    GROSS = Math.Abs(pw / AZEE)
                Else
                    GROSS = 0.0
                End If
                pw = pw + pw
                RHO = AEA - AEB
                'TEST SIGN
                If GROSS > av Or RHO < 0.0 Then
                    ' Reaching here means pw is non-zero (GROSS > av) or RHO is negative, so
                    ' whichever ratio is taken has a non-zero divisor and B0 never exceeds 1.
                    If Math.Abs(RHO) >= Math.Abs(pw) Then
                        B0 = Math.Abs(pw / RHO)
                        DUMMY = 1.0 / Math.Sqrt(1.0 + B0 * B0)
                        S = B0 * DUMMY
                    Else
                        B0 = Math.Abs(RHO / pw)
                        S = 1.0 / Math.Sqrt(1.0 + B0 * B0)
                        DUMMY = S * B0
                    End If
                    'CALCULATE ROTATION VALUES
                    DUMMY = Math.Sqrt((1.0 + DUMMY) / 2.0)
                    ' With DUMMY now the cosine of the half angle, sin 2t / (2 cos t) gives its
                    ' sine.
                    S = S / (DUMMY + DUMMY)

                    If RHO < 0.0 Then
                        C = DUMMY
                        DUMMY = S
                        S = C
                    End If

                    If pw < 0.0 Then S = -S

                    'PERFORM ROTATION
                    For I = 1 To N
                        C = BMATRIX(I, y)
                        BMATRIX(I, y) = BMATRIX(I, CInt(X)) * S + C * DUMMY
                        BMATRIX(I, CInt(X)) = BMATRIX(I, CInt(X)) * DUMMY - C * S
                    Next I
                    '       TEST WHETHER SWEEP IS COMPLETE
                    'CALCULATE ZETA
                    Z = AS1
                Else
                    'TEST WHETHER SWEEP IS COMPLETE
                    'CALCULATE ZETA
                    Z = Z - 1
                End If

            Next X
        Next y

        If Z <= 0.0 Or AT = AU Then GoTo 500 ' END
        GoTo BEGIN

500:
        'PERFORM COLUMN SCALING
        For y = 1 To N
            ' EMATRIX(y) becomes the Euclidean norm of column y.
            EMATRIX(y) = 0
            For I = 1 To N
                EMATRIX(y) = EMATRIX(y) + BMATRIX(I, y) * BMATRIX(I, y)
            Next I
            EMATRIX(y) = Math.Sqrt(EMATRIX(y))
        Next y
        'SCALE Q TO MATCH D
        For y = 1 To N
            ' A zero column has no direction to normalise, so it stays zero and its EMATRIX entry
            ' stays 0.
            If EMATRIX(y) <> 0 Then
                For I = 1 To N
                    BMATRIX(I, y) = BMATRIX(I, y) / EMATRIX(y)
                Next I
            End If
        Next y

        Return
    End Sub


    Public Sub EXPLORE(ByRef N As Integer, ByRef M As Integer, ByRef x() As Double,
                       ByRef y() As Double, ByRef p() As Double, ByRef GMATRIX() As Double,
                       ByRef d() As Double, ByRef XINFO(,) As Double, ByRef EMATRIX() As Double,
                       ByRef CMATRIX(,) As Double, ByRef BMATRIX(,) As Double, ByRef IRESP As Integer)

        Dim I As Integer
        Dim j As Integer

        'CALL SUBROUTINE FILL TO FILL G VECTOR AND C MATRIX AT PUNITIAL.
        Call FILL(N, M, x, y, p, GMATRIX, d, XINFO, IRESP)

        ' IRESP 0 means some parameter has zero derivative at every point. The decomposition is
        ' skipped, and EMATRIX and BMATRIX keep their previous contents.
        If IRESP = 0 Then Return

        'FILL CMATRIX WITH SCALED C MATRIX.  AFTER EXIT OF FILL SUBROUTINE
        'XINFO 1S UNALTERED AND CMATRIX IS THE SCALED C MATRIX, 'I.E.,
        'THE C MATRIX WITH EACH ELEMENT (I, J) MULTIPLIED BY D(1) * D(J)
        For I = 1 To N
            For j = I To N
                ' Dividing by d(I)*d(J) gives a unit diagonal, e.g. XINFO(1,1)=4 with d(1)=2 gives
                ' CMATRIX(1,1)=1. The damping added in FIND then acts equally on every parameter.
                CMATRIX(I, j) = XINFO(I, j) / d(I) / d(j)
                CMATRIX(j, I) = CMATRIX(I, j)
            Next j
        Next I

        'LOAD THE B MATRIX WITH THE SCALED C MATRIX AND CALL SUBROUTINE
        'DECOMPOSE TO DECOMPOSE THE C MATRIX INTO ' Q' * D * Q, WHERE D THE
        'LEADING PRINCIPAL MINORS OF THE C MATRIX AND Q IS AN ORTHO-
        'GONAL MATRIX.  Q IS OVERWRITEN ON THE C MATRIX AND L REPLACES
        'THE DIAGONAL ELEMENTS OF C.
        '-----------------------
        For I = 1 To N
            For j = 1 To N
                ' DECOMPOSE overwrites its matrix, so it works on a copy and CMATRIX keeps the
                ' scaled C.
                BMATRIX(I, j) = CMATRIX(I, j)
            Next j
        Next I

        Call DECOMPOSE(N, EMATRIX, BMATRIX)

        Return
    End Sub


    '-----------------------------------------------------
    'THIS SUBROUTINE FILLS THE BETA MATRIX AND G VECTOR
    '-----------------------------------------------------
    '---------------------------
    Public Sub FILL(ByRef N As Integer, ByRef M As Integer, ByRef x() As Double,
                    ByRef y1() As Double, ByRef p() As Double, ByRef GMATRIX() As Double,
                    ByRef d() As Double, ByRef XINFO(,) As Double, ByRef IRESP As Integer)

        Dim I As Integer
        Dim j As Integer
        Dim K As Integer

        Dim di As Double
        Dim y As Double
        Dim DIF() As Double
        ReDim DIF(N)
        ' The upper triangle of XINFO becomes J'J and GMATRIX becomes J'r, where J holds the
        ' numeric derivatives and r the residuals, model minus measured. DIF holds one derivative
        ' per parameter.
        IRESP = 1

        For I = 1 To N
            For j = I To N
                XINFO(I, j) = 0.0
            Next j
            GMATRIX(I) = 0.0
        Next I

        For K = 1 To M
            Call PARDIF(N, K, x, p, DIF)
            Call USERFUNC(K, x, p, y)
            di = y - y1(K)
            'ADD IN CONTRIBUTION OF THIS VECTOR TO XINFO AND G MATRICES
            For I = 1 To N
                For j = I To N
                    XINFO(I, j) = XINFO(I, j) + DIF(I) * DIF(j)
                Next j
                GMATRIX(I) = GMATRIX(I) + DIF(I) * di
            Next I
        Next K

        'TO AVOID IBM DIMENSION, FORM C,  IN BOTTOM HALF OF XINFO AND
        'FORM G VECTOR.
        For I = 1 To N
            ' d(I) is the norm of the derivative column for parameter I. A zero means the
            ' parameter affects no point, and IRESP 0 reports it.
            d(I) = Math.Sqrt(XINFO(I, I))
            If d(I) = 0.0 Then IRESP = 0
            ' Copying the upper triangle into the lower makes XINFO fully symmetric for EXPLORE.
            For j = 1 To I - 1
                XINFO(I, j) = XINFO(j, I)
            Next j
        Next I


        Array.Clear(DIF, 0, DIF.Length)
    End Sub


    '---------------------------
    'THIS SUBROUTINE PERFORMS A VECTOR - MATRIX - VECTOR MULTIPLICATION:
    '
    ' H( I ) = SOMMATION OVER J OF D( I )*CINV( I, J )*D( J ) *YINT( J )
    '
    'WHERE CINV 1S AN N BY N MATRIX, AND YINT AND  D ARE N BY ONE JVEC-
    'JORS. D IS A DIAGONAL MATRIX.  THE RESULTING VECTOR H REPLACES
    'THE VECTOR YINT ON RETURN FROM THIS SUBROUTINE
    '------------- -----------------------------------------
    'THIS SUBROUTINE DETERMINES THE PARAMETER VECTOR P WHICH MINIMIZES
    ' THE WEIGHTED SUM OF ERROR SQUARES E = (Y-XBETA)D(Y-XBETA).  THE
    'DIAGONAL MATRIX D IS INCLUDED IN ORDER TO POINT OUT THAT EACH
    'INPUT RAW DATA VECTOR IS WEIGHTED BY DIVIDING BY THE STANDARD
    'DEVIATION OF THAT RAW DATA VECTOR BEFORE PARTICIPATING IN THE
    'LEAST SQUARES SUMMATION.  E(P) IS EXPANDED ABOUT A GIVEN PARAMETER
    'VECTOR P IN TERMS OF THE G VECTOR AND C MATRIX OF INFORMATION.
    'THE SOLUTION FOR P1 IS FOUND BY SOLVING THE LINEAR SYSTEM FUR
    'P1 USING A DECOMPOSITION OF THE C MATRIX SUCL THAT D' * C * D =
    ' = (B * L * B'  WHERE B IS ORTHOGONAL AND L IS DIAGONAL.  TOTE
    'THAT D1 1S THE MATRIX D' * C * D.
    '      THE MATRIX INVERSION IS ACCOMPLISHED dY LETTING E = MU
    'WHERE U IS A NEW VECTOR TO BE COMPUTED AND MU is chosen from a
    'SET OF INCREASING VALUES UNTIL THE U VECTOR CORRESPONDING TO MU
    'CONVERGES TO ZERO.
    '---------------------------------
    Public Sub FIND(ByRef N As Integer, ByRef EMATRIX() As Double,
                    ByRef BMATRIX(,) As Double, ByRef d() As Double, ByRef XINV(,) As Double,
                    ByRef GMATRIX() As Double, ByRef p() As Double, ByRef P1() As Double, ByRef XMY As Double)


        Dim PHI As Double
        Dim I As Integer
        Dim j As Integer
        Dim K As Integer

        For I = 1 To N
            For j = I To N
                PHI = 0.0
                For K = 1 To N
                    ' And binds tighter than Or. Any positive XMY uses every eigenvalue; XMY = 0
                    ' drops eigenvalues at or below 1e-6 instead of dividing by them; a negative
                    ' XMY adds nothing.
                    If XMY > 0.0 Or XMY = 0.0 And EMATRIX(K) > 0.000001 Then _
                    PHI = PHI + BMATRIX(I, K) * BMATRIX(j, K) / d(I) / d(j) / (EMATRIX(K) + XMY)
                Next K
                ' XINV is the inverse of the damped scaled matrix taken back to parameter units:
                ' the sum over k of b(i,k) b(j,k) / (d(i) d(j) (e(k)+XMY)).
                XINV(I, j) = PHI
                XINV(j, I) = PHI
            Next j
        Next I
        'GENERATE THE H VECTOR, WHICH REPLACES THE YINT VECTOR, THAT
        'IS, THE W VECTOR.  THE P VECTOR IS ADDED TO THE H VECTOR
        'IN THIS LOOP.
        For I = 1 To N
            PHI = 0.0
            For j = 1 To N
                ' GMATRIX is J'r with r = model minus measured, so subtracting moves downhill.
                PHI = PHI - XINV(I, j) * GMATRIX(j)
            Next j
            P1(I) = p(I) + PHI
        Next I

    End Sub


    Public Sub NLFIT(ByRef N As Integer, ByRef M As Integer, ByRef x() As Double,
                     ByRef y() As Double, ByRef Pi() As Double, ByRef PU() As Double, ByRef PL() As Double,
                     ByRef POPT() As Double, ByRef SDev() As Double, ByRef NITER As Integer)

        Dim PROPOS0 As Integer
        Dim NTRY As Integer
        Dim JC As Integer
        Dim ISIG As Integer
        Dim MAX As Integer
        Dim J As Integer
        Dim SS1 As Double
        Dim SSMIN As Double
        Dim [STEP] As Double
        Dim FSQ1 As Double
        Dim FSQ As Double
        Dim FSQ2 As Double

        Dim p() As Double
        ReDim p(N)
        Dim Q() As Double
        ReDim Q(N)
        Dim P1() As Double
        ReDim P1(N)
        Dim BB() As Double
        ReDim BB(N)
        Dim GMATRIX() As Double
        ReDim GMATRIX(N)
        Dim D() As Double
        ReDim D(N)

        Dim BMATRIX(,) As Double
        ReDim BMATRIX(N, N)
        Dim XINV(,) As Double
        ReDim XINV(N, N)
        Dim CMATRIX(,) As Double
        ReDim CMATRIX(N, N)
        Dim XINFO(,) As Double
        ReDim XINFO(N, N)

        'LET MAX BE THE APPROXIMATE NUMBER OF REFINED ITERATIONS.
        MAX = MaxIterations
        ' A step is accepted if it raises the sum of squares by less than SS1. STEP is the
        ' damping; each rejected step multiplies it by 10 until it passes SSMIN, so from 0.01 at
        ' most 9 values (0.01 to 1e6) are tried per iteration.
        SS1 = 0.0001
        SSMIN = 1000000
        [STEP] = 0.01
        NITER = 0

        For J = 1 To N
            p(J) = Pi(J)
            Q(J) = p(J)
        Next J

        Call SQUARESUM(M, p, x, y, FSQ)
        FSQ1 = FSQ

98:     JC = 0

        Call EXPLORE(N, M, x, y, p, GMATRIX, D, XINFO, BB, CMATRIX, BMATRIX, NTRY)

        NITER = NITER + 1

        ' If the first derivatives have a zero column, no step is tried and JC stays 0. The fit
        ' then ends with p at the initial values and SDev unchanged.
        If NTRY = 0 Then GoTo 99

        While [STEP] <= SSMIN And JC = 0

            Call FIND(N, BB, BMATRIX, D, XINV, GMATRIX, p, P1, [STEP])
            PROPOS0 = 1
            For J = 1 To N
                ' Bounds are strict: a proposal equal to PU or PL is rejected like one outside
                ' them.
                If P1(J) >= PU(J) Or P1(J) <= PL(J) Then PROPOS0 = 0
            Next J
            If PROPOS0 = 1 Then
                Call SQUARESUM(M, P1, x, y, FSQ2)
                If FSQ2 < FSQ + SS1 Then
                    JC = 1
                    FSQ1 = FSQ
                    FSQ = FSQ2
                    ' Divided by 100 here and multiplied by 10 below, so a success lowers the next
                    ' damping tenfold, e.g. 0.01 to 0.001.
                    [STEP] = [STEP] / 100
                    For J = 1 To N
                        Q(J) = p(J)
                        p(J) = P1(J)
                    Next J
                End If
            End If
            [STEP] = [STEP] * 10
        End While

        'BEGIN CONVERGENCE TEST
99:     Call SCHECK(N, p, Q, FSQ, FSQ1, ISIG)

        ' This repeats while a step was accepted and SCHECK reports change. The count test is <>,
        ' so a MaxIterations below 1 never ends the loop by count.
        If NITER <> MAX And JC <> 0 And ISIG <> 0 Then GoTo 98
        If JC = 1 Then
            ' This refreshes the derivatives at the final p. When no step was accepted, p has not
            ' moved since the last EXPLORE, so its matrices still apply.
            Call EXPLORE(N, M, x, y, p, GMATRIX, D, XINFO, BB, CMATRIX, BMATRIX, NTRY)
        End If

        If NTRY = 0 Then GoTo 111

        Call FIND(N, BB, BMATRIX, D, XINV, GMATRIX, p, P1, 0.0)

        If M > N Then
            For J = 1 To N
                ' Residual variance FSQ/(M-N) times the diagonal of the undamped XINV.
                ' For example, FSQ=2, M=12, N=2 and XINV(1,1)=0.5 give sqrt(0.1)=0.316. With M <=
                ' N, SDev is left unchanged.
                SDev(J) = Math.Sqrt(XINV(J, J) * FSQ / (M - N))
            Next J

            Call SCHECK(N, P1, p, FSQ, FSQ2, ISIG)
        End If
111:
        For J = 1 To N
            POPT(J) = p(J)
        Next J
        Array.Clear(p, 0, p.Length)
        Array.Clear(Q, 0, Q.Length)
        Array.Clear(P1, 0, P1.Length)
        Array.Clear(BB, 0, BB.Length)
        Array.Clear(GMATRIX, 0, GMATRIX.Length)
        Array.Clear(D, 0, D.Length)
        Array.Clear(BMATRIX, 0, BMATRIX.Length)
        Array.Clear(XINV, 0, XINV.Length)
        Array.Clear(CMATRIX, 0, CMATRIX.Length)
        Array.Clear(XINFO, 0, XINFO.Length)
    End Sub


    '---------------------------
    Public Sub PARDIF(ByRef N As Integer, ByRef K As Integer, ByRef x() As Double, _
                      ByRef p() As Double, ByRef DIF() As Double)

        Dim Q2 As Double
        Dim Q1 As Double
        Dim XLRG As Double
        Dim XSMA As Double
        Dim J As Integer
        Dim I As Integer
        Dim [STEP] As Double

        Dim Q() As Double
        ReDim Q(N)
        Dim p2() As Double
        ReDim p2(N)

        [STEP] = 0.01

        For J = 1 To N
            Q(J) = p(J)
            p2(J) = p(J)
        Next J

        For I = 1 To N
            XSMA = p(I)
            ' Central difference with a step of 1% of the parameter, e.g. p=5 is evaluated at 5.05
            ' and 4.95. A zero parameter uses an absolute step of 0.01, and a negative parameter's
            ' negative XLRG cancels in the division below.
            XLRG = [STEP] * XSMA
            If XSMA = 0.0 Then XLRG = [STEP]
            Q(I) = XSMA + XLRG
            p2(I) = XSMA - XLRG
            Call USERFUNC(K, x, Q, Q1)
            Call USERFUNC(K, x, p2, Q2)
            DIF(I) = (Q1 - Q2) / 2.0 / XLRG
            ' Restoring the entry keeps only one parameter perturbed per derivative.
            Q(I) = XSMA
            p2(I) = XSMA
        Next I
        Array.Clear(Q, 0, Q.Length)
        Array.Clear(p2, 0, p2.Length)

    End Sub


    '---------------------------
    Public Sub SCHECK(ByRef N As Integer, ByRef Q1() As Double, _
                      ByRef Q2() As Double, ByRef FQ1 As Double, ByRef FQ2 As Double, ByRef ISIG As Integer _
                      )
        Dim TOL As Double
        Dim I As Integer

        TOL = 0.00001
        ' ISIG 1 means not yet converged: some non-zero parameter or the sum of squares changed by
        ' more than TOL relatively. For example, 2.0 against 2.00001 differs by about 5e-6 and
        ' counts as unchanged.
        ISIG = 0


        For I = 1 To N
            '
            'THIS ALTERNATIVE SCHECK REPLACES ORIGINAL STATEMENT 191, 193, ETC.
            If Q1(I) <> 0.0 Then
                If Math.Abs(1.0 - Q2(I) / Q1(I)) > TOL Then ISIG = 1
            End If
        Next I
        ' A sum of squares below 1e-16 counts as converged whatever the parameters did.
        If Math.Abs(FQ2) < 1E-16 Then
            ISIG = 0
        Else
            If Math.Abs(1.0 - FQ2 / FQ1) > TOL Then ISIG = 1
        End If
    End Sub


    '---------------------------
    Public Sub SQUARESUM(ByRef M As Integer, ByRef p() As Double, _
                         ByRef x() As Double, ByRef y1() As Double, ByRef SQRSUM As Double)

        Dim DUM As Double
        Dim K As Integer

        ' Unweighted, so every point counts equally.
        SQRSUM = 0.0
        For K = 1 To M
            Call USERFUNC(K, x, p, DUM)
            SQRSUM = SQRSUM + (DUM - y1(K)) ^ 2.0
        Next K
    End Sub

End Module
