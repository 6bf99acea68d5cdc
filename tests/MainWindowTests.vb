Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports WindowsApplication1

' Drives MainWindow as a user would: values typed into its boxes take effect when the box is
' left, buttons are clicked, and each modal dialog is answered from a Windows Forms Timer.
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own window, because the constructor shows it and Dispose closes it around
    ''' every test.
    ''' </summary>
    Private ReadOnly Window As New MainWindow()
    ''' <summary>
    ''' Titles of every dialog the timer sees, in the order it sees them, so a test can check which
    ''' dialogs opened.
    ''' </summary>
    Private ReadOnly Captions As New List(Of String)
    ''' <summary>
    ''' Answers are used first in, first out by Dialogs_Tick, one for each dialog the timer finds.
    ''' </summary>
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread's message loop, and that loop keeps running
    ''' inside a modal dialog. So ticks still reach a dialog while PerformClick is blocked waiting
    ''' for it.
    ''' </summary>
    Private WithEvents Dialogs As New Timer With {.Interval = 100}

    Public Sub New()
        ' The timer starts before the window is shown, so a dialog opened by a test is answered
        ' within one interval.
        Dialogs.Start()
        Window.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the timer first keeps a late tick from closing or answering forms while the
        ' window shuts down.
        Dialogs.Stop()
        Window.Close()
    End Sub

    ''' <summary>
    ''' Reads a private instance field of MainWindow by name through reflection. GetField returns
    ''' Nothing for an unknown name, so a misspelt name fails here with a NullReferenceException.
    ''' </summary>
    Private Shared Function Gear(ByVal Main As MainWindow, ByVal Name As String) As Zahnrad
        Return CType(GetType(MainWindow).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main), Zahnrad)
    End Function

    ' Types Text into Box and leaves it for the file name box, which has no Leave handler.
    Private Sub Type(ByVal Box As TextBox, ByVal Text As String)
        ' Focusing the box and then moving focus away raises its Leave event. That runs the
        ' window's validation, which only happens because the window is shown.
        Box.Focus()
        Box.Text = Text
        Window.TextBoxFileName.Focus()
    End Sub

    ' Each action answers one modal dialog, in the order they open; a dialog that no action is
    ' left for is closed. Every dialog's caption is kept.
    Private Sub WhenModal(ByVal ParamArray Actions() As Action(Of Form))
        ' Actions are queued in argument order, so the first action answers the first dialog that
        ' opens.
        Array.ForEach(Actions, AddressOf Answers.Enqueue)
    End Sub

    Private Sub Dialogs_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Dialogs.Tick
        If Application.OpenForms.Count = 0 Then Exit Sub
        ' The last entry of OpenForms is taken as the newest form; when that is the main window,
        ' no dialog is open yet.
        Dim Top = Application.OpenForms(Application.OpenForms.Count - 1)
        If TypeOf Top Is MainWindow Then Exit Sub
        Captions.Add(Top.Text)
        ' Only one dialog is handled per tick, so several dialogs in a row are answered about 100
        ' ms apart.
        If Answers.Count = 0 Then Top.Close() Else Answers.Dequeue()(Top)
    End Sub

    Private Shared Function Press(ByVal Text As String) As Action(Of Form)
        ' Finds the first button with exactly this text; First throws when the dialog has none.
        Return Sub(Dialog) Dialog.Controls.OfType(Of Button).First(Function(B) B.Text = Text).PerformClick()
    End Function

    <Fact>
    Public Sub StartOpensMainWindowWithDefaults()
        ' The fixture's window is closed so that OpenForms(0) is the window created by App.Run.
        Window.Close()
        Dim App As New Global.WindowsApplication1.My.MyApplication()
        Dim Seen As New List(Of String)
        Dim T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               T.Stop()
                               Dim Main = CType(Application.OpenForms(0), MainWindow)
                               Dim G = Gear(Main, "Zahnrad2")
                               Seen.AddRange({Main.Text, Main.TextBoxModule.Text, Main.TextBoxGear1Teeth.Text, Main.TextBoxGear2Teeth.Text,
                                              Main.TextBoxGear1Offset.Text, Main.TextBoxGear1Points.Text, Main.TextBoxDirectory.Text, CStr(G.Modul * G.ZaehneZahl)})
                               Main.Close()
                           End Sub
        T.Start()
        ' Run blocks until its main window closes, which the tick handler does after reading the
        ' values. The last expected value is Modul 10 times ZaehneZahl 10, which is 100.
        App.Run(New String() {})
        Assert.Equal({"Involute Spur Gears v0.2", "10", "10", "10", "0.0", "100",
                      Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "100"}, Seen)
    End Sub

    <Fact>
    Public Sub RedrawRegeneratesBothGearsFromChangedValues()
        Type(Window.TextBoxGear1Teeth, "12")
        Type(Window.TextBoxGear2Points, "5")
        ' The drawn point counts are 101 * 2 * 13 + 1 = 2627 for gear 1 (100 segments, 12 teeth)
        ' and 6 * 2 * 11 + 1 = 133 for gear 2 (5 segments, 10 teeth). The tip diameter 140 is 10 *
        ' (12 + 2) at zero correction.
        Window.ButtonDraw.PerformClick()
        ' GeneratePoints sizes Punkte to (nPunkte + 1) * 2 * (ZaehneZahl + 1) + 1 rows.
        Assert.Equal(101 * 2 * 13 + 1, Gear(Window, "Zahnrad1").Punkte.GetLength(0))
        Assert.Equal(6 * 2 * 11 + 1, Gear(Window, "Zahnrad2").Punkte.GetLength(0))
        Assert.InRange(Gear(Window, "Zahnrad1").KopfkreisDurchmesser, 139.99, 140.01)
    End Sub

    <Fact>
    Public Sub ModuleIsSharedAndKeptWithinZeroToHundred()
        ' Each pair is the typed text and the expected shown text. 0 rises to 0.01, 150 is cut to
        ' 100.0, non-numeric text becomes 1.0, and 2.5 is kept. Both gears must take the same
        ' module.
        For Each C In {({"0", "0.01"}), ({"150", "100.0"}), ({"abc", "1.0"}), ({"2.5", "2.5"})}
            Type(Window.TextBoxModule, C(0))
            Assert.Equal(C(1), Window.TextBoxModule.Text)
            Assert.Equal(CDbl(C(1)), Gear(Window, "Zahnrad1").Modul)
            Assert.Equal(CDbl(C(1)), Gear(Window, "Zahnrad2").Modul)
        Next
    End Sub

    ' Types each case's input into both gears' boxes and expects its result in both boxes and gears.
    Private Sub ExpectBoth(ByVal Box1 As TextBox, ByVal Box2 As TextBox, ByVal Value As Func(Of Zahnrad, Integer), ByVal ParamArray Cases()() As String)
        For Each C In Cases
            Type(Box1, C(0))
            Type(Box2, C(0))
            ' Both boxes must show the same clamped text, and both gears must hold it as an
            ' integer.
            Assert.Equal({C(1), C(1)}, {Box1.Text, Box2.Text})
            Assert.Equal({CInt(C(1)), CInt(C(1))}, {Value(Gear(Window, "Zahnrad1")), Value(Gear(Window, "Zahnrad2"))})
        Next
    End Sub

    <Fact>
    Public Sub TeethAreKeptWithinThreeToFiveHundred()
        ExpectBoth(Window.TextBoxGear1Teeth, Window.TextBoxGear2Teeth, Function(G) G.ZaehneZahl,
                   {"600", "500"}, {"1", "3"}, {"x", "10"}, {"12", "12"})
    End Sub

    <Fact>
    Public Sub ProfileCorrectionIsKeptWithinOneAndMirroredOnGearTwo()
        ' Gear 2 must hold the negated factor. Its box is compared as a number because its text
        ' format is not checked.
        For Each C In {({"-2", "-1.0"}), ({"2", "1.0"}), ({"x", "0.0"}), ({"0.3", "0.3"})}
            Type(Window.TextBoxGear1Offset, C(0))
            Assert.Equal(C(1), Window.TextBoxGear1Offset.Text)
            Assert.Equal(CDbl(C(1)), Gear(Window, "Zahnrad1").VerschiebungsFaktor)
            Assert.Equal(-CDbl(C(1)), Gear(Window, "Zahnrad2").VerschiebungsFaktor)
            Assert.Equal(-CDbl(C(1)), CDbl(Window.TextBoxGear2Offset.Text))
        Next
    End Sub

    <Fact>
    Public Sub SegmentsPerFlankAreKeptWithinOneToHundred()
        ExpectBoth(Window.TextBoxGear1Points, Window.TextBoxGear2Points, Function(G) G.nPunkte,
                   {"0", "1"}, {"500", "100"}, {"x", "100"}, {"7", "7"})
    End Sub

    <Fact>
    Public Sub ChosenFolderGoesIntoDirectory()
        ' The box is cleared so the assertion can only pass if the dialog's choice was written
        ' into it.
        Window.TextBoxDirectory.Text = ""
        WhenModal(Sub(Dialog)
                      Dim Tree = Dialog.Controls.OfType(Of TreeView).First()
                      ' The first child of the first root node is chosen, and the expected result
                      ' is the Personal folder path.
                      Tree.SelectedNode = Tree.Nodes(0).Nodes(0)
                      Press("OK")(Dialog)
                  End Sub)
        Window.ButtonDirectory.PerformClick()
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Personal), Window.TextBoxDirectory.Text)
    End Sub

    <Fact>
    Public Sub SaveAsDxfWritesBothGearsAndAsksBeforeOverwriting()
        ' A fresh random folder keeps earlier runs' files from setting off the overwrite question
        ' on the first save.
        Dim Folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        Window.TextBoxDirectory.Text = Folder
        ' Gear 1's teeth are raised and saved without Redraw, under a culture with a decimal comma.
        Type(Window.TextBoxGear1Teeth, "20")
        ' Three dialogs open over the two saves: " " after the first save, then "File does exist!"
        ' and " " after the second. Each is answered with OK.
        WhenModal(Press("OK"), Press("OK"), Press("OK"))
        ZahnradTests.UnderGerman(AddressOf Window.ButtonSaveDXF.PerformClick)
        Dim Lines = File.ReadAllLines(Path.Combine(Folder, "Gear.dxf"))
        ' No commas means numbers were written in invariant form even under de-DE.
        Assert.DoesNotContain(Lines, Function(L) L.Contains(","))
        Window.ButtonSaveDXF.PerformClick()
        Assert.Equal({" ", "File does exist!", " "}, Captions)
        Assert.Equal({"SECTION", "ENTITIES"}, {Lines(1), Lines(3)})
        ' The last three lines are ENDSEC, 0 and EOF; the 0 group codes are filtered out.
        Assert.Equal({"ENDSEC", "EOF"}, Lines.Skip(Lines.Length - 3).Where(Function(L) L <> "0"))
        Assert.Equal(2, Lines.Count(Function(L) L = "CIRCLE"))
        Assert.Equal(2, Lines.Count(Function(L) L = "SEQEND"))
        ' Two closed polylines of 2 * (nPunkte + 1) * z + 1 vertices each.
        Assert.Equal(2, Lines.Count(Function(L) L = "POLYLINE"))
        Assert.Equal(2, Lines.Count(Function(L) L = "70"))
        ' 4041 + 2021 = 6062 vertices. Gear 1's count uses 20 teeth, so the save must use the
        ' typed value and not the last drawn one.
        Assert.Equal((2 * 101 * 20 + 1) + (2 * 101 * 10 + 1), Lines.Count(Function(L) L = "VERTEX"))

        Captions.Clear()
        Window.TextBoxDirectory.Text = Path.Combine(Folder, "missing")
        WhenModal(Press("OK"))
        Window.ButtonSaveDXF.PerformClick()
        Assert.Equal({" "}, Captions)
        ' Saving into a missing folder opens one dialog, does not create the folder and writes no
        ' file. The only file left is the earlier Gear.dxf.
        Assert.False(Directory.Exists(Path.Combine(Folder, "missing")))
        Assert.Single(Directory.GetFiles(Folder))
        Directory.Delete(Folder, True)
    End Sub
End Class
