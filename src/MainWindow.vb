' Shows two meshing gears built from text-box values, draws them to fit the form, and saves their
' outlines as a DXF file. Load creates both Zahnrad objects, and the Leave handlers clamp each
' input and write it into the gear fields. The Draw button repaints, and Paint refills each gear's
' Punkte array before drawing it rotated, scaled and centred to the right of GroupBox3. The save
' button resolves DirectoryName and FileName and asks before overwriting. It then calls WriteDXF,
' which repaints and writes the same outlines in model units, using the same rotations and centre
' spacing.
Option Explicit On

Imports System.IO

Public Class MainWindow

    ''' <summary>
    ''' Zahnrad1 is drawn at CenterGear1 with a rotation of 3*pi/2, and WriteDXF exports it at the
    ''' origin; both gears are read by Paint, WriteDXF and the Leave handlers.
    ''' </summary>
    Dim Zahnrad1 As Zahnrad
    ''' <summary>
    ''' FileName and DirectoryName are set only in ButtonSaveDXF_Click and read by WriteDXF, so
    ''' WriteDXF needs that handler to run first.
    ''' </summary>
    Dim FileName As String
    Dim DirectoryName As String
    Dim Zahnrad2 As Zahnrad

    ''' <summary>
    ''' Both gears are built from the text boxes as they stand at startup. CDbl throws if a box does
    ''' not hold a number, and these values are not clamped the way the Leave handlers clamp them.
    ''' </summary>
    Private Sub MainWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Zahnrad1 = New Zahnrad(CDbl(TextBoxModule.Text), CDbl(TextBoxGear1Teeth.Text), 100)
        Zahnrad2 = New Zahnrad(CDbl(TextBoxModule.Text), CDbl(TextBoxGear2Teeth.Text), 100)

        ' TextBoxDirectory.Text is the folder ButtonSaveDXF_Click reads, so the user's Documents
        ' folder is the default target.
        TextBoxDirectory.Name = MyDocsPath()
        TextBoxDirectory.Text = MyDocsPath()

    End Sub

    ''' <summary>
    ''' Refresh invalidates the form and repaints it at once, so Paint runs with whatever the Leave
    ''' handlers last stored.
    ''' </summary>
    Private Sub ButtonDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDraw.Click
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The Leave handlers keep tooth counts between 3 and 500, so GenerateInternalPoints is reached
    ''' only when a count comes from somewhere else, such as the unclamped values read in Load.
    ''' </summary>
    Private Sub MainWindow_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        If Zahnrad1.ZaehneZahl > 0 Then
            Zahnrad1.GeneratePoints()
        Else
            Zahnrad1.GenerateInternalPoints()
        End If
        If Zahnrad2.ZaehneZahl > 0 Then
            Zahnrad2.GeneratePoints()
        Else
            Zahnrad2.GenerateInternalPoints()
        End If

        Dim Zoom As Double

        Dim CenterGear1() As Integer
        Dim CenterGear2() As Integer

        Dim d As Integer
        Dim xc As Integer
        Dim yc As Integer
        Dim h As Integer
        Dim g As Double
        Dim gx As Double

        Dim zoomX As Double
        Dim zoomY As Double

        ' sender is the form itself, taken late-bound. d is the width left of the form to the
        ' right of GroupBox3 and h is its height, and the gears are centred in that area.
        d = sender.Width - GroupBox3.Size.Width
        h = sender.Height

        ' For a form 1000 wide and a group box 300 wide: d = 700 and xc = 300 + 350 = 650.
        xc = CInt(GroupBox3.Size.Width + d / 2)
        yc = sender.Height / 2

        ' (z1+z2)*m is twice the centre spacing used for CenterGear2. g is the larger of the two z*m
        ' products, which is used for the vertical fit.
        gx = (Zahnrad1.ZaehneZahl + Zahnrad2.ZaehneZahl) * Zahnrad1.Modul
        g = Math.Max(Zahnrad1.ZaehneZahl, Zahnrad2.ZaehneZahl) * Zahnrad1.Modul

        ' The factor 0.8 leaves a margin. For z1 = 10, z2 = 20, m = 1, d = 700 and h = 500: gx =
        ' 30 and g = 20, so zoomX ≈ 18.67, zoomY = 20, and Zoom ≈ 18.67 pixels per model unit.
        zoomX = 0.8 * d / gx
        zoomY = 0.8 * h / g

        Zoom = Math.Min(zoomX, zoomY)

        ' The pair spans Zoom*gx pixels, and that span is centred on xc; gear 1's centre sits
        ' z1*m/2 model units in from its left end. Continuing the example, 650 - 280 + 93.3 gives
        ' 463.
        CenterGear1 = New Integer(1) {CInt(xc - Zoom * gx * 0.5 + Zoom * 0.5 * Zahnrad1.ZaehneZahl * Zahnrad1.Modul), yc}
        ' Gear 2's centre lies (z1+z2)*m/2 model units to the right, the same offset WriteDXF adds
        ' to gear 2's x values. In the example that is 463 + 280 = 743, so the pair spans about
        ' 370 to 930, centred on 650.
        CenterGear2 = New Integer(1) {CInt(CenterGear1(0) + Zoom * 0.5 * (Zahnrad1.ZaehneZahl + Zahnrad2.ZaehneZahl) * Zahnrad1.Modul), yc}

        ' 4.7123889 is 3*pi/2 radians. WriteDXF repeats it for gear 1.
        DrawZahnrad(e, Zahnrad1, CenterGear1, 4.7123889, Zoom)
        ' 180/z2 degrees is half of one tooth pitch (360/z2), so gear 2's teeth sit in gear 1's
        ' gaps. With z2 = 10 the rotation is 108 degrees. WriteDXF uses the same angle for gear 2 so
        ' the export matches the screen.
        DrawZahnrad(e, Zahnrad2, CenterGear2, 3.1415926 * (90 + 180 / Zahnrad2.ZaehneZahl) / 180, Zoom)


    End Sub


    ''' <summary>
    ''' Draws a small circle at Center and the closed outline from Zahnr.Punkte. Each model point is
    ''' rotated by Alpha, scaled by Zoom and moved to Center, in the same way WriteDXF transforms it
    ''' without scaling.
    ''' </summary>
    Private Sub DrawZahnrad(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal Zahnr As Zahnrad, ByVal Center As Integer(), ByVal Alpha As Double, ByVal Zoom As Double)

        Dim myPen As Pen = New Pen(Drawing.Color.Black, 1)

        ' The array has 2*(nPunkte+1)*|ZaehneZahl| + 1 slots, and the loop below fills every one
        ' of them. Zahnr.Punkte must have at least that many rows. With nPunkte = 100 and 10 teeth
        ' that is 2021 points. Math.Abs keeps the size positive for the negative tooth counts that
        ' take the internal branch in Paint.
        Dim myPoints(2 * (Zahnr.nPunkte + 1) * Math.Abs(Zahnr.ZaehneZahl)) As Point

        Dim cx, cy, ux, uy As Integer
        Dim sx, cs As Double
        Dim ik As Integer
        Dim St As Double

        ' St = z/(20+z) is always below 1 for positive z, and the circle radius is Zoom*Modul*St.
        ' With z = 10, m = 1 and Zoom 18.67, St ≈ 0.333 and the radius is about 6 pixels.
        St = Zahnr.ZaehneZahl / (20 + Zahnr.ZaehneZahl)

        ' DrawEllipse takes a bounding box, so its corner is the centre minus the radius and its
        ' width and height are twice the radius.
        cx = CInt(Center(0) - Zoom * Zahnr.Modul * St)
        cy = CInt(Center(1) - Zoom * Zahnr.Modul * St)
        ux = CInt(2 * Zoom * Zahnr.Modul * St)
        uy = CInt(2 * Zoom * Zahnr.Modul * St)

        ' Points are mapped by x' = cos*x + sin*y and y' = -sin*x + cos*y. With Alpha = 3*pi/2,
        ' sin = -1 and cos ≈ 0, so x' ≈ -y and y' ≈ x.
        sx = Math.Sin(Alpha)
        cs = Math.Cos(Alpha)

        e.Graphics.DrawEllipse(myPen, cx, cy, ux, uy)

        For ik = 0 To 2 * (Zahnr.nPunkte + 1) * Math.Abs(Zahnr.ZaehneZahl)
            ' Int rounds down to the next lower integer, so pixel offsets are floored before the
            ' centre is added.
            myPoints(ik).X = CInt(Center(0) + Int(Zoom * (cs * Zahnr.Punkte(ik, 0) + sx * Zahnr.Punkte(ik, 1))))
            myPoints(ik).Y = CInt(Center(1) + Int(Zoom * (-sx * Zahnr.Punkte(ik, 0) + cs * Zahnr.Punkte(ik, 1))))
        Next

        ' DrawPolygon joins the last point back to the first, which closes the outline.
        e.Graphics.DrawPolygon(myPen, myPoints)
        myPen.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a red cross with arms of 100 pixels each way through CenterGear, in screen pixels
    ''' regardless of Zoom.
    ''' </summary>
    Private Sub DrawAxis(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal CenterGear As Integer(), ByVal Zoom As Double)

        Dim myPen As Pen = New Pen(Drawing.Color.Red, 1)

        e.Graphics.DrawLine(myPen, CenterGear(0) - 100, CenterGear(1), CenterGear(0) + 100, CenterGear(1))
        e.Graphics.DrawLine(myPen, CenterGear(0), CenterGear(1) - 100, CenterGear(0), CenterGear(1) + 100)

    End Sub

    ''' <summary>
    ''' Builds a 12-point polygon from three trapezoids above CenterGear. d1 is the tip-circle
    ''' radius in pixels, and d2 is the reference radius minus one module plus the offset factor
    ''' times Zahnrad1's module. Even-odd pairs alternate between the heights d1 and d2, and points
    ''' 4 to 7 and 8 to 11 repeat points 0 to 3 shifted left and right by about pi*m.
    ''' </summary>
    Private Sub DrawZahnstange(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal Zahnr As Zahnrad, ByVal CenterGear As Integer(), ByVal Zoom As Double)

        Dim myPen As Pen = New Pen(Drawing.Color.Green, 2)

        Dim myZahnstangenPoints(11) As Point
        Dim d0, d1, d2, d3 As Integer

        d0 = CInt(Zoom * Zahnr.TeilkreisDurchmesser / 2)

        d1 = CInt(Zoom * (Zahnr.KopfkreisDurchmesser / 2))
        d2 = CInt(Zoom * (Zahnr.TeilkreisDurchmesser / 2 - Zahnr.Modul + Zahnr.VerschiebungsFaktor * Zahnrad1.Modul))
        ' d3 is a quarter pitch, pi*m/4, in pixels. The point formulas divide it back by Zoom
        ' before adding model-unit terms and scaling the sum. With m = 1, points 0 and 1 sit 0.728
        ' model units apart horizontally.
        d3 = CInt(Zoom * Zahnr.Modul * 3.1415926 / 4)

        myZahnstangenPoints(0).X = CInt(CenterGear(0) + Zoom * (-d3 / Zoom - 0.364 * Zahnr.Modul)) : myZahnstangenPoints(0).Y = CenterGear(1) - d1
        myZahnstangenPoints(1).X = CInt(CenterGear(0) + Zoom * (-d3 / Zoom + 0.364 * Zahnr.Modul)) : myZahnstangenPoints(1).Y = CenterGear(1) - d2
        myZahnstangenPoints(3).X = CInt(CenterGear(0) + Zoom * (d3 / Zoom + 0.364 * Zahnr.Modul)) : myZahnstangenPoints(3).Y = CenterGear(1) - d1
        myZahnstangenPoints(2).X = CInt(CenterGear(0) + Zoom * (d3 / Zoom - 0.364 * Zahnr.Modul)) : myZahnstangenPoints(2).Y = CenterGear(1) - d2

        myZahnstangenPoints(4).X = CInt(CenterGear(0) + Zoom * (-d3 / Zoom - 0.364 * Zahnr.Modul - Zahnr.Modul * 3.1415)) : myZahnstangenPoints(4).Y = CenterGear(1) - d1
        myZahnstangenPoints(5).X = CInt(CenterGear(0) + Zoom * (-d3 / Zoom + 0.364 * Zahnr.Modul - Zahnr.Modul * 3.1415)) : myZahnstangenPoints(5).Y = CenterGear(1) - d2
        myZahnstangenPoints(7).X = CInt(CenterGear(0) + Zoom * (d3 / Zoom + 0.364 * Zahnr.Modul - Zahnr.Modul * 3.1415)) : myZahnstangenPoints(7).Y = CenterGear(1) - d1
        myZahnstangenPoints(6).X = CInt(CenterGear(0) + Zoom * (d3 / Zoom - 0.364 * Zahnr.Modul - Zahnr.Modul * 3.1415)) : myZahnstangenPoints(6).Y = CenterGear(1) - d2

        myZahnstangenPoints(8).X = CInt(CenterGear(0) + Zoom * (-d3 / Zoom - 0.364 * Zahnrad1.Modul + Zahnrad1.Modul * 3.1415)) : myZahnstangenPoints(8).Y = CenterGear(1) - d1
        myZahnstangenPoints(9).X = CInt(CenterGear(0) + Zoom * (-d3 / Zoom + 0.364 * Zahnrad1.Modul + Zahnrad1.Modul * 3.1415)) : myZahnstangenPoints(9).Y = CenterGear(1) - d2
        myZahnstangenPoints(11).X = CInt(CenterGear(0) + Zoom * (d3 / Zoom + 0.364 * Zahnrad1.Modul + Zahnrad1.Modul * 3.1415)) : myZahnstangenPoints(11).Y = CenterGear(1) - d1
        myZahnstangenPoints(10).X = CInt(CenterGear(0) + Zoom * (d3 / Zoom - 0.364 * Zahnrad1.Modul + Zahnrad1.Modul * 3.1415)) : myZahnstangenPoints(10).Y = CenterGear(1) - d2


        e.Graphics.DrawPolygon(myPen, myZahnstangenPoints)

    End Sub

    ''' <summary>
    ''' A value above 500 becomes 500, one below 3 becomes 3, and non-numeric text becomes 10; the
    ''' box is rewritten so it shows the stored value. The limits are tested on the Double, and CInt
    ''' then rounds half to even, so "12.5" stores 12. The change is drawn on the next repaint.
    ''' </summary>
    Private Sub TextBoxGear1Teeth_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxGear1Teeth.Leave
        If IsNothing(Zahnrad1) Then Exit Sub
        If IsNumeric(TextBoxGear1Teeth.Text) Then
            If CDbl(TextBoxGear1Teeth.Text) > 500 Then
                Zahnrad1.ZaehneZahl = 500
                TextBoxGear1Teeth.Text = "500"
            ElseIf CDbl(TextBoxGear1Teeth.Text) < 3 Then
                Zahnrad1.ZaehneZahl = 3
                TextBoxGear1Teeth.Text = "3"
            Else
                Zahnrad1.ZaehneZahl = CInt(TextBoxGear1Teeth.Text)
            End If
        Else
            Zahnrad1.ZaehneZahl = 10
            TextBoxGear1Teeth.Text = "10"
        End If
    End Sub

    ''' <summary>
    ''' Applies the same limits and defaults to gear 2 as the gear 1 handler does.
    ''' </summary>
    Private Sub TextBoxGear2Teeth_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxGear2Teeth.Leave
        If IsNothing(Zahnrad2) Then Exit Sub
        If IsNumeric(TextBoxGear2Teeth.Text) Then
            If CDbl(TextBoxGear2Teeth.Text) > 500 Then
                Zahnrad2.ZaehneZahl = 500
                TextBoxGear2Teeth.Text = "500"
            ElseIf CDbl(TextBoxGear2Teeth.Text) < 3 Then
                Zahnrad2.ZaehneZahl = 3
                TextBoxGear2Teeth.Text = "3"
            Else
                Zahnrad2.ZaehneZahl = CInt(TextBoxGear2Teeth.Text)
            End If
        Else
            Zahnrad2.ZaehneZahl = 10
            TextBoxGear2Teeth.Text = "10"
        End If
    End Sub

    ''' <summary>
    ''' Both gears always get the same module, because Paint and WriteDXF read Zahnrad1.Modul for
    ''' spacing and for both gears' scale. A value of 0 or less becomes 0.01, one above 100 becomes
    ''' 100, and non-numeric text becomes 1.
    ''' </summary>
    Private Sub TextBoxGearModule_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxModule.Leave
        If IsNothing(Zahnrad1) Then Exit Sub
        If IsNumeric(TextBoxModule.Text) Then
            If CDbl(TextBoxModule.Text) <= 0 Then
                Zahnrad1.Modul = 0.01
                Zahnrad2.Modul = Zahnrad1.Modul
                TextBoxModule.Text = "0.01"
            ElseIf CDbl(TextBoxModule.Text) > 100 Then
                Zahnrad1.Modul = 100
                Zahnrad2.Modul = Zahnrad1.Modul
                TextBoxModule.Text = "100.0"
            Else
                Zahnrad1.Modul = CDbl(TextBoxModule.Text)
                Zahnrad2.Modul = Zahnrad1.Modul

            End If
        Else
            Zahnrad1.Modul = 1
            Zahnrad2.Modul = Zahnrad1.Modul
            TextBoxModule.Text = "1.0"
        End If
    End Sub

    ''' <summary>
    ''' Gear 1's offset factor is clamped to the range -1 to 1, with 0 for non-numeric text. Gear 2
    ''' then always gets the negated value: entering 0.3 sets gear 2 to -0.3. The Double is
    ''' converted to text in the current culture's format.
    ''' </summary>
    Private Sub TextBoxGear1Offset_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxGear1Offset.Leave
        If Not IsNothing(Zahnrad1) Then
            If IsNumeric(TextBoxGear1Offset.Text) Then
                If CDbl(TextBoxGear1Offset.Text) < -1 Then
                    Zahnrad1.VerschiebungsFaktor = -1
                    TextBoxGear1Offset.Text = "-1.0"
                ElseIf CDbl(TextBoxGear1Offset.Text) > 1 Then
                    Zahnrad1.VerschiebungsFaktor = 1
                    TextBoxGear1Offset.Text = "1.0"
                Else
                    Zahnrad1.VerschiebungsFaktor = CDbl(TextBoxGear1Offset.Text)
                End If
            Else
                Zahnrad1.VerschiebungsFaktor = 0
                TextBoxGear1Offset.Text = "0.0"
            End If
        End If
        Zahnrad2.VerschiebungsFaktor = -Zahnrad1.VerschiebungsFaktor
        TextBoxGear2Offset.Text = Zahnrad2.VerschiebungsFaktor

    End Sub

    ''' <summary>
    ''' Sets only gear 2's factor with the same limits. The next time gear 1's box loses focus, gear
    ''' 2's factor is overwritten with the negated gear 1 value.
    ''' </summary>
    Private Sub TextBoxGear2Offset_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxGear2Offset.Leave
        If IsNothing(Zahnrad2) Then Exit Sub
        If IsNumeric(TextBoxGear2Offset.Text) Then
            If CDbl(TextBoxGear2Offset.Text) < -1 Then
                Zahnrad2.VerschiebungsFaktor = -1
                TextBoxGear2Offset.Text = "-1.0"
            ElseIf CDbl(TextBoxGear2Offset.Text) > 1 Then
                Zahnrad2.VerschiebungsFaktor = 1
                TextBoxGear2Offset.Text = "1.0"
            Else
                Zahnrad2.VerschiebungsFaktor = CDbl(TextBoxGear2Offset.Text)
            End If
        Else
            Zahnrad2.VerschiebungsFaktor = 0
            TextBoxGear2Offset.Text = "0.0"
        End If

    End Sub

    ''' <summary>
    ''' nPunkte is kept between 1 and 100, with 100 for non-numeric text. It sets the number of
    ''' outline points per tooth in DrawZahnrad and WriteDXF.
    ''' </summary>
    Private Sub TextBoxGear1Points_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxGear1Points.Leave
        If IsNothing(Zahnrad1) Then Exit Sub
        If IsNumeric(TextBoxGear1Points.Text) Then
            If CDbl(TextBoxGear1Points.Text) < 1 Then
                Zahnrad1.nPunkte = 1
                TextBoxGear1Points.Text = "1"
            ElseIf CDbl(TextBoxGear1Points.Text) > 100 Then
                Zahnrad1.nPunkte = 100
                TextBoxGear1Points.Text = "100"
            Else
                Zahnrad1.nPunkte = CInt(TextBoxGear1Points.Text)
            End If
        Else
            Zahnrad1.nPunkte = 100
            TextBoxGear1Points.Text = "100"
        End If

    End Sub

    Private Sub TextBoxGear2Points_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxGear2Points.Leave
        If IsNothing(Zahnrad2) Then Exit Sub
        If IsNumeric(TextBoxGear2Points.Text) Then
            If CDbl(TextBoxGear2Points.Text) < 1 Then
                Zahnrad2.nPunkte = 1
                TextBoxGear2Points.Text = "1"
            ElseIf CDbl(TextBoxGear2Points.Text) > 100 Then
                Zahnrad2.nPunkte = 100
                TextBoxGear2Points.Text = "100"
            Else
                Zahnrad2.nPunkte = CInt(TextBoxGear2Points.Text)
            End If
        Else
            Zahnrad2.nPunkte = 100
            TextBoxGear2Points.Text = "100"
        End If

    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub

    ''' <summary>
    ''' Turns the directory text into a path ending in a separator and checks that the folder
    ''' exists. It asks before overwriting an existing file and then calls WriteDXF, which reads the
    ''' DirectoryName and FileName set here.
    ''' </summary>
    Private Sub ButtonSaveDXF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveDXF.Click

        FileName = TextBoxFileName.Text

        Dim LocalDirectoryName As String
        LocalDirectoryName = TextBoxDirectory.Text

        ' Path.GetDirectoryName gives Nothing for a drive root such as "c:\", so GetFullPath is
        ' used instead. In every case DirectoryName ends with a directory separator.
        If Path.GetDirectoryName(LocalDirectoryName) = Nothing Then
            DirectoryName = Path.GetFullPath(LocalDirectoryName)
        Else
            ' A trailing separator leaves GetFileName empty, so "C:\Data\" becomes "C:\Data" plus
            ' a separator.
            If Path.GetFileName(LocalDirectoryName) = "" Then
                DirectoryName = Path.GetDirectoryName(LocalDirectoryName) + Path.DirectorySeparatorChar
            Else
                ' For "C:\Data\Out" this joins "C:\Data", "Out" and separators into
                ' "C:\Data\Out\".
                DirectoryName = Path.GetDirectoryName(LocalDirectoryName) + Path.DirectorySeparatorChar + Path.GetFileName(LocalDirectoryName) + Path.DirectorySeparatorChar
            End If
        End If

        If My.Computer.FileSystem.DirectoryExists(DirectoryName) Then
            ' Dir returns the matching file name, or an empty string when nothing matches.
            If Dir(DirectoryName + FileName) <> "" Then
                If MsgBox("Overwrite " + DirectoryName & FileName & " ?", MsgBoxStyle.OkCancel, "File does exist!") = MsgBoxResult.Ok Then
                    If WriteDXF(Zahnrad1, Zahnrad2) Then
                        MessageBox.Show("File successfully saved!", " ")
                    End If
                End If
            Else
                If WriteDXF(Zahnrad1, Zahnrad2) Then
                    MessageBox.Show("File successfully saved!", " ")
                End If
            End If
        Else
            MessageBox.Show("Folder does not exist!", " ")
        End If

    End Sub

    Private Sub CheckFileName()

    End Sub

    ''' <summary>
    ''' Opens a folder picker rooted at the Desktop. Only a confirmed choice replaces
    ''' TextBoxDirectory.Text, which the next save reads.
    ''' </summary>
    Private Sub ButtonDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDirectory.Click

        Dim fd As New FolderBrowserDialog

        With fd
            .RootFolder = Environment.SpecialFolder.Desktop
            .SelectedPath = "c:\"
            .Description = "Select the destination directory"
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBoxDirectory.Text = .SelectedPath
            End If
        End With
    End Sub

    ''' <summary>
    ''' Repaints first, so Paint refills Punkte from the current parameters and the export matches
    ''' the screen. DirectoryName and FileName must already be set by ButtonSaveDXF_Click. Returns 1
    ''' on success, or 0 after showing the error.
    ''' </summary>
    Public Function WriteDXF(ByVal Zahn1 As Zahnrad, ByVal Zahn2 As Zahnrad) As Integer

        ' St1 and St2 use the same z/(20+z) factor as DrawZahnrad, so each exported centre circle
        ' has radius Modul*St, matching the screen circles.
        Dim St1, St2 As Double
        Dim sr As IO.StreamWriter
        Dim i As Integer
        Dim ta1, sa1, cs1 As Double
        Dim x1, y1 As Double
        Dim ib As Integer
        Dim ta2, sa2, cs2 As Double
        Dim x2, y2 As Double


        Me.Refresh()
        St1 = Zahn1.ZaehneZahl / (20 + Zahn1.ZaehneZahl)
        St2 = Zahn2.ZaehneZahl / (20 + Zahn2.ZaehneZahl)

        sr = Nothing

        Try
            'create file meta data
            sr = New IO.StreamWriter(DirectoryName + Path.DirectorySeparatorChar + FileName)
            ' The output is DXF text as pairs of lines, a group code followed by its value: 0
            ' comes before an entity or section keyword, 10 and 20 before x and y, 40 before a
            ' radius, and 70 before polyline flags.
            sr.WriteLine("0")
            sr.WriteLine("SECTION")
            sr.WriteLine("2")
            sr.WriteLine("ENTITIES")

            'Referencecircle:
            sr.WriteLine("0")
            sr.WriteLine("CIRCLE")
            sr.WriteLine("10")
            sr.WriteLine("0")
            sr.WriteLine("20")
            sr.WriteLine("0")
            sr.WriteLine("40")
            ' InvariantCulture always writes a decimal point, for example 0.3333 rather than
            ' 0,3333 under a comma-decimal locale.
            sr.WriteLine((Zahn1.Modul * St1).ToString(Globalization.CultureInfo.InvariantCulture))

            sr.WriteLine("0")
            sr.WriteLine("POLYLINE")
            sr.WriteLine("70")
            ' A value of 1 for group 70 marks the polyline as closed, matching DrawPolygon's
            ' closed outline on screen.
            sr.WriteLine("1")
            sr.WriteLine("0")
            ' The loop covers the same index range as DrawZahnrad and applies the same rotation
            ' without Zoom, so gear 1 is written in model units around the origin.
            For i = 0 To 2 * (Zahn1.nPunkte + 1) * Math.Abs(Zahn1.ZaehneZahl)
                ta1 = 4.7123889
                sa1 = Math.Sin(ta1)
                cs1 = Math.Cos(ta1)
                x1 = cs1 * Zahn1.Punkte(i, 0) + sa1 * Zahn1.Punkte(i, 1)
                y1 = -sa1 * Zahn1.Punkte(i, 0) + cs1 * Zahn1.Punkte(i, 1)

                sr.WriteLine("VERTEX")
                sr.WriteLine("10")
                sr.WriteLine(x1.ToString(Globalization.CultureInfo.InvariantCulture))
                sr.WriteLine("20")
                sr.WriteLine(y1.ToString(Globalization.CultureInfo.InvariantCulture))
                ' Each vertex ends with a 0 code, so the next record, either VERTEX or SEQEND,
                ' starts correctly.
                sr.WriteLine("0")
            Next
            sr.WriteLine("SEQEND")
            sr.WriteLine("0")

            sr.WriteLine("POLYLINE")
            sr.WriteLine("70")
            sr.WriteLine("1")
            sr.WriteLine("0")
            For ib = 0 To 2 * (Zahn2.nPunkte + 1) * Math.Abs(Zahn2.ZaehneZahl)
                ta2 = 3.1415926 * (90 + 180 / Zahn2.ZaehneZahl) / 180
                sa2 = Math.Sin(ta2)
                cs2 = Math.Cos(ta2)
                ' Gear 2 is moved by the same centre spacing Paint uses. With z1 = 10, z2 = 20 and
                ' m = 1, its x values are shifted by 15.
                x2 = cs2 * Zahn2.Punkte(ib, 0) + sa2 * Zahn2.Punkte(ib, 1) + 0.5 * (Zahn1.ZaehneZahl + Zahn2.ZaehneZahl) * Zahn1.Modul
                y2 = -sa2 * Zahn2.Punkte(ib, 0) + cs2 * Zahn2.Punkte(ib, 1)
                sr.WriteLine("VERTEX")
                sr.WriteLine("10")
                sr.WriteLine(x2.ToString(Globalization.CultureInfo.InvariantCulture))
                sr.WriteLine("20")
                sr.WriteLine(y2.ToString(Globalization.CultureInfo.InvariantCulture))
                sr.WriteLine("0")
            Next

            sr.WriteLine("SEQEND")
            sr.WriteLine("0")

            'Referencecircle:
            sr.WriteLine("CIRCLE")
            sr.WriteLine("10")
            sr.WriteLine((0.5 * (Zahn1.ZaehneZahl + Zahn2.ZaehneZahl) * Zahn1.Modul).ToString(Globalization.CultureInfo.InvariantCulture))
            sr.WriteLine("20")
            sr.WriteLine("0")
            sr.WriteLine("40")
            sr.WriteLine((Zahn1.Modul * St2).ToString(Globalization.CultureInfo.InvariantCulture))

            sr.WriteLine("0")
            sr.WriteLine("ENDSEC")
            sr.WriteLine("0")
            sr.WriteLine("EOF")
            ' Closing the writer flushes the buffered text to the file before success is reported.
            sr.Close()
        Catch ex As Exception
            ' On any error the message is shown, the writer is closed if it was opened, and 0
            ' tells the caller to skip its success message.
            MsgBox(ex.Message)
            If Not (sr Is Nothing) Then sr.Close()
            Return 0
        End Try

        Return 1

    End Function

    ''' <summary>
    ''' Returns the current user's Documents folder, which Load uses as the default export
    ''' directory.
    ''' </summary>
    Function MyDocsPath() As String
        Return My.Computer.FileSystem.SpecialDirectories.MyDocuments
    End Function


End Class
