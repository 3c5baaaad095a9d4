' Stand-in for the maker's utility library: unit registry and unit conversion, written from the program's calls.

Namespace LORDATIX.Units

    ''' <summary>
    ''' Unit identifiers. The numbers are stored in the project files (Units/@Current etc.), so they
    ''' must not change. 10, 11, 13, 168, 169 and 189 are the numbers the program itself uses; the
    ''' other numbers are this library's own. Several names used by different parts of the program
    ''' denote the same unit; they are aliases with the same number.
    ''' </summary>
    Public Enum eUnit As Integer
        None = 0

        ' Length
        Inch = 10
        Inches = 10
        [in] = 10
        Millimeter = 11
        Length_Large = 11
        Centimeter = 12
        Micrometer = 13
        Thousandth = 13
        Foot = 14
        Meter = 15
        Kilometer = 16
        Mile = 17

        ' Temperature
        DegreeFahrenheit = 20
        fahrenheit = 20
        DegreeCelsius = 21

        ' Speed
        MilesPerHour = 25
        milePerHour = 25
        KilometersPerHour = 26
        MetersPerSecond = 27

        ' Stress (compressive strength)
        CompessiveStrength_psi = 30
        Force_PoundsForce_per_in2 = 30
        Megapascal = 31
        Kilopascal = 32

        ' Volume
        CubicFeet = 40
        CubicYardCapacity = 41
        CubicMeter = 42
        Liter = 43

        ' Mass per volume
        KilogramsCubicMeter = 50
        kgPerM3 = 50
        Recipricol_Density = 50
        AbsoluteKilogramPerCubicMeter = 50
        Gravimetric = 50
        CementitiousDefaultAbsoluteDensity = 50
        lbsPerCubicFoot = 51
        lbsPerCubicYard = 52
        AbsolutePoundPerCubicYard = 52
        Gravimetric_oz_ft3 = 53

        ' Mass per mass of cementitious material
        lbsPerLbsCement = 60

        ' Admixture dosage by volume per mass of cementitious material
        MlPer100kg = 70
        GravimetricDosageDefaultMetric = 70
        FlOzPer100lb = 71

        ' Admixture dosage by mass per mass of cementitious material
        gPer100kg = 72
        GravimetricDosageExcessBatchingAlt1 = 72
        OzPer100lb = 73

        ' Cost per mass
        DollarsPerPound = 168
        GravimetricCostDefaultUS = 168
        DollarsPerTon = 169
        DollarsPerKilogram = 189
        GravimetricCostDefaultMetris = 189
        DollarsPerTonne = 190

        ' Cost per volume
        DollarsPerGallon = 170
        GravimetricDosageExcessBatchingAltUS = 170
        DollarsPerLiter = 191
        GravimetricDosageExcessBatchingAltMetrics = 191
        DollarsPerCubicYard = 171
        DollarsPerCubicMeter = 192
    End Enum

    ''' <summary>
    ''' One unit: its identifier, names, unit system, display defaults and its relation to the base
    ''' unit of its quantity (base value = value * Factor + Offset).
    ''' </summary>
    Public Class Unit

        Private meID As eUnit
        Private msName As String
        Private msAbbreviation As String
        Private mbMetric As Boolean
        Private miRounding As Integer
        Private miDecimalDigits As Integer
        Private msQuantity As String
        Private mdFactor As Double
        Private mdOffset As Double

        Friend Sub New(ByVal aeID As eUnit, ByVal asName As String, ByVal asAbbreviation As String, ByVal abMetric As Boolean, _
                       ByVal aiRounding As Integer, ByVal aiDecimalDigits As Integer, ByVal asQuantity As String, _
                       ByVal adFactor As Double, ByVal adOffset As Double)
            meID = aeID
            msName = asName
            msAbbreviation = asAbbreviation
            mbMetric = abMetric
            miRounding = aiRounding
            miDecimalDigits = aiDecimalDigits
            msQuantity = asQuantity
            mdFactor = adFactor
            mdOffset = adOffset
        End Sub

        Public ReadOnly Property ID() As eUnit
            Get
                Return meID
            End Get
        End Property

        ''' <summary>Display rounding step for values in this unit (0 = no rounding).</summary>
        Public ReadOnly Property Rounding() As Integer
            Get
                Return miRounding
            End Get
        End Property

        ''' <summary>Default number of decimals shown for values in this unit.</summary>
        Public ReadOnly Property DecimalDigits() As Integer
            Get
                Return miDecimalDigits
            End Get
        End Property

        ''' <summary>True for units of the metric (SI) system.</summary>
        Public ReadOnly Property Metric() As Boolean
            Get
                Return mbMetric
            End Get
        End Property

        Friend ReadOnly Property Quantity() As String
            Get
                Return msQuantity
            End Get
        End Property

        Friend ReadOnly Property Factor() As Double
            Get
                Return mdFactor
            End Get
        End Property

        Friend ReadOnly Property Offset() As Double
            Get
                Return mdOffset
            End Get
        End Property

        ''' <summary>The abbreviation, e.g. "lb/yd³".</summary>
        Public Overrides Function ToString() As String
            Return msAbbreviation
        End Function

        ''' <summary>
        ''' True: the abbreviation in parentheses, for appending to a caption ("Slump (in)").
        ''' False: the full name ("inch").
        ''' </summary>
        Public Overloads Function ToString(ByVal abLabel As Boolean) As String
            If abLabel Then
                If msAbbreviation.Length = 0 Then Return ""
                Return "(" & msAbbreviation & ")"
            Else
                Return msName
            End If
        End Function

    End Class

    ''' <summary>
    ''' The unit registry (one Unit instance per identifier) and conversion between units of the
    ''' same quantity.
    ''' </summary>
    Public Class UnitConversion

        Private Shared moUnits As Dictionary(Of eUnit, Unit)
        Private Shared ReadOnly moLock As New Object

        Private Shared Sub Register(ByVal aeID As eUnit, ByVal asName As String, ByVal asAbbreviation As String, ByVal abMetric As Boolean, _
                                    ByVal aiRounding As Integer, ByVal aiDecimalDigits As Integer, ByVal asQuantity As String, _
                                    ByVal adFactor As Double, Optional ByVal adOffset As Double = 0)
            moUnits.Add(aeID, New Unit(aeID, asName, asAbbreviation, abMetric, aiRounding, aiDecimalDigits, asQuantity, adFactor, adOffset))
        End Sub

        Private Shared Sub Initialize()
            SyncLock moLock
                If moUnits IsNot Nothing Then Return
                moUnits = New Dictionary(Of eUnit, Unit)

                Const POUND As Double = 0.45359237               ' kg
                Const FOOT As Double = 0.3048                    ' m
                Const CUBIC_FOOT As Double = FOOT * FOOT * FOOT  ' m³
                Const CUBIC_YARD As Double = 27 * CUBIC_FOOT     ' m³
                Const FLUID_OUNCE As Double = 0.0000295735295625 ' m³
                Const GALLON As Double = 0.003785411784          ' m³
                Const OUNCE As Double = POUND / 16               ' kg
                Const PSI As Double = 6894.757293168361          ' Pa

                Register(eUnit.None, "none", "", False, 0, 2, "none", 1)

                ' Length, base metre
                Register(eUnit.Inch, "inch", "in", False, 0, 2, "length", 0.0254)
                Register(eUnit.Millimeter, "millimeter", "mm", True, 0, 1, "length", 0.001)
                Register(eUnit.Centimeter, "centimeter", "cm", True, 0, 1, "length", 0.01)
                Register(eUnit.Micrometer, "micrometer", "µm", True, 0, 0, "length", 0.000001)
                Register(eUnit.Foot, "foot", "ft", False, 1, 0, "length", FOOT)
                Register(eUnit.Meter, "meter", "m", True, 0, 2, "length", 1)
                Register(eUnit.Kilometer, "kilometer", "km", True, 0, 1, "length", 1000)
                Register(eUnit.Mile, "mile", "mi", False, 0, 1, "length", 1609.344)

                ' Temperature, base degree Celsius
                Register(eUnit.DegreeFahrenheit, "degree Fahrenheit", "°F", False, 0, 0, "temperature", 5 / 9, -32 * 5 / 9)
                Register(eUnit.DegreeCelsius, "degree Celsius", "°C", True, 0, 1, "temperature", 1)

                ' Speed, base metre per second
                Register(eUnit.MilesPerHour, "miles per hour", "mph", False, 0, 1, "speed", 0.44704)
                Register(eUnit.KilometersPerHour, "kilometers per hour", "km/h", True, 0, 1, "speed", 1 / 3.6)
                Register(eUnit.MetersPerSecond, "meters per second", "m/s", True, 0, 1, "speed", 1)

                ' Stress, base pascal
                Register(eUnit.CompessiveStrength_psi, "pounds per square inch", "psi", False, 10, 0, "stress", PSI)
                Register(eUnit.Megapascal, "megapascal", "MPa", True, 0, 1, "stress", 1000000)
                Register(eUnit.Kilopascal, "kilopascal", "kPa", True, 10, 0, "stress", 1000)

                ' Volume, base cubic metre
                Register(eUnit.CubicFeet, "cubic feet", "ft³", False, 0, 2, "volume", CUBIC_FOOT)
                Register(eUnit.CubicYardCapacity, "cubic yards", "yd³", False, 0, 2, "volume", CUBIC_YARD)
                Register(eUnit.CubicMeter, "cubic meters", "m³", True, 0, 3, "volume", 1)
                Register(eUnit.Liter, "liters", "L", True, 0, 1, "volume", 0.001)

                ' Mass per volume, base kilogram per cubic metre
                Register(eUnit.KilogramsCubicMeter, "kilograms per cubic meter", "kg/m³", True, 1, 0, "density", 1)
                Register(eUnit.lbsPerCubicFoot, "pounds per cubic foot", "lb/ft³", False, 0, 1, "density", POUND / CUBIC_FOOT)
                Register(eUnit.lbsPerCubicYard, "pounds per cubic yard", "lb/yd³", False, 1, 0, "density", POUND / CUBIC_YARD)
                Register(eUnit.Gravimetric_oz_ft3, "ounces per cubic foot", "oz/ft³", False, 0, 1, "density", OUNCE / CUBIC_FOOT)

                ' Mass per mass of cementitious material, base kilogram per kilogram
                Register(eUnit.lbsPerLbsCement, "pounds per pound of cementitious", "lb/lb", False, 0, 2, "mass ratio", 1)

                ' Admixture dosage by volume, base cubic metre per kilogram of cementitious
                Register(eUnit.MlPer100kg, "milliliters per 100 kilograms", "mL/100 kg", True, 0, 0, "volume dosage", 0.000001 / 100)
                Register(eUnit.FlOzPer100lb, "fluid ounces per 100 pounds", "fl oz/cwt", False, 0, 1, "volume dosage", FLUID_OUNCE / (100 * POUND))

                ' Admixture dosage by mass, base kilogram per kilogram of cementitious
                Register(eUnit.gPer100kg, "grams per 100 kilograms", "g/100 kg", True, 0, 0, "mass dosage", 0.001 / 100)
                Register(eUnit.OzPer100lb, "ounces per 100 pounds", "oz/cwt", False, 0, 1, "mass dosage", OUNCE / (100 * POUND))

                ' Cost per mass, base dollar per kilogram
                Register(eUnit.DollarsPerPound, "dollars per pound", "$/lb", False, 0, 3, "cost per mass", 1 / POUND)
                Register(eUnit.DollarsPerTon, "dollars per ton", "$/ton", False, 0, 2, "cost per mass", 1 / (2000 * POUND))
                Register(eUnit.DollarsPerKilogram, "dollars per kilogram", "$/kg", True, 0, 3, "cost per mass", 1)
                Register(eUnit.DollarsPerTonne, "dollars per tonne", "$/t", True, 0, 2, "cost per mass", 1 / 1000)

                ' Cost per volume, base dollar per cubic metre
                Register(eUnit.DollarsPerGallon, "dollars per gallon", "$/gal", False, 0, 2, "cost per volume", 1 / GALLON)
                Register(eUnit.DollarsPerLiter, "dollars per liter", "$/L", True, 0, 2, "cost per volume", 1000)
                Register(eUnit.DollarsPerCubicYard, "dollars per cubic yard", "$/yd³", False, 0, 2, "cost per volume", 1 / CUBIC_YARD)
                Register(eUnit.DollarsPerCubicMeter, "dollars per cubic meter", "$/m³", True, 0, 2, "cost per volume", 1)
            End SyncLock
        End Sub

        ''' <summary>The unit with this identifier; always the same instance for the same identifier.</summary>
        Public Shared Function [Unit](ByVal aeID As eUnit) As Unit
            Dim loUnit As Unit = Nothing
            Initialize()
            If Not moUnits.TryGetValue(aeID, loUnit) Then
                Throw New ArgumentOutOfRangeException("aeID", CInt(aeID), "Unknown unit identifier.")
            End If
            Return loUnit
        End Function

        ''' <summary>
        ''' Converts afValue from one unit into another of the same quantity. Returns False, leaving
        ''' afResult unchanged, when a unit is unknown or the quantities differ.
        ''' </summary>
        Public Overloads Shared Function ConvertUnit(ByVal afValue As Single, ByRef afResult As Single, ByVal aeFrom As eUnit, ByVal aeTo As eUnit) As Boolean
            Return ConvertUnit(afValue, afResult, Find(aeFrom), Find(aeTo))
        End Function

        Public Overloads Shared Function ConvertUnit(ByVal afValue As Single, ByRef afResult As Single, ByVal aoFrom As Unit, ByVal aeTo As eUnit) As Boolean
            Return ConvertUnit(afValue, afResult, aoFrom, Find(aeTo))
        End Function

        Public Overloads Shared Function ConvertUnit(ByVal afValue As Single, ByRef afResult As Single, ByVal aeFrom As eUnit, ByVal aoTo As Unit) As Boolean
            Return ConvertUnit(afValue, afResult, Find(aeFrom), aoTo)
        End Function

        Public Overloads Shared Function ConvertUnit(ByVal afValue As Single, ByRef afResult As Single, ByVal aoFrom As Unit, ByVal aoTo As Unit) As Boolean
            Dim ldResult As Double
            If Not Convert(afValue, ldResult, aoFrom, aoTo) Then Return False
            afResult = CSng(ldResult)
            Return True
        End Function

        ''' <summary>
        ''' Converts every element of afValues into afResults (allocated by the caller; elements
        ''' beyond the shorter array are left alone). The last argument is always True in the
        ''' program; its meaning is not visible from the callers, so it is not used.
        ''' </summary>
        Public Overloads Shared Function ConvertUnitArray(ByVal afValues() As Single, ByVal afResults() As Single, ByVal aoFrom As Unit, ByVal aeTo As eUnit, ByVal abFlag As Boolean) As Boolean
            Return ConvertUnitArray(afValues, afResults, aoFrom, Find(aeTo), abFlag)
        End Function

        Public Overloads Shared Function ConvertUnitArray(ByVal afValues() As Single, ByVal afResults() As Single, ByVal aeFrom As eUnit, ByVal aoTo As Unit, ByVal abFlag As Boolean) As Boolean
            Return ConvertUnitArray(afValues, afResults, Find(aeFrom), aoTo, abFlag)
        End Function

        Public Overloads Shared Function ConvertUnitArray(ByVal afValues() As Single, ByVal afResults() As Single, ByVal aoFrom As Unit, ByVal aoTo As Unit, ByVal abFlag As Boolean) As Boolean
            Dim ldResult As Double
            If afValues Is Nothing OrElse afResults Is Nothing Then Return False
            If Not Convertible(aoFrom, aoTo) Then Return False
            For i As Integer = 0 To Math.Min(afValues.Length, afResults.Length) - 1
                Convert(afValues(i), ldResult, aoFrom, aoTo)
                afResults(i) = CSng(ldResult)
            Next
            Return True
        End Function

        ''' <summary>The unit with this identifier, or Nothing for an unknown identifier.</summary>
        Private Shared Function Find(ByVal aeID As eUnit) As Unit
            Dim loUnit As Unit = Nothing
            Initialize()
            moUnits.TryGetValue(aeID, loUnit)
            Return loUnit
        End Function

        Private Shared Function Convertible(ByVal aoFrom As Unit, ByVal aoTo As Unit) As Boolean
            If aoFrom Is Nothing OrElse aoTo Is Nothing Then Return False
            Return aoFrom.Quantity = aoTo.Quantity
        End Function

        Private Shared Function Convert(ByVal adValue As Double, ByRef adResult As Double, ByVal aoFrom As Unit, ByVal aoTo As Unit) As Boolean
            If Not Convertible(aoFrom, aoTo) Then Return False
            If aoFrom Is aoTo Then
                adResult = adValue
            Else
                adResult = ((adValue * aoFrom.Factor + aoFrom.Offset) - aoTo.Offset) / aoTo.Factor
            End If
            Return True
        End Function

    End Class

End Namespace
