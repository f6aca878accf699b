Imports System.IO
Imports System.Windows.Forms
Imports CommonUtility
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' ValidationManager reads the shared clsCommonUtility.Unit, so each test sets it first and the SI
''' tests restore English in Finally.
''' </summary>
Public Class ValidationTests

    <Fact>
    Public Sub Limits_InEnglishUnits()
        clsCommonUtility.Unit = EnumUnit.English
        ' 210.04 is rounded to 210.0 before it meets the 210 °F maximum.
        Assert.True(ValidationManager.Validate_CondensingTempMax(210.04))
        ' ReturnValue is expected to hold 210.0, the rounded figure that was compared. 210.1 is
        ' over the 210 maximum.
        Assert.Equal(210.0, ValidationManager.ReturnValue)
        Assert.False(ValidationManager.Validate_CondensingTempMax(210.1))
        ' The minimum return gas temperature is evaporating 20 + superheat 5.
        Assert.True(ValidationManager.ValidateReturnGasTemp_Min(25, 20))
        Assert.Equal(25.0, ValidationManager.ReturnValue)
        Assert.False(ValidationManager.ValidateReturnGasTemp_Min(24.9, 20))
    End Sub

    <Fact>
    Public Sub Limits_InSIUnits_ComeFromUnitConvert()
        clsCommonUtility.Unit = EnumUnit.SI
        Try
            ' 210 °F is 98.9 °C.
            Assert.True(ValidationManager.Validate_CondensingTempMax(98.9))
            Assert.Equal(98.9, ValidationManager.ReturnValue)
            ' 99.0 is above the converted 98.9 and fails.
            Assert.False(ValidationManager.Validate_CondensingTempMax(99.0))
            ' A superheat of 5 °F is a difference of 2.8 K.
            Assert.True(ValidationManager.ValidateCompressorSuperHeat(2.8))
            Assert.Equal(2.8, ValidationManager.ReturnValue)
            ' 2.7 fails, so the superheat check enforces a minimum.
            Assert.False(ValidationManager.ValidateCompressorSuperHeat(2.7))
        Finally
            clsCommonUtility.Unit = EnumUnit.English
        End Try
    End Sub

    <Fact>
    Public Sub ValidateCondSubcool_IsTrueWhenOutOfRange()
        clsCommonUtility.Unit = EnumUnit.English
        Assert.False(ValidationManager.ValidateCondSubcool(5))
        Assert.True(ValidationManager.ValidateCondSubcool(10.5))
        Assert.True(ValidationManager.ValidateCondSubcool(-1))
    End Sub

    <Fact>
    Public Sub ValidateCompressorSuperHeat_Max_RoundsTheSILimitToOneDecimal()
        clsCommonUtility.Unit = EnumUnit.SI
        Try
            ' 125 °F is 51.7 °C; less an evaporating 20.04 leaves 31.66, shown as 31.7.
            Assert.True(ValidationManager.ValidateCompressorSuperHeat_Max(31.7, 20.04))
            ' ReturnValue is the unrounded 31.66, compared to six places. Input is checked against
            ' the rounded 31.7, so 31.7 passes and 31.8 fails.
            Assert.Equal(31.66, ValidationManager.ReturnValue, 6)
            Assert.False(ValidationManager.ValidateCompressorSuperHeat_Max(31.8, 20.04))
        Finally
            clsCommonUtility.Unit = EnumUnit.English
        End Try
    End Sub

    <Fact>
    Public Sub Validate_Pressure_ReadsTheLimitsOfTheRefrigerant()
        ' The GUID in "N" form gives each run its own file, so runs cannot share one database.
        Dim dbPath = Path.Combine(Path.GetTempPath(), "ratings_" & Guid.NewGuid().ToString("N") & ".db")
        Dim connectionString = "Data Source=" & dbPath & ";Version=3"
        Using connection As New SqliteConnection(connectionString)
            connection.Open()
            ' The table comes from a script copied to the test output folder. The INSERT relies on
            ' its column order: refrigerant, PSI min, PSI max, BAR min, BAR max.
            Using create As New SqliteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Validate_MinMaxPressure.sql")), connection)
                create.ExecuteNonQuery()
            End Using
            ' R-22 spans 10 to 400 PSI, and R-404A spans 1.4 to 31.0 BAR.
            For Each row In {New Object() {"R-22", 10.0, 400.0, 0.7, 27.6}, New Object() {"R-404A", 20.0, 450.0, 1.4, 31.0}}
                Using insert As New SqliteCommand("INSERT INTO Validate_MinMaxPressure VALUES (@ref, @psiMin, @psiMax, @barMin, @barMax)", connection)
                    insert.Parameters.AddWithValue("@ref", row(0))
                    insert.Parameters.AddWithValue("@psiMin", row(1))
                    insert.Parameters.AddWithValue("@psiMax", row(2))
                    insert.Parameters.AddWithValue("@barMin", row(3))
                    insert.Parameters.AddWithValue("@barMax", row(4))
                    insert.ExecuteNonQuery()
                End Using
            Next
        End Using
        ' The seeding connection is already closed, and Validate_Pressure reaches the file only
        ' through this shared connection string.
        clsCommonUtility.ConnectionStringRatings = connectionString
        Try
            ' Both bounds are inclusive. 400 equals the R-22 PSI maximum and passes, 400.5 fails,
            ' 1.4 equals the R-404A BAR minimum and passes, and 1.3 fails.
            Assert.True(ValidationManager.Validate_Pressure(400, "R-22", "PSI", "Max"))
            Assert.False(ValidationManager.Validate_Pressure(400.5, "R-22", "PSI", "Max"))
            Assert.True(ValidationManager.Validate_Pressure(1.4, "R-404A", "BAR", "Min"))
            Assert.False(ValidationManager.Validate_Pressure(1.3, "R-404A", "BAR", "Min"))
        Finally
            ' Runs even if an assertion failed, so no temporary database is left behind.
            File.Delete(dbPath)
        End Try
    End Sub

    <Fact>
    Public Sub ValidateText_ChecksTheNumericTextBoxOfAForm()
        ' The Label added first means ValidateText must pass over controls that are not
        ' uCtrlTextBox.
        Using form As New Form(), box As New uCtrlTextBox With {.Required = True, .Tag = "Evaporating temperature"}
            form.Controls.Add(New Label())
            form.Controls.Add(box)
            box.Text = "12"
            Assert.True(ValidationManager.ValidateText(form))
            box.Text = ""
            ' Only the failing call is wrapped; the passing call above shows no dialog.
            Using closer As New DialogCloser()
                Assert.False(ValidationManager.ValidateText(form))
                ' Assert.Single also proves that exactly one message was shown.
                Assert.Equal("Invalid Entry|Evaporating temperature" & vbCrLf & "A value is required here.", Assert.Single(closer.Texts))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ValidateText_ChecksEveryBoxOfTheForm_AndThoseInItsGroups()
        Using form As New Form(), group As New GroupBox()
            ' This box has no Tag and is never emptied, so every expected message names a Tag.
            Dim evaporating As New uCtrlTextBox With {.Required = True, .Text = "20"}
            Dim condensing As New uCtrlTextBox With {.Required = True, .Tag = "Condensing temperature", .Text = "100"}
            Dim superheat As New uCtrlTextBox With {.Required = True, .Tag = "Superheat", .Text = "10"}
            ' Superheat sits inside a GroupBox, so ValidateText must look into nested containers.
            form.Controls.AddRange({evaporating, condensing, group})
            group.Controls.Add(superheat)
            Assert.True(ValidationManager.ValidateText(form))
            ' One box at a time is emptied and then restored, so each failing run has exactly one
            ' bad box.
            For Each box In {condensing, superheat}
                Dim text = box.Text
                box.Text = ""
                Using closer As New DialogCloser()
                    Assert.False(ValidationManager.ValidateText(form))
                    Assert.Equal("Invalid Entry|" & box.Tag & vbCrLf & "A value is required here.", Assert.Single(closer.Texts))
                End Using
                box.Text = text
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CheckBlankSpace_RemovesSpacesOfNumbers_AndTrimsLeadingSpacedText()
        ' For numbers every space goes: " 1 2 " becomes "12". For text, spaces are trimmed only
        ' when the text starts with one: "  a b " becomes "a b", while "a b " keeps its trailing
        ' space.
        Using box As New TextBox With {.Text = " 1 2 "}
            ValidationManager.CheckBlankSpace(box, True)
            Assert.Equal("12", box.Text)
            box.Text = "  a b "
            ValidationManager.CheckBlankSpace(box, False)
            Assert.Equal("a b", box.Text)
            box.Text = "a b "
            ValidationManager.CheckBlankSpace(box, False)
            Assert.Equal("a b ", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TextChecks_Symbols_Numbers_AndEVICodes()
        ' "#" counts as a special symbol but "-" does not, so refrigerant names such as R-22 pass.
        Assert.True(ValidationManager.HasSpecialSymbol("R#22"))
        Assert.False(ValidationManager.HasSpecialSymbol("R-22"))
        Assert.True(ValidationManager.HasPositiveDouble("12.5"))
        Assert.False(ValidationManager.HasPositiveDouble("12,5a"))
        Assert.Equal(12.5, ValidationManager.ConvertToDouble("12.5"))
        ' Text that is not a number gives 0.0 instead of throwing.
        Assert.Equal(0.0, ValidationManager.ConvertToDouble("abc"))
        ' The match is case-sensitive: "lv" is refused.
        Assert.True(ValidationManager.IsEVICompressor("LV"))
        Assert.False(ValidationManager.IsEVICompressor("lv"))
        Assert.False(ValidationManager.IsEVICompressor("ZS"))
    End Sub

End Class
