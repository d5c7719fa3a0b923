''' <summary>
''' Trains and displays a NeuronBank on small grayscale patterns cut from one source bitmap, which
''' holds a grid of patterns separated by one-pixel borders. Load reads the sizes from app settings,
''' checks the sheet against them, builds a clickable board of pixel panels and adds one viewer per
''' neuron. Each step copies the board into Bank.Inputs in row-major order, calls Ponder, then
''' refreshes every viewer. The next-patch path picks a random pattern, draws it with noise and
''' steps. IgnoreChanges mutes the pattern spinner while code sets it, and InputEdited keeps hand
''' edits on the board from being overwritten.
''' </summary>
Public Class Form1

    Dim Bank As NeuronBank

    Dim InputPixels As List(Of Panel)

    Dim SourcePatterns As Bitmap, SourcePatternColumns As Integer, SourcePatternRows As Integer
    Dim CurrentPattern As Integer

    ''' <summary>
    ''' Starts True so PatternNumber_ValueChanged exits while Load runs, before the sheet and the
    ''' input board exist.
    ''' </summary>
    Dim IgnoreChanges As Boolean = True

    ''' <summary>
    ''' Set when the user toggles an input pixel, so steps read the board as edited until the
    ''' next pattern is loaded.
    ''' </summary>
    Dim InputEdited As Boolean

    Dim m_StepsTaken As Integer
    ''' <summary>
    ''' Every assignment, += included, also refreshes the label with thousands separators, so 1234
    ''' shows as "Steps taken: 1,234".
    ''' </summary>
    Private Property StepsTaken() As Integer
        Get
            Return m_StepsTaken
        End Get
        Set(ByVal value As Integer)
            m_StepsTaken = value
            StepsTakenLabel.Text = "Steps taken: " & m_StepsTaken.ToString("#,##0")
        End Set
    End Property

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Seeds Rnd so the noise and the random pattern picks differ between runs.
        Randomize()

        'Initialize our neuron viewer dimensions from app.config
        NeuronViewer.Columns = AppSetting("PatternWidth")
        ' The setting strings are converted implicitly to Integer, so a missing or non-numeric
        ' value throws here.
        NeuronViewer.Rows = AppSetting("PatternHeight")

        'Load in our source image
        SourcePatterns = Bitmap.FromFile(IO.Path.Combine(IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), AppSetting("SourcePatterns")))

        'Find out how many images we have
        SourcePatternColumns = (SourcePatterns.Width - 1) / (NeuronViewer.Columns + 1)

        ' "/" divides as floating point and the Integer assignment rounds, so this check rejects
        ' any width that does not fit exactly. With 8-pixel patterns, width 28 gives 27/9 = 3
        ' columns, and 3*9+1 = 28 passes. Width 33 rounds 32/9 up to 4, and 4*9+1 = 37 fails.
        If SourcePatterns.Width <> (SourcePatternColumns * (NeuronViewer.Columns + 1)) + 1 Then
            Throw New Exception("Source image has an inappropriate width.  Should be (Pattern Width + 1) * # of Patterns across + 1.")
        End If

        SourcePatternRows = (SourcePatterns.Height - 1) / (NeuronViewer.Rows + 1)

        If SourcePatterns.Height <> (SourcePatternRows * (NeuronViewer.Rows + 1)) + 1 Then
            Throw New Exception("Source image has an inappropriate height.  Should be (Pattern Height + 1) * # of Patterns across + 1.")
        End If

        ' For example, a sheet 3 patterns across and 2 down allows 6 patterns.
        MaxSampleImages.Maximum = SourcePatternRows * SourcePatternColumns

        PatternNumber.Maximum = MaxSampleImages.Maximum
        TotalPatterns.Text = "of " & MaxSampleImages.Maximum

        'Draw our input pixel board
        ConstructInputPixels()

        'Create our bank of neurons
        Bank = New NeuronBank((NeuronViewer.Rows * NeuronViewer.Columns), AppSetting("NeuronsInBank"))

        'Draw the field of neurons
        ConstructNeuronDisplay()

        IgnoreChanges = False

    End Sub

    Function AppSetting(ByVal Key As String) As String
        Return System.Configuration.ConfigurationManager.AppSettings(Key)
    End Function

    ''' <summary>
    ''' Panels are added row by row, so the panel for a cell sits at index Column + Row*Columns.
    ''' LoadCurrentInput and DoStep_Click both rely on that index.
    ''' </summary>
    Sub ConstructInputPixels()
        InputPixels = New List(Of Panel)

        Dim ColumnIndex As Integer
        Dim RowIndex As Integer
        Dim NewPixel As Panel

        For RowIndex = 0 To NeuronViewer.Rows - 1
            For ColumnIndex = 0 To NeuronViewer.Columns - 1
                NewPixel = New Panel
                NewPixel.BorderStyle = BorderStyle.FixedSingle
                NewPixel.BackColor = Color.White
                AddHandler NewPixel.MouseClick, AddressOf InputPixel_MouseClick
                NewPixel.Width = 10
                NewPixel.Height = 10
                ' The -1 on the index shifts the grid left and up by one cell. Spacing of Width-1
                ' makes neighbouring borders overlap by one pixel.
                NewPixel.Left = 20 + ((ColumnIndex - 1) * (NewPixel.Width - 1))
                NewPixel.Top = 20 + ((RowIndex - 1) * (NewPixel.Height - 1))
                InputPixels.Add(NewPixel)
                InputPixelPanel.Controls.Add(NewPixel)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Adds one viewer per neuron, in Bank.Neurons order. UpdateNeuronDisplay casts every control
    ''' in NeuronList to NeuronViewer.
    ''' </summary>
    Sub ConstructNeuronDisplay()
        NeuronList.Controls.Clear()
        For Each Neuron In Bank.Neurons
            NeuronList.Controls.Add(New NeuronViewer(Neuron))
        Next
    End Sub

    Sub UpdateNeuronDisplay()
        For Each Viewer As NeuronViewer In NeuronList.Controls
            Viewer.UpdateDisplay()
        Next
    End Sub

    Function RandomInteger(ByVal LowerBound As Integer, ByVal UpperBound As Integer) As Integer
        ' Rnd lies in [0,1), so both bounds are included. For (0,5), 6*Rnd lies in [0,6) and Int
        ' yields 0 through 5. For (0,-1) it always yields 0.
        Return Int((UpperBound - LowerBound + 1) * Rnd() + LowerBound)
    End Function

    Sub LoadCurrentInput()
        Dim LeftOffset As Integer
        Dim TopOffset As Integer

        ' Patterns are numbered row-major across the sheet. With 3 columns and 8x8 patterns,
        ' pattern 4 has TopOffset 1 and LeftOffset 1, so ImageLeftOffset = 1*9+1 = 10, which skips
        ' the border.
        TopOffset = (CurrentPattern \ SourcePatternColumns)
        LeftOffset = (CurrentPattern Mod SourcePatternColumns)

        Dim ImageLeftOffset = (LeftOffset * (NeuronViewer.Columns + 1)) + 1
        Dim ImageTopOffset = (TopOffset * (NeuronViewer.Rows + 1)) + 1

        Dim CurrentPixel As Panel
        Dim BaseValue As Single
        Dim NoiseRange As Single

        ' NoiseLevel is a percentage. At 50, NoiseRange is 128, and each pixel moves by a uniform
        ' amount in (-128, 128] before clamping to 0..255.
        NoiseRange = (256 * Convert.ToSingle(NoiseLevel.Value) / 100)

        For RowIndex As Integer = 0 To NeuronViewer.Rows - 1
            For ColumnIndex As Integer = 0 To NeuronViewer.Columns - 1
                ' Only the red channel is read, so the sheet's colour in green and blue is
                ' ignored.
                BaseValue = SourcePatterns.GetPixel(ColumnIndex + ImageLeftOffset, RowIndex + ImageTopOffset).R()
                BaseValue += NoiseRange - (2.0 * NoiseRange * Rnd())
                If BaseValue < 0 Then BaseValue = 0
                If BaseValue > 255 Then BaseValue = 255
                CurrentPixel = InputPixels(ColumnIndex + RowIndex * NeuronViewer.Columns)
                CurrentPixel.BackColor = Color.FromArgb(BaseValue, BaseValue, BaseValue)
            Next
        Next
        ' Loading a pattern discards any hand edits, so later steps reload the pattern with fresh
        ' noise.
        InputEdited = False
    End Sub

    ''' <summary>
    ''' Shared by every input panel. Any colour other than White, including noisy grays, toggles to
    ''' white.
    ''' </summary>
    Private Sub InputPixel_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Pixel As Panel

        Pixel = sender

        If Pixel.BackColor = Color.White Then
            Pixel.BackColor = Color.Black
        Else
            Pixel.BackColor = Color.White
        End If
        InputEdited = True
    End Sub

    Private Sub DoStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoStep.Click

        ' Without hand edits, each step redraws the current pattern, so noise is resampled on
        ' every step.
        If Not InputEdited Then LoadCurrentInput()

        'Populate our neuron bank with the inputs
        Bank.Inputs.Clear()
        Dim Pixel As Panel

        For RowIndex As Integer = 0 To NeuronViewer.Rows - 1
            For ColumnIndex As Integer = 0 To NeuronViewer.Columns - 1
                Pixel = InputPixels(ColumnIndex + RowIndex * NeuronViewer.Columns)
                ' Darker pixels give larger inputs. R=0 gives MaxSignal, and each unit of R lowers
                ' the input by SignalRange/256, so R=255 gives MaxSignal minus 255/256 of
                ' SignalRange.
                Bank.Inputs.Add(((Pixel.BackColor.R / 256.0F) * -Neuron.SignalRange) + Neuron.MaxSignal)
            Next
        Next

        'Fire the bank!
        Bank.Ponder()

        'Update everyone's olfactory sense
        UpdateNeuronDisplay()

        StepsTaken += 1

        ' Lets the form repaint and handle input between timer-driven steps.
        Application.DoEvents()

    End Sub

    Private Sub AutoStep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoStep.CheckedChanged
        AutoStepTimer.Enabled = AutoStep.Checked
    End Sub

    Private Sub AutoStepTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoStepTimer.Tick
        ' The timer is stopped during the work so ticks cannot pile up while a step runs. It
        ' restarts only if AutoStep is still checked.
        AutoStepTimer.Enabled = False
        DoNextPatch_Click(Nothing, Nothing)
        AutoStepTimer.Enabled = AutoStep.Checked
    End Sub

    Private Sub DoNextPatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoNextPatch.Click
        ' Picks only among the first MaxSampleImages.Value patterns. A value of 4 gives 0 through
        ' 3.
        CurrentPattern = RandomInteger(0, MaxSampleImages.Value - 1)
        ' The spinner handler is muted so it does not load a second time. LoadCurrentInput resets
        ' InputEdited, so DoStep_Click then redraws the pattern once more with new noise.
        IgnoreChanges = True
        PatternNumber.Value = CurrentPattern + 1
        IgnoreChanges = False
        LoadCurrentInput()
        DoStep_Click(Nothing, Nothing)
    End Sub

    Private Sub DoBrainwash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoBrainwash.Click
        Bank.Brainwash()
        UpdateNeuronDisplay()
        ' Brainwash restarts training, so the counter returns to zero.
        StepsTaken = 0

    End Sub

    Private Sub PatternNumber_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PatternNumber.ValueChanged

        If IgnoreChanges Then Exit Sub
        ' The spinner counts from 1, while CurrentPattern counts from 0.
        CurrentPattern = (PatternNumber.Value - 1)
        LoadCurrentInput()

    End Sub

    Private Sub DoSnapshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoSnapshot.Click

        ' Create the bmp image 

        Dim bmp As New Bitmap(ClientSize.Width, ClientSize.Height)

        ' Create a rectangle that contains the clientArea 

        Dim rect As Rectangle = Me.ClientRectangle

        ' Create a Graphics object with the Bitmap, 
        ' so Copy method allow to render the screen to the bitmap object 

        Dim formGraphics As Graphics = Graphics.FromImage(bmp)

        ' The button is hidden during the capture and shown again after the file is saved.
        DoSnapshot.Visible = False

        Dim SnapshotPrefix As String = AppSetting("SnapshotPrefix")

        ' Get the current rendered screen in the bitmap 
        formGraphics.CopyFromScreen(PointToScreen(New Point(rect.Left, rect.Top)), New Point(0, 0), New Size(rect.Width, rect.Height))
        formGraphics.Dispose()

        ' Snapshots go in a folder beside the executable, which is created on first use.
        Dim SnapshotPath As String = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "Snapshots")

        If IO.Directory.Exists(SnapshotPath) = False Then
            IO.Directory.CreateDirectory(SnapshotPath)
        End If

        Dim PreviousSnapshotFiles As String() = IO.Directory.GetFiles(SnapshotPath)
        ' Eight-digit zero padding makes text order match numeric order, so the last file holds
        ' the highest number.
        Array.Sort(PreviousSnapshotFiles)

        Dim NextSnapshotNumber As Integer

        ' An empty folder starts numbering at 1.
        If PreviousSnapshotFiles.Length = 0 Then
            NextSnapshotNumber = 1
        Else
            ' Numbering continues from the last name in sorted order, the highest zero-padded
            ' number. If that name lacks the prefix, the number stays 0. If the rest of the name is
            ' not numeric, CInt throws.
            Dim MostRecentSnapshot As String = IO.Path.GetFileName(PreviousSnapshotFiles(PreviousSnapshotFiles.Length - 1))
            If MostRecentSnapshot.StartsWith(SnapshotPrefix) = True Then
                MostRecentSnapshot = MostRecentSnapshot.Substring(SnapshotPrefix.Length)
                MostRecentSnapshot = IO.Path.GetFileNameWithoutExtension(MostRecentSnapshot)
                ' With the prefix "shot", a last file "shot00000007.png" strips to "00000007", and
                ' the next snapshot becomes "shot00000008.png".
                NextSnapshotNumber = CInt(MostRecentSnapshot) + 1
            End If
        End If

        ' Save the screenshot to the snapshot folder. 
        SnapshotPath = IO.Path.Combine(SnapshotPath, SnapshotPrefix & NextSnapshotNumber.ToString("00000000") & ".png")

        bmp.Save(SnapshotPath, Imaging.ImageFormat.Png)
        ' The bitmap is disposed only after the save succeeds. If Save throws, the button stays
        ' hidden.
        bmp.Dispose()
        DoSnapshot.Visible = True

    End Sub

End Class
