' Holds the numeric limits for refrigeration inputs such as return gas, superheat, subcooling,
' delta T, condensing and evaporator temperatures, and offers Boolean checks against them, plus
' helpers for WinForms text boxes and string parsing. Most range checks first call ConstValues,
' which rebuilds the limits from the current clsCommonUtility.Unit, so a unit switch takes effect
' at the next check. Checks that use a limit store it in the shared ReturnValue, where the caller
' can read the bound just applied. Several checks return True for an out-of-range value, so each
' result must be read per method. Pressure limits are read from the Validate_MinMaxPressure table
' instead.
Imports System.Data.SqlClient
Imports system.text
Imports System.Windows.Forms
Imports DataAccessLayer
Imports DataAccessLayer.clsDataAccessLayer

''' <summary>
''' Every member is Shared, so the limit fields and ReturnValue are process-wide state that the most
''' recent call overwrites.
''' </summary>
Public Class ValidationManager

    ''' <summary>
    ''' Limits are stored in Fahrenheit when the unit is English, and as converted values otherwise,
    ''' so callers must compare inputs given in the same unit system.
    ''' </summary>
    Public Shared ReturnGasTemp_Max As Double
    Public Shared ReturnGastemp_Min As Double
    Public Shared CompressorSuperHeat_Min As Double
    Public Shared EvaporatorSuperHeat_Min As Double
    Public Shared Subcooling_Max As Double
    Public Shared Subcooling_Min As Double
    Public Shared Subcooling_Max_NonVI As Double
    Public Shared DeltaT_Max As Double
    Public Shared DeltaT_Min As Double
    ''' <summary>
    ''' Set by most checks to the bound or derived figure they tested against. ValidateDeltaT, the
    ''' CondSubcool checks and the superheat-comparison checks leave it untouched, so after those it
    ''' still holds an earlier call's value.
    ''' </summary>
    Public Shared ReturnValue As Double
    Public Shared HighDesignCondTemp As Double
    Public Shared MinCondTempMax As Double
    Public Shared MinCondTempMin As Double
    Public Shared CondensingTempMax As Double
    Public Shared CondensingTempMin As Double
    Public Shared EvaporatorTempMax As Double
    Public Shared EvaportorTempMin As Double
    Public Shared CondensingTempMax_R744 As Double
    Public Shared CondensingTempMin_R744 As Double
    Public Shared EvaporatorTempMax_R744 As Double
    Public Shared EvaportorTempMin_R744 As Double
    Public Shared CondensingTempMax_R744MtSub As Double
    Public Shared CondensingTempMin_R744MtSub As Double
    Public Shared EvaporatorTempMax_R744MtSub As Double
    Public Shared EvaportorTempMin_R744MtSub As Double
    Public Shared CondensingTempMax_R744MtTC As Double
    Public Shared CondensingTempMin_R744MtTC As Double
    Public Shared EvaporatorTempMax_R744MtTC As Double
    Public Shared EvaportorTempMin_R744MtTC As Double
    Public Shared ReturnGasTemp_Max_ChangeSettings As Double
    Public Shared ReturnGastemp_Min_ChangeSettings As Double

    Public Shared CondensingPressureMax As Double
    Public Shared CondensingPressureMin As Double
    Public Shared EvaporatorPressureMax As Double
    Public Shared EvaportorPressureMin As Double
    Public Shared CondensingPressureMax_R744 As Double
    Public Shared CondensingPressureMin_R744 As Double
    Public Shared EvaporatorPressureMax_R744 As Double
    Public Shared EvaportorPressureMin_R744 As Double

    Public Shared CondSubcool_Max_NONVI As Double
    Public Shared CondSubcool_Max As Double
    Public Shared CondSubcool_Min As Double

    ''' <summary>
    ''' Recomputes every limit on each call instead of caching, so a change to clsCommonUtility.Unit
    ''' or CompressorsTempRangeType between calls is picked up at once.
    ''' </summary>
    Public Shared Sub ConstValues()
        ' IIf evaluates both arguments, so UnitConversion.UnitConvert runs even in English mode.
        ' Only the selected result is stored.
        ReturnGasTemp_Max = IIf(clsCommonUtility.Unit = EnumUnit.English, 125, UnitConversion.UnitConvert(125, UConversion.Fahrenheit_To_Celcius, 1))
        ReturnGastemp_Min = IIf(clsCommonUtility.Unit = EnumUnit.English, -15, UnitConversion.UnitConvert(-15, UConversion.Fahrenheit_To_Celcius, 1))
        ' Superheat, subcooling and delta T are temperature differences, so they use the Kelvin
        ' conversion rather than the Celsius one used for absolute temperatures.
        CompressorSuperHeat_Min = IIf(clsCommonUtility.Unit = EnumUnit.English, 5, UnitConversion.UnitConvert(5, UConversion.Fahrenheit_To_Kelvin, 1))
        EvaporatorSuperHeat_Min = IIf(clsCommonUtility.Unit = EnumUnit.English, 0.1, UnitConversion.UnitConvert(0.1, UConversion.Fahrenheit_To_Kelvin, 1))
        Subcooling_Max = IIf(clsCommonUtility.Unit = EnumUnit.English, 100, UnitConversion.UnitConvert(100, UConversion.Fahrenheit_To_Kelvin, 1))

        DeltaT_Max = IIf(clsCommonUtility.Unit = EnumUnit.English, 15, UnitConversion.UnitConvert(15, UConversion.Fahrenheit_To_Kelvin, 1))
        DeltaT_Min = IIf(clsCommonUtility.Unit = EnumUnit.English, 5, UnitConversion.UnitConvert(5, UConversion.Fahrenheit_To_Kelvin, 1))
        Subcooling_Min = IIf(clsCommonUtility.Unit = EnumUnit.English, 0, UnitConversion.UnitConvert(0, UConversion.Fahrenheit_To_Kelvin, 1))
        Subcooling_Max_NonVI = IIf(clsCommonUtility.Unit = EnumUnit.English, 100, UnitConversion.UnitConvert(100, UConversion.Fahrenheit_To_Kelvin, 1))

        HighDesignCondTemp = IIf(clsCommonUtility.Unit = EnumUnit.English, 140, UnitConversion.UnitConvert(140, UConversion.Fahrenheit_To_Celcius, 1))
        ' For conditional capacity
        MinCondTempMin = IIf(clsCommonUtility.Unit = EnumUnit.English, 0, UnitConversion.UnitConvert(0, UConversion.Fahrenheit_To_Celcius, 1))
        MinCondTempMax = IIf(clsCommonUtility.Unit = EnumUnit.English, 99, UnitConversion.UnitConvert(99, UConversion.Fahrenheit_To_Celcius, 1))

        ' For conditional capacity
        CondSubcool_Max = IIf(clsCommonUtility.Unit = EnumUnit.English, 10, UnitConversion.UnitConvert(10, UConversion.Fahrenheit_To_Kelvin, 1))
        CondSubcool_Min = IIf(clsCommonUtility.Unit = EnumUnit.English, 0, UnitConversion.UnitConvert(0, UConversion.Fahrenheit_To_Kelvin, 1))
        CondSubcool_Max_NONVI = IIf(clsCommonUtility.Unit = EnumUnit.English, 15, UnitConversion.UnitConvert(15, UConversion.Fahrenheit_To_Kelvin, 1))


        ' VB string equality treats Nothing and the empty string as equal, so both are replaced
        ' with "ref". That guarantees ToLower below has a non-null string.
        If clsCommonUtility.CompressorsTempRangeType = Nothing Then
            clsCommonUtility.CompressorsTempRangeType = "ref"
        End If

        ' The prefix test is case-insensitive. For example, "AIR" and "ai" both take the first
        ' branch, and anything not starting with "ai" or "he" falls to the last one.
        If clsCommonUtility.CompressorsTempRangeType.ToLower().StartsWith("ai") Then
            ReturnGasTemp_Max = IIf(clsCommonUtility.Unit = EnumUnit.English, 125, UnitConversion.UnitConvert(125, UConversion.Fahrenheit_To_Celcius, 1))
        ElseIf clsCommonUtility.CompressorsTempRangeType.ToLower().StartsWith("he") Then
            ReturnGasTemp_Max = IIf(clsCommonUtility.Unit = EnumUnit.English, 125, UnitConversion.UnitConvert(125, UConversion.Fahrenheit_To_Celcius, 1))
        Else
            ReturnGasTemp_Max = IIf(clsCommonUtility.Unit = EnumUnit.English, 125, UnitConversion.UnitConvert(125, UConversion.Fahrenheit_To_Celcius, 1))
        End If

        CondensingTempMax = IIf(clsCommonUtility.Unit = EnumUnit.English, 210, UnitConversion.UnitConvert(210, UConversion.Fahrenheit_To_Celcius, 1))
        CondensingTempMin = IIf(clsCommonUtility.Unit = EnumUnit.English, 30, UnitConversion.UnitConvert(30, UConversion.Fahrenheit_To_Celcius, 1))

        EvaporatorTempMax = IIf(clsCommonUtility.Unit = EnumUnit.English, 120, UnitConversion.UnitConvert(120, UConversion.Fahrenheit_To_Celcius, 1))
        EvaportorTempMin = IIf(clsCommonUtility.Unit = EnumUnit.English, -50, UnitConversion.UnitConvert(-50, UConversion.Fahrenheit_To_Celcius, 1))

        CondensingTempMax_R744 = IIf(clsCommonUtility.Unit = EnumUnit.English, 45, UnitConversion.UnitConvert(40, UConversion.Fahrenheit_To_Celcius, 1))
        CondensingTempMin_R744 = IIf(clsCommonUtility.Unit = EnumUnit.English, -10, UnitConversion.UnitConvert(-4, UConversion.Fahrenheit_To_Celcius, 1))

        EvaporatorTempMax_R744 = IIf(clsCommonUtility.Unit = EnumUnit.English, -5, UnitConversion.UnitConvert(-13, UConversion.Fahrenheit_To_Celcius, 1))
        EvaportorTempMin_R744 = IIf(clsCommonUtility.Unit = EnumUnit.English, -65, UnitConversion.UnitConvert(-58, UConversion.Fahrenheit_To_Celcius, 1))

        CondensingTempMax_R744 = IIf(clsCommonUtility.Unit = EnumUnit.English, 45, UnitConversion.UnitConvert(40, UConversion.Fahrenheit_To_Celcius, 1))
        CondensingTempMin_R744 = IIf(clsCommonUtility.Unit = EnumUnit.English, -10, UnitConversion.UnitConvert(-4, UConversion.Fahrenheit_To_Celcius, 1))

        EvaporatorTempMax_R744 = IIf(clsCommonUtility.Unit = EnumUnit.English, -5, UnitConversion.UnitConvert(-13, UConversion.Fahrenheit_To_Celcius, 1))
        EvaportorTempMin_R744 = IIf(clsCommonUtility.Unit = EnumUnit.English, -65, UnitConversion.UnitConvert(-58, UConversion.Fahrenheit_To_Celcius, 1))

        EvaporatorTempMax_R744MtSub = IIf(clsCommonUtility.Unit = EnumUnit.English, 45, UnitConversion.UnitConvert(45, UConversion.Fahrenheit_To_Celcius, 1))
        EvaportorTempMin_R744MtSub = IIf(clsCommonUtility.Unit = EnumUnit.English, -4, UnitConversion.UnitConvert(-4, UConversion.Fahrenheit_To_Celcius, 1))

    End Sub

    ''' <summary>
    ''' Passes when ReturnGasTemp is at or below ReturnGasTemp_Max. EvapTemp does not affect the
    ''' result. In English mode 125 passes and 125.1 fails.
    ''' </summary>
    Public Shared Function ValidateReturnGasTemp(ByVal ReturnGasTemp As Double, ByVal EvapTemp As Double) As Boolean
        ConstValues()

        ReturnValue = ReturnGasTemp_Max
        If ReturnGasTemp <= ReturnGasTemp_Max Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The lower bound depends on evaporating temperature. For example, with English units and
    ''' EvapTemp 20, the bound is 20 + 5 = 25, so 24.9 fails.
    ''' </summary>
    Public Shared Function ValidateReturnGasTemp_Min(ByVal ReturnGasTemp As Double, ByVal EvapTemp As Double) As Boolean
        Try
            ConstValues()
            ReturnValue = EvapTemp + CompressorSuperHeat_Min
            If ReturnGasTemp >= (EvapTemp + CompressorSuperHeat_Min) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Both ends are inclusive. In English mode 5 and 15 pass, while 4.9 and 15.1 fail.
    ''' </summary>
    Public Shared Function ValidateDeltaT(ByVal DeltaT As Double) As Boolean
        ConstValues()
        If DeltaT >= DeltaT_Min And DeltaT <= DeltaT_Max Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Inverted result: True means the subcooling lies outside CondSubcool_Min..CondSubcool_Max. In
    ''' English mode, 10 gives False and 10.5 gives True.
    ''' </summary>
    Public Shared Function ValidateCondSubcool(ByVal dblCondsubcool As Double) As Boolean
        ConstValues()

        If dblCondsubcool > CondSubcool_Max OrElse dblCondsubcool < CondSubcool_Min Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same inverted test as ValidateCondSubcool, but the upper bound is CondSubcool_Max_NONVI (15
    ''' in English mode).
    ''' </summary>
    Public Shared Function ValidateCondSubcool_NONVI(ByVal dblCondsubcool As Double) As Boolean
        ConstValues()

        If dblCondsubcool > CondSubcool_Max_NONVI OrElse dblCondsubcool < CondSubcool_Min Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only EVI compressors are capped. When EVIFlag is False the result is True for any value, but
    ''' ReturnValue is still set to Subcooling_Max.
    ''' </summary>
    Public Shared Function ValidateSubcooling(ByVal Subcool As Double, ByVal EVIFlag As Boolean) As Boolean
        ConstValues()
        ReturnValue = Subcooling_Max
        If EVIFlag Then 'if EVI Compressor
            If Subcool <= Subcooling_Max Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Reads Subcooling_Min without calling ConstValues, so it uses whatever the last ConstValues
    ''' call stored. Before any such call the field holds 0.
    ''' </summary>
    Public Shared Function ValidateSubcoolingAll(ByVal Subcool As Double) As Boolean

        ReturnValue = Subcooling_Min
        If Subcool < Subcooling_Min Then
            Return False
        Else
            Return True
        End If
    End Function
    Public Shared Function ValidateSubcoolingNonVI(ByVal Subcool As Double) As Boolean
        ConstValues()
        ReturnValue = Subcooling_Max_NonVI
        If Subcool <= Subcooling_Max_NonVI Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The allowed superheat is the room left between the evaporating temperature and the
    ''' return-gas ceiling. For example, in English mode with EvapTemp 20, the headroom is 125 − 20
    ''' = 105, so a superheat of 100 passes.
    ''' </summary>
    Public Shared Function ValidateCompressorSuperHeat_Max(ByVal CompressorSuperHeat As Double, ByVal EvapTemp As Double) As Boolean
        Dim dblData As Double = 0.0
        ConstValues()
        dblData = ReturnGasTemp_Max - EvapTemp
        ReturnValue = dblData
        If clsCommonUtility.Unit = EnumUnit.SI Then
            ' Format yields a string such as "23.5". VB converts it back to Double for the
            ' comparison, which rounds the SI headroom to one decimal before testing.
            If CompressorSuperHeat <= Format(dblData, "0.0") Then
                Return True
            Else
                Return False
            End If
        Else
            If CompressorSuperHeat <= dblData Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns a Double flag rather than a Boolean: −1 when the value exceeds HighDesignCondTemp,
    ''' and 0 otherwise, including when it is equal.
    ''' </summary>
    Public Shared Function ValidateHighDesignCondTemp(ByVal HighDesignCondTemp_val As Double) As Double
        ConstValues()
        If HighDesignCondTemp_val > HighDesignCondTemp Then Return (-1)
        Return 0
    End Function

    Public Shared Function ValidateCompressorSuperHeat(ByVal CompressorSuperHeat As Double) As Boolean
        ConstValues()
        ReturnValue = CompressorSuperHeat_Min
        If CompressorSuperHeat >= CompressorSuperHeat_Min Then
            Return True
        Else
            Return False
        End If
    End Function

    ' Not Using This Function
    Public Shared Function ValidateEvaporatorSuperHeat_SH(ByVal CompressorSuperHeat As Double, ByVal EvaporatorSuperHeat As Double) As Boolean
        ConstValues()
        If EvaporatorSuperHeat <= CompressorSuperHeat Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The bound is dblCompSuperheat alone and EvapTemp does not enter the test. When the optional
    ''' argument is omitted it is 0.0, so only a superheat at or below zero passes.
    ''' </summary>
    Public Shared Function ValidateEvaporatorSuperHeat(ByVal EvaporatorSuperHeat As Double, ByVal EvapTemp As Double, Optional dblCompSuperheat As Double = 0.0) As Boolean
        ConstValues()

        If clsCommonUtility.Unit = EnumUnit.SI Then
            ' As in ValidateCompressorSuperHeat_Max, the SI bound is rounded to one decimal
            ' through a formatted string before comparison.
            If EvaporatorSuperHeat <= Format(dblCompSuperheat, "0.0") Then
                Return True
            Else
                Return False
            End If
        Else
            If EvaporatorSuperHeat <= dblCompSuperheat Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Pure comparison with no call to ConstValues and no change to ReturnValue. Equal values pass.
    ''' </summary>
    Public Shared Function ValidateEvaporator_Compressor_SuperHeat(ByVal EvaporatorSuperHeat As Double, ByVal CompressorSuperHeat As Double) As Boolean
        If EvaporatorSuperHeat <= CompressorSuperHeat Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Inverted result: True means the superheat is below EvaporatorSuperHeat_Min.
    ''' </summary>
    Public Shared Function ValidateEvaporatorSuperHeat_Min(ByVal EvaporatorSuperHeat As Double) As Boolean
        ConstValues()
        If EvaporatorSuperHeat < EvaporatorSuperHeat_Min Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The input is rounded to one decimal before comparison. For example, 210.04 becomes 210.0 and
    ''' passes in English mode, while 210.05 becomes 210.1 and fails.
    ''' </summary>
    Public Shared Function Validate_CondensingTempMax(ByVal CondensingTemp As Double) As Boolean
        ConstValues()
        ReturnValue = CondensingTempMax
        If CDbl(FormatNumber(CondensingTemp, 1)) <= CondensingTempMax Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function Validate_CondensingTempMin(ByVal CondensingTemp As Double) As Boolean
        ConstValues()
        ReturnValue = CondensingTempMin
        If CDbl(FormatNumber(CondensingTemp, 1)) >= CondensingTempMin Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds the column name from the unit and the type. For example, "X" and "Max" select column
    ''' [X_Max] for the row whose Ref equals Refrig. Bracket and quote characters are doubled so the
    ''' values stay inside their delimiters.
    ''' </summary>
    Public Shared Function Validate_Pressure(ByVal dblInputval As Double, ByVal Refrig As String, ByVal strPressUnit As String, ByVal strType As String) As Boolean
        Dim strSql As String = String.Empty
        Dim dtMinMax As New DataTable
        Dim strPressUnittype As String
        strPressUnittype = strPressUnit & "_" & strType
        strSql = "Select [" & Replace(strPressUnittype, "]", "]]") & "] from Validate_MinMaxPressure where Ref='" & Replace(Refrig, "'", "''") & "'"
        ' Only the first cell of the first row is used. A refrigerant with no matching row leaves
        ' Rows empty, and indexing Rows(0) then throws.
        dtMinMax = clsDataAccessLayer.GetDatatable(clsCommonUtility.ConnectionStringRatings, CommandType.Text, strSql)
        ' Any strType containing "max", in any case, makes the table value an inclusive upper
        ' bound. Any other type makes it an inclusive lower bound.
        If strType.ToLower().Contains("max") Then
            If Val(dblInputval) <= Val(dtMinMax.Rows(0)(0)) Then
                Return True
            Else
                Return False
            End If
        Else
            If Val(dblInputval) >= Val(dtMinMax.Rows(0)(0)) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Like the condensing checks, this rounds the input to one decimal before testing it against
    ''' the limit, inclusively.
    ''' </summary>
    Public Shared Function Validate_EvaporatorTempMax(ByVal EvaporatorTemp As Double) As Boolean
        ConstValues()
        ReturnValue = EvaporatorTempMax
        If CDbl(FormatNumber(EvaporatorTemp, 1)) <= EvaporatorTempMax Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function Validate_EvaporatorTempMin(ByVal EvaporatorTemp As Double) As Boolean
        ConstValues()
        ReturnValue = EvaportorTempMin
        If CDbl(FormatNumber(EvaporatorTemp, 1)) >= EvaportorTempMin Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Uses the R744 limits set in ConstValues. Apart from that, the rounding and the inclusive
    ''' test match Validate_CondensingTempMax.
    ''' </summary>
    Public Shared Function Validate_CondensingTempMax_R744(ByVal CondensingTemp As Double) As Boolean
        ConstValues()
        ReturnValue = CondensingTempMax_R744
        If CDbl(FormatNumber(CondensingTemp, 1)) <= CondensingTempMax_R744 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function Validate_CondensingTempMin_R744(ByVal CondensingTemp As Double) As Boolean
        ConstValues()
        ReturnValue = CondensingTempMin_R744
        If CDbl(FormatNumber(CondensingTemp, 1)) >= CondensingTempMin_R744 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function Validate_EvaporatorTempMax_R744(ByVal EvaporatorTemp As Double) As Boolean
        ConstValues()
        ReturnValue = EvaporatorTempMax_R744
        If CDbl(FormatNumber(EvaporatorTemp, 1)) <= EvaporatorTempMax_R744 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function Validate_EvaporatorTempMin_R744(ByVal EvaporatorTemp As Double) As Boolean
        ConstValues()
        ReturnValue = EvaportorTempMin_R744
        If CDbl(FormatNumber(EvaporatorTemp, 1)) >= EvaportorTempMin_R744 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Exact, case-sensitive match against nine application codes. For example, "lv" or " LV"
    ''' return False.
    ''' </summary>
    Public Shared Function IsEVICompressor(ByVal strApplication As String) As Boolean
        If strApplication = "LV" Or strApplication = "MV" Or strApplication = "HV" _
        Or strApplication = "MM" Or strApplication = "LM" Or strApplication = "HI" Or strApplication = "AE" _
        Or strApplication = "HG" Or strApplication = "HE" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Numeric fields lose every space, including inner ones, so "1 000" becomes "1000". Other
    ''' fields are trimmed at both ends, but only when the text starts with a space, so text with
    ''' only trailing spaces is left unchanged.
    ''' </summary>
    Public Shared Sub CheckBlankSpace(ByVal txt As TextBox, ByVal IsNumericField As Boolean)
        If IsNumericField Then
            If txt.Text.Contains(" ") Then
                txt.Text = txt.Text.Replace(" ", "")
            End If
        Else
            If txt.Text.StartsWith(" ") Then
                txt.Text = txt.Text.Trim()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Every uCtrlTextBox inside objComponent, nested containers included, must pass CheckInput;
    ''' the first that fails makes the result False.
    ''' </summary>
    Public Shared Function ValidateText(ByVal objComponent As Object) As Boolean
        ' The Static variable is shared by every call, including the recursive ones below. Each
        ' loop pass reassigns it from the enumerator before reading it.
        Static ctrl As Object

        Try
            ' Late-bound access to Controls means any object exposing a Controls collection can be
            ' passed. An object without one raises an error, which the Catch rethrows.
            For Each ctrl In objComponent.Controls
                If TypeOf ctrl Is uCtrlTextBox Then
                    If ctrl.CheckInput(ctrl) = False Then
                        Return False
                    End If

                Else
                    ' Non-text controls are searched recursively, so a failing box inside a nested
                    ' panel or group also stops the whole walk.
                    If ValidateText(ctrl) = False Then Return False
                End If
            Next
            Return True
        Catch ex As Exception
            Throw ex

        End Try

    End Function

    ' Validate Special Character
    Public Shared Function HasSpecialSymbol(ByVal Input As String) As Boolean

        ' Only these nine characters count as special. Any other punctuation, such as "-" or "(",
        ' returns False.
        Dim symbol As String = "!@#$%^&*+"
        Dim symbolChars As Char() = symbol.ToCharArray()
        Dim character As Char

        For Each character In symbolChars

            If Input.Contains(character) Then

                Return True

            End If

        Next
        Return False
    End Function

    ' Validate Negative Value
    Public Shared Function HasPositiveDouble(ByVal Input As String) As Boolean
        Try
            Dim dReturn As Double
            ' True for any text Double.TryParse accepts under the current culture, negatives
            ' included, so "-5" gives True while "" and "abc" give False.
            Return Double.TryParse(Input, dReturn)
        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ' Convert Specific Text to Double
    Public Shared Function ConvertToDouble(ByVal Input As String) As Double
        Try
            ' Bad text and overflow both yield 0.0 through the Catch blocks, so a caller cannot
            ' tell a genuine "0" from invalid input.
            Return Convert.ToDouble(Input)

        Catch ex As FormatException
            Return 0.0

        Catch ex As Exception
            Return 0.0

        End Try
    End Function
    'Validate Minimum Condensing Temperature which has to be less than 99degF
    Public Shared Function ValidateMinCondTemp_Max(ByVal dblVal As Double) As Boolean
        ConstValues()
        ReturnValue = MinCondTempMax
        If dblVal > MinCondTempMax Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Inverted result: True means the value is below MinCondTempMin (0 in English mode).
    ''' </summary>
    Public Shared Function ValidateMinCondTemp_Min(ByVal dblVal As Double) As Boolean
        ConstValues()
        ReturnValue = MinCondTempMin
        If dblVal < MinCondTempMin Then
            Return True
        Else
            Return False
        End If
    End Function

    'This is provided for changed settings
    Public Shared Function ValidateEvaporatorSuperHeat_Max_RG(ByVal RG As Double, ByVal EvapTemp As Double, ByVal ESH As Double) As Boolean
        Dim dblData As Double = 0.0
        ConstValues()
        dblData = RG - EvapTemp 'diff between RG and Evee_Temp
        ReturnValue = dblData
        If ESH > dblData Then
            Return True
        Else
            Return False
        End If
    End Function

    ' Validate change setting compresso super heat.
    Public Shared Function ValidateCompressorSuperHeat_Max_ChangeSettings(ByVal CompressorSuperHeat As Double, ByVal MaximumEvapTemperature As Double) As Boolean
        Dim dblData As Double = 0.0
        ConstValues()
        dblData = MaximumEvapTemperature + CompressorSuperHeat
        ReturnValue = dblData

        If (MaximumEvapTemperature + CompressorSuperHeat) <= ReturnGasTemp_Max Then
            Return True
        Else
            Return False
        End If
    End Function

    ' Validate Change setting retunr temp. 
    Public Shared Function ValidateReturnGasTemp_Changesettings(ByVal ReturnGasTemp As Double, ByVal EvapTemp As Double) As Boolean
        ConstValues()

        ReturnValue = ReturnGasTemp_Max
        If ReturnGasTemp <= ReturnGasTemp_Max Then
            Return True
        Else
            Return False
        End If
    End Function

    ' Validate Change setting retunr temp. 
    Public Shared Function ValidateReturnGasTemp_Min_ChangeSettings(ByVal ReturnGasTemp As Double, ByVal MaxEvapTemp As Double) As Boolean
        ConstValues()

        ReturnValue = MaxEvapTemp + CompressorSuperHeat_Min
        If ReturnGasTemp < (MaxEvapTemp + CompressorSuperHeat_Min) Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
