Public Class UnitConversion
    ''' <summary>
    ''' Converts dblInput by the formula chosen with ConversionMethod and rounds the result to
    ''' DecimalPlaces digits after the decimal point. Read each case's formula rather than its name
    ''' to know which way it converts. Passing -1 for DecimalPlaces lets FormatNumber use the
    ''' regional default digit count.
    ''' </summary>
    Public Shared Function UnitConvert(ByVal dblInput As Double, ByVal ConversionMethod As CommonUtility.UConversion, _
                                  ByVal DecimalPlaces As Integer) As Double


        '---------------------------------------------------------------------------
        ' PURPOSE:
        '   The purpose of this subroutine is to perform conversions between
        '   units of measure.
        '
        ' INPUTS:
        '   value to be converted
        '---------------------------------------------------------------------------

        dblInput = Val(dblInput)

        ' Every case formats with FormatNumber and parses back with CDbl, and this round trip is
        ' what rounds. For example, FcToF with 37 and 0 places gives 98.6, returned as 99.
        ' Grouping separators added by FormatNumber are read back by CDbl under the same culture,
        ' so 1234.5 comes back as 1234.5.
        Select Case ConversionMethod
            ' FcToF maps 100 to 212, and FToFc maps 212 back to 100.
            Case CommonUtility.UConversion.FcToF  ' Deg C to F
                UnitConvert = CDbl(FormatNumber((1.8 * dblInput) + 32, DecimalPlaces))
            Case CommonUtility.UConversion.FToFc  ' Deg F to C
                UnitConvert = CDbl(FormatNumber((dblInput - 32) / 1.8, DecimalPlaces))
            ' Offsets by 273.15 before scaling, so 373.15 gives 212. FcdToF maps 212 back to
            ' 373.15.
            Case CommonUtility.UConversion.FToFcd
                UnitConvert = CDbl(FormatNumber((1.8 * (dblInput - 273.15)) + 32, DecimalPlaces))
            Case CommonUtility.UConversion.FcdToF
                UnitConvert = CDbl(FormatNumber(((dblInput - 32) / 1.8) + 273.15, DecimalPlaces))
            Case CommonUtility.UConversion.RToF
                UnitConvert = CDbl(FormatNumber(dblInput / 1.8, DecimalPlaces))
            Case CommonUtility.UConversion.FToR
                UnitConvert = CDbl(FormatNumber(1.8 * dblInput, DecimalPlaces))
            Case CommonUtility.UConversion.RToK
                UnitConvert = CDbl(FormatNumber(dblInput + 273.15, DecimalPlaces))
            Case CommonUtility.UConversion.KToC
                UnitConvert = CDbl(FormatNumber(dblInput - 273.15, DecimalPlaces))
            ' 0 gives 491.67, and RToC maps 491.67 back to 0.
            Case CommonUtility.UConversion.CToR
                UnitConvert = CDbl(FormatNumber((dblInput + 273.15) * 1.8, DecimalPlaces))
            Case CommonUtility.UConversion.RToC
                UnitConvert = CDbl(FormatNumber((dblInput / 1.8) - 273.15, DecimalPlaces))
            Case CommonUtility.UConversion.FcToFcd
                UnitConvert = CDbl(FormatNumber((dblInput * 1.8), DecimalPlaces))
            Case CommonUtility.UConversion.FcdToFc
                UnitConvert = CDbl(FormatNumber((dblInput / 1.8), DecimalPlaces))
            ' Pairs such as LbToMm and MmToLb divide and multiply by the same factor. Converting
            ' one way and then back returns the input apart from rounding.
            Case CommonUtility.UConversion.LbToMm
                UnitConvert = CDbl(FormatNumber(dblInput / 0.06242795, DecimalPlaces))
            Case CommonUtility.UConversion.MmToLb
                UnitConvert = CDbl(FormatNumber(dblInput * 0.06242795, DecimalPlaces))
            Case CommonUtility.UConversion.LbToLk
                UnitConvert = CDbl(FormatNumber((dblInput / 16.01847), DecimalPlaces))
            Case CommonUtility.UConversion.PsiToBar
                UnitConvert = CDbl(FormatNumber((dblInput / 0.0689474), DecimalPlaces))
            Case CommonUtility.UConversion.BarToPsi
                UnitConvert = CDbl(FormatNumber((dblInput * 0.0689474), DecimalPlaces))
            Case CommonUtility.UConversion.BtuPLbToKjoPKg
                UnitConvert = CDbl(FormatNumber(dblInput / 2.32444444, DecimalPlaces))
            Case CommonUtility.UConversion.KJoPKgToBtuPLb
                UnitConvert = CDbl(FormatNumber(dblInput * 2.32444444, DecimalPlaces))
            Case CommonUtility.UConversion.Btu60FPLbToKjPKg
                UnitConvert = CDbl(FormatNumber(dblInput / 4.184, DecimalPlaces))
            Case CommonUtility.UConversion.KJPKgToBtu60FPLb
                UnitConvert = CDbl(FormatNumber(dblInput * 4.184, DecimalPlaces))
            Case CommonUtility.UConversion.FtToM
                UnitConvert = CDbl(FormatNumber(dblInput / 0.3048, DecimalPlaces))
            Case CommonUtility.UConversion.MToFt
                UnitConvert = CDbl(FormatNumber(dblInput * 0.3048, DecimalPlaces))
            Case CommonUtility.UConversion.GalPMinToM3PMin
                UnitConvert = CDbl(FormatNumber(dblInput / 1000, DecimalPlaces))
            Case CommonUtility.UConversion.M3PMinToGalPMin
                UnitConvert = CDbl(FormatNumber(dblInput * 1000, DecimalPlaces))
            Case CommonUtility.UConversion.KWToHpHr
                UnitConvert = CDbl(FormatNumber(dblInput / 0.00029307112, DecimalPlaces))
            Case CommonUtility.UConversion.HpHrToKW
                UnitConvert = CDbl(FormatNumber(dblInput * 0.00029307112, DecimalPlaces))
            Case CommonUtility.UConversion.BtuPerHrToKW
                UnitConvert = CDbl(FormatNumber(dblInput / 0.29307112, DecimalPlaces))
            Case CommonUtility.UConversion.KWToBtuPerHr
                UnitConvert = CDbl(FormatNumber(dblInput * 0.29307112, DecimalPlaces))
            Case CommonUtility.UConversion.KwSToBtu
                UnitConvert = CDbl(FormatNumber(dblInput * 0.251995697896749, DecimalPlaces))
            Case CommonUtility.UConversion.BtuToKwS
                UnitConvert = CDbl(FormatNumber(dblInput / 0.251995697896749, DecimalPlaces))
            Case CommonUtility.UConversion.GPMMinToBBLPer15Min
                UnitConvert = CDbl(FormatNumber((dblInput / 0.00787), DecimalPlaces))
            Case CommonUtility.UConversion.BBLPer15MinToGpmMin
                UnitConvert = CDbl(FormatNumber((dblInput * 0.00787), DecimalPlaces))
            ' Multiplies by the same factor that BtuPerHrToKW divides by, so the two cases scale
            ' in opposite directions.
            Case CommonUtility.UConversion.BtuPerMinToKW
                UnitConvert = CDbl(FormatNumber((dblInput * 0.29307112), DecimalPlaces))
            Case CommonUtility.UConversion.KWToBtuPerMin
                UnitConvert = CDbl(FormatNumber((dblInput / 0.29307112), DecimalPlaces))
            Case CommonUtility.UConversion.LbmToKg
                UnitConvert = CDbl(FormatNumber((dblInput * 0.45359237), DecimalPlaces))
            ' The multiply comes before the divide by 60, so 60 becomes 27.2155422 and then
            ' 0.45359237.
            Case CommonUtility.UConversion.LbmPMinToKgPs
                UnitConvert = CDbl(FormatNumber((dblInput * 0.45359237) / 60, DecimalPlaces))
            ' 2.20462 is not exactly 1/0.45359237, so LbmToKg followed by KgToLbm at 6 places
            ' turns 1 into 0.999999.
            Case CommonUtility.UConversion.KgToLbm
                UnitConvert = CDbl(FormatNumber((dblInput * 2.20462), DecimalPlaces))
            ' This case has no factor of 60, so it maps 0.45359237 to 1. That makes it the inverse
            ' of LbmToKg, not of LbmPMinToKgPs.
            Case CommonUtility.UConversion.KgToLbmPMin
                UnitConvert = CDbl(FormatNumber((dblInput / 0.45359237), DecimalPlaces))
            Case CommonUtility.UConversion.KwToFt3PerS
                UnitConvert = CDbl(FormatNumber((dblInput * 0.000125997), DecimalPlaces))
            Case CommonUtility.UConversion.KwToFt3PerM
                UnitConvert = CDbl(FormatNumber((dblInput * 0.125997), DecimalPlaces))
            Case CommonUtility.UConversion.Ft3MinToKw
                UnitConvert = CDbl(FormatNumber((dblInput / 0.125997), DecimalPlaces))
            Case CommonUtility.UConversion.Ft3ToKw
                UnitConvert = CDbl(FormatNumber((dblInput / 0.000125997), DecimalPlaces))
            Case CommonUtility.UConversion.PsigToPa
                UnitConvert = CDbl(FormatNumber((dblInput * 6894.7572932), DecimalPlaces))
            Case CommonUtility.UConversion.PaToPsig
                UnitConvert = CDbl(FormatNumber((dblInput / 6894.7572932), DecimalPlaces))
            Case CommonUtility.UConversion.PsigToKPa
                UnitConvert = CDbl(FormatNumber((dblInput * 0.0068947572932), DecimalPlaces))
            Case CommonUtility.UConversion.KPaToPsig
                UnitConvert = CDbl(FormatNumber((dblInput / 0.0068947572932), DecimalPlaces))
            Case CommonUtility.UConversion.GalToM3
                UnitConvert = CDbl(FormatNumber((dblInput * 0.22712470704), DecimalPlaces))
            ' Evaluated left to right as (dblInput * 2.54) / 100, so 100 gives 2.54.
            Case CommonUtility.UConversion.InToM
                UnitConvert = CDbl(FormatNumber((dblInput * 2.54 / 100), DecimalPlaces))
            Case CommonUtility.UConversion.MToIn
                UnitConvert = CDbl(FormatNumber((dblInput * 100 / 2.54), DecimalPlaces))
            Case CommonUtility.UConversion.InchHgToMmhg
                UnitConvert = CDbl(FormatNumber((dblInput * 25.4), DecimalPlaces))
            Case CommonUtility.UConversion.MmhgToInchHg
                UnitConvert = CDbl(FormatNumber((dblInput / 25.4), DecimalPlaces))
            Case CommonUtility.UConversion.MlToOzUs
                UnitConvert = CDbl(FormatNumber((dblInput / 33.81402), DecimalPlaces))
            Case CommonUtility.UConversion.OzUsToMl
                UnitConvert = CDbl(FormatNumber((dblInput * 33.81402), DecimalPlaces))
            Case CommonUtility.UConversion.Ft3ToM3
                UnitConvert = CDbl(FormatNumber((dblInput * 0.0283168466), DecimalPlaces))
            Case CommonUtility.UConversion.In3ToCm3
                UnitConvert = CDbl(FormatNumber((dblInput * 16.387064), DecimalPlaces))
            Case CommonUtility.UConversion.FeetToMeter
                UnitConvert = CDbl(FormatNumber((dblInput * 0.3048), DecimalPlaces))
            Case CommonUtility.UConversion.Ft2ToM2
                UnitConvert = CDbl(FormatNumber((dblInput * 0.092903), DecimalPlaces))
            Case CommonUtility.UConversion.MeterToFeet
                UnitConvert = CDbl(FormatNumber((dblInput * 3.2808), DecimalPlaces))
            Case CommonUtility.UConversion.InToCm
                UnitConvert = CDbl(FormatNumber((dblInput * 2.54), DecimalPlaces))
            Case CommonUtility.UConversion.BtuPHrFt2FToWPM2K
                UnitConvert = CDbl(FormatNumber((dblInput * 5.678263), DecimalPlaces))
            Case CommonUtility.UConversion.WPM2KToBtuPHrFt2F
                UnitConvert = CDbl(FormatNumber((dblInput * 0.1761), DecimalPlaces))
            ' An input of 0 gives positive infinity in Double arithmetic rather than raising an
            ' error.
            Case CommonUtility.UConversion.Reciprocal
                UnitConvert = CDbl(FormatNumber((1 / dblInput), DecimalPlaces))
            Case CommonUtility.UConversion.CmToIn
                UnitConvert = CDbl(FormatNumber((dblInput / 2.54), DecimalPlaces))
            Case CommonUtility.UConversion.WPMKToBtuPHrFtF
                UnitConvert = CDbl(FormatNumber((dblInput * 0.000578175982433611), DecimalPlaces))
            Case CommonUtility.UConversion.KgPMToLbPFt
                UnitConvert = CDbl(FormatNumber((dblInput * 0.6719689751395086), DecimalPlaces))
            Case CommonUtility.UConversion.NPMToLbfPFt
                UnitConvert = CDbl(FormatNumber((dblInput * 0.0685217658567916), DecimalPlaces))
            Case CommonUtility.UConversion.SpecialFactor1
                UnitConvert = CDbl(FormatNumber((dblInput * 6.093206088009082), DecimalPlaces))
            Case CommonUtility.UConversion.SpecialFactor2
                UnitConvert = CDbl(FormatNumber((dblInput * 0.0024487339600144597), DecimalPlaces))
            Case CommonUtility.UConversion.M2ToFt2
                UnitConvert = CDbl(FormatNumber((dblInput * 10.763910416709722), DecimalPlaces))
            ' The message box is modal, so the caller waits until the user dismisses it. -1 is
            ' also a value real conversions can return, for example KToC with 272.15, so the
            ' result alone does not show that the method was unknown.
            Case Else
                MsgBox("This is not listed in the conversion subroutine Cnvrt.")
                Return -1
        End Select

        Return UnitConvert
    End Function

End Class
