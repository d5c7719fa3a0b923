''' <summary>
''' One test a job of the window, each on a Form1 shown as the program shows it, with the
''' settings of src/App.config and the shipped pattern sheet beside the test exe.
''' </summary>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
Public Class FormTests

    Private Shared ReadOnly Folder As String = AppContext.BaseDirectory

    Private Function ShowForm() As Form1
        Dim Form As New Form1
        Form.Show()
        Application.DoEvents()
        Return Form
    End Function

    Private Function Board(ByVal Form As Form1) As Integer()
        Return Form.InputPixelPanel.Controls.Cast(Of Control).Select(Function(Pixel) CInt(Pixel.BackColor.R)).ToArray()
    End Function

    ''' <summary>The shades of pattern Number (1-based) on the sheet: 3 across, 5x5 with dividers.</summary>
    Private Function SheetPattern(ByVal Number As Integer) As Integer()
        Dim Shades As New List(Of Integer)
        Using Sheet As New Bitmap(IO.Path.Combine(Folder, "PatternSheet.png"))
            For Row As Integer = 0 To 4
                For Column As Integer = 0 To 4
                    Shades.Add(Sheet.GetPixel(((Number - 1) Mod 3) * 6 + 1 + Column, ((Number - 1) \ 3) * 6 + 1 + Row).R)
                Next
            Next
        End Using
        Return Shades.ToArray()
    End Function

    <Fact>
    Public Sub StartBuildsTheBoardAndOneViewerANeuronFromTheSettingsAndSheet()
        Using Form = ShowForm()
            Assert.Equal("Pattern Sniffer 1.0", Form.Text)
            Assert.Equal("of 9", Form.TotalPatterns.Text)
            Assert.Equal(9D, Form.PatternNumber.Maximum)
            Assert.Equal(25, Form.InputPixelPanel.Controls.Count)
            Assert.Equal(12, Form.NeuronList.Controls.OfType(Of NeuronViewer).Count())
        End Using
    End Sub

    <Fact>
    Public Sub StartStopsOnASheetOfTheWrongSize()
        Dim SheetPath As String = IO.Path.Combine(Folder, "PatternSheet.png")
        Dim Shipped As Byte() = IO.File.ReadAllBytes(SheetPath)
        ' Windows Forms hands an exception of the Load event to Application.ThreadException.
        Dim Failure As Exception = Nothing
        Dim Report As Threading.ThreadExceptionEventHandler = Sub(Sender, E) Failure = E.Exception
        AddHandler Application.ThreadException, Report
        Try
            For Each Wrong In {New Size(20, 19), New Size(19, 20)}
                IO.File.Delete(SheetPath)
                Using Sheet As New Bitmap(Wrong.Width, Wrong.Height)
                    Sheet.Save(SheetPath, Imaging.ImageFormat.Png)
                End Using
                Failure = Nothing
                Using Form = ShowForm()
                    Assert.StartsWith("Source image has an inappropriate " & If(Wrong.Width = 20, "width", "height"), Failure.Message)
                    Assert.Equal("of X", Form.TotalPatterns.Text)
                End Using
            Next
        Finally
            RemoveHandler Application.ThreadException, Report
            IO.File.Delete(SheetPath)
            IO.File.WriteAllBytes(SheetPath, Shipped)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheWindowEndsTheProgram()
        Dim Closed As Form = Nothing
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
        Assert.IsType(Of Form1)(Closed)
        Assert.True(Closed.IsDisposed)
    End Sub

End Class
