Imports System.IO
Imports WindowsApplication1

Public Class ZahnradTests

    ' Runs Work under de-DE, whose decimal separator is a comma, and restores the culture after.
    Friend Shared Sub UnderGerman(ByVal Work As Action)
        ' The culture is saved so the Finally block can restore it even when Work throws.
        Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Work()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

    <Fact>
    Public Sub WriteDXFWritesOneGearsCircleAndClosedOutline()
        Dim Gear As New Zahnrad(2, 20, 10)
        Gear.GeneratePoints()
        UnderGerman(AddressOf Gear.WriteDXF)
        ' WriteDXF writes to this fixed path, which the test reads back.
        Dim Lines = File.ReadAllLines("C:\ToothedGear.dxf")
        Assert.Equal({"SECTION", "ENTITIES", "CIRCLE"}, {Lines(1), Lines(3), Lines(5)})
        Assert.Equal({"40", "2"}, {Lines(10), Lines(11)})
        ' Group code 70 with value 1 marks the polyline as closed in DXF.
        Assert.Equal({"POLYLINE", "70", "1"}, {Lines(13), Lines(14), Lines(15)})
        ' 2 * 11 * 20 + 1 = 441 vertices, the closed-outline count for 20 teeth with 11 points per
        ' flank.
        Assert.Equal(2 * 11 * 20 + 1, Lines.Count(Function(L) L = "VERTEX"))
        ' The first vertex's X value must appear in invariant form even though de-DE was current
        ' while writing.
        Assert.Equal(Gear.Punkte(0, 0).ToString(Globalization.CultureInfo.InvariantCulture), Lines(19))
        Assert.Equal({"SEQEND", "0", "ENDSEC", "0", "EOF"}, Lines.Skip(Lines.Length - 5))
    End Sub

    <Fact>
    Public Sub GenerateInternalPointsOutlinesAnInternalGear()
        Dim Gear As New Zahnrad(2, 20, 10)
        ' A negative tooth count is set before generating; the point count still uses 20 teeth.
        Gear.ZaehneZahl = -20
        Gear.GenerateInternalPoints()
        Dim Count = 2 * 11 * 20 + 1
        ' Addendum 1.25 m and dedendum m: every point lies between 18 and 22.5 from the centre.
        For I = 0 To Count - 1
            ' A small tolerance on both radius bounds allows for rounding in the computed points.
            Assert.InRange(Math.Sqrt(Gear.Punkte(I, 0) ^ 2 + Gear.Punkte(I, 1) ^ 2), 17.999, 22.501)
        Next
        ' GenerateInternalPoints also writes each point to this file as invariant X, a comma and a
        ' space, then invariant Y, one point per line.
        Dim Lines = File.ReadAllLines("C:\Testfile.txt")
        For I = 0 To Count - 1
            Assert.Equal(Gear.Punkte(I, 0).ToString(Globalization.CultureInfo.InvariantCulture) & ", " & Gear.Punkte(I, 1).ToString(Globalization.CultureInfo.InvariantCulture), Lines(I))
        Next
    End Sub
End Class
