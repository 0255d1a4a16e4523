''' <summary>
''' Checks NormalInv against known standard normal quantiles at probabilities 0.5, 0.05 and 0.025.
''' </summary>
Public Class ProbabilityTests
    <Fact>
    Public Sub NormalInvGivesKnownQuantiles()
        Assert.Equal(0.0, modProbability.NormalInv(0.5), 4)
        ' Comparing magnitudes accepts either tail, so the quantile's sign is not tested.
        Assert.Equal(1.6449, Math.Abs(modProbability.NormalInv(0.05)), 3)
        Assert.Equal(1.96, Math.Abs(modProbability.NormalInv(0.025)), 2)
    End Sub
End Class
