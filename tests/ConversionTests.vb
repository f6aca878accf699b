Imports CommonUtility
Imports Xunit

Public Class ConversionTests

    <Fact>
    Public Sub UnitConvert_ConvertsTemperaturesAndDifferences()
        ' Worked numbers: (212 − 32) / 1.8 = 100 °C, and back again 100 × 1.8 + 32 = 212 °F.
        Assert.Equal(100.0, UnitConversion.UnitConvert(212, UConversion.Fahrenheit_To_Celcius, 1))
        Assert.Equal(212.0, UnitConversion.UnitConvert(100, UConversion.Celcius_To_Fahrenheit, 1))
        ' A difference of 5 °F is 5 / 1.8 = 2.78 K.
        Assert.Equal(2.8, UnitConversion.UnitConvert(5, UConversion.Fahrenheit_To_Kelvin, 1))
    End Sub

    <Fact>
    Public Sub UnitConvert_ConvertsPressuresBothWaysAndFlow()
        ' 1 psi is 0.0689474 bar.
        Assert.Equal(6.89, UnitConversion.UnitConvert(100, UConversion.Psi_To_Bar, 2))
        ' The inverse of Psi_To_Bar: 6.89474 / 0.0689474 = 100 psi.
        Assert.Equal(100.0, UnitConversion.UnitConvert(6.89474, UConversion.Bar_To_Psi, 2))
        ' 10 US gal/min * 60 * 0.0037854 m3 = 2.271 m3/h.
        Assert.Equal(2.271, UnitConversion.UnitConvert(10, UConversion.GPM_To_M3H, 3))
    End Sub

    <Fact>
    Public Sub UnitConvert_HasACaseForEveryMember_AndAnUnknownOneGivesMinusOne()
        Using closer As New DialogCloser()
            ' Every member of UConversion is converted while the closer records any form that
            ' opens. An empty Texts list then shows that no member reached the unlisted-conversion
            ' message.
            For Each method As UConversion In [Enum].GetValues(GetType(UConversion))
                UnitConversion.UnitConvert(2, method, 2)
            Next
            Assert.Empty(closer.Texts)

            ' A value outside the enum returns -1 and shows a message box. The closer captures its
            ' text.
            Assert.Equal(-1.0, UnitConversion.UnitConvert(2, CType(999, UConversion), 2))
            Assert.Contains(closer.Texts, Function(t) t.Contains("not listed in the conversion"))
        End Using
    End Sub

    <Fact>
    Public Sub MyRound_SnapsCapacityToTheStepOfEachMethod()
        ' The third argument of myRound picks the rounding method. The bracket and step then
        ' depend on the unit type (second argument) and that method.
        Dim rounding As New clsRounding()
        ' Method 1: 1234 BTU/h lies in the 1000..2000 bracket, step 5.
        Assert.Equal(1235.0, rounding.myRound(1234, 1, 1))
        ' Any other method: 1234 lies in the 1000..10000 bracket, step 10.
        Assert.Equal(1230.0, rounding.myRound(1234, 1, 0))
    End Sub

    <Fact>
    Public Sub MyRound_BracketUpperBoundsAreInclusive_AndAnUnlistedUnitRoundsToWhole()
        Dim rounding As New clsRounding()
        ' 74.93 is inside "up to 75" (step 0.1); 75.3 is in the next bracket (step 0.5).
        Assert.Equal(74.9, rounding.myRound(74.93, 1, 1))
        Assert.Equal(75.5, rounding.myRound(75.3, 1, 1))
        ' Unit type 99 has no bracket table, so 12.345 is rounded to the whole number 12.
        Assert.Equal(12.0, rounding.myRound(12.345, 99))
    End Sub

End Class
