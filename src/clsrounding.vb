' Rounds measured values to a step that depends on the unit and on the value's size, so reported
' numbers have a resolution that fits their magnitude. myRound is the only public entry point. It
' gets a step from a private helper chosen by UnitType, separately decides how many decimals to
' keep, then moves Value to the nearest multiple of that step. The helpers share no state and only
' return a step: RoundingMethod 1 selects one banded table, and any other value selects a second
' table with different bands. The constructor switches the calling thread to the en-US culture
' before any rounding happens.
Option Explicit On

Public Class clsRounding

	Public Sub New()
		Try
			' The culture change applies to the whole constructing thread, not just this object.
			' If it throws, the exception is swallowed, the culture stays as it was, and
			' construction still completes.
			System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
		Catch ex As Exception
		End Try

	End Sub

#Region " Rounding "

	''' <summary>
	''' Only RoundingMethod 1 is treated specially; 0 and any other number use the default tables.
	''' If UnitType is outside 1 to 12, both the step and digits stay 0, so Value is simply rounded
	''' to a whole number.
	''' </summary>
	Public Function myRound(ByVal Value As Double, ByVal UnitType As Integer, ByVal Optional RoundingMethod As Integer = 0) As Double
		Dim digits As Integer
		Dim RoundVal As Double
		Dim MyVal As Double
		Select Case UnitType
			Case 1						'capacity BTU/h
				' digits is set only for method 1; otherwise it stays 0. That suits the default
				' table here, whose smallest step is 1.
				If RoundingMethod = 1 Then
					' The 150 cut matches the helper bands. At or below 150 the step is 0.1 or
					' 0.5, so one decimal is kept; above 150 every step is a whole number.
					' Negative values also land in the one-decimal branch.
					If Value <= 150 Then digits = 1 Else digits = 0
				End If
				RoundVal = roundCapacityBTU(Value, RoundingMethod)
			Case 2						'capacity kcal/h
				If RoundingMethod = 1 Then
					If Value <= 150 Then digits = 1 Else digits = 0
				End If
				RoundVal = roundCapacityKcal(Value, RoundingMethod)
			Case 3						'capacity Watts
				If RoundingMethod = 1 Then
					If Value <= 150 Then digits = 1 Else digits = 0
				End If
				RoundVal = roundCapacityWatts(Value, RoundingMethod)
			Case 4						'COP
				digits = 2
				RoundVal = roundCOP(Value)
			Case 5						'EER
				If RoundingMethod = 1 Then digits = 2 Else digits = 1
				RoundVal = roundEfficiency(Value, RoundingMethod)
			Case 6						'mass flow grams
				digits = 1
				RoundVal = roundMassFlowGrams(Value, RoundingMethod)
			Case 7						'mass flow kg
				digits = 1
				RoundVal = roundMassFlowKg(Value, RoundingMethod)
			Case 8						'mass flow lbs
				If RoundingMethod = 1 Then
					If Value <= 150 Then digits = 1 Else digits = 0
				End If
				RoundVal = roundMassFlowLbs(Value, RoundingMethod)
			Case 9						'power (W)
				If RoundingMethod = 1 Then
					If Value <= 150 Then digits = 1 Else digits = 0
				End If
				RoundVal = roundPowerWatts(Value, RoundingMethod)
			Case 10						'temp Celsius
				digits = 1
				RoundVal = roundTempCelsius(Value)
			Case 11						'temp Fahrenheit
				digits = 0
				RoundVal = roundTempFahrenheit(Value)
			Case 12						'current (A)
				If RoundingMethod = 1 Then digits = 2 Else digits = 1
				RoundVal = roundCurrent(Value, RoundingMethod)
		End Select
		' Every helper returns a positive step, so a zero step comes only from an unmatched
		' UnitType.
		If RoundVal = 0 Then
			MyVal = Math.Round(Value, digits)
		Else
			' Worked example: BTU/h 12345.6 with the default method gives step 100, 123.456 rounds
			' to 123, and the result is 12300. Math.Round's default sends ties to even, so 12350
			' gives 12400 but 12250 gives 12200. The outer round to digits removes binary
			' floating-point noise left by multiplying by fractional steps such as 0.1.
			MyVal = Math.Round(Math.Round(Value / RoundVal, 0) * RoundVal, digits)
		End If
		Return MyVal
	End Function

	''' <summary>
	''' The band is picked from the raw Value, and each upper bound is inclusive. Under method 1,
	''' 150 gets step 0.5 while 150.01 gets step 1. Zero and negative values fall into the first
	''' band.
	''' </summary>
	Private Function roundCapacityBTU(ByVal Value As Double, ByVal Optional RoundingMethod As Integer = 0) As Double
		Dim RoundVal As Double = 0
		If RoundingMethod = 1 Then
			If Value <= 75 Then
				RoundVal = 0.1   ' <= 75 BTU/h
			ElseIf Value <= 150 Then
				RoundVal = 0.5   ' <= 150 BTU/h
			ElseIf Value <= 1000 Then
				RoundVal = 1  ' <= 1000 BTU/h
			ElseIf Value <= 2000 Then
				RoundVal = 5  ' <= 2000 BTU/h
			ElseIf Value <= 10000 Then
				RoundVal = 10  ' <= 10000 BTU/h
			ElseIf Value <= 20000 Then
				RoundVal = 50   ' <= 20000 BTU/h
			ElseIf Value <= 100000 Then
				RoundVal = 100  ' <= 100000 BTU/h
			ElseIf Value <= 200000 Then
				RoundVal = 500  ' <= 200000 BTU/h
			Else
				RoundVal = 1000  ' > 200000 BTU/h
			End If
		Else
			' Default table: 5000 BTU/h gets step 10, and 75000 gets step 500, so 75300/500 =
			' 150.6 rounds to 151 and the result is 75500.
			If Value <= 1000 Then
				RoundVal = 1  ' <= 1000 BTU/h
			ElseIf Value <= 10000 Then
				RoundVal = 10  ' <= 10000 BTU/h
			ElseIf Value <= 50000 Then
				RoundVal = 100  ' <= 50000 BTU/h
			ElseIf Value <= 100000 Then
				RoundVal = 500  ' <= 100000 BTU/h
			Else
				RoundVal = 1000  ' > 100000 BTU/h
			End If
		End If
		Return RoundVal
	End Function

	''' <summary>
	''' The method 1 table is identical to the BTU one; only the default bands differ.
	''' </summary>
	Private Function roundCapacityKcal(ByVal Value As Double, ByVal Optional RoundingMethod As Integer = 0) As Double
		Dim RoundVal As Double = 0
		If RoundingMethod = 1 Then
			If Value <= 75 Then
				RoundVal = 0.1   ' <= 75 kcal/h
			ElseIf Value <= 150 Then
				RoundVal = 0.5  ' <= 150 kcal/h
			ElseIf Value <= 1000 Then
				RoundVal = 1  ' <= 1000 kcal/h
			ElseIf Value <= 2000 Then
				RoundVal = 5  ' <= 2000 kcal/h
			ElseIf Value <= 10000 Then
				RoundVal = 10  ' <= 10000 kcal/h
			ElseIf Value <= 20000 Then
				RoundVal = 50	' <= 20000 kcal/h
			ElseIf Value <= 100000 Then
				RoundVal = 100  ' <= 100000 kcal/h
			ElseIf Value <= 200000 Then
				RoundVal = 500	' <= 200000 kcal/h
			Else
				RoundVal = 1000  ' > 200000 kcal/h
			End If
		Else
			' Default example: 30100 kcal/h exceeds 25000, so the step is 250; 30100/250 = 120.4
			' rounds to 120, giving 30000.
			If Value <= 2500 Then
				RoundVal = 1  ' <= 2500 kcal/h
			ElseIf Value <= 13000 Then
				RoundVal = 10	' <= 13000 kcal/h
			ElseIf Value <= 25000 Then
				RoundVal = 100	' <= 25000 kcal/h
			Else
				RoundVal = 250 ' > 25000 kcal/h
			End If
		End If
		Return RoundVal
	End Function

	''' <summary>
	''' The default table starts at step 1 up to 300 W. For example, 3020 W uses step 50; 3020/50 =
	''' 60.4 rounds to 60, giving 3000.
	''' </summary>
	Private Function roundCapacityWatts(ByVal Value As Double, ByVal Optional RoundingMethod As Integer = 0) As Double
		Dim RoundVal As Double = 0
		If RoundingMethod = 1 Then
			If Value <= 75 Then
				RoundVal = 0.1   ' <= 75 W
			ElseIf Value <= 150 Then
				RoundVal = 0.5  ' <= 150 W
			ElseIf Value <= 1000 Then
				RoundVal = 1  ' <= 1000 W
			ElseIf Value <= 2000 Then
				RoundVal = 5  ' <= 2000 W
			ElseIf Value <= 10000 Then
				RoundVal = 10  ' <= 10000 W
			ElseIf Value <= 20000 Then
				RoundVal = 50	' <= 20000 W
			ElseIf Value <= 100000 Then
				RoundVal = 100  ' <= 100000 W
			ElseIf Value <= 200000 Then
				RoundVal = 500	' <= 200000 W
			Else
				RoundVal = 1000  ' > 200000 W
			End If
		Else
			If Value <= 300 Then
				RoundVal = 1	' <= 300 W
			ElseIf Value <= 2900 Then
				RoundVal = 5	' <= 2900 W
			ElseIf Value <= 15000 Then
				RoundVal = 50  ' <= 15000 W
			ElseIf Value <= 30000 Then
				RoundVal = 100  ' <= 30000 W
			Else
				RoundVal = 500	' > 30000 W
			End If
		End If
		Return RoundVal
	End Function

	''' <summary>
	''' The step is fixed at 0.01 whatever the arguments, which matches the two digits myRound keeps
	''' for COP.
	''' </summary>
	Private Function roundCOP(ByVal Value As Double, ByVal Optional RoundingMethod As Integer = 0) As Double
		Return 0.01
	End Function

	''' <summary>
	''' Method 1 gives step 0.05 with two digits; otherwise step 0.1 with one digit. For example,
	''' 3.87/0.05 = 77.4 rounds to 77, giving 3.85.
	''' </summary>
	Private Function roundEfficiency(ByVal Value As Double, ByVal Optional RoundingMethod As Integer = 0) As Double
		Dim RoundVal As Double
		If RoundingMethod = 1 Then RoundVal = 0.05 Else RoundVal = 0.1
		Return RoundVal
	End Function

	''' <summary>
	''' Unlike the capacity helpers, the default table here goes down to 0.1 and 0.5 steps. That is
	''' why myRound keeps one decimal for grams whatever the method.
	''' </summary>
	Private Function roundMassFlowGrams(ByVal Value As Double, ByVal Optional RoundingMethod As Integer = 0) As Double
		Dim RoundVal As Double = 0
		If RoundingMethod = 1 Then
			If Value <= 75 Then
				RoundVal = 0.1   ' <= 75 g/s
			ElseIf Value <= 150 Then
				RoundVal = 0.5  ' <= 150 g/s
			ElseIf Value <= 1000 Then
				RoundVal = 1  ' <= 1000 g/s
			ElseIf Value <= 2000 Then
				RoundVal = 5  ' <= 2000 g/s
			ElseIf Value <= 10000 Then
				RoundVal = 10  ' <= 10000 g/s
			ElseIf Value <= 20000 Then
				RoundVal = 50	' <= 20000 g/s
			ElseIf Value <= 100000 Then
				RoundVal = 100  ' <= 100000 g/s
			ElseIf Value <= 200000 Then
				RoundVal = 500	' <= 200000 g/s
			Else
				RoundVal = 1000  ' > 200000 g/s
			End If
		Else
			' Default example: 100.3 g/s lies in the 63 to 125 band, so the step is 0.5; 100.3/0.5
			' = 200.6 rounds to 201, giving 100.5.
			If Value <= 63 Then
				RoundVal = 0.1   ' <= 63 g/s
			ElseIf Value <= 125 Then
				RoundVal = 0.5  ' <= 125 g/s
			ElseIf Value <= 630 Then
				RoundVal = 1  ' <= 630 g/s
			ElseIf Value <= 1260 Then
				RoundVal = 5	' <= 1260 g/s
			Else
				RoundVal = 10  ' > 1260 g/s
			End If
		End If
		Return RoundVal
	End Function

	''' <summary>
	''' myRound always keeps one decimal for kg, which preserves the 0.5 step of the lowest default
	''' band.
	''' </summary>
	Private Function roundMassFlowKg(ByVal Value As Double, ByVal Optional RoundingMethod As Integer = 0) As Double
		Dim RoundVal As Double = 0
		If RoundingMethod = 1 Then
			If Value <= 75 Then
				RoundVal = 0.1   ' <= 75 kg/h
			ElseIf Value <= 150 Then
				RoundVal = 0.5  ' <= 150 kg/h
			ElseIf Value <= 1000 Then
				RoundVal = 1  ' <= 1000 kg/h
			ElseIf Value <= 2000 Then
				RoundVal = 5  ' <= 2000 kg/h
			ElseIf Value <= 10000 Then
				RoundVal = 10  ' <= 10000 kg/h
			ElseIf Value <= 20000 Then
				RoundVal = 50	' <= 20000 kg/h
			ElseIf Value <= 100000 Then
				RoundVal = 100  ' <= 100000 kg/h
			ElseIf Value <= 200000 Then
				RoundVal = 500	' <= 200000 kg/h
			Else
				RoundVal = 1000  ' > 200000 kg/h
			End If
		Else
			' Default example: 1000 kg/h uses step 5, and 4600 kg/h uses step 50; 4620/50 = 92.4
			' rounds to 92, giving 4600.
			If Value <= 230 Then
				RoundVal = 0.5   ' <= 230 kg/h
			ElseIf Value <= 450 Then
				RoundVal = 1  ' <= 450 kg/h
			ElseIf Value <= 2270 Then
				RoundVal = 5  ' <= 2270 kg/h
			ElseIf Value <= 4530 Then
				RoundVal = 10	' <= 4530 kg/h
			Else
				RoundVal = 50  ' > 4530 kg/h
			End If
		End If
		Return RoundVal
	End Function

	''' <summary>
	''' Default steps are whole numbers, so the zero digits myRound leaves for the default method
	''' loses nothing.
	''' </summary>
	Private Function roundMassFlowLbs(ByVal Value As Double, ByVal Optional RoundingMethod As Integer = 0) As Double
		Dim RoundVal As Double = 0
		If RoundingMethod = 1 Then
			If Value <= 75 Then
				RoundVal = 0.1   ' <= 75 lbs/h
			ElseIf Value <= 150 Then
				RoundVal = 0.5  ' <= 150 lbs/h
			ElseIf Value <= 1000 Then
				RoundVal = 1  ' <= 1000 lbs/h
			ElseIf Value <= 2000 Then
				RoundVal = 5  ' <= 2000 lbs/h
			ElseIf Value <= 10000 Then
				RoundVal = 10  ' <= 10000 lbs/h
			ElseIf Value <= 20000 Then
				RoundVal = 50	' <= 20000 lbs/h
			ElseIf Value <= 100000 Then
				RoundVal = 100  ' <= 100000 lbs/h
			ElseIf Value <= 200000 Then
				RoundVal = 500	' <= 200000 lbs/h
			Else
				RoundVal = 1000  ' > 200000 lbs/h
			End If
		Else
			' Default example: 750 lbs/h uses step 5; 752/5 = 150.4 rounds to 150, giving 750.
			If Value <= 500 Then
				RoundVal = 1   ' <= 500 lbs/h
			ElseIf Value <= 1000 Then
				RoundVal = 5  ' <= 1000 lbs/h
			ElseIf Value <= 5000 Then
				RoundVal = 10  ' <= 5000 lbs/h
			ElseIf Value <= 10000 Then
				RoundVal = 50	' <= 10000 lbs/h
			Else
				RoundVal = 100  ' > 10000 lbs/h
			End If
		End If
		Return RoundVal
	End Function

	''' <summary>
	''' The method 1 table matches the capacity tables. Default steps are 1, 10, 50 and 100.
	''' </summary>
	Private Function roundPowerWatts(ByVal Value As Double, ByVal Optional RoundingMethod As Integer = 0) As Double
		Dim RoundVal As Double = 0
		If RoundingMethod = 1 Then
			If Value <= 75 Then
				RoundVal = 0.1   ' <= 75 W
			ElseIf Value <= 150 Then
				RoundVal = 0.5  ' <= 150 W
			ElseIf Value <= 1000 Then
				RoundVal = 1  ' <= 1000 W
			ElseIf Value <= 2000 Then
				RoundVal = 5  ' <= 2000 W
			ElseIf Value <= 10000 Then
				RoundVal = 10  ' <= 10000 W
			ElseIf Value <= 20000 Then
				RoundVal = 50	' <= 20000 W
			ElseIf Value <= 100000 Then
				RoundVal = 100  ' <= 100000 W
			ElseIf Value <= 200000 Then
				RoundVal = 500	' <= 200000 W
			Else
				RoundVal = 1000  ' > 200000 W
			End If
		Else
			' Default example: 7030 W uses step 50; 7030/50 = 140.6 rounds to 141, giving 7050.
			If Value <= 1000 Then
				RoundVal = 1   ' <= 1000 W
			ElseIf Value <= 5000 Then
				RoundVal = 10  ' <= 5000 W
			ElseIf Value <= 10000 Then
				RoundVal = 50  ' <= 10000 W
			Else
				RoundVal = 100	' > 10000 W
			End If
		End If
		Return RoundVal
	End Function

	''' <summary>
	''' The fixed 0.1 step is paired with one digit in myRound.
	''' </summary>
	Private Function roundTempCelsius(ByVal Value As Double) As Double
		Return 0.1
	End Function

	''' <summary>
	''' The fixed step of 1 is paired with zero digits, so Fahrenheit values come out whole.
	''' </summary>
	Private Function roundTempFahrenheit(ByVal Value As Double) As Double
		Return 1.0
	End Function

	''' <summary>
	''' Uses the same steps as roundEfficiency; myRound pairs them with two digits under method 1
	''' and one digit otherwise.
	''' </summary>
	Private Function roundCurrent(ByVal Value As Double, ByVal Optional RoundingMethod As Integer = 0) As Double
		Dim RoundVal As Double
		If RoundingMethod = 1 Then RoundVal = 0.05 Else RoundVal = 0.1
		Return RoundVal
	End Function

#End Region

End Class
