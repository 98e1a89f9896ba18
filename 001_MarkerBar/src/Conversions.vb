''' <summary>
''' Converts values between units of temperature, volume, length, area, weight, liquid measure,
''' speed and pressure, formats byte counts, and turns decimals into fractions and fractions back
''' into decimals. Each measurement family has an enum naming its units and a matching Shared
''' function. That function takes a value with a from-unit and a to-unit, tests each supported pair
''' in turn, and multiplies by that pair's fixed factor. The public ConvertBytes chooses a unit band
''' by comparing against powers of 1024, then passes the division to a private overload keyed by the
''' private convTo enum, whose member values act as exponents. The class holds no state, so its
''' methods can be called in any order.
''' </summary>
Public Class Conversions
    ''' <summary>
    ''' Member numbers never enter the arithmetic; TemperatureConversion only compares members with
    ''' each other, so the values just need to stay distinct.
    ''' </summary>
    Public Enum Temperature
        Rankine = 1
        Fahrenheit = 2
        Celsius = 3
        Kelvin = 4
    End Enum

    Public Enum Volume
        CubicFeet = 1
        CubicMeters = 2
        CubicYards = 3
        CubicInches = 4
        CubicCentimeters = 5
    End Enum

    Public Enum Length
        Centimeters = 1
        Meters = 2
        Feet = 3
        Kilometers = 4
        Miles = 5
        Inches = 6
        Yards = 7
    End Enum

    Public Enum Area
        SquareInches = 1
        SquareKilometers = 2
        SquareMiles = 3
        SquareMeters = 4
        SquareFeet = 5
        SquareCentimeters = 6
        SquareYards = 7
    End Enum

    ''' <summary>
    ''' Ounces here is a member of Weight and is separate from Liquid.Ounces; WeightConversion tests
    ''' only Weight members.
    ''' </summary>
    Public Enum Weight
        Pounds = 1
        Kilogram = 2
        Ounces = 3
        Grams = 4
        US_Tons = 5
    End Enum

    ''' <summary>
    ''' CubicMeters and Ounces here are separate from the members of the same names in Volume and
    ''' Weight; only LiquidConversion tests these members.
    ''' </summary>
    Public Enum Liquid
        Pints_US = 1
        Gallons_Imp = 2
        CubicMeters = 3
        Quarts_US = 4
        Gallons_US = 5
        Ounces = 6
        Cups_US = 7
    End Enum

    Public Enum Pressure
        PSI = 1
        Atmospheres = 2
        Bar = 3
        Feet_Of_Water = 4
        Inches_Of_Mercury = 5
        Kilopascal = 6
        Kilogram_sq_cm = 7
    End Enum

    ''' <summary>
    ''' Mixes linear speeds with Revolutions and Radians; SpeedVelocity links only some of these
    ''' members, as listed there.
    ''' </summary>
    Public Enum SPEED_VELOCITY
        Feet_Minute = 1
        Feet_Second = 2
        Meters_Second = 3
        Miles_Hour = 4
        Revolutions = 5
        Kilometer_Hour = 6
        Radians = 7
    End Enum
    ''' <summary>
    ''' Converts one temperature to another based on the enumerated values for Temp sent.
    ''' ie. temperature of % 100 C to Farenheit
    ''' </summary>
    ''' <param name="Value">The value of the temperature</param>
    ''' <param name="ConvertFrom">A value from the enumeration type Temperature</param>
    ''' <param name="ConvertTo">A value from the enumeration type Temperature</param>
    ''' <returns>Returns a double value that represents the temperature of the ConvertTo</returns>
    Public Shared Function TemperatureConversion(Value As Single, ConvertFrom As Temperature, ConvertTo As Temperature) As Double
        ' Stays 0 when no If below matches. Every pair of two different units is listed, so only a
        ' same-unit request (Celsius to Celsius) or a value cast outside the enum returns 0, not
        ' the input.
        Dim _Return As Double = 0

        ' Each pair has its own If rather than ElseIf; the twelve pairs are all distinct, so at
        ' most one assignment runs. The Single Value widens to Double before the arithmetic.
        ' Example: 100 Celsius gives 100 * 1.8 + 32 = 212.
        If ConvertFrom = Temperature.Celsius And ConvertTo = Temperature.Fahrenheit Then
            _Return = Value * 1.8 + 32
        End If

        ' Example: 25 Celsius gives 298.15 Kelvin.
        If ConvertFrom = Temperature.Celsius And ConvertTo = Temperature.Kelvin Then
            _Return = Value + 273.15
        End If

        ' 491.67 is the 459.67 offset used by the Fahrenheit-to-Rankine pair plus the 32 of the
        ' Fahrenheit formula, so scaling and shifting happen in one step: 0 Celsius gives 491.67.
        If ConvertFrom = Temperature.Celsius And ConvertTo = Temperature.Rankine Then
            _Return = Value * 1.8 + 491.67
        End If

        ' Inverse of the Celsius-to-Fahrenheit line: 212 gives (212 - 32) / 1.8 = 100.
        If ConvertFrom = Temperature.Fahrenheit And ConvertTo = Temperature.Celsius Then
            _Return = (Value - 32) / 1.8
        End If

        If ConvertFrom = Temperature.Fahrenheit And ConvertTo = Temperature.Kelvin Then
            ' Adds the same 459.67 offset as the Fahrenheit-to-Rankine pair below, then multiplies
            ' by 0.555, the factor also used by both Rankine pairs that leave Rankine.
            _Return = (Value + 459.67) * 0.555
        End If

        If ConvertFrom = Temperature.Fahrenheit And ConvertTo = Temperature.Rankine Then
            ' Example: 32 Fahrenheit gives 491.67 Rankine.
            _Return = Value + 459.67
        End If

        If ConvertFrom = Temperature.Kelvin And ConvertTo = Temperature.Celsius Then
            ' Example: 0 Kelvin gives -273.15 Celsius.
            _Return = Value - 273.15
        End If

        If ConvertFrom = Temperature.Kelvin And ConvertTo = Temperature.Fahrenheit Then
            ' Example: 0 Kelvin gives -459.67, the same offset the Fahrenheit-to-Rankine pair
            ' adds.
            _Return = Value * 1.8 - 459.67
        End If

        If ConvertFrom = Temperature.Kelvin And ConvertTo = Temperature.Rankine Then
            ' Zero maps to zero here, so only the 1.8 scale applies: 300 Kelvin gives 540 Rankine.
            _Return = Value * 1.8
        End If

        If ConvertFrom = Temperature.Rankine And ConvertTo = Temperature.Celsius Then
            ' Scales by 0.555 to reach the value the Rankine-to-Kelvin pair below would give, then
            ' subtracts 273.15 as the Kelvin-to-Celsius pair does.
            _Return = Value * 0.555 - 273.15
        End If

        If ConvertFrom = Temperature.Rankine And ConvertTo = Temperature.Fahrenheit Then
            ' Example: 491.67 Rankine gives 32 Fahrenheit.
            _Return = Value - 459.67
        End If

        If ConvertFrom = Temperature.Rankine And ConvertTo = Temperature.Kelvin Then
            ' Same 0.555 factor as the Rankine-to-Celsius pair, without its offset.
            _Return = Value * 0.555
        End If
        ' Returned without rounding, unlike the other table functions, which round to 14 decimal
        ' places.
        Return _Return
    End Function


    ''' <summary>
    ''' The private ConvertBytes uses the member values as exponents of 1024, so B = 0 divides by 1
    ''' and each later member divides by a further 1024. Renumbering or reordering the members
    ''' changes every result.
    ''' </summary>
    Private Enum convTo
        B = 0
        KB = 1
        MB = 2
        GB = 3
        TB = 4
        PB = 5
        EB = 6
        ZI = 7
        YI = 8
    End Enum

    ''' <summary>
    ''' Returns the byte count divided by 1024 to the power of the enum's value, as a Double, or -1
    ''' when convertTo is not a declared member.
    ''' </summary>
    Private Shared Function ConvertBytes(bytes As Long, convertTo As convTo) As Double

        ' IsDefined checks the numeric value against the declared members, so a cast value such as
        ' CType(9, convTo) takes the -1 path.
        If System.Enum.IsDefined(GetType(convTo), convertTo) Then
            ' A Long divided by the Double from Math.Pow gives a Double, so fractions are kept:
            ' 1536 bytes with KB gives 1536 / 1024 = 1.5.
            Return bytes / Math.Pow(1024, convertTo)
        Else
            'On error return -1
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Picks a unit by the power-of-1024 band the size falls in, converts through the private
    ''' overload, and appends a label followed by a trailing space. The bands are half-open, so a
    ''' size equal to a bound belongs to the next, larger unit.
    ''' </summary>
    Public Shared Function ConvertBytes(SizeInBytes As Long) As String
        ' Each local holds the upper bound for the unit it is named after, not that unit's size: B
        ' is the first count no longer shown in bytes, KB the first no longer shown in KB, and so
        ' on.
        Dim B As Long = 1024
        Dim KB As Long = 1024 * 1024
        ' 1024 cubed is 1,073,741,824, which still fits in Integer arithmetic. From the next line
        ' on, the first factor is a Long literal, so those larger products are computed in Long.
        Dim MB As Long = 1024 * 1024 * 1024
        Dim GB As Long = 1024L * 1024 * 1024 * 1024
        Dim TB As Long = 1024L * 1024 * 1024 * 1024 * 1024
        ' 1024 to the sixth power is 1,152,921,504,606,846,976, within the range of Long.
        Dim PB As Long = 1024L * 1024 * 1024 * 1024 * 1024 * 1024

        Dim vsize As Double = 0

        ' Negative sizes also land here, being below 1024: -5 gives "-5 bytes ".
        If SizeInBytes < B Then
            vsize = ConvertBytes(SizeInBytes, convTo.B)
            If vsize = -1 Then
                Return Nothing
            Else
                Return Math.Round(vsize) & " bytes "
            End If
        ElseIf (SizeInBytes >= B And SizeInBytes < KB) Then
            vsize = ConvertBytes(SizeInBytes, convTo.KB)
            If vsize = -1 Then
                Return Nothing
            Else
                ' Whole KB only, and Math.Round without digits rounds halves to even: 1536 bytes
                ' is 1.5 and shows as "2 KB ", and 2560 bytes is 2.5 and also shows as "2 KB ".
                Return Math.Round(vsize) & " KB "
            End If
        ElseIf (SizeInBytes >= KB And SizeInBytes < MB) Then
            ' Covers 1,048,576 up to just below 1,073,741,824 bytes.
            vsize = ConvertBytes(SizeInBytes, convTo.MB)
            If vsize = -1 Then
                Return Nothing
            Else
                ' From MB upward one decimal place is kept: 1,572,864 bytes is exactly 1.5 and
                ' shows as "1.5 MB ".
                Return Math.Round(vsize, 1) & " MB "
            End If
        ElseIf (SizeInBytes >= MB And SizeInBytes < GB) Then
            vsize = ConvertBytes(SizeInBytes, convTo.GB)
            If vsize = -1 Then
                Return Nothing
            Else
                Return Math.Round(vsize, 1) & " GB "
            End If
        ElseIf (SizeInBytes >= GB And SizeInBytes < TB) Then
            vsize = ConvertBytes(SizeInBytes, convTo.TB)
            If vsize = -1 Then
                Return Nothing
            Else
                Return Math.Round(vsize, 1) & " TB "
            End If
        ElseIf (SizeInBytes >= TB And SizeInBytes < PB) Then
            ' Covers sizes from 1024 to the fifth power up to just below 1024 to the sixth.
            vsize = ConvertBytes(SizeInBytes, convTo.PB)
            If vsize = -1 Then
                Return Nothing
            Else
                Return Math.Round(vsize, 1) & " PB "
            End If
        ElseIf (SizeInBytes >= PB) Then
            ' Sizes at or above 1024 to the sixth power are divided by that same power, because EB
            ' has value 6, so 1,152,921,504,606,846,976 bytes shows as "1 EB ".
            vsize = ConvertBytes(SizeInBytes, convTo.EB)
            If vsize = -1 Then
                Return Nothing
            Else
                Return Math.Round(vsize, 1) & " EB "
            End If
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Converts a decimal to fractional form in a string format "num/num"
    ''' </summary>
    ''' <param name="_Decimal">a number to convert</param>
    ''' <returns>(Integer/Integer) in string format</returns>
    Public Shared Function DecimalToFraction(_Decimal As Double) As String
        ' Searches outward from 1/1. While the trial quotient is too small the numerator grows by
        ' one. Once it is too large the denominator grows by one and the numerator jumps to the
        ' nearest whole number to _Decimal * Bottom. The first pair found is returned as it
        ' stands, without reducing it.
        Dim Top As Long = 1
        Dim Bottom As Long = 1
        Dim totest As Double = Top / Bottom

        ' The test is exact Double equality, so the loop ends only when some Top/Bottom divides to
        ' the very same Double as the input. Trace for 0.25: 1/1 is too big; Bottom 2 gives Top
        ' CLng(0.5) = 0, since CLng rounds halves to even; 0/2 is too small; 1/2 is too big;
        ' Bottom 3 gives Top 1; 1/3 is too big; Bottom 4 gives Top 1; and 1/4 matches.
        Do Until totest = _Decimal
            If totest < _Decimal Then
                Top += 1
            Else
                Bottom += 1
                ' Resetting Top here lets the search jump straight to the nearest numerator for
                ' the new denominator. It also handles negative input: -0.5 gives Bottom 2, Top
                ' CLng(-1.0) = -1, and "-1/2".
                Top = CLng(_Decimal * Bottom)
            End If

            totest = Top / Bottom
        Loop

        ' Zero returns "0/2": 1/1 is too big, then Bottom 2 gives Top 0, which matches.
        Return Top & "/" & Bottom
    End Function

    ''' <summary>
    ''' Converts a fraction written in the form of "1/4" to a decimal of ".25"
    ''' </summary>
    ''' <param name="Fraction">Must be in the form "top/bottom"</param>
    ''' <returns>Decimal in string format</returns>
    Public Shared Function FractionToDecimal(ByVal Fraction As String) As String

        ' Returned as is when the input has no slash, so "0.5" or "3" yields "0".
        Dim iresult As String = "0"
        ' Nothing assigned to a Decimal gives 0, so a fraction with no whole-number part adds 0.
        Dim iNumerator As Decimal = Nothing
        Dim iDenominator As Decimal = Nothing
        Dim iWholeNumber As Decimal = Nothing
        ' Only the presence of a slash is checked. Text that CDec cannot read throws
        ' InvalidCastException, and a zero denominator throws DivideByZeroException in the Decimal
        ' division.
        If Fraction.IndexOf("/") <> -1 Then
            'Check for space
            If Fraction.IndexOf(" ") <> -1 Then
                'Get whole number
                iWholeNumber = CDec(Fraction.Substring(0, Fraction.IndexOf(" ")))
                'Get Portion after whole numner
                Fraction = Fraction.Substring(Fraction.IndexOf(" "))
            End If
            'numerator
            iNumerator = CDec(Fraction.Substring(0, Fraction.IndexOf("/")))
            'denominator
            iDenominator = CDec(Fraction.Substring(Fraction.IndexOf("/") + 1))
            ' Trace for "1 3/4": the whole part is 1, the remainder " 3/4" keeps its leading
            ' space, numerator 3 over denominator 4 gives 0.75, and the sum 1.75 is returned as
            ' text from Decimal.ToString, which follows the current culture.
            iresult = (iWholeNumber + (iNumerator / iDenominator)).ToString
        End If
        Return iresult

    End Function

    ''' <summary>
    ''' Convert from one value to another based on Volume
    ''' </summary>
    ''' <param name="Value">Value</param>
    ''' <param name="ConvertFrom">The conversion is from this value of Volume.</param>
    ''' <param name="ConvertTo">The conversion is to this value of Volume</param>
    ''' <returns>Double</returns>
    Public Shared Function VolumeConversion(Value As Double, ConvertFrom As Volume, ConvertTo As Volume) As Double
        ' Every pair of two different Volume units has an If below, so 0 comes back only for a
        ' same-unit request or a value cast outside the enum. Each listed pair multiplies Value by
        ' one fixed factor, and Math.Round then cuts the product to 14 decimal places, rounding
        ' halves to even.
        Dim _Return As Double = 0
        ' The factors are kept per direction, so a reverse pair uses its own constant rather than
        ' the reciprocal of this one.
        If ConvertFrom = Volume.CubicMeters And ConvertTo = Volume.CubicYards Then
            _Return = Math.Round(Value * 1.30488, 14)
        End If

        If ConvertFrom = Volume.CubicMeters And ConvertTo = Volume.CubicInches Then
            _Return = Math.Round(Value * 60975.60976, 14)
        End If

        If ConvertFrom = Volume.CubicMeters And ConvertTo = Volume.CubicCentimeters Then
            _Return = Math.Round(Value * 999210.97561, 14)
        End If

        If ConvertFrom = Volume.CubicMeters And ConvertTo = Volume.CubicFeet Then
            _Return = Math.Round(Value * 35.28683, 14)
        End If

        If ConvertFrom = Volume.CubicYards And ConvertTo = Volume.CubicMeters Then
            _Return = Math.Round(Value * 0.76636, 14)
        End If

        If ConvertFrom = Volume.CubicYards And ConvertTo = Volume.CubicInches Then
            _Return = Math.Round(Value * 46728.97196, 14)
        End If

        If ConvertFrom = Volume.CubicYards And ConvertTo = Volume.CubicCentimeters Then
            _Return = Math.Round(Value * 765750.46729, 14)
        End If

        If ConvertFrom = Volume.CubicYards And ConvertTo = Volume.CubicFeet Then
            ' Example: 2 cubic yards gives 2 * 27.04224 = 54.08448 cubic feet.
            _Return = Math.Round(Value * 27.04224, 14)
        End If

        If ConvertFrom = Volume.CubicInches And ConvertTo = Volume.CubicMeters Then
            ' Fourteen decimal places still hold a result this small: 1 cubic inch gives
            ' 0.000016387.
            _Return = Math.Round(Value * 0.000016387, 14)
        End If

        If ConvertFrom = Volume.CubicInches And ConvertTo = Volume.CubicYards Then
            ' The factor has 16 decimal places, so rounding trims it: 1 cubic inch gives
            ' 0.00002143341085.
            _Return = Math.Round(Value * 0.0000214334108513, 14)
        End If

        If ConvertFrom = Volume.CubicInches And ConvertTo = Volume.CubicCentimeters Then
            _Return = Math.Round(Value * 16.38706, 14)
        End If

        If ConvertFrom = Volume.CubicInches And ConvertTo = Volume.CubicFeet Then
            _Return = Math.Round(Value * 0.00058, 14)
        End If

        If ConvertFrom = Volume.CubicCentimeters And ConvertTo = Volume.CubicMeters Then
            _Return = Math.Round(Value * 0.000001, 14)
        End If

        If ConvertFrom = Volume.CubicCentimeters And ConvertTo = Volume.CubicYards Then
            _Return = Math.Round(Value * 0.000001308, 14)
        End If

        If ConvertFrom = Volume.CubicCentimeters And ConvertTo = Volume.CubicInches Then
            _Return = Math.Round(Value * 0.06102, 14)
        End If

        If ConvertFrom = Volume.CubicCentimeters And ConvertTo = Volume.CubicFeet Then
            _Return = Math.Round(Value * 0.0000353147248277, 14)
        End If

        If ConvertFrom = Volume.CubicFeet And ConvertTo = Volume.CubicMeters Then
            _Return = Math.Round(Value * 0.02834, 14)
        End If

        If ConvertFrom = Volume.CubicFeet And ConvertTo = Volume.CubicYards Then
            _Return = Math.Round(Value * 0.03698, 14)
        End If

        If ConvertFrom = Volume.CubicFeet And ConvertTo = Volume.CubicInches Then
            _Return = Math.Round(Value * 1727.99912, 14)
        End If

        If ConvertFrom = Volume.CubicFeet And ConvertTo = Volume.CubicCentimeters Then
            _Return = Math.Round(Value * 28316.82518, 14)
        End If

        Return _Return
    End Function

    ''' <summary>
    ''' Convert from one value to another based on Length
    ''' </summary>
    ''' <param name="Value">Value</param>
    ''' <param name="ConvertFrom">The conversion is from this value of Length</param>
    ''' <param name="ConvertTo">The conversion is to this value of Length</param>
    ''' <returns>Double</returns>
    Public Shared Function LengthConversion(Value As Double, ConvertFrom As Conversions.Length, ConvertTo As Conversions.Length) As Double
        ' Same table shape as VolumeConversion over the seven Length units. All 42 ordered pairs
        ' of different units are listed, so only same-unit or out-of-range values return 0.
        Dim _Return As Double = 0

        If ConvertFrom = Length.Centimeters And ConvertTo = Length.Meters Then
            _Return = Math.Round(Value * 0.01, 14)
        End If

        If ConvertFrom = Length.Centimeters And ConvertTo = Length.Feet Then
            _Return = Math.Round(Value * 0.03281, 14)
        End If

        If ConvertFrom = Length.Centimeters And ConvertTo = Length.Yards Then
            _Return = Math.Round(Value * 0.01094, 14)
        End If

        If ConvertFrom = Length.Centimeters And ConvertTo = Length.Kilometers Then
            _Return = Math.Round(Value * 0.00001, 14)
        End If

        If ConvertFrom = Length.Centimeters And ConvertTo = Length.Miles Then
            _Return = Math.Round(Value * 0.00001, 14)
        End If

        If ConvertFrom = Length.Centimeters And ConvertTo = Length.Inches Then
            _Return = Math.Round(Value * 0.3937, 14)
        End If

        If ConvertFrom = Length.Meters And ConvertTo = Length.Centimeters Then
            ' Exact factors such as 100 leave ordinary inputs unchanged by the rounding: 1.5
            ' meters gives 150 centimeters.
            _Return = Math.Round(Value * 100.0, 14)
        End If

        If ConvertFrom = Length.Meters And ConvertTo = Length.Feet Then
            _Return = Math.Round(Value * 3.28084, 14)
        End If

        If ConvertFrom = Length.Meters And ConvertTo = Length.Yards Then
            _Return = Math.Round(Value * 1.09361, 14)
        End If

        If ConvertFrom = Length.Meters And ConvertTo = Length.Kilometers Then
            _Return = Math.Round(Value * 0.001, 14)
        End If

        If ConvertFrom = Length.Meters And ConvertTo = Length.Miles Then
            _Return = Math.Round(Value * 0.00062, 14)
        End If

        If ConvertFrom = Length.Meters And ConvertTo = Length.Inches Then
            _Return = Math.Round(Value * 39.37008, 14)
        End If

        If ConvertFrom = Length.Feet And ConvertTo = Length.Centimeters Then
            _Return = Math.Round(Value * 30.48, 14)
        End If

        If ConvertFrom = Length.Feet And ConvertTo = Length.Meters Then
            _Return = Math.Round(Value * 0.3048, 14)
        End If

        If ConvertFrom = Length.Feet And ConvertTo = Length.Yards Then
            _Return = Math.Round(Value * 0.33333, 14)
        End If

        If ConvertFrom = Length.Feet And ConvertTo = Length.Kilometers Then
            _Return = Math.Round(Value * 0.0003, 14)
        End If

        If ConvertFrom = Length.Feet And ConvertTo = Length.Miles Then
            _Return = Math.Round(Value * 0.00019, 14)
        End If

        If ConvertFrom = Length.Feet And ConvertTo = Length.Inches Then
            ' Example: 3 feet gives 36 inches.
            _Return = Math.Round(Value * 12.0, 14)
        End If

        If ConvertFrom = Length.Yards And ConvertTo = Length.Centimeters Then
            _Return = Math.Round(Value * 91.43999, 14)
        End If

        If ConvertFrom = Length.Yards And ConvertTo = Length.Meters Then
            _Return = Math.Round(Value * 0.9144, 14)
        End If

        If ConvertFrom = Length.Yards And ConvertTo = Length.Feet Then
            _Return = Math.Round(Value * 3.0, 14)
        End If

        If ConvertFrom = Length.Yards And ConvertTo = Length.Kilometers Then
            _Return = Math.Round(Value * 0.00091, 14)
        End If

        If ConvertFrom = Length.Yards And ConvertTo = Length.Miles Then
            _Return = Math.Round(Value * 0.00057, 14)
        End If

        If ConvertFrom = Length.Yards And ConvertTo = Length.Inches Then
            _Return = Math.Round(Value * 36.0, 14)
        End If

        If ConvertFrom = Length.Kilometers And ConvertTo = Length.Centimeters Then
            _Return = Math.Round(Value * 100000.0, 14)
        End If

        If ConvertFrom = Length.Kilometers And ConvertTo = Length.Meters Then
            _Return = Math.Round(Value * 1000.0, 14)
        End If

        If ConvertFrom = Length.Kilometers And ConvertTo = Length.Feet Then
            _Return = Math.Round(Value * 3280.83976, 14)
        End If

        If ConvertFrom = Length.Kilometers And ConvertTo = Length.Yards Then
            _Return = Math.Round(Value * 1093.61339, 14)
        End If

        If ConvertFrom = Length.Kilometers And ConvertTo = Length.Miles Then
            ' Example: 10 kilometers gives 6.2137 miles.
            _Return = Math.Round(Value * 0.62137, 14)
        End If

        If ConvertFrom = Length.Kilometers And ConvertTo = Length.Inches Then
            _Return = Math.Round(Value * 39370.07874, 14)
        End If

        If ConvertFrom = Length.Miles And ConvertTo = Length.Centimeters Then
            _Return = Math.Round(Value * 160934.68839, 14)
        End If

        If ConvertFrom = Length.Miles And ConvertTo = Length.Meters Then
            _Return = Math.Round(Value * 1609.34688, 14)
        End If

        If ConvertFrom = Length.Miles And ConvertTo = Length.Feet Then
            _Return = Math.Round(Value * 5280.00925, 14)
        End If

        If ConvertFrom = Length.Miles And ConvertTo = Length.Yards Then
            _Return = Math.Round(Value * 1760.00329, 14)
        End If

        If ConvertFrom = Length.Miles And ConvertTo = Length.Kilometers Then
            _Return = Math.Round(Value * 1.60935, 14)
        End If

        If ConvertFrom = Length.Miles And ConvertTo = Length.Inches Then
            _Return = Math.Round(Value * 63360.11354, 14)
        End If

        If ConvertFrom = Length.Inches And ConvertTo = Length.Centimeters Then
            _Return = Math.Round(Value * 2.54, 14)
        End If

        If ConvertFrom = Length.Inches And ConvertTo = Length.Meters Then
            _Return = Math.Round(Value * 0.0254, 14)
        End If

        If ConvertFrom = Length.Inches And ConvertTo = Length.Feet Then
            _Return = Math.Round(Value * 0.08333, 14)
        End If

        If ConvertFrom = Length.Inches And ConvertTo = Length.Yards Then
            _Return = Math.Round(Value * 0.02778, 14)
        End If

        If ConvertFrom = Length.Inches And ConvertTo = Length.Kilometers Then
            _Return = Math.Round(Value * 0.00003, 14)
        End If

        If ConvertFrom = Length.Inches And ConvertTo = Length.Miles Then
            _Return = Math.Round(Value * 0.00002, 14)
        End If

        Return _Return
    End Function

    ''' <summary>
    ''' Convert from one value to another based on Area
    ''' </summary>
    ''' <param name="Value">Value</param>
    ''' <param name="ConvertFrom">The conversion is from this value of Area</param>
    ''' <param name="ConvertTo">The conversion is to this value of Area</param>
    ''' <returns>Double</returns>
    Public Shared Function AreaConversion(Value As Double, ConvertFrom As Area, ConvertTo As Area) As Double
        ' All 42 ordered pairs of different Area units are listed below. The 14-place rounding
        ' matters most here, because several square-mile and square-kilometer factors are smaller
        ' than that precision can fully hold.
        Dim _Return As Double = 0

        If ConvertFrom = Area.SquareInches And ConvertTo = Area.SquareKilometers Then
            _Return = Math.Round(Value * 0.00000000064516, 14)
        End If

        If ConvertFrom = Area.SquareInches And ConvertTo = Area.SquareMiles Then
            ' The factor has more than 14 decimal places, so 1 square inch comes back as
            ' 0.00000000024904 after rounding. Inputs below about 0.00002 round all the way to 0.
            _Return = Math.Round(Value * 0.000000000249035892292, 14)
        End If

        If ConvertFrom = Area.SquareInches And ConvertTo = Area.SquareMeters Then
            _Return = Math.Round(Value * 0.00065, 14)
        End If

        If ConvertFrom = Area.SquareInches And ConvertTo = Area.SquareFeet Then
            _Return = Math.Round(Value * 0.00694, 14)
        End If

        If ConvertFrom = Area.SquareInches And ConvertTo = Area.SquareCentimeters Then
            _Return = Math.Round(Value * 6.4516, 14)
        End If

        If ConvertFrom = Area.SquareInches And ConvertTo = Area.SquareYards Then
            _Return = Math.Round(Value * 0.00077, 14)
        End If

        If ConvertFrom = Area.SquareKilometers And ConvertTo = Area.SquareInches Then
            _Return = Math.Round(Value * 1550387596.89922, 14)
        End If

        If ConvertFrom = Area.SquareKilometers And ConvertTo = Area.SquareMiles Then
            _Return = Math.Round(Value * 0.38605, 14)
        End If

        If ConvertFrom = Area.SquareKilometers And ConvertTo = Area.SquareMeters Then
            _Return = Math.Round(Value * 1000248.06202, 14)
        End If

        If ConvertFrom = Area.SquareKilometers And ConvertTo = Area.SquareFeet Then
            _Return = Math.Round(Value * 10766579.84496, 14)
        End If

        If ConvertFrom = Area.SquareKilometers And ConvertTo = Area.SquareCentimeters Then
            _Return = Math.Round(Value * 10002480620.155, 14)
        End If

        If ConvertFrom = Area.SquareKilometers And ConvertTo = Area.SquareYards Then
            _Return = Math.Round(Value * 1196286.82171, 14)
        End If

        If ConvertFrom = Area.SquareMiles And ConvertTo = Area.SquareInches Then
            _Return = Math.Round(Value * 4016064257.02811, 14)
        End If

        If ConvertFrom = Area.SquareMiles And ConvertTo = Area.SquareKilometers Then
            _Return = Math.Round(Value * 2.59036, 14)
        End If

        If ConvertFrom = Area.SquareMiles And ConvertTo = Area.SquareMeters Then
            _Return = Math.Round(Value * 2591004.01606, 14)
        End If

        If ConvertFrom = Area.SquareMiles And ConvertTo = Area.SquareFeet Then
            _Return = Math.Round(Value * 27889333.33333, 14)
        End If

        If ConvertFrom = Area.SquareMiles And ConvertTo = Area.SquareCentimeters Then
            _Return = Math.Round(Value * 25910040160.6426, 14)
        End If

        If ConvertFrom = Area.SquareMiles And ConvertTo = Area.SquareYards Then
            _Return = Math.Round(Value * 3098815.26104, 14)
        End If

        If ConvertFrom = Area.SquareMeters And ConvertTo = Area.SquareInches Then
            _Return = Math.Round(Value * 1550.0031, 14)
        End If

        If ConvertFrom = Area.SquareMeters And ConvertTo = Area.SquareKilometers Then
            _Return = Math.Round(Value * 0.000001, 14)
        End If

        If ConvertFrom = Area.SquareMeters And ConvertTo = Area.SquareMiles Then
            _Return = Math.Round(Value * 0.000000386102159, 14)
        End If

        If ConvertFrom = Area.SquareMeters And ConvertTo = Area.SquareFeet Then
            _Return = Math.Round(Value * 10.76391, 14)
        End If

        If ConvertFrom = Area.SquareMeters And ConvertTo = Area.SquareCentimeters Then
            _Return = Math.Round(Value * 10000.0, 14)
        End If

        If ConvertFrom = Area.SquareMeters And ConvertTo = Area.SquareYards Then
            _Return = Math.Round(Value * 1.19599, 14)
        End If

        If ConvertFrom = Area.SquareFeet And ConvertTo = Area.SquareInches Then
            _Return = Math.Round(Value * 144.00001, 14)
        End If

        If ConvertFrom = Area.SquareFeet And ConvertTo = Area.SquareKilometers Then
            _Return = Math.Round(Value * 0.000000092903, 14)
        End If

        If ConvertFrom = Area.SquareFeet And ConvertTo = Area.SquareMiles Then
            _Return = Math.Round(Value * 0.0000000358700488397, 14)
        End If

        If ConvertFrom = Area.SquareFeet And ConvertTo = Area.SquareMeters Then
            _Return = Math.Round(Value * 0.0929, 14)
        End If

        If ConvertFrom = Area.SquareFeet And ConvertTo = Area.SquareCentimeters Then
            _Return = Math.Round(Value * 929.03046, 14)
        End If

        If ConvertFrom = Area.SquareFeet And ConvertTo = Area.SquareYards Then
            _Return = Math.Round(Value * 0.11111, 14)
        End If

        If ConvertFrom = Area.SquareCentimeters And ConvertTo = Area.SquareInches Then
            _Return = Math.Round(Value * 0.155, 14)
        End If

        If ConvertFrom = Area.SquareCentimeters And ConvertTo = Area.SquareKilometers Then
            _Return = Math.Round(Value * 0.0000000001, 14)
        End If

        If ConvertFrom = Area.SquareCentimeters And ConvertTo = Area.SquareMiles Then
            ' 1 square centimeter gives 0.0000000000386102158593 before rounding and
            ' 0.00000000003861 after it.
            _Return = Math.Round(Value * 0.0000000000386102158593, 14)
        End If

        If ConvertFrom = Area.SquareCentimeters And ConvertTo = Area.SquareMeters Then
            _Return = Math.Round(Value * 0.0001, 14)
        End If

        If ConvertFrom = Area.SquareCentimeters And ConvertTo = Area.SquareFeet Then
            _Return = Math.Round(Value * 0.00108, 14)
        End If

        If ConvertFrom = Area.SquareCentimeters And ConvertTo = Area.SquareYards Then
            _Return = Math.Round(Value * 0.00012, 14)
        End If

        If ConvertFrom = Area.SquareYards And ConvertTo = Area.SquareInches Then
            _Return = Math.Round(Value * 1295.9999, 14)
        End If

        If ConvertFrom = Area.SquareYards And ConvertTo = Area.SquareKilometers Then
            _Return = Math.Round(Value * 0.000000836127, 14)
        End If

        If ConvertFrom = Area.SquareYards And ConvertTo = Area.SquareMiles Then
            _Return = Math.Round(Value * 0.000000322830439558, 14)
        End If

        If ConvertFrom = Area.SquareYards And ConvertTo = Area.SquareMeters Then
            _Return = Math.Round(Value * 0.83613, 14)
        End If

        If ConvertFrom = Area.SquareYards And ConvertTo = Area.SquareFeet Then
            ' Example: 2 square yards gives 18 square feet.
            _Return = Math.Round(Value * 9.0, 14)
        End If

        If ConvertFrom = Area.SquareYards And ConvertTo = Area.SquareCentimeters Then
            _Return = Math.Round(Value * 8361.27293, 14)
        End If

        Return _Return
    End Function

    ''' <summary>
    ''' Convert from one value to another based on Weight
    ''' </summary>
    ''' <param name="Value">Value</param>
    ''' <param name="ConvertFrom">The conversion is from this value of Weight</param>
    ''' <param name="ConvertTo">The conversion is to this value of Weight</param>
    ''' <returns>Double</returns>
    Public Shared Function WeightConversion(Value As Double, ConvertFrom As Conversions.Weight, ConvertTo As Conversions.Weight) As Double
        ' All 20 ordered pairs of different Weight units are listed, each rounded to 14 decimal
        ' places; same-unit requests return 0.
        Dim _Return As Double = 0
        If ConvertFrom = Weight.Pounds And ConvertTo = Weight.Kilogram Then
            _Return = Math.Round(Value * 0.45359, 14)
        End If

        If ConvertFrom = Weight.Pounds And ConvertTo = Weight.Ounces Then
            ' Example: 3 pounds gives 48 ounces.
            _Return = Math.Round(Value * 16.0, 14)
        End If

        If ConvertFrom = Weight.Pounds And ConvertTo = Weight.Grams Then
            _Return = Math.Round(Value * 453.59232, 14)
        End If


        If ConvertFrom = Weight.Pounds And ConvertTo = Weight.US_Tons Then
            _Return = Math.Round(Value * 0.0005, 14)
        End If

        If ConvertFrom = Weight.Kilogram And ConvertTo = Weight.Pounds Then
            _Return = Math.Round(Value * 2.20462, 14)
        End If

        If ConvertFrom = Weight.Kilogram And ConvertTo = Weight.Ounces Then
            _Return = Math.Round(Value * 35.27397, 14)
        End If

        If ConvertFrom = Weight.Kilogram And ConvertTo = Weight.Grams Then
            _Return = Math.Round(Value * 1000.0, 14)
        End If

        If ConvertFrom = Weight.Kilogram And ConvertTo = Weight.US_Tons Then
            _Return = Math.Round(Value * 0.0011, 14)
        End If

        If ConvertFrom = Weight.Ounces And ConvertTo = Weight.Pounds Then
            _Return = Math.Round(Value * 0.0625, 14)
        End If

        If ConvertFrom = Weight.Ounces And ConvertTo = Weight.Kilogram Then
            _Return = Math.Round(Value * 0.02835, 14)
        End If

        If ConvertFrom = Weight.Ounces And ConvertTo = Weight.Grams Then
            _Return = Math.Round(Value * 28.34952, 14)
        End If

        If ConvertFrom = Weight.Ounces And ConvertTo = Weight.US_Tons Then
            _Return = Math.Round(Value * 0.00003, 14)
        End If

        If ConvertFrom = Weight.Grams And ConvertTo = Weight.Pounds Then
            _Return = Math.Round(Value * 0.0022, 14)
        End If

        If ConvertFrom = Weight.Grams And ConvertTo = Weight.Kilogram Then
            _Return = Math.Round(Value * 0.001, 14)
        End If

        If ConvertFrom = Weight.Grams And ConvertTo = Weight.Ounces Then
            _Return = Math.Round(Value * 0.03527, 14)
        End If

        If ConvertFrom = Weight.Grams And ConvertTo = Weight.US_Tons Then
            _Return = Math.Round(Value * 0.0000011, 14)
        End If

        If ConvertFrom = Weight.US_Tons And ConvertTo = Weight.Pounds Then
            _Return = Math.Round(Value * 2000.0, 14)
        End If

        If ConvertFrom = Weight.US_Tons And ConvertTo = Weight.Kilogram Then
            _Return = Math.Round(Value * 907.18464, 14)
        End If

        If ConvertFrom = Weight.US_Tons And ConvertTo = Weight.Ounces Then
            _Return = Math.Round(Value * 32000.0, 14)
        End If

        ' Qualifying through Conversions names the same Weight members as the unqualified checks
        ' above.
        If ConvertFrom = Conversions.Weight.US_Tons And ConvertTo = Conversions.Weight.Grams Then
            _Return = Math.Round(Value * 907184.64, 14)
        End If

        Return _Return
    End Function

    ''' <summary>
    ''' Convert from one value to another based on Liquid
    ''' </summary>
    ''' <param name="Value">Value</param>
    ''' <param name="ConvertFrom">The conversion is from this value of Liquid</param>
    ''' <param name="ConvertTo">The conversion is to this value of Liquid</param>
    ''' <returns>Double</returns>
    Public Shared Function LiquidConversion(Value As Double, ConvertFrom As Liquid, ConvertTo As Liquid) As Double
        ' All 42 ordered pairs of different Liquid units are listed, each rounded to 14 decimal
        ' places; same-unit requests return 0.
        Dim _Return As Double = 0
        If ConvertFrom = Liquid.Pints_US And ConvertTo = Liquid.Gallons_Imp Then
            _Return = Math.Round(Value * 0.10408, 14)
        End If

        If ConvertFrom = Liquid.Pints_US And ConvertTo = Liquid.CubicMeters Then
            _Return = Math.Round(Value * 0.00047, 14)
        End If

        If ConvertFrom = Liquid.Pints_US And ConvertTo = Liquid.Quarts_US Then
            _Return = Math.Round(Value * 0.5, 14)
        End If

        If ConvertFrom = Liquid.Pints_US And ConvertTo = Liquid.Gallons_US Then
            _Return = Math.Round(Value * 0.125, 14)
        End If

        If ConvertFrom = Liquid.Pints_US And ConvertTo = Liquid.Ounces Then
            _Return = Math.Round(Value * 16.0, 14)
        End If

        If ConvertFrom = Liquid.Pints_US And ConvertTo = Liquid.Cups_US Then
            _Return = Math.Round(Value * 2.0, 14)
        End If

        If ConvertFrom = Liquid.Gallons_Imp And ConvertTo = Liquid.Pints_US Then
            _Return = Math.Round(Value * 9.60762, 14)
        End If

        If ConvertFrom = Liquid.Gallons_Imp And ConvertTo = Liquid.CubicMeters Then
            _Return = Math.Round(Value * 0.00455, 14)
        End If

        If ConvertFrom = Liquid.Gallons_Imp And ConvertTo = Liquid.Quarts_US Then
            _Return = Math.Round(Value * 4.80381, 14)
        End If

        If ConvertFrom = Liquid.Gallons_Imp And ConvertTo = Liquid.Gallons_US Then
            _Return = Math.Round(Value * 1.20095, 14)
        End If

        If ConvertFrom = Liquid.Gallons_Imp And ConvertTo = Liquid.Ounces Then
            _Return = Math.Round(Value * 153.7219, 14)
        End If

        If ConvertFrom = Liquid.Gallons_Imp And ConvertTo = Liquid.Cups_US Then
            _Return = Math.Round(Value * 19.21524, 14)
        End If

        If ConvertFrom = Liquid.CubicMeters And ConvertTo = Liquid.Pints_US Then
            _Return = Math.Round(Value * 2113.3763, 14)
        End If

        If ConvertFrom = Liquid.CubicMeters And ConvertTo = Liquid.Gallons_Imp Then
            _Return = Math.Round(Value * 219.96879, 14)
        End If

        If ConvertFrom = Liquid.CubicMeters And ConvertTo = Liquid.Quarts_US Then
            _Return = Math.Round(Value * 1056.68815, 14)
        End If

        If ConvertFrom = Liquid.CubicMeters And ConvertTo = Liquid.Gallons_US Then
            _Return = Math.Round(Value * 264.17204, 14)
        End If

        If ConvertFrom = Liquid.CubicMeters And ConvertTo = Liquid.Ounces Then
            _Return = Math.Round(Value * 33814.02077, 14)
        End If

        If ConvertFrom = Liquid.CubicMeters And ConvertTo = Liquid.Cups_US Then
            _Return = Math.Round(Value * 4226.7526, 14)
        End If

        If ConvertFrom = Liquid.Quarts_US And ConvertTo = Liquid.Pints_US Then
            _Return = Math.Round(Value * 2.0, 14)
        End If

        If ConvertFrom = Liquid.Quarts_US And ConvertTo = Liquid.Gallons_Imp Then
            _Return = Math.Round(Value * 0.20817, 14)
        End If

        If ConvertFrom = Liquid.Quarts_US And ConvertTo = Liquid.CubicMeters Then
            _Return = Math.Round(Value * 0.00095, 14)
        End If

        If ConvertFrom = Liquid.Quarts_US And ConvertTo = Liquid.Gallons_US Then
            _Return = Math.Round(Value * 0.25, 14)
        End If

        If ConvertFrom = Liquid.Quarts_US And ConvertTo = Liquid.Ounces Then
            _Return = Math.Round(Value * 32.0, 14)
        End If

        If ConvertFrom = Liquid.Quarts_US And ConvertTo = Liquid.Cups_US Then
            _Return = Math.Round(Value * 4.0, 14)
        End If

        If ConvertFrom = Liquid.Gallons_US And ConvertTo = Liquid.Pints_US Then
            _Return = Math.Round(Value * 8.0, 14)
        End If

        If ConvertFrom = Liquid.Gallons_US And ConvertTo = Liquid.Gallons_Imp Then
            _Return = Math.Round(Value * 0.83267, 14)
        End If

        If ConvertFrom = Liquid.Gallons_US And ConvertTo = Liquid.CubicMeters Then
            _Return = Math.Round(Value * 0.00379, 14)
        End If

        If ConvertFrom = Liquid.Gallons_US And ConvertTo = Liquid.Quarts_US Then
            ' Example: 2 US gallons gives 8 US quarts.
            _Return = Math.Round(Value * 4.0, 14)
        End If

        If ConvertFrom = Liquid.Gallons_US And ConvertTo = Liquid.Ounces Then
            ' Example: 1 US gallon gives 128 ounces, which matches 8 pints times the 16 that the
            ' Pints_US-to-Ounces pair uses.
            _Return = Math.Round(Value * 128.0, 14)
        End If

        If ConvertFrom = Liquid.Gallons_US And ConvertTo = Liquid.Cups_US Then
            _Return = Math.Round(Value * 16.0, 14)
        End If

        If ConvertFrom = Liquid.Ounces And ConvertTo = Liquid.Pints_US Then
            _Return = Math.Round(Value * 0.0625, 14)
        End If

        If ConvertFrom = Liquid.Ounces And ConvertTo = Liquid.Gallons_Imp Then
            _Return = Math.Round(Value * 0.00651, 14)
        End If

        If ConvertFrom = Liquid.Ounces And ConvertTo = Liquid.CubicMeters Then
            _Return = Math.Round(Value * 0.00003, 14)
        End If

        If ConvertFrom = Liquid.Ounces And ConvertTo = Liquid.Quarts_US Then
            _Return = Math.Round(Value * 0.03125, 14)
        End If

        If ConvertFrom = Liquid.Ounces And ConvertTo = Liquid.Gallons_US Then
            _Return = Math.Round(Value * 0.00781, 14)
        End If

        If ConvertFrom = Liquid.Ounces And ConvertTo = Liquid.Cups_US Then
            _Return = Math.Round(Value * 0.125, 14)
        End If

        If ConvertFrom = Liquid.Cups_US And ConvertTo = Liquid.Pints_US Then
            _Return = Math.Round(Value * 0.5, 14)
        End If

        If ConvertFrom = Liquid.Cups_US And ConvertTo = Liquid.Gallons_Imp Then
            _Return = Math.Round(Value * 0.05204, 14)
        End If

        If ConvertFrom = Liquid.Cups_US And ConvertTo = Liquid.CubicMeters Then
            _Return = Math.Round(Value * 0.00024, 14)
        End If

        If ConvertFrom = Liquid.Cups_US And ConvertTo = Liquid.Quarts_US Then
            _Return = Math.Round(Value * 0.25, 14)
        End If

        If ConvertFrom = Liquid.Cups_US And ConvertTo = Liquid.Gallons_US Then
            _Return = Math.Round(Value * 0.0625, 14)
        End If

        If ConvertFrom = Liquid.Cups_US And ConvertTo = Liquid.Ounces Then
            _Return = Math.Round(Value * 8.0, 14)
        End If

        Return _Return
    End Function
    ''' <summary>
    ''' Convert from one value to another based on Velocity of Water In a Pipe 1
    ''' </summary>
    ''' <param name="DiameterOfPipe">Diameter of Pipe in inches</param>
    ''' <param name="Flow">Flow in Gallons Per Minute</param>
    ''' <returns>Double</returns>
    ''' <remarks>
    ''' Feet Per Second (fps)
    ''' </remarks>
    Public Shared Function Velocity_Of_Water_In_a_Pipe1(DiameterOfPipe As Double, Flow As Double) As Double
        Dim _Return As Double = 0
        ' Applies 21.22 * Flow / Diameter squared with no rounding: flow 100 in a pipe of diameter
        ' 2 gives 2122 / 4 = 530.5. A zero diameter is a Double division by zero, which yields
        ' infinity, or NaN when Flow is also 0, rather than an exception.
        _Return = 21.22 * Flow / (DiameterOfPipe * DiameterOfPipe)
        Return _Return
    End Function

    ''' <summary>
    ''' Convert from one value to another based on Velocity of Water In a Pipe 2
    ''' </summary>
    ''' <param name="DiameterOfPipe">Diameter of Pipe in inches</param>
    ''' <param name="Flow">Flow in Gallons Per Minute</param>
    ''' <returns>Double</returns>
    ''' <remarks>
    ''' Feet Per Second (fps)
    ''' </remarks>
    Public Shared Function Velocity_Of_Water_In_a_Pipe2(DiameterOfPipe As Double, Flow As Double) As Double
        Dim _Return As Double = 0

        ' Same shape as Velocity_Of_Water_In_a_Pipe1 with the constant 0.408 in place of 21.22:
        ' flow 100 in a pipe of diameter 2 gives 40.8 / 4 = 10.2.
        _Return = 0.408 * Flow / (DiameterOfPipe * DiameterOfPipe)

        Return _Return
    End Function
    ''' <summary>
    ''' Convert from one value to another based on Speed Velocity
    ''' </summary>
    ''' <param name="Value">Value</param>
    ''' <param name="ConvertFrom">The conversion is from this value of SpeedVelocity</param>
    ''' <param name="ConvertTo">The conversion is to this value of speed velocity</param>
    ''' <returns>Double</returns>
    Public Shared Function SpeedVelocity(Value As Double, ConvertFrom As SPEED_VELOCITY, ConvertTo As SPEED_VELOCITY) As Double
        ' Only seven directed pairs are listed below. Every other pair returns 0, including the
        ' reverse of a listed one, such as Meters_Second to Feet_Second.
        Dim _Return As Double = 0

        If ConvertFrom = SPEED_VELOCITY.Feet_Minute And ConvertTo = SPEED_VELOCITY.Meters_Second Then
            _Return = Math.Round(Value * 0.00508, 14)
        End If

        If ConvertFrom = SPEED_VELOCITY.Feet_Second And ConvertTo = SPEED_VELOCITY.Meters_Second Then
            _Return = Math.Round(Value * 0.3048, 14)
        End If

        If ConvertFrom = SPEED_VELOCITY.Feet_Second And ConvertTo = SPEED_VELOCITY.Miles_Hour Then
            _Return = Math.Round(Value * 0.6818, 14)
        End If

        If ConvertFrom = SPEED_VELOCITY.Miles_Hour And ConvertTo = SPEED_VELOCITY.Feet_Minute Then
            ' Example: 60 miles per hour gives 5280 feet per minute.
            _Return = Math.Round(Value * 88.0, 14)
        End If

        If ConvertFrom = SPEED_VELOCITY.Miles_Hour And ConvertTo = SPEED_VELOCITY.Kilometer_Hour Then
            _Return = Math.Round(Value * 1.609344, 14)
        End If

        If ConvertFrom = SPEED_VELOCITY.Revolutions And ConvertTo = SPEED_VELOCITY.Radians Then
            ' Example: 2 revolutions gives 12.566 radians.
            _Return = Math.Round(Value * 6.283, 14)
        End If

        If ConvertFrom = SPEED_VELOCITY.Kilometer_Hour And ConvertTo = SPEED_VELOCITY.Miles_Hour Then
            ' Has its own factor rather than dividing by the 1.609344 used above: 100 kilometers
            ' per hour gives 62.1371192 miles per hour.
            _Return = Math.Round(Value * 0.621371192, 14)
        End If

        Return _Return
    End Function
    ''' <summary>
    ''' Convert from one value to another based on Pressure
    ''' </summary>
    ''' <param name="Value"> value</param>
    ''' <param name="ConvertFrom">The conversion is from this value of Pressure</param>
    ''' <param name="ConvertTo">The conversion is to this value of Pressure </param>
    ''' <returns>Double</returns>
    Public Shared Function PressureConversion(Value As Double, ConvertFrom As Pressure, ConvertTo As Pressure) As Double
        ' Twelve directed pairs are listed. Any other pair returns 0, for example PSI to PSI,
        ' Feet_Of_Water to PSI, or any pair that starts from Kilogram_sq_cm.
        Dim _Return As Double = 0
        If ConvertFrom = Pressure.Atmospheres And ConvertTo = Pressure.Feet_Of_Water Then
            _Return = Math.Round(Value * 33.9, 14)
        End If

        If ConvertFrom = Pressure.Atmospheres And ConvertTo = Pressure.PSI Then
            ' Example: 2 atmospheres gives 29.4 PSI.
            _Return = Math.Round(Value * 14.7, 14)
        End If

        If ConvertFrom = Pressure.Bar And ConvertTo = Pressure.PSI Then
            _Return = Math.Round(Value * 14.5, 14)
        End If

        If ConvertFrom = Pressure.Feet_Of_Water And ConvertTo = Pressure.Inches_Of_Mercury Then
            _Return = Math.Round(Value * 0.8826, 14)
        End If

        If ConvertFrom = Pressure.Inches_Of_Mercury And ConvertTo = Pressure.PSI Then
            _Return = Math.Round(Value * 0.4912, 14)
        End If

        If ConvertFrom = Pressure.Kilopascal And ConvertTo = Pressure.PSI Then
            _Return = Math.Round(Value * 0.145, 14)
        End If

        If ConvertFrom = Pressure.PSI And ConvertTo = Pressure.Atmospheres Then
            _Return = Math.Round(Value * 0.06804, 14)
        End If

        If ConvertFrom = Pressure.PSI And ConvertTo = Pressure.Bar Then
            _Return = Math.Round(Value * 0.069, 14)
        End If

        If ConvertFrom = Pressure.PSI And ConvertTo = Pressure.Feet_Of_Water Then
            ' Example: 10 PSI gives 23.07 feet of water.
            _Return = Math.Round(Value * 2.307, 14)
        End If

        If ConvertFrom = Pressure.PSI And ConvertTo = Pressure.Inches_Of_Mercury Then
            _Return = Math.Round(Value * 2.036, 14)
        End If

        If ConvertFrom = Pressure.PSI And ConvertTo = Pressure.Kilogram_sq_cm Then
            _Return = Math.Round(Value * 0.07, 14)
        End If

        If ConvertFrom = Pressure.PSI And ConvertTo = Pressure.Kilopascal Then
            _Return = Math.Round(Value * 6.9, 14)
        End If

        Return _Return
    End Function
End Class
