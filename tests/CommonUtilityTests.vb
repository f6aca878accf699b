Imports System.Windows.Forms
Imports CommonUtility
Imports Xunit

''' <summary>
''' clsCommonUtility's Unit, VI_NONVI and load values are Shared and are reached through the type
''' name, so they carry over between tests. Each test therefore sets every value it reads before it
''' asserts.
''' </summary>
Public Class CommonUtilityTests

    <Fact>
    Public Sub GetRefrigerant_MapsCodesIgnoringCase()
        ' The lower-case code "410a" is expected to give the R-410A entry, so the lookup ignores
        ' case.
        Dim blend = clsCommonUtility.GetRefrigerant("410a")
        Assert.Equal(32125, blend.RefrigerantID)
        Assert.Equal("R-410A", blend.RefrigerantName)
        Assert.Equal("AZ-20(50-50 BLEND)", blend.RefrigerantType)
        Assert.Equal("R-134a", clsCommonUtility.GetRefrigerant("134a").RefrigerantName)
        ' A code that is not in the table gives a default structure with ID 0 and a Nothing name.
        ' Program.vb checks for that Nothing name to print "unknown".
        Dim unknown = clsCommonUtility.GetRefrigerant("R-22")
        Assert.Equal(0, unknown.RefrigerantID)
        Assert.Null(unknown.RefrigerantName)
    End Sub

    <Fact>
    Public Sub GetSubcoolingLoadValue_VIAndNonVI_CompressorAndEvaporator()
        ' The expected values match these sums. In VI mode the compressor value 340 is the
        ' magnitude of MechanicalLoad (-340). In NONVI mode 150 = 1200 − 1000 − 50, which is
        ' PrimaryLoad minus PrimaryLoadAtZeroSubcool minus NaturalLoad.
        clsCommonUtility.MechanicalLoad = -340
        clsCommonUtility.PrimaryLoad = 1200
        clsCommonUtility.PrimaryLoadAtZeroSubcool = 1000
        clsCommonUtility.NaturalLoad = 50
        clsCommonUtility.MechanicalLoadEvap = 0
        clsCommonUtility.PrimaryLoadEvap = 900
        clsCommonUtility.PrimaryLoadEvapAtZeroSubcool = 760
        clsCommonUtility.NaturalLoadEvap = 40

        clsCommonUtility.VI_NONVI = EnumVI_NONVI.VI
        Assert.Equal(340, clsCommonUtility.GetSubcoolingLoadValue(True))
        Assert.Equal(0, clsCommonUtility.GetSubcoolingLoadValue(False))

        clsCommonUtility.VI_NONVI = EnumVI_NONVI.NONVI
        Assert.Equal(150, clsCommonUtility.GetSubcoolingLoadValue(True))
        Assert.Equal(0, clsCommonUtility.GetSubcoolingLoadValue(False))
        ' While MechanicalLoadEvap is 0, the evaporator value is expected to be 0. Once it is
        ' nonzero, the expected 100 is 900 − 760 − 40, not the 12 itself.
        clsCommonUtility.MechanicalLoadEvap = 12
        Assert.Equal(100, clsCommonUtility.GetSubcoolingLoadValue(False))
    End Sub

    <Fact>
    Public Sub SetDefaultCondSubool_FollowsTheUnit()
        ' The two defaults are the same difference in two units: 10 °F of subcooling is 10 / 1.8 ≈
        ' 5.6 K.
        clsCommonUtility.Unit = EnumUnit.SI
        Assert.Equal(5.6, CDbl(clsCommonUtility.SetDefaultCondSubool()))
        clsCommonUtility.Unit = EnumUnit.English
        Assert.Equal(10.0, CDbl(clsCommonUtility.SetDefaultCondSubool()))
    End Sub

    <Fact>
    Public Sub GetMinCondTempSpecified_TakesTheSecondUnlessZero()
        ' A second argument of 0 means nothing was specified, so 80 comes back. Any nonzero second
        ' value is returned, whether it is lower (65) or higher (95) than the first.
        Assert.Equal(80.0, CDbl(clsCommonUtility.GetMinCondTempSpecified(80, 0)))
        Assert.Equal(65.0, CDbl(clsCommonUtility.GetMinCondTempSpecified(80, 65)))
        Assert.Equal(95.0, CDbl(clsCommonUtility.GetMinCondTempSpecified(80, 95)))
    End Sub

    ''' <summary>
    ''' Feeds a made-up key press to CheckNumeric. Handled = True means the key was refused and
    ''' never reaches the text box.
    ''' </summary>
    Private Shared Function Refused(ByVal box As TextBox, ByVal key As Char, Optional ByVal negatives As Boolean = True) As Boolean
        Dim e As New KeyPressEventArgs(key)
        clsCommonUtility.CheckNumeric(e, box, negatives)
        Return e.Handled
    End Function

    <Fact>
    Public Sub CheckNumeric_LetsOnlyNumberKeysThrough()
        Using box As New TextBox With {.Text = "1.5"}
            ' Puts the caret at the end of "1.5", so each key is judged as typed after the
            ' existing text.
            box.Select(3, 0)
            Assert.False(Refused(box, "7"c))
            Assert.False(Refused(box, "-"c))
            Assert.False(Refused(box, ChrW(Keys.Back)))
            Assert.True(Refused(box, "a"c))
            ' A second decimal point is refused because "1.5" already holds one.
            Assert.True(Refused(box, "."c))
            Assert.True(Refused(box, "-"c, negatives:=False))
            ' The text already holds a minus sign, so a second one is expected to be refused.
            box.Text = "-1"
            box.Select(2, 0)
            Assert.True(Refused(box, "-"c))
        End Using
    End Sub

    <Fact>
    Public Sub ConvertTexttoDouble_TidiesTheText()
        ' Empty text is turned into "0", and the call returns True.
        Using box As New TextBox With {.Text = ""}
            Assert.True(clsCommonUtility.ConvertTexttoDouble(box, True))
            Assert.Equal("0", box.Text)
            box.Text = "."
            clsCommonUtility.ConvertTexttoDouble(box)
            Assert.Equal("0", box.Text)
            ' Leading and trailing zeros are dropped: "007.50" becomes "7.5". The third argument
            ' acts as a number format, so "0.00" turns 3.14159 into "3.14".
            box.Text = "007.50"
            clsCommonUtility.ConvertTexttoDouble(box, True)
            Assert.Equal("7.5", box.Text)
            box.Text = "3.14159"
            clsCommonUtility.ConvertTexttoDouble(box, True, "0.00")
            Assert.Equal("3.14", box.Text)
            ' A lone "-" is cleared to empty text, unlike "." which becomes "0".
            box.Text = "-"
            clsCommonUtility.ConvertTexttoDouble(box, True)
            Assert.Equal("", box.Text)
        End Using
    End Sub

End Class
