''' <summary>
''' One test a job of the window, each on a Form1 shown as the program shows it, with the
''' settings of src/App.config and the shipped pattern sheet beside the test exe.
''' </summary>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
''' <summary>
''' Tests run one at a time, per the assembly attribute, because they share the sheet file, the
''' Snapshots folder, the Rnd generator and the Application events.
''' </summary>
Public Class FormTests

    ''' <summary>
    ''' This is the test exe's folder, where the pattern sheet is read and where the wrong-size test
    ''' and the Snapshots test write their files.
    ''' </summary>
    Private Shared ReadOnly Folder As String = AppContext.BaseDirectory

    ''' <summary>
    ''' Calling DoEvents after Show lets the Load handler and pending messages run before a test
    ''' reads any control; the caller disposes the form with Using.
    ''' </summary>
    Private Function ShowForm() As Form1
        Dim Form As New Form1
        Form.Show()
        Application.DoEvents()
        Return Form
    End Function

    ''' <summary>The shade of each cell of a panel: the input board or a viewer's dendrite grid.</summary>
    Private Function Shades(ByVal Panel As Panel) As Integer()
        ' The red channel stands for a cell's shade, taken in Controls order, which is the order
        ' each comparison with SheetPattern relies on.
        Return Panel.Controls.Cast(Of Control).Select(Function(Cell) CInt(Cell.BackColor.R)).ToArray()
    End Function

    Private Function Board(ByVal Form As Form1) As Integer()
        Return Shades(Form.InputPixelPanel)
    End Function

    ''' <summary>The shades of pattern Number (1-based) on the sheet: 3 across, 5x5 with dividers.</summary>
    Private Function SheetPattern(ByVal Number As Integer) As Integer()
        Dim Shades As New List(Of Integer)
        ' Disposing the bitmap releases the file, which the wrong-size test deletes and rewrites.
        Using Sheet As New Bitmap(IO.Path.Combine(Folder, "PatternSheet.png"))
            For Row As Integer = 0 To 4
                For Column As Integer = 0 To 4
                    ' Each pattern takes a 6-pixel stride, 5 cells plus a divider, after a 1-pixel
                    ' border. For pattern 5, (5-1) Mod 3 = 1 and (5-1) \ 3 = 1, so it spans x
                    ' 7..11 and y 7..11, read row by row.
                    Shades.Add(Sheet.GetPixel(((Number - 1) Mod 3) * 6 + 1 + Column, ((Number - 1) \ 3) * 6 + 1 + Row).R)
                Next
            Next
        End Using
        Return Shades.ToArray()
    End Function

    <Fact>
    Public Sub StartBuildsTheBoardAndOneViewerANeuronFromTheSettingsAndSheet()
        ' Each entry holds the dendrite shades of all 12 viewers from one start, to compare the
        ' two starts.
        Dim Brains As New List(Of Integer())
        ' Rnd(-1) puts the generator where a new process has it, so each start is a fresh one.
        For Each Start In {1, 2}
            Rnd(-1)
            Using Form = ShowForm()
                Assert.Equal("Pattern Sniffer 1.0", Form.Text)
                ' The 9 patterns counted from the sheet set both the label and the top of the
                ' pattern number; 25 cells make the 5x5 board.
                Assert.Equal("of 9", Form.TotalPatterns.Text)
                Assert.Equal(9D, Form.PatternNumber.Maximum)
                Assert.Equal(25, Form.InputPixelPanel.Controls.Count)
                Assert.Equal(12, Form.NeuronList.Controls.OfType(Of NeuronViewer).Count())
                Brains.Add(Form.NeuronList.Controls.OfType(Of NeuronViewer).SelectMany(Function(Viewer) Shades(Viewer.DendritesPanel)).ToArray())
            End Using
        Next
        ' The clock seeds each start, so two starts do not share their neurons.
        Assert.NotEqual(Brains(0), Brains(1))
    End Sub

    <Fact>
    Public Sub StartStopsOnASheetOfTheWrongSize()
        Dim SheetPath As String = IO.Path.Combine(Folder, "PatternSheet.png")
        ' The shipped bytes are kept so Finally can put the real sheet back for the other tests.
        Dim Shipped As Byte() = IO.File.ReadAllBytes(SheetPath)
        ' Windows Forms hands an exception of the Load event to Application.ThreadException.
        Dim Failure As Exception = Nothing
        Dim Report As Threading.ThreadExceptionEventHandler = Sub(Sender, E) Failure = E.Exception
        AddHandler Application.ThreadException, Report
        Try
            ' One wrong dimension at a time, so each message check proves a separate width or
            ' height check.
            For Each Wrong In {New Size(20, 19), New Size(19, 20)}
                IO.File.Delete(SheetPath)
                Using Sheet As New Bitmap(Wrong.Width, Wrong.Height)
                    Sheet.Save(SheetPath, Imaging.ImageFormat.Png)
                End Using
                ' Cleared on each pass so a message left from the previous size cannot pass; if
                ' Load raises nothing, reading Failure.Message throws and the test fails.
                Failure = Nothing
                Using Form = ShowForm()
                    Assert.StartsWith("Source image has an inappropriate " & If(Wrong.Width = 20, "width", "height"), Failure.Message)
                    ' After a failed load the label shows X instead of a count.
                    Assert.Equal("of X", Form.TotalPatterns.Text)
                End Using
            Next
        Finally
            ' This runs even when an assertion fails, so later tests get no stray handler and a
            ' real sheet.
            RemoveHandler Application.ThreadException, Report
            IO.File.Delete(SheetPath)
            IO.File.WriteAllBytes(SheetPath, Shipped)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheWindowEndsTheProgram()
        Dim Closed As Form = Nothing
        ' The Closed guard makes this close only the first open form, and only once, however many
        ' Idle events follow.
        Dim CloseMainForm As EventHandler = Sub(Sender, E)
                                                If Closed Is Nothing AndAlso Application.OpenForms.Count > 0 Then
                                                    Closed = Application.OpenForms(0)
                                                    Closed.Close()
                                                End If
                                            End Sub
        AddHandler Application.Idle, CloseMainForm
        Try
            ' Run returns only once the program has shut down.
            Call New PatternSniffer.My.MyApplication().Run(New String() {})
        Finally
            RemoveHandler Application.Idle, CloseMainForm
        End Try
        ' The form the program started with is a Form1, and it is disposed after Run returns.
        Assert.IsType(Of Form1)(Closed)
        Assert.True(Closed.IsDisposed)
    End Sub

    <Fact>
    Public Sub PatternShowsThatPatternOfTheSheet()
        Using Form = ShowForm()
            ' Setting the number alone must redraw the board with that pattern.
            Form.PatternNumber.Value = 5
            Assert.Equal(SheetPattern(5), Board(Form))
        End Using
    End Sub

    <Fact>
    Public Sub NoiseMovesEachPixelByAtMostItsShareOf256()
        Using Form = ShowForm()
            ' The noise is set first, so the pattern loaded next carries it.
            Form.NoiseLevel.Value = 20
            Form.PatternNumber.Value = 2
            Dim Noisy = Board(Form), Pure = SheetPattern(2)
            Assert.NotEqual(Pure, Noisy)
            For I As Integer = 0 To Pure.Length - 1
                ' A noise level of 20 allows 20% of 256, which is 51.2, so a bound of 52 leaves
                ' room for rounding.
                Assert.InRange(Noisy(I), Pure(I) - 52, Pure(I) + 52)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ClickingAPixelTogglesItBetweenBlackAndWhiteAndLingerReadsTheEdit()
        Using Form = ShowForm()
            Dim Pixel As Control = Form.InputPixelPanel.Controls(7)
            ' OnMouseClick is Protected, so reflection raises a click on the cell without moving
            ' the real mouse.
            Dim Click = GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            For Each Expected In {Color.Black, Color.White}
                Click.Invoke(Pixel, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                Assert.Equal(Expected.ToArgb(), Pixel.BackColor.ToArgb())
            Next
            ' A step reads the board as edited, not the pattern reloaded from the sheet.
            Click.Invoke(Pixel, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            Dim Edited = Board(Form)
            Form.DoStep.PerformClick()
            Assert.Equal(Edited, Board(Form))
        End Using
    End Sub

    <Fact>
    Public Sub LingerFeedsTheBoardToTheBankAndMarksTheBestMatch()
        Using Form = ShowForm()
            Form.PatternNumber.Value = 7
            Dim Viewers = Form.NeuronList.Controls.OfType(Of NeuronViewer).ToList()
            ' Shades are taken before the step so the winner's change can be measured against
            ' them.
            Dim Before = Viewers.Select(Function(Viewer) Shades(Viewer.DendritesPanel)).ToList()
            Form.DoStep.PerformClick()
            Assert.Equal("Steps taken: 1", Form.StepsTakenLabel.Text)
            ' Single asserts that exactly one viewer is marked red after the step.
            Dim Winner = Viewers.Single(Function(Viewer) Viewer.BackColor = Color.Red)
            ' The winner's cells, +1 black and -1 white, each move toward the shade of its input.
            Dim Target = Board(Form).Select(Function(R) Shade(R / 256.0F * -2 + 1)).ToArray(), Old = Before(Viewers.IndexOf(Winner)), After = Shades(Winner.DendritesPanel)
            For I As Integer = 0 To Target.Length - 1
                ' No cell may end farther from its target than it started, and at least one must
                ' move.
                Assert.True(Math.Abs(After(I) - Target(I)) <= Math.Abs(Old(I) - Target(I)))
            Next
            Assert.NotEqual(Old, After)
        End Using
    End Sub

    <Fact>
    Public Sub RandomPatchShowsOneOfTheFirstPatternsAndStepsOnIt()
        Using Form = ShowForm()
            ' With a limit of 3, each pick must fall in patterns 1 to 3, and each click also takes
            ' one step, so the counter equals the click count.
            Form.MaxSampleImages.Value = 3
            For Steps As Integer = 1 To 10
                Form.DoNextPatch.PerformClick()
                Assert.InRange(Form.PatternNumber.Value, 1D, 3D)
                Assert.Equal(SheetPattern(CInt(Form.PatternNumber.Value)), Board(Form))
                Assert.Equal("Steps taken: " & Steps, Form.StepsTakenLabel.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub KeepGoingStepsUntilUnchecked()
        Using Form = ShowForm()
            Form.AutoStep.Checked = True
            Dim Deadline = Date.Now.AddSeconds(20)
            ' The loop waits for a third step, proving that stepping repeats. DoEvents pumps
            ' messages so the form can keep stepping on this thread, and the 20-second deadline
            ' stops a hung loop.
            Do While Form.StepsTakenLabel.Text = "Steps taken: 0" OrElse Form.StepsTakenLabel.Text = "Steps taken: 1"
                Assert.True(Date.Now < Deadline)
                Application.DoEvents()
            Loop
            Form.AutoStep.Checked = False
            Dim Stopped = Form.StepsTakenLabel.Text
            ' About 100 ms of pumped messages give any further step the chance to show on the
            ' label.
            For I As Integer = 1 To 50
                Application.DoEvents()
                Threading.Thread.Sleep(2)
            Next
            Assert.Equal(Stopped, Form.StepsTakenLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BrainwashForgetsEveryConfidenceAndTheSteps()
        Using Form = ShowForm()
            Form.DoStep.PerformClick()
            Form.DoStep.PerformClick()
            Dim Confidences = Function() Form.NeuronList.Controls.OfType(Of NeuronViewer).Select(Function(Viewer) CInt(Viewer.ConfidenceLevel.BackColor.R)).ToList()
            ' After two steps no viewer shows confidence 0 (shade 255), because losers are floored
            ' at a confidence of 0.05.
            Assert.DoesNotContain(255, Confidences())
            Form.DoBrainwash.PerformClick()
            Assert.Equal("Steps taken: 0", Form.StepsTakenLabel.Text)
            Assert.All(Confidences(), Sub(Level) Assert.Equal(255, Level))
        End Using
    End Sub

    ''' <summary>The shade of a viewer's box: +1 black, -1 white.</summary>
    Private Function Shade(ByVal Value As Single) As Integer
        ' A value of 0 gives CInt(127.5), which rounds to the even 128.
        Return CInt(255 - 255 * ((Value + 1.0) / 2))
    End Function

    <Fact>
    Public Sub ViewersShowExpectationsMatchAndConfidenceAndTheBestInRed()
        ' The bank has 25 inputs and 2 neurons. All inputs are 1 and neuron 0 expects 0.6
        ' everywhere, so neuron 0 should win the step.
        Dim Bank As New NeuronBank(25, 2)
        Bank.Inputs.AddRange(Enumerable.Repeat(1.0F, 25))
        Bank.Neurons(0).Dendrites.ForEach(Sub(Dendrite) Dendrite.Expectation = 0.6)
        Dim Viewers = Bank.Neurons.Select(Function(Neuron) New NeuronViewer(Neuron)).ToList()
        For Each Stepped In {False, True}
            If Stepped Then
                Bank.Ponder()
                Viewers.ForEach(Sub(Viewer) Viewer.UpdateDisplay())
            End If
            For Each Neuron In Bank.Neurons
                ' ListIndex is 1-based, hence the -1 to find the neuron's viewer.
                Dim Shown = Shades(Viewers(Neuron.ListIndex - 1).DendritesPanel)
                For I As Integer = 0 To 24
                    ' A margin of one shade on each side absorbs rounding, checked both before and
                    ' after Ponder.
                    Assert.InRange(Shown(I), Shade(Neuron.Dendrites(I).Expectation) - 1, Shade(Neuron.Dendrites(I).Expectation) + 1)
                Next
            Next
        Next
        Assert.Equal(Color.Red, Viewers(0).BackColor)
        Assert.Equal(Color.DarkGray, Viewers(1).BackColor)
        For Each Neuron In Bank.Neurons
            Assert.Equal(Shade(Neuron.MatchStrength), Viewers(Neuron.ListIndex - 1).MatchLevel.BackColor.R)
            ' Confidence uses a 0-to-1 scale, 0 white and 1 black, unlike the +1/-1 scale of
            ' Shade.
            Assert.Equal(CInt(255 - 255 * Neuron.Confidence), Viewers(Neuron.ListIndex - 1).ConfidenceLevel.BackColor.R)
        Next
    End Sub

    <Fact>
    Public Sub SnapshotSavesNumberedPicturesOfTheWindowFromTheHighestNumber()
        Dim Snapshots As String = IO.Path.Combine(Folder, "Snapshots")
        ' The folder is removed first so numbering starts at 1.
        If IO.Directory.Exists(Snapshots) Then IO.Directory.Delete(Snapshots, True)
        Using Form = ShowForm()
            Form.DoSnapshot.PerformClick()
            Form.DoSnapshot.PerformClick()
            For Each Number In {1, 2}
                ' Names carry an 8-digit zero-padded number, and each picture covers exactly the
                ' window's client area.
                Using Picture = Image.FromFile(IO.Path.Combine(Snapshots, "Snapshot" & Number.ToString("00000000") & ".png"))
                    Assert.Equal(Form.ClientSize, Picture.Size)
                End Using
            Next
            For Number As Integer = 3 To 10
                ' Copies fill numbers 3 to 10, so the next snapshot must take 11, one past the
                ' highest.
                IO.File.Copy(IO.Path.Combine(Snapshots, "Snapshot00000001.png"), IO.Path.Combine(Snapshots, "Snapshot" & Number.ToString("00000000") & ".png"))
            Next
            Form.DoSnapshot.PerformClick()
            ' Eleven files show that no existing snapshot was overwritten.
            Assert.Equal(11, IO.Directory.GetFiles(Snapshots).Length)
            Assert.True(IO.File.Exists(IO.Path.Combine(Snapshots, "Snapshot00000011.png")))
        End Using
    End Sub

End Class
