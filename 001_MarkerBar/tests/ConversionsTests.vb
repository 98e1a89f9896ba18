''' <summary>
''' Pins the results of the Conversions routines with xUnit facts. Each test passes a value and a
''' from/to enum pair, or a raw value, and compares the result with a fixed expected number. The
''' third argument to Assert.Equal rounds both doubles to that many decimal places before comparing.
''' </summary>
Public Class ConversionsTests
    <Fact>
    Public Sub TemperatureConversion_CelsiusToFahrenheit()
        Assert.Equal(212.0, Conversions.TemperatureConversion(100, Conversions.Temperature.Celsius, Conversions.Temperature.Fahrenheit), 6)
    End Sub

    <Fact>
    Public Sub ConvertBytes_PicksUnitBySize()
        ' The unit follows the size: 512 stays in bytes and 2048 = 2 × 1024 gives KB. Each
        ' expected string keeps its trailing space, so an exact match needs it.
        Assert.Equal("512 bytes ", Conversions.ConvertBytes(512))
        Assert.Equal("2 KB ", Conversions.ConvertBytes(2048))
        Assert.Equal("3 MB ", Conversions.ConvertBytes(3L * 1024 * 1024))
        ' The 5L literal forces Long arithmetic, because 5 × 1024 × 1024 × 1024 is larger than
        ' Integer.MaxValue.
        Assert.Equal("5 GB ", Conversions.ConvertBytes(5L * 1024 * 1024 * 1024))
    End Sub

    <Fact>
    Public Sub DecimalToFraction_Quarter()
        Assert.Equal("1/4", Conversions.DecimalToFraction(0.25))
    End Sub

    <Fact>
    Public Sub FractionToDecimal_PlainMixedAndNoSlash()
        Assert.Equal(0.25D, CDec(Conversions.FractionToDecimal("1/4")))
        Assert.Equal(1.75D, CDec(Conversions.FractionToDecimal("1 3/4")))
        ' Input with no slash gives the string "0" rather than its whole number, so this case
        ' compares text while the others go through CDec.
        Assert.Equal("0", Conversions.FractionToDecimal("3"))
    End Sub

    <Fact>
    Public Sub VolumeConversion_CubicFeetToCubicInches()
        ' The expected value is 1727.99912, not 1728. With nine-place rounding, any change to the
        ' cubic-foot factor fails this test.
        Assert.Equal(1727.99912, Conversions.VolumeConversion(1, Conversions.Volume.CubicFeet, Conversions.Volume.CubicInches), 9)
    End Sub

    <Fact>
    Public Sub LengthConversion_MetersToFeet()
        ' 10 m → 32.8084 ft fixes the factor at 3.28084 feet per meter.
        Assert.Equal(32.8084, Conversions.LengthConversion(10, Conversions.Length.Meters, Conversions.Length.Feet), 9)
    End Sub

    <Fact>
    Public Sub AreaConversion_SquareYardsToSquareFeet()
        ' 2 × 9 = 18 square feet.
        Assert.Equal(18.0, Conversions.AreaConversion(2, Conversions.Area.SquareYards, Conversions.Area.SquareFeet), 9)
    End Sub

    <Fact>
    Public Sub WeightConversion_TonsToPounds()
        Assert.Equal(6000.0, Conversions.WeightConversion(3, Conversions.Weight.US_Tons, Conversions.Weight.Pounds), 9)
    End Sub

    <Fact>
    Public Sub LiquidConversion_GallonsToPints()
        Assert.Equal(24.0, Conversions.LiquidConversion(3, Conversions.Liquid.Gallons_US, Conversions.Liquid.Pints_US), 9)
    End Sub

    <Fact>
    Public Sub VelocityOfWaterInAPipe_BothFormulas()
        Assert.Equal(530.5, Conversions.Velocity_Of_Water_In_a_Pipe1(2, 100), 9)
        Assert.Equal(10.2, Conversions.Velocity_Of_Water_In_a_Pipe2(2, 100), 9)
    End Sub

    <Fact>
    Public Sub SpeedVelocity_MilesPerHourToKilometersPerHour()
        ' 60 × 1.609344 = 96.56064.
        Assert.Equal(96.56064, Conversions.SpeedVelocity(60, Conversions.SPEED_VELOCITY.Miles_Hour, Conversions.SPEED_VELOCITY.Kilometer_Hour), 9)
    End Sub

    <Fact>
    Public Sub PressureConversion_AtmospheresToPsi()
        ' 2 × 14.7 = 29.4 psi.
        Assert.Equal(29.4, Conversions.PressureConversion(2, Conversions.Pressure.Atmospheres, Conversions.Pressure.PSI), 9)
    End Sub

    <Fact>
    Public Sub PairWithNoBlock_ReturnsZero()
        ' A pair with no conversion returns 0.0, not the input, even when the from and to units
        ' are the same.
        Assert.Equal(0.0, Conversions.LengthConversion(5, Conversions.Length.Feet, Conversions.Length.Feet))
        Assert.Equal(0.0, Conversions.SpeedVelocity(5, Conversions.SPEED_VELOCITY.Meters_Second, Conversions.SPEED_VELOCITY.Feet_Second))
        Assert.Equal(0.0, Conversions.PressureConversion(5, Conversions.Pressure.Kilogram_sq_cm, Conversions.Pressure.PSI))
    End Sub
End Class
