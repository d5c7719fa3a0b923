''' <summary>
''' The rules that NeuronBank, Neuron and Dendrite learn by.
''' </summary>
Public Class LearningTests

    ''' <summary>
    ''' The input count sets how many dendrites each neuron has, and Inputs gets one value per
    ''' dendrite before any Ponder.
    ''' </summary>
    Private Function NewBank(ByVal NeuronCount As Integer, ByVal Inputs As Single()) As NeuronBank
        Dim Bank As New NeuronBank(Inputs.Length, NeuronCount)
        Bank.Inputs.AddRange(Inputs)
        Return Bank
    End Function

    <Fact>
    Public Sub TheBestMatchMovesTowardTheInputByOneLessItsConfidenceUpToTheCap()
        Dim Bank = NewBank(1, {1, 1})
        Dim Winner = Bank.Neurons(0)
        Winner.Dendrites(0).Expectation = 0.5
        Winner.Dendrites(1).Expectation = -0.5
        Bank.Ponder()
        ' Matches 0.5/6 and a negative one scaled by confidence 0 give 1/24; confidence 0.8/24.
        Assert.Equal(1 / 24.0F, Winner.MatchStrength, 0.00001F)
        Assert.Equal(0.8F / 24, Winner.Confidence, 0.00001F)
        ' Each expectation moves by (input - expectation) * (1 - confidence): 0.5 moves by 0.5 and
        ' -0.5 by 1.5, each scaled that way.
        Assert.Equal(0.5F + 0.5F * (1 - Winner.Confidence), Winner.Dendrites(0).Expectation, 0.00001F)
        Assert.Equal(-0.5F + 1.5F * (1 - Winner.Confidence), Winner.Dendrites(1).Expectation, 0.00001F)
        ' Twenty more steps push confidence up to exactly the 0.9 cap.
        For I As Integer = 1 To 20
            Bank.Ponder()
        Next
        Assert.Equal(0.9F, Winner.Confidence)
    End Sub

    <Fact>
    Public Sub TheEarlierNeuronWinsATieAndLosersAreFlooredAndNudgedALittle()
        Dim Bank = NewBank(3, Enumerable.Repeat(1.0F, 25).ToArray())
        Bank.Neurons(0).Dendrites.ForEach(Sub(Dendrite) Dendrite.Expectation = 1)
        Bank.Neurons(1).Dendrites.ForEach(Sub(Dendrite) Dendrite.Expectation = 1)
        Bank.Neurons(2).Dendrites.ForEach(Sub(Dendrite) Dendrite.Expectation = -1)
        Bank.Ponder()
        ' Neurons 0 and 1 tie on a perfect match; the 1-based index 1 names the earlier one, and
        ' neuron 1 as a loser gets the 0.05 floor.
        Assert.Equal(1, Bank.BestMatchIndex)
        Assert.Equal(0.05F, Bank.Neurons(1).Confidence)
        ' A loser within 0.1 of the best moves by less than 0.05 * (1 - confidence); one further
        ' off by less than 0.00001 of its scaled change.
        Assert.All(Bank.Neurons(1).Dendrites, Sub(Dendrite) Assert.InRange(Dendrite.Expectation, 1 - 0.05F * 0.95F, 1.0F))
        Assert.All(Bank.Neurons(2).Dendrites, Sub(Dendrite) Assert.InRange(Dendrite.Expectation, -1.0F, -1 + 0.00001F))
    End Sub

    <Fact>
    Public Sub DendriteClampsItsValuesAndScalesANegativeMatchByConfidence()
        Dim Bank = NewBank(1, {1})
        Dim Dendrite = Bank.Neurons(0).Dendrites(0)
        Dendrite.Expectation = 2
        Dendrite.Care = 2
        ' Expectation clamps to the range -1 to 1, and Care to the range 0 to 1.
        Assert.Equal(1.0F, Dendrite.Expectation)
        Assert.Equal(1.0F, Dendrite.Care)
        Dendrite.Expectation = -2
        Dendrite.Care = -2
        Assert.Equal(-1.0F, Dendrite.Expectation)
        Assert.Equal(0.0F, Dendrite.Care)
        ' A perfect match wins confidence 0.8/6; the opposite input then matches -1 * confidence.
        Dendrite.Care = 1
        Dendrite.Expectation = 1
        Bank.Ponder()
        ' The input changes without another Ponder, so the dendrite's match reflects the new input
        ' against the confidence already earned.
        Bank.Inputs(0) = -1
        Assert.Equal(-Bank.Neurons(0).Confidence, Dendrite.MatchStrength, 0.00001F)
        Assert.Equal(0.8F / 6, Bank.Neurons(0).Confidence, 0.00001F)
    End Sub

End Class
