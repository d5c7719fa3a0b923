''' <summary>
''' Scores how closely one input of the owning neuron's bank matches a stored expectation, weighted
''' by a care factor. The constructor calls Brainwash to seed a random expectation and full care,
''' the setters clamp later edits, and MatchStrength reads the input through ForNeuron, so it fails
''' after Dispose clears that link.
''' </summary>
Public Class Dendrite
    Implements IDisposable

    Sub New(ByVal ForNeuron As Neuron, ByVal InputIndex As Integer)
        Me.ForNeuron = ForNeuron
        Me.InputIndex = InputIndex

        Brainwash()
    End Sub

    Sub Dispose() Implements System.IDisposable.Dispose
        ForNeuron = Nothing
    End Sub

    Public ForNeuron As Neuron
    Private m_Expectation As Single
    Private m_Care As Single

    Public Property Expectation() As Single
        Get
            Return m_Expectation
        End Get
        Set(ByVal Value As Single)
            m_Expectation = Value
            If (m_Expectation < Neuron.MinSignal) Then m_Expectation = Neuron.MinSignal
            If (m_Expectation > Neuron.MaxSignal) Then m_Expectation = Neuron.MaxSignal
        End Set
    End Property
    Public Property Care() As Single
        Get
            Return m_Care
        End Get
        Set(ByVal Value As Single)
            m_Care = Value
            ' Care stays within 0 to 1, so it scales a match without flipping its sign.
            If (m_Care < 0) Then m_Care = 0
            If (m_Care > 1) Then m_Care = 1
        End Set
    End Property
    Public ReadOnly Property MatchStrength() As Single
        Get
            Dim Value As Single = ForNeuron.Bank.Inputs(InputIndex)
            Dim MatchValue As Single = m_Care * (1 - Math.Abs(Value - m_Expectation))
            If (MatchValue < 0) Then
                'neuron strength is normally maximized at lr = 1/6
                'therefore make sure that the min strength is -1 at lr = 1/6
                MatchValue *= ForNeuron.Confidence * 6
            End If
            ' Example: Care 1, input 0.2 and expectation 0.7 give 0.5, then 0.5/6 here; a gap of
            ' 1.5 gives -0.5, which becomes -0.5 times Confidence.
            MatchValue /= 6
            Return MatchValue
        End Get
    End Property

    Public InputIndex As Integer

    Sub Brainwash()
        ' Rnd returns values from 0 up to but not including 1, so the expectation starts at or
        ' above MinSignal and below MinSignal plus SignalRange.
        m_Expectation = Neuron.MinSignal + (Rnd() * Neuron.SignalRange)
        m_Care = 1
    End Sub
End Class
