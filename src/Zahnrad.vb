' Builds the outline of a spur gear with a 20° pressure angle by simulating a straight-flanked
' rack rolling past the gear, keeping for each sampled radius the extreme angle each rack flank
' reaches. The constructor fixes module, tooth count and points per flank. GeneratePoints, or
' GenerateInternalPoints (which takes minus ZaehneZahl as the tooth count and swaps addendum and
' dedendum), then fills the shared Punkte array with one tooth and rotated copies of it. WriteDXF
' only reads Punkte, so one of the generate methods must run first. GenerateInternalPoints writes
' its own points to a text file.
Imports System.Math

Public Class Zahnrad
    Public Modul As Double
    Public ZaehneZahl As Integer    'Zähnezahl
    Private GrundkreisDurchmesser As Double
    Public TeilkreisDurchmesser As Double
    Public KopfkreisDurchmesser As Double
    Public FusskreisDurchmesser As Double
    Private ZahnkopfHoehe As Double
    Private ZahnfussHoehe As Double
    Private ZahnHoehe As Double
    Private EingriffsWinkel As Double
    Private TeilkreisZahndicke As Double
    Private Teilung As Double
    Public VerschiebungsFaktor As Double
    ''' <summary>
    ''' Row i holds x in column 0 and y in column 1. Each tooth takes 2*(nPunkte+1) consecutive
    ''' rows: first the left flank from tip to root, then the right flank from root to tip. With
    ''' nPunkte = 10, tooth K starts at row 22*K.
    ''' </summary>
    Public Punkte(,) As Double              ' 2D-Array
    ''' <summary>
    ''' Radial steps per flank, so each flank gets nPunkte + 1 points. It also divides ZahnHoehe, so
    ''' it must not be zero.
    ''' </summary>
    Public nPunkte As Integer
    ''' <summary>
    ''' Every degree-to-radian conversion in the class uses this field rather than Math.PI.
    ''' </summary>
    Private Pi As Double = 3.1415926

    Public Sub New(ByVal GM As Double, ByVal TN As Double, ByVal nP As Integer)
        Modul = GM
        ' TN is a Double, so assigning it to the Integer field rounds it, with ties going to even.
        ZaehneZahl = TN
        nPunkte = nP
        ' Preliminary size only; both generate methods ReDim Punkte again before filling it.
        ReDim Punkte(nPunkte * 2 * (ZaehneZahl + 1), 1)
    End Sub

    Public Function GeneratePoints() As Integer
        ' Unit direction vectors of the two rack flanks, tilted ±20° from the y-axis. Because they
        ' have unit length, the A term of the quadratics below equals 1.
        Dim Richtung1() As Double = {Sin(20 * Pi / 180), Cos(20 * Pi / 180)}
        Dim Richtung2() As Double = {-Sin(20 * Pi / 180), Cos(20 * Pi / 180)}
        Dim Mittelpunkt1() As Double = {0, 0}
        Dim Mittelpunkt2() As Double = {0, 0}
        Dim Start1, Start2 As Double
        Dim Winkel, Radius As Double
        Dim Temp As Double
        Dim Schritte As Integer
        Dim Drehwinkel As Double
        Dim GVR1(), GVR2() As Double
        Schritte = 1000
        ReDim GVR1(nPunkte)
        ReDim GVR2(nPunkte)
        ReDim Punkte(nPunkte * 2 * (ZaehneZahl + 1), 1)
        EingriffsWinkel = (Pi * (1 / 9)) '20°
        TeilkreisDurchmesser = Modul * ZaehneZahl
        GrundkreisDurchmesser = TeilkreisDurchmesser * Cos(EingriffsWinkel)
        ZahnkopfHoehe = Modul
        ZahnfussHoehe = 1.25 * Modul
        ZahnHoehe = ZahnkopfHoehe + ZahnfussHoehe
        ' Tip and root diameters both move outward by 2*x*m for profile shift factor x. For
        ' example, m = 2, z = 20 and x = 0 give pitch 40, tip 44 and root 35.
        KopfkreisDurchmesser = TeilkreisDurchmesser + 2 * ZahnkopfHoehe + 2 * VerschiebungsFaktor * Modul
        FusskreisDurchmesser = TeilkreisDurchmesser - 2 * ZahnfussHoehe + 2 * VerschiebungsFaktor * Modul
        Teilung = Modul * Pi
        TeilkreisZahndicke = 0.5 * Teilung + (2 * VerschiebungsFaktor * Modul * Tan(EingriffsWinkel))
        ReDim Punkte((nPunkte + 1) * 2 * (ZaehneZahl + 1), 1)
        Radius = (ZaehneZahl * Modul / 2) + (VerschiebungsFaktor * Modul)
        ' Both flank lines are anchored at root-circle height. In the example this is y = 17.5.
        Mittelpunkt1(1) = Radius - ZahnfussHoehe
        ' Horizontal start where that height meets the tip circle, so the rack begins clear of the
        ' tooth: -sqrt(22² - 17.5²) ≈ -13.33.
        Mittelpunkt1(0) = -((Radius + ZahnkopfHoehe) ^ 2 - (Radius - ZahnfussHoehe) ^ 2) ^ 0.5
        Start1 = Mittelpunkt1(0)
        ' The second flank sits half a pitch further left, moved back by 2*hf*tan20°: -13.33 -
        ' 3.14 + 1.82 ≈ -14.65.
        Mittelpunkt2(0) = Mittelpunkt1(0) - (Teilung / 2) + 2 * ZahnfussHoehe * Tan(20 * Pi / 180)
        Start2 = Mittelpunkt2(0)
        Mittelpunkt2(1) = Mittelpunkt1(1)
        ' The rack travels |Start1 + Start2| in total. In the example each step is 27.98 / 1000 ≈
        ' 0.028.
        Dim DeltaR As Double = Abs(Start1 + Start2) / Schritte
        ' Rotation per step is rack travel divided by pitch radius (m*z/2), which is rolling
        ' without slip: 0.028 / 20 ≈ 0.0014 rad.
        Dim DeltaW As Double = 2 * DeltaR / (Modul * ZaehneZahl)
        Dim TempRadius As Double
        ' Y = 0 lands on the root radius and Y = nPunkte on the tip radius.
        Dim DeltaP As Double = (ZahnHoehe) / nPunkte
        ' Angle at the pitch radius for the mean start position of the two flanks, about -0.70 rad
        ' in the example. It seeds both envelopes and is subtracted again when the points are
        ' built.
        Dim Offset As Double = ((Start1 + Start2) / 2) / (Modul * ZaehneZahl * Pi) * 2 * Pi
        Dim I As Integer
        For I = 0 To nPunkte
            GVR1(I) = Offset
            GVR2(I) = Offset
        Next
        Dim L As Integer
        Dim Y As Integer
        For L = 0 To Schritte
            Winkel = L * DeltaW
            ' Both lines slide in x while the gear turns by Winkel, so Temp - Winkel below is the
            ' contact angle in the gear's own frame.
            Mittelpunkt1(0) = Start1 + L * DeltaR
            Mittelpunkt2(0) = Start2 + L * DeltaR
            For Y = 0 To nPunkte
                TempRadius = Radius - ZahnfussHoehe + Y * DeltaP
                Dim A = Richtung1(0) * Richtung1(0) + Richtung1(1) * Richtung1(1)
                Dim B = 2 * (Richtung1(0) * Mittelpunkt1(0) + Richtung1(1) * Mittelpunkt1(1))
                Dim C = (Mittelpunkt1(0) ^ 2 + Mittelpunkt1(1) ^ 2 - TempRadius ^ 2)
                ' Points Mittelpunkt + X*Richtung on the circle of radius TempRadius satisfy A*X²
                ' + B*X + C = 0. A non-positive discriminant means the line misses or only touches
                ' that circle, and the sample is skipped.
                If B ^ 2 - 4 * A * C > 0 Then
                    Dim X1 = (-B + (B ^ 2 - 4 * A * C) ^ 0.5) / (2 * A)
                    ' Angle of the intersection from the positive y-axis; Atan returns values
                    ' within (-90°, 90°).
                    Temp = Atan((Mittelpunkt1(0) + X1 * Richtung1(0)) / (Mittelpunkt1(1) + X1 * Richtung1(1)))
                    ' Only the larger root, and only when it is ahead of the anchor (X1 > 0),
                    ' counts. Flank 1 keeps the largest angle per radius and flank 2 the smallest,
                    ' building the envelope of the rack motion.
                    If Temp - Winkel > GVR1(Y) And X1 > 0 Then
                        GVR1(Y) = (Temp - Winkel)
                    End If
                End If
                A = Richtung2(0) * Richtung2(0) + Richtung2(1) * Richtung2(1)
                B = 2 * (Richtung2(0) * Mittelpunkt2(0) + Richtung2(1) * Mittelpunkt2(1))
                C = (Mittelpunkt2(0) ^ 2 + Mittelpunkt2(1) ^ 2 - TempRadius ^ 2)
                If B ^ 2 - 4 * A * C > 0 Then
                    Dim X2 = (-B + (B ^ 2 - 4 * A * C) ^ 0.5) / (2 * A)
                    Temp = Atan((Mittelpunkt2(0) + X2 * Richtung2(0)) / (Mittelpunkt2(1) + X2 * Richtung2(1)))
                    If Temp - Winkel < GVR2(Y) And X2 > 0 Then
                        GVR2(Y) = (Temp - Winkel)
                    End If
                End If
            Next
        Next
        'Linke Seite des Zahnes berechnen
        Dim M As Integer
        ' Reading GVR1 in reverse keeps each radius equal to the one it was sampled at, and
        ' subtracting Offset undoes the seed shift.
        For M = 0 To nPunkte
            TempRadius = KopfkreisDurchmesser / 2 - M * DeltaP
            GVR1(nPunkte - M) = GVR1(nPunkte - M) - Offset
            ' Using x = r*sin θ and y = -r*cos θ points the tooth toward negative y.
            Punkte(M, 0) = TempRadius * Sin(GVR1(nPunkte - M))
            Punkte(M, 1) = -TempRadius * Cos(GVR1(nPunkte - M))
        Next
        'Rechte Seite des Zahnes berechnen
        Dim N As Integer
        ' Running from root to tip makes rows 0 to 2*nPunkte+1 trace one tooth without a jump.
        For N = 0 To nPunkte
            TempRadius = (KopfkreisDurchmesser / 2) - ZahnHoehe + N * DeltaP
            GVR2(N) = GVR2(N) - Offset
            Punkte(N + nPunkte + 1, 0) = TempRadius * Sin(GVR2(N))
            Punkte(N + nPunkte + 1, 1) = -TempRadius * Cos(GVR2(N))
        Next

        'Die restlichen Zähne berechnen
        Dim K As Integer
        For K = 1 To ZaehneZahl - 1
            ' Tooth K is the first tooth turned clockwise by K*360/z degrees.
            Drehwinkel = K * 360 / ZaehneZahl * Pi / 180
            ' P reaches one row past the tooth. For z of 2 or more, the last K leaves row
            ' 2*(nPunkte+1)*z as tooth 1's first point turned back onto row 0.
            For P = 0 To 2 * (nPunkte + 1)
                Punkte(P + K * 2 * (nPunkte + 1), 0) = Cos(Drehwinkel) * Punkte(P, 0) + (Sin(Drehwinkel) * Punkte(P, 1))
                Punkte(P + K * 2 * (nPunkte + 1), 1) = -Sin(Drehwinkel) * Punkte(P, 0) + (Cos(Drehwinkel) * Punkte(P, 1))
            Next
        Next
        Return (1)
    End Function

    Public Function WriteDXF() As Integer
        Dim W As IO.StreamWriter
        ' Fixed output path; an existing file is overwritten.
        W = New IO.StreamWriter("C:\ToothedGear.dxf")
        ' ASCII DXF is pairs of lines, a group code followed by its value. Code 0 starts an entity
        ' or section, and code 2 names the section.
        W.WriteLine("0")
        W.WriteLine("SECTION")
        W.WriteLine("2")
        W.WriteLine("ENTITIES")
        W.WriteLine("0")
        ' A circle centred at the origin (codes 10/20) whose radius, code 40, is Modul.
        W.WriteLine("CIRCLE")
        W.WriteLine("10")
        W.WriteLine("0")
        W.WriteLine("20")
        W.WriteLine("0")
        W.WriteLine("40")
        W.WriteLine(Modul.ToString(Globalization.CultureInfo.InvariantCulture))
        W.WriteLine("0")
        W.WriteLine("POLYLINE")
        ' Flag 1 in group 70 marks the polyline closed.
        W.WriteLine("70")
        W.WriteLine("1")
        W.WriteLine("0")
        ' Emits 2*(nPunkte+1)*z + 1 vertices, ending on the row that repeats the first point.
        For K = 0 To 2 * (nPunkte + 1) * ZaehneZahl
            W.WriteLine("VERTEX")
            W.WriteLine("10")
            ' InvariantCulture writes a dot as the decimal separator whatever the system locale.
            W.WriteLine(Punkte(K, 0).ToString(Globalization.CultureInfo.InvariantCulture))
            W.WriteLine("20")
            W.WriteLine(Punkte(K, 1).ToString(Globalization.CultureInfo.InvariantCulture))
            W.WriteLine("0")
        Next
        W.WriteLine("SEQEND")
        W.WriteLine("0")
        W.WriteLine("ENDSEC")
        W.WriteLine("0")
        W.WriteLine("EOF")
        W.Close()
        Return (1)
    End Function

    ''' <summary>
    ''' ZaehneZahl must be negative here, because a positive count of 2 or more makes the ReDim
    ''' bound below negative. Only flank 1 is enveloped, and the second flank is its mirror image.
    ''' </summary>
    Public Function GenerateInternalPoints() As Integer
        Dim Richtung1() As Double = {Sin(20 * Pi / 180), Cos(20 * Pi / 180)}
        Dim Richtung2() As Double = {-Sin(20 * Pi / 180), Cos(20 * Pi / 180)}
        Dim Mittelpunkt1() As Double = {0, 0}
        Dim Mittelpunkt2() As Double = {0, 0}
        Dim Start1, Start2 As Double
        Dim Winkel, Radius As Double
        Dim Temp As Double
        Dim Schritte As Integer
        Dim Drehwinkel As Double
        Dim GVR1(), GVR2() As Double
        Dim F As IO.StreamWriter
        Schritte = 1000
        ReDim GVR1(nPunkte)
        ReDim GVR2(nPunkte)
        ' The writer stays open through the computation and receives every point as an "x, y" line
        ' at the end.
        F = New IO.StreamWriter("C:\Testfile.txt")
        ReDim Punkte(nPunkte * 2 * ((-ZaehneZahl) + 1), 1)
        EingriffsWinkel = (Pi * (1 / 9)) '20°
        TeilkreisDurchmesser = Modul * (-ZaehneZahl)
        GrundkreisDurchmesser = TeilkreisDurchmesser * Cos(EingriffsWinkel)
        ' Compared with GeneratePoints, the heights are swapped: 1.25*m above the pitch radius and
        ' m below it.
        ZahnkopfHoehe = 1.25 * Modul
        ZahnfussHoehe = Modul
        ZahnHoehe = ZahnkopfHoehe + ZahnfussHoehe
        KopfkreisDurchmesser = TeilkreisDurchmesser + 2 * ZahnkopfHoehe + 2 * VerschiebungsFaktor * Modul
        FusskreisDurchmesser = TeilkreisDurchmesser - 2 * ZahnfussHoehe + 2 * VerschiebungsFaktor * Modul
        Teilung = Modul * Pi
        TeilkreisZahndicke = Teilung / 2 + (2 * VerschiebungsFaktor * Modul * Tan(EingriffsWinkel))
        ReDim Punkte((nPunkte + 1) * 2 * ((-ZaehneZahl) + 1), 1)
        ' ZaehneZahl = -20, m = 2 and x = 0 give 20, the same pitch radius as the external
        ' example.
        Radius = (Modul * (-ZaehneZahl) / 2) + (VerschiebungsFaktor * Modul)
        Mittelpunkt1(1) = Radius - ZahnfussHoehe
        Mittelpunkt1(0) = -((Radius + ZahnkopfHoehe) ^ 2 - (Radius - ZahnfussHoehe) ^ 2) ^ 0.5
        Start1 = Mittelpunkt1(0)
        Mittelpunkt2(0) = Mittelpunkt1(0) - (Teilung / 2) + 2 * ZahnfussHoehe * Tan(20 * Pi / 180)
        Start2 = Mittelpunkt2(0)
        Mittelpunkt2(1) = Mittelpunkt1(1)
        ' Half the per-step travel of GeneratePoints over the same 1000 steps.
        Dim DeltaR As Double = (Abs(Start1 + Start2) / Schritte) / 2
        Dim DeltaW As Double = 2 * DeltaR / (Modul * (-ZaehneZahl))
        Dim TempRadius As Double
        Dim DeltaP As Double = (ZahnHoehe) / nPunkte
        Dim Offset As Double = ((Start1 + Start2) / 2) / (Modul * (-ZaehneZahl) * Pi) * 2 * Pi
        Dim I As Integer
        For I = 0 To nPunkte
            GVR1(I) = Offset
            GVR2(I) = Offset
        Next
        Dim L As Integer
        Dim Y As Integer
        For L = 0 To Schritte
            Winkel = L * DeltaW
            Mittelpunkt1(0) = Start1 + L * DeltaR
            Mittelpunkt2(0) = Start2 + L * DeltaR
            For Y = 0 To nPunkte
                TempRadius = Radius - ZahnfussHoehe + Y * DeltaP
                Dim A = Richtung1(0) * Richtung1(0) + Richtung1(1) * Richtung1(1)
                Dim B = 2 * (Richtung1(0) * Mittelpunkt1(0) + Richtung1(1) * Mittelpunkt1(1))
                Dim C = (Mittelpunkt1(0) ^ 2 + Mittelpunkt1(1) ^ 2 - TempRadius ^ 2)
                If B ^ 2 - 4 * A * C > 0 Then
                    Dim X1 = (-B + (B ^ 2 - 4 * A * C) ^ 0.5) / (2 * A)
                    Temp = Atan((Mittelpunkt1(0) + X1 * Richtung1(0)) / (Mittelpunkt1(1) + X1 * Richtung1(1)))
                    If Temp - Winkel > GVR1(Y) And X1 > 0 Then
                        GVR1(Y) = (Temp - Winkel)
                    End If
                End If
            Next
        Next
        Dim M As Integer
        For M = 0 To nPunkte
            TempRadius = KopfkreisDurchmesser / 2 - M * DeltaP
            GVR1(nPunkte - M) = GVR1(nPunkte - M) - Offset
            Punkte(M, 0) = TempRadius * Sin(GVR1(nPunkte - M))
            Punkte(M, 1) = -TempRadius * Cos(GVR1(nPunkte - M))
        Next
        'Rechte Seite des Zahnes berechnen
        Dim N As Integer
        For N = 0 To nPunkte
            TempRadius = (KopfkreisDurchmesser / 2) - ZahnHoehe + N * DeltaP
            ' GVR1 already had Offset removed above, and this radius matches its sample, so the
            ' right flank is the left one mirrored about the y-axis.
            Punkte(N + nPunkte + 1, 0) = TempRadius * Sin(-GVR1(N))
            Punkte(N + nPunkte + 1, 1) = -TempRadius * Cos(-GVR1(N))
        Next
        Dim K As Integer
        For K = 1 To (-ZaehneZahl) - 1
            Drehwinkel = K * 360 / (-ZaehneZahl) * Pi / 180
            For P = 0 To 2 * (nPunkte + 1)
                Punkte(P + K * 2 * (nPunkte + 1), 0) = Cos(Drehwinkel) * Punkte(P, 0) + (Sin(Drehwinkel) * Punkte(P, 1))
                Punkte(P + K * 2 * (nPunkte + 1), 1) = -Sin(Drehwinkel) * Punkte(P, 0) + (Cos(Drehwinkel) * Punkte(P, 1))
            Next
        Next
        Dim U As Integer
        For U = 0 To 2 * (nPunkte + 1) * (-ZaehneZahl)
            ' Each row is written as x, comma, y using invariant-culture numbers; the next loop
            ' writes the same rows again.
            F.WriteLine(Punkte(U, 0).ToString(Globalization.CultureInfo.InvariantCulture) & ", " & (Punkte(U, 1).ToString(Globalization.CultureInfo.InvariantCulture)))
        Next
        Dim Q As Integer
        For Q = 0 To 2 * (nPunkte + 1) * (-ZaehneZahl)
            F.WriteLine(Punkte(Q, 0).ToString(Globalization.CultureInfo.InvariantCulture) & ", " & (Punkte(Q, 1).ToString(Globalization.CultureInfo.InvariantCulture)))
        Next
        ' Closing flushes the buffered writer; until then the file may be incomplete.
        F.Close()
        Return (1)
    End Function

End Class
