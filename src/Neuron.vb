' Neurons hold one Dendrite per input and compete inside a NeuronBank. PonderStep1 averages the
' dendrites' match strengths and records the neuron on the bank if it beats the bank's best so
' far. PonderStep2 reads that final best, so it must run only after every neuron has done step 1.
' The winner gains confidence and pulls its expectations toward the bank inputs, while the others
' lose confidence slowly and are nudged at random. Every change is scaled by (1 - Confidence), so
' confident neurons move less.
Option Explicit On
Option Strict On

Public Class Neuron
    Implements IDisposable

    ' --- Static Properties ---

#Region "StaticProperties"
    ''' <summary>
    ''' Signals lie between MinSignal and MaxSignal; SignalRange is their span, 1 - (-1) = 2.
    ''' </summary>
    Public Const MinSignal As Single = -1
    Public Const MaxSignal As Single = +1
    Public Const SignalRange As Single = +2
#End Region

    ' --- Member Variables ---

    Public ListIndex As Integer
    Public DendriteCount As Integer
    Public Bank As NeuronBank

    ' --- Constructors/Initializers ---

    Public Sub New(ByVal Bank As NeuronBank, ByVal ListIndex As Integer, ByVal DendriteCount As Integer)

        Me.Bank = Bank
        Me.ListIndex = ListIndex
        Me.DendriteCount = DendriteCount

        m_Dendrites = New List(Of Dendrite)

        For I As Integer = 1 To DendriteCount

            ' Dendrite indexes run 0 to DendriteCount - 1, matching the positions PonderStep2
            ' reads from Bank.Inputs.
            m_Dendrites.Add(New Dendrite(Me, I - 1))

        Next

    End Sub

    ' --- Disposition ---

    Public Sub Dispose() Implements System.IDisposable.Dispose

        For Each Dendrite As Dendrite In m_Dendrites

            Dendrite.Dispose()

        Next
        m_Dendrites = Nothing

        Bank = Nothing

    End Sub

    ' --- Properties ---

#Region "Properties"
    Private m_Dendrites As List(Of Dendrite)
    Public ReadOnly Property Dendrites() As List(Of Dendrite)
        Get
            Return m_Dendrites
        End Get
    End Property

    Private m_MatchStrength As Single
    Public ReadOnly Property MatchStrength() As Single
        Get
            Return m_MatchStrength
        End Get
    End Property

    Private m_Confidence As Single = 0
    Public ReadOnly Property Confidence() As Single
        Get
            Return m_Confidence
        End Get
    End Property
#End Region

    ' --- Learning ---

    Public Sub Brainwash()

        ' Confidence restarts at 0, below the 0.05 floor that losing neurons otherwise keep.
        m_Confidence = 0

        For Each Dendrite As Dendrite In m_Dendrites

            Dendrite.Brainwash()

        Next

    End Sub

    ' --- Ponder ---

    Public Sub PonderStep1()

        Dim MatchSum As Single

        ' Compare Input with Expectations

        MatchSum = 0
        For Each Dendrite As Dendrite In m_Dendrites

            MatchSum += Dendrite.MatchStrength

        Next
        ' Matches 0.2, 0.6 and 1.0 average to 0.6; with no dendrites 0/0 gives NaN, which never
        ' passes the comparison below.
        MatchSum /= DendriteCount

        m_MatchStrength = MatchSum

        ' Update global best match

        If m_MatchStrength > Bank.BestMatchValue Then

            ' Strict > keeps the earliest neuron in bank order on ties.
            Bank.BestMatchValue = m_MatchStrength
            Bank.BestMatchIndex = ListIndex

        End If

    End Sub

    Public Sub PonderStep2()

        Dim Dendrite As Dendrite
        Dim Change As Single
        Dim InputValue As Single

        ' Adjust own confidence

        If ListIndex = Bank.BestMatchIndex Then

            ' Confidence 0.5 with match 0.6 becomes 0.98, clamped to 0.9.
            m_Confidence = Convert.ToSingle(m_Confidence + 0.8 * MatchStrength)

            If m_Confidence > 0.9 Then m_Confidence = 0.9

            ' If best match, adjust expectation level in direction of input

            For I As Integer = 0 To m_Dendrites.Count - 1

                Dendrite = m_Dendrites(I)
                InputValue = Bank.Inputs(I)

                Change = InputValue - Dendrite.Expectation
                ' Uses the confidence just updated: at 0.9, input 1 and expectation 0.2 give a
                ' change of 0.8 * 0.1 = 0.08. Inputs must hold at least one value per dendrite.
                Change *= (1 - Confidence)
                Dendrite.Expectation += Change


            Next

        Else

            ' With best match 0.6 confidence drops by 0.0004 per call.
            m_Confidence = Convert.ToSingle(m_Confidence - 0.001 * (1 - Bank.BestMatchValue))

            If m_Confidence < 0.05 Then m_Confidence = 0.05

            ' Else adjust expectation level at random

            For I As Integer = 0 To m_Dendrites.Count - 1

                Dendrite = m_Dendrites(I)
                InputValue = Bank.Inputs(I)

                ' Special case: nearly same match as best neuron -> randomly change

                If (Bank.BestMatchValue - MatchStrength <= 0.1) Then

                    ' Within 0.1 of the winner, each expectation moves up or down, with even odds,
                    ' by up to 0.05 * (1 - Confidence).
                    If Rnd() > 0.5 Then

                        Dendrite.Expectation += Rnd() * 0.05F * (1 - Confidence)

                    Else

                        Dendrite.Expectation -= Rnd() * 0.05F * (1 - Confidence)

                    End If

                Else

                    Change = InputValue - Dendrite.Expectation
                    Change *= (1 - Confidence)
                    Change = Convert.ToSingle(Change * 0.2)
                    ' The pull is scaled by 0.2 and then by a random factor within ±0.00001, so it
                    ' is tiny and its sign random.
                    Dendrite.Expectation += RandomPlusMinus(0.00001F) * Change

                End If


            Next

        End If

    End Sub

    ' --- Helper Functions ---

    Public Function RandomPlusMinus(ByVal Degree As Single) As Single

        ' The result lies between -Degree and +Degree.
        If Rnd(1) > 0.5 Then

            Return Rnd() * Degree

        Else

            Return -Rnd() * Degree

        End If

    End Function

End Class
