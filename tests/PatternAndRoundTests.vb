Imports FillStringPattern
Imports NumberRounding
Imports UserDefineEnum

Public Class PatternAndRoundTests

    <Fact>
    Public Sub FillsAndUnfillsMasks()
        Dim sp As New StringPattern
        ' Each x takes one input character, and literal characters are copied.
        Assert.Equal("(123) 456-7890", sp.FillStringPattern("1234567890", "(xxx) xxx-xxxx"))
        ' & upper-cases its character and ! lower-cases it.
        Assert.Equal("AB-cd", sp.FillStringPattern("abCD", "&&-!!"))
        ' Filling from the right drops the extra leftmost character: "12345" into four slots gives
        ' "23-45".
        Assert.Equal("23-45", sp.FillStringPattern("12345", "xx-xx", FillStringDirection.FromRight))
        ' Short input stops after the literal that follows the last filled slot.
        Assert.Equal("12-", sp.FillStringPattern("12", "xx-xx"))
        Assert.Equal("1234567890", sp.UnFillStringPattern("(123) 456-7890", "(xxx) xxx-xxxx"))
        Assert.Equal("2345", sp.UnFillStringPattern("23-45", "xx-xx", FillStringDirection.FromRight))
        Assert.Equal("abc", sp.FillStringPattern("abc", ""))
    End Sub

    <Fact>
    Public Sub NumericAndDateFormatsAndPatternResult()
        Dim sp As New StringPattern
        ' A numeric pattern is applied as a .NET format in the current culture.
        Assert.Equal((1234.5).ToString("0.00"), sp.FillStringPattern("1234.5", "0.00"))
        Assert.Equal("2020-02-03", sp.FillStringPattern(New Date(2020, 2, 3).ToString(), "yyyy-MM-dd"))
        Assert.Equal("12-34", New StringPattern("1234", "xx-xx").PatternResult)
        Assert.Equal("", New StringPattern().PatternResult)
    End Sub

    <Fact>
    Public Sub EachPolicyRounds()
        Dim nr As New NumRound
        ' The digit after the second place is 6, which is at least 5, so the value rounds up;
        ' negatives round symmetrically.
        Assert.Equal(2.35, nr.RoundValue(2.346, 2, 5, RoundingPolicy.Controlled))
        Assert.Equal(-2.35, nr.RoundValue(-2.346, 2, 5, RoundingPolicy.Controlled))
        Assert.Equal(3.0, nr.RoundValue(2.6, 2, 5, RoundingPolicy.Manual))
        ' RoundUp lifts any remainder (2.301 to 2.31); RoundDown drops it (2.349 to 2.34).
        Assert.Equal(2.31, nr.RoundValue(2.301, 2, 5, RoundingPolicy.RoundUp))
        Assert.Equal(2.34, nr.RoundValue(2.349, 2, 5, RoundingPolicy.RoundDown))
        ' The next digit is 7, below the round-up digit 8, so the value stays 2.3.
        Assert.Equal(2.3, nr.RoundValue(2.37, 1, 8, RoundingPolicy.Controlled))
    End Sub

    <Fact>
    Public Sub FullRoundingCarriesDigitByDigit()
        Dim nr As New NumRound(RoundingPolicy.Controlled, 1, 5, RoundBehaviour.OverSimpliedRound)
        ' RoundValue looks only at the next digit (4), giving 1.4. FullRoundValue carries from the
        ' last digit, 1.445 to 1.45 to 1.5.
        Assert.Equal(1.4, nr.RoundValue(1.445))
        Assert.Equal(1.5, nr.FullRoundValue(1.445))
        Assert.Equal(1.5, nr.GetRoundValue(1.445))
    End Sub

    <Fact>
    Public Sub IntegerAndLongForms()
        ' With round-up digit 5, 2.5 goes to 3, not to the even 2.
        Dim nr As New NumRound(2.5, 0)
        Assert.Equal(3, nr.GetRoundIntegerValue())
        Assert.Equal(3L, nr.RoundLongValue())
        Assert.Equal(-3, nr.RoundIntegerValue(-2.346, 2))
        ' Carrying digit by digit, 2.44 becomes 2.4 and then 2.
        Assert.Equal(2L, nr.FullRoundLongValue(2.44, 0))
    End Sub

    <Fact>
    Public Sub BadRoundUpValueRaises()
        ' Round-up digits of 11 and 0 are both rejected.
        Assert.ThrowsAny(Of Exception)(Function() New NumRound(RoundingPolicy.Controlled, 2, 11, RoundBehaviour.SimpliedRound))
        Assert.ThrowsAny(Of Exception)(Function() New NumRound().RoundValue(1.0, 2, 0, RoundingPolicy.Manual))
        Dim nr As New NumRound
        Assert.ThrowsAny(Of Exception)(Sub() nr.DecimalRoundUpValue = 0)
        ' The recorded error does not stop a later full rounding.
        Assert.Equal(1.5, nr.FullRoundValue(1.445, 1))
    End Sub

End Class
