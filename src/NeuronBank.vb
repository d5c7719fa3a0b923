' A bank owns a list of neurons that share one list of input values and a running best match.
' Ponder resets the best value to -1, lets every neuron score itself in a first pass, then runs a
' second pass so each neuron adapts against the final winner. BestMatchIndex is kept between calls
' when no neuron beats -1.
Option Explicit On
Option Strict On

Public Class NeuronBank
    Implements IDisposable

    ' --- Constructors ---

    Public Sub New(ByVal InputCount As Integer, ByVal NeuronCount As Integer)

        For I As Integer = 1 To NeuronCount

            ' Neurons get ListIndex values from 1, so a BestMatchIndex of 0 names no neuron.
            m_Neurons.Add(New Neuron(Me, I, InputCount))

        Next

    End Sub

    ' --- Disposition ---

    Public Sub Dispose() Implements System.IDisposable.Dispose

        For Each Neuron As Neuron In m_Neurons

            Neuron.Dispose()

        Next
        m_Neurons = Nothing

        m_Inputs = Nothing

    End Sub

    ' --- Learning ---

    Public Sub Brainwash()

        For Each Neuron As Neuron In m_Neurons

            Neuron.Brainwash()

        Next

    End Sub

    ' --- Properties ---

    Public BestMatchValue As Single = Single.MaxValue
    ''' <summary>
    ''' BestMatchValue starts at Single.MaxValue, so before the first Ponder no neuron counts as the
    ''' best match.
    ''' </summary>
    Public BestMatchIndex As Integer

    Private m_Inputs As New List(Of Single)
    Public ReadOnly Property Inputs() As List(Of Single)
        Get
            Return m_Inputs
        End Get
    End Property

    Private m_Neurons As New List(Of Neuron)
    Public ReadOnly Property Neurons() As List(Of Neuron)
        Get
            Return m_Neurons
        End Get
    End Property

    ' --- Ponder ---

    Public Sub Ponder()

        ' Do not reset BestMatchIndex: keeps between calls
        BestMatchValue = -1

        ' For each neuron, compare current inputs with the neuron expectations

        For Each Neuron As Neuron In m_Neurons

            Neuron.PonderStep1()

        Next

        ' The second pass starts only after the first has finished for every neuron.
        For Each Neuron As Neuron In m_Neurons

            Neuron.PonderStep2()

        Next

    End Sub

End Class
