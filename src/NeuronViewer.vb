' A form shows one neuron as a grid of grey panels, one per dendrite, darker where the expectation
' is higher. ConstructDendrites builds and colours the panels once. UpdateDisplay recolours them,
' marks the form red when the neuron holds the bank's best match, and shades the match and
' confidence indicators.
Option Explicit On
Option Strict On

Public Class NeuronViewer

    ' Viewer to visualize innards of a neuron in a NeuronBank.
    ' Visualizes a D x D x N x N dendrite grid
    ' Shows whether neuron has highest match in bank

    Public Shared Rows As Integer = 5
    ''' <summary>
    ''' The neuron needs at least Rows * Columns dendrites, here 25, read in row-major order.
    ''' </summary>
    Public Shared Columns As Integer = 5

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private ForNeuron As Neuron

    Public Sub New(ByVal ForNeuron As Neuron)

        InitializeComponent()

        Me.ForNeuron = ForNeuron
        ConstructDendrites()
        Caption.Text = "Neuron " & ForNeuron.ListIndex

    End Sub

    Private Sub ConstructDendrites()

        ' Panels are one pixel wider than their step, so neighbours share a border line: a
        ' 208-pixel panel gives width 41 and lefts 4, 44, …, 164.
        Dim Width As Integer = (DendritesPanel.Width - 8) \ Columns + 1
        Dim Height As Integer = DendritesPanel.Height \ Rows + 1
        Dim Panel As Panel
        Dim BaseColor As Single

        For Row As Integer = 0 To Rows - 1
            For Column As Integer = 0 To Columns - 1

                Panel = New Panel
                Panel.BorderStyle = BorderStyle.FixedSingle
                Panel.BackColor = Color.White
                Panel.Width = Width
                Panel.Height = Height
                Panel.Left = 4 + Column * (Width - 1)
                Panel.Top = Row * (Height - 1)

                BaseColor = ForNeuron.Dendrites(Row * Columns + Column).Expectation
                ' Expectation 1 maps to black, -1 to white and 0 to 128; values outside -1..+1
                ' make FromArgb throw.
                BaseColor = (1 - BaseColor) / 2 * 255
                Panel.BackColor = Color.FromArgb(CInt(BaseColor), _
                                                 CInt(BaseColor), _
                                                 CInt(BaseColor))

                DendritesPanel.Controls.Add(Panel)

            Next
        Next

    End Sub

    Public Sub UpdateDisplay()

        ' Update dendrite grid

        Dim Dendrite As Dendrite
        Dim Panel As Panel

        For Row As Integer = 0 To Rows - 1
            For Column As Integer = 0 To Columns - 1

                Dendrite = ForNeuron.Dendrites(Row * Columns + Column)
                ' Relies on the grid panels being DendritesPanel's controls in the same row-major
                ' order they were added.
                Panel = CType(DendritesPanel.Controls(Row * Columns + Column), Panel)
                Panel.BackColor = NeuralValueToColor(Dendrite.Expectation, False)

            Next
        Next

        ' Uses >= so that the neuron holding the best value, and any tie, is shown red.
        If ForNeuron.MatchStrength >= ForNeuron.Bank.BestMatchValue Then

            Me.BackColor = Color.Red
            MatchLevel.BackColor = NeuralValueToColor(ForNeuron.MatchStrength, False)

        Else

            Me.BackColor = Color.DarkGray
            MatchLevel.BackColor = NeuralValueToColor(ForNeuron.MatchStrength, False)

        End If

        ConfidenceLevel.BackColor = NeuralValueToColor(ForNeuron.Confidence, True)

    End Sub

    Private Function NeuralValueToColor(ByVal Value As Single, ByVal ZeroClamped As Boolean) As Color

        Dim Level As Integer

        If ZeroClamped Then

            ' Confidence 0 is white, 1 black; 0.9 gives 25.5, which CInt rounds to 26.
            Level = CInt(255 - 255 * Value)

        Else

            Level = CInt(255 - 255 * ((Value + 1.0) / 2))

        End If

        Return Color.FromArgb(Level, Level, Level)

    End Function

End Class
