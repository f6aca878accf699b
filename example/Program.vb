Imports System.Globalization
Imports CommonUtility

''' <summary>
''' Uses the library as a form of the program would: converts a condensing temperature given in
''' degrees F, rounds it for display, checks it against the SI condensing range, and looks up a
''' refrigerant. Usage: Example.exe 95 404A
''' </summary>
Module Program

    Function Main(ByVal args As String()) As Integer
        If args.Length < 2 Then
            Console.WriteLine("Usage: Example.exe <temperature in F> <refrigerant code, e.g. 404A>")
            Return 1
        End If
        Dim fahrenheit As Double = Double.Parse(args(0), CultureInfo.InvariantCulture)
        Dim celsius As Double = UnitConversion.UnitConvert(fahrenheit, UConversion.Fahrenheit_To_Celcius, 3)
        ' Unit type 10 is a Celsius temperature.
        Dim shown As Double = New clsRounding().myRound(celsius, 10)
        Console.WriteLine("{0} F = {1} C (converted {2})", fahrenheit, shown, celsius)

        clsCommonUtility.Unit = EnumUnit.SI
        Dim inRange As Boolean = ValidationManager.Validate_CondensingTempMin(shown) And ValidationManager.Validate_CondensingTempMax(shown)
        Console.WriteLine("Condensing range {0} C to {1} C: {2}", ValidationManager.CondensingTempMin, ValidationManager.CondensingTempMax, If(inRange, "inside", "outside"))

        Dim refrigerant As StructRefrigerant = clsCommonUtility.GetRefrigerant(args(1))
        If refrigerant.RefrigerantName Is Nothing Then
            Console.WriteLine("Refrigerant {0}: unknown", args(1))
        Else
            Console.WriteLine("Refrigerant {0}: {1}, type {2}", args(1), refrigerant.RefrigerantName, refrigerant.RefrigerantType)
        End If
        Return 0
    End Function

End Module
