''' <summary>
''' Converts a Double between units of measure with one shared method that picks a formula from a
''' CommonUtility.UConversion value and rounds the result to a number of decimal places the caller
''' chooses. Each branch computes the converted value, rounds it through a format-and-parse step,
''' and stores it in the function-name variable that the final Return hands back. A value the Select
''' does not list shows a modal message and returns -1 instead. No state is kept between calls, so
''' calls can come in any order and from separate callers.
''' </summary>
Public Class UnitConversion
    ''' <summary>
    ''' DecimalPlaces is passed to FormatNumber as the count of digits after the decimal point, so
    ''' it sets the rounding of every case. A value of -1 makes FormatNumber use the regional
    ''' default digit count. The result is assigned to UnitConvert, the function-name variable, and
    ''' is read back by the Return after the Select.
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
        ' what rounds. For example, Celcius_To_Fahrenheit with 37 and 0 places gives 98.6, returned as 99.
        ' Grouping separators added by FormatNumber are read back by CDbl under the same culture,
        ' so 1234.5 comes back as 1234.5.
        Select Case ConversionMethod
            ' Celcius_To_Fahrenheit maps 100 to 212, and Fahrenheit_To_Celcius maps 212 back to 100.
            Case CommonUtility.UConversion.Celcius_To_Fahrenheit  ' Deg C to F
                UnitConvert = CDbl(FormatNumber((1.8 * dblInput) + 32, DecimalPlaces))
            Case CommonUtility.UConversion.Fahrenheit_To_Celcius  ' Deg F to C
                UnitConvert = CDbl(FormatNumber((dblInput - 32) / 1.8, DecimalPlaces))
            ' Offsets by 273.15 before scaling, so 373.15 gives 212. F_To_K maps 212 back to
            ' 373.15.
            Case CommonUtility.UConversion.K_To_F
                UnitConvert = CDbl(FormatNumber((1.8 * (dblInput - 273.15)) + 32, DecimalPlaces))
            Case CommonUtility.UConversion.F_To_K
                UnitConvert = CDbl(FormatNumber(((dblInput - 32) / 1.8) + 273.15, DecimalPlaces))
            Case CommonUtility.UConversion.Fahrenheit_To_Kelvin
                UnitConvert = CDbl(FormatNumber(dblInput / 1.8, DecimalPlaces))
            Case CommonUtility.UConversion.Kelvin_To_Fahrenheit
                UnitConvert = CDbl(FormatNumber(1.8 * dblInput, DecimalPlaces))
            Case CommonUtility.UConversion.Celcius_To_Kelvin
                ' Adds the offset only, so 25 gives 298.15.
                UnitConvert = CDbl(FormatNumber(dblInput + 273.15, DecimalPlaces))
            Case CommonUtility.UConversion.Kelvin_To_Celcius
                ' In doubles, 298.15 minus 273.15 lands very close to 25 rather than exactly on
                ' it, and the rounding step returns it as 25 at 2 places.
                UnitConvert = CDbl(FormatNumber(dblInput - 273.15, DecimalPlaces))
            ' 0 gives 491.67, and Rankine_To_Celcius maps 491.67 back to 0.
            Case CommonUtility.UConversion.Celcius_To_Rankine
                UnitConvert = CDbl(FormatNumber((dblInput + 273.15) * 1.8, DecimalPlaces))
            Case CommonUtility.UConversion.Rankine_To_Celcius
                UnitConvert = CDbl(FormatNumber((dblInput / 1.8) - 273.15, DecimalPlaces))
            Case CommonUtility.UConversion.Kelvin_To_Rankine
                ' Scales only, with no offset, so 100 gives 180 and Rankine_To_Kelvin maps 180
                ' back to 100.
                UnitConvert = CDbl(FormatNumber((dblInput * 1.8), DecimalPlaces))
            Case CommonUtility.UConversion.Rankine_To_Kelvin
                UnitConvert = CDbl(FormatNumber((dblInput / 1.8), DecimalPlaces))
            ' Pairs such as M3Kg_To_Ft3lb and Ft3LB_To_M3Kg divide and multiply by the same factor. Converting
            ' one way and then back returns the input apart from rounding.
            Case CommonUtility.UConversion.M3Kg_To_Ft3lb
                UnitConvert = CDbl(FormatNumber(dblInput / 0.06242795, DecimalPlaces))
            Case CommonUtility.UConversion.Ft3LB_To_M3Kg
                ' For 10, this gives 0.6242795, returned as 0.624 at 3 places.
                UnitConvert = CDbl(FormatNumber(dblInput * 0.06242795, DecimalPlaces))
            Case CommonUtility.UConversion.KgM3_To_Lbft3
                ' Dividing 16.01847 gives 1.
                UnitConvert = CDbl(FormatNumber((dblInput / 16.01847), DecimalPlaces))
            Case CommonUtility.UConversion.Bar_To_Psi
                ' For 1 at 2 places, the division gives about 14.50381, returned as 14.5.
                UnitConvert = CDbl(FormatNumber((dblInput / 0.0689474), DecimalPlaces))
            Case CommonUtility.UConversion.Psi_To_Bar
                UnitConvert = CDbl(FormatNumber((dblInput * 0.0689474), DecimalPlaces))
            Case CommonUtility.UConversion.KJKG_To_BTULB
                UnitConvert = CDbl(FormatNumber(dblInput / 2.32444444, DecimalPlaces))
            Case CommonUtility.UConversion.BTULB_To_KJKG
                ' For 100 at 2 places, this gives 232.444444, returned as 232.44.
                UnitConvert = CDbl(FormatNumber(dblInput * 2.32444444, DecimalPlaces))
            Case CommonUtility.UConversion.KJKGK_To_BTULBR
                UnitConvert = CDbl(FormatNumber(dblInput / 4.184, DecimalPlaces))
            Case CommonUtility.UConversion.BTULBR_To_KJKGK
                ' For 1, this gives 4.184, and KJKGK_To_BTULBR maps 4.184 back to 1.
                UnitConvert = CDbl(FormatNumber(dblInput * 4.184, DecimalPlaces))
            Case CommonUtility.UConversion.MS_To_FTSEC
                UnitConvert = CDbl(FormatNumber(dblInput / 0.3048, DecimalPlaces))
            Case CommonUtility.UConversion.FTSEC_To_MS
                ' For 10, this gives 3.048, and MS_To_FTSEC divides 0.3048 back to 1.
                UnitConvert = CDbl(FormatNumber(dblInput * 0.3048, DecimalPlaces))
            Case CommonUtility.UConversion.Watt_To_KiloWatt
                ' For 1500, this gives 1.5, and KiloWatt_To_Watt maps 1.5 back to 1500.
                UnitConvert = CDbl(FormatNumber(dblInput / 1000, DecimalPlaces))
            Case CommonUtility.UConversion.KiloWatt_To_Watt
                UnitConvert = CDbl(FormatNumber(dblInput * 1000, DecimalPlaces))
            Case CommonUtility.UConversion.KiloWatt_To_BTUH
                ' For 1, this gives about 3412.14. W_To_BTUH uses a factor 1000 times larger, so 1
                ' watt there gives about 3.41 at 2 places.
                UnitConvert = CDbl(FormatNumber(dblInput / 0.00029307112, DecimalPlaces))
            Case CommonUtility.UConversion.BTUH_To_KW
                UnitConvert = CDbl(FormatNumber(dblInput * 0.00029307112, DecimalPlaces))
            Case CommonUtility.UConversion.W_To_BTUH
                UnitConvert = CDbl(FormatNumber(dblInput / 0.29307112, DecimalPlaces))
            Case CommonUtility.UConversion.BTUH_To_W
                UnitConvert = CDbl(FormatNumber(dblInput * 0.29307112, DecimalPlaces))
            Case CommonUtility.UConversion.BTUH_To_kCalh
                ' For 100 at 2 places, this gives 25.1995697896749, returned as 25.2.
                UnitConvert = CDbl(FormatNumber(dblInput * 0.251995697896749, DecimalPlaces))
            Case CommonUtility.UConversion.kCalh_To_BTUH
                UnitConvert = CDbl(FormatNumber(dblInput / 0.251995697896749, DecimalPlaces))
            Case CommonUtility.UConversion.M3S_To_CFTH
                ' Dividing 0.00787 gives 1, and CFTH_To_M3S multiplies 1 back to 0.00787.
                UnitConvert = CDbl(FormatNumber((dblInput / 0.00787), DecimalPlaces))
            Case CommonUtility.UConversion.CFTH_To_M3S
                UnitConvert = CDbl(FormatNumber((dblInput * 0.00787), DecimalPlaces))
            ' Multiplies by the same factor that W_To_BTUH divides by, so the two cases scale
            ' in opposite directions.
            Case CommonUtility.UConversion.EER_To_COP
                UnitConvert = CDbl(FormatNumber((dblInput * 0.29307112), DecimalPlaces))
            Case CommonUtility.UConversion.COP_To_EER
                UnitConvert = CDbl(FormatNumber((dblInput / 0.29307112), DecimalPlaces))
            Case CommonUtility.UConversion.LBS_To_KGS
                UnitConvert = CDbl(FormatNumber((dblInput * 0.45359237), DecimalPlaces))
            Case CommonUtility.UConversion.LBS_To_KGH
                ' Divides by 60 after the mass factor, so 60 gives 0.45359237, returned as 0.4536
                ' at 4 places.
                UnitConvert = CDbl(FormatNumber((dblInput * 0.45359237) / 60, DecimalPlaces))
            ' 2.20462 is not exactly 1/0.45359237, so LBS_To_KGS followed by KGS_To_LBS at 6 places
            ' turns 1 into 0.999999.
            Case CommonUtility.UConversion.KGS_To_LBS
                UnitConvert = CDbl(FormatNumber((dblInput * 2.20462), DecimalPlaces))
            ' This case has no factor of 60, so it maps 0.45359237 to 1. That makes it the inverse
            ' of LBS_To_KGS, not of LBS_To_KGH.
            Case CommonUtility.UConversion.KGH_To_LBH
                UnitConvert = CDbl(FormatNumber((dblInput / 0.45359237), DecimalPlaces))
            Case CommonUtility.UConversion.LBH_To_KGS
                ' LBH_To_GS uses a factor 1000 times this one, so 1000 gives 0.125997 here and
                ' 125.997 there. KGS_To_LBH divides by this factor.
                UnitConvert = CDbl(FormatNumber((dblInput * 0.000125997), DecimalPlaces))
            Case CommonUtility.UConversion.LBH_To_GS
                UnitConvert = CDbl(FormatNumber((dblInput * 0.125997), DecimalPlaces))
            Case CommonUtility.UConversion.GS_TO_LBH
                UnitConvert = CDbl(FormatNumber((dblInput / 0.125997), DecimalPlaces))
            Case CommonUtility.UConversion.KGS_To_LBH
                UnitConvert = CDbl(FormatNumber((dblInput / 0.000125997), DecimalPlaces))
            Case CommonUtility.UConversion.PSI_To_PA
                ' For 100, this gives 689475.72932. PSI_To_MPA uses a factor one millionth of this
                ' one, so the same 100 gives 0.68947572932, returned as 0.689 at 3 places.
                UnitConvert = CDbl(FormatNumber((dblInput * 6894.7572932), DecimalPlaces))
            Case CommonUtility.UConversion.PA_To_PSI
                UnitConvert = CDbl(FormatNumber((dblInput / 6894.7572932), DecimalPlaces))
            Case CommonUtility.UConversion.PSI_To_MPA
                UnitConvert = CDbl(FormatNumber((dblInput * 0.0068947572932), DecimalPlaces))
            Case CommonUtility.UConversion.MPA_To_PSI
                UnitConvert = CDbl(FormatNumber((dblInput / 0.0068947572932), DecimalPlaces))
            Case CommonUtility.UConversion.GPM_To_M3H
                ' For 100 at 2 places, this gives 22.712470704, returned as 22.71.
                UnitConvert = CDbl(FormatNumber((dblInput * 0.22712470704), DecimalPlaces))
            Case CommonUtility.UConversion.Mils_To_mm
                ' Multiplies by 2.54 and then divides by 100, so 100 gives 2.54, and mm_To_Mils
                ' maps 2.54 back to 100.
                UnitConvert = CDbl(FormatNumber((dblInput * 2.54 / 100), DecimalPlaces))
            Case CommonUtility.UConversion.mm_To_Mils
                UnitConvert = CDbl(FormatNumber((dblInput * 100 / 2.54), DecimalPlaces))
            Case CommonUtility.UConversion.in_to_mm
                ' For 2, this gives 50.8, and mm_To_in divides 50.8 back to 2.
                UnitConvert = CDbl(FormatNumber((dblInput * 25.4), DecimalPlaces))
            Case CommonUtility.UConversion.mm_To_in
                UnitConvert = CDbl(FormatNumber((dblInput / 25.4), DecimalPlaces))
            Case CommonUtility.UConversion.oz_to_liter
                ' Dividing 33.81402 gives 1, and liter_to_oz multiplies 1 back to 33.81402.
                UnitConvert = CDbl(FormatNumber((dblInput / 33.81402), DecimalPlaces))
            Case CommonUtility.UConversion.liter_to_oz
                UnitConvert = CDbl(FormatNumber((dblInput * 33.81402), DecimalPlaces))
            Case CommonUtility.UConversion.cuft_to_cumt
                UnitConvert = CDbl(FormatNumber((dblInput * 0.0283168466), DecimalPlaces))
            Case CommonUtility.UConversion.cuin_to_cucm
                UnitConvert = CDbl(FormatNumber((dblInput * 16.387064), DecimalPlaces))
            Case CommonUtility.UConversion.Ft_to_M
                UnitConvert = CDbl(FormatNumber((dblInput * 0.3048), DecimalPlaces))
            Case CommonUtility.UConversion.Ft2_to_M2
                UnitConvert = CDbl(FormatNumber((dblInput * 0.092903), DecimalPlaces))
            Case CommonUtility.UConversion.M_to_Ft
                ' 3.2808 is not exactly 1/0.3048, so Ft_to_M followed by M_to_Ft turns 1 into
                ' 0.99998784, which comes back as 1 at 4 places.
                UnitConvert = CDbl(FormatNumber((dblInput * 3.2808), DecimalPlaces))
            Case CommonUtility.UConversion.Ft_to_cm
                UnitConvert = CDbl(FormatNumber((dblInput * 2.54), DecimalPlaces))
            Case CommonUtility.UConversion.U_to_SImode
                ' For 1, this gives 5.678263. Feeding that to modeSI_to_U gives 0.999942114, which
                ' returns 1 at 3 places and 0.9999 at 4.
                UnitConvert = CDbl(FormatNumber((dblInput * 5.678263), DecimalPlaces))
            Case CommonUtility.UConversion.modeSI_to_U
                UnitConvert = CDbl(FormatNumber((dblInput * 0.1761), DecimalPlaces))
            Case CommonUtility.UConversion.R_to_SImode
                ' Takes the reciprocal and ignores any unit factor, so 2 gives 0.5 and 0.176 gives
                ' 5.68 at 2 places. With 0, the Double division yields infinity rather than
                ' raising an error at this step.
                UnitConvert = CDbl(FormatNumber((1 / dblInput), DecimalPlaces))
            Case CommonUtility.UConversion.cm_To_inches
                ' Dividing 2.54 gives 1.
                UnitConvert = CDbl(FormatNumber((dblInput / 2.54), DecimalPlaces))
            Case CommonUtility.UConversion.WMK_To_BTUHFtF
                ' The cases from here to the end of the list multiply by a single factor. This
                ' Select has no case for the reverse of any of them.
                UnitConvert = CDbl(FormatNumber((dblInput * 0.000578175982433611), DecimalPlaces))
            Case CommonUtility.UConversion.UPAS_To_LBMFTS
                UnitConvert = CDbl(FormatNumber((dblInput * 0.6719689751395086), DecimalPlaces))
            Case CommonUtility.UConversion.N_To_LBFFT
                UnitConvert = CDbl(FormatNumber((dblInput * 0.0685217658567916), DecimalPlaces))
            Case CommonUtility.UConversion.D_To_LBMFT3
                UnitConvert = CDbl(FormatNumber((dblInput * 6.093206088009082), DecimalPlaces))
            Case CommonUtility.UConversion.JMOLK_To_BTULBMR
                UnitConvert = CDbl(FormatNumber((dblInput * 0.0024487339600144597), DecimalPlaces))
            Case CommonUtility.UConversion.CM2_to_FT2
                ' For 1 at 2 places, this gives 10.763910416709722, returned as 10.76.
                UnitConvert = CDbl(FormatNumber((dblInput * 10.763910416709722), DecimalPlaces))
            ' The message box is modal, so the caller waits until the user dismisses it. -1 is
            ' also a value real conversions can return, for example Kelvin_To_Celcius with 272.15, so the
            ' result alone does not show that the method was unknown.
            Case Else
                MsgBox("This is not listed in the conversion subroutine Cnvrt.")
                Return -1
        End Select

        ' Reached only after a listed case has assigned UnitConvert. The Case Else branch returns
        ' -1 directly and never gets here.
        Return UnitConvert
    End Function

End Class
