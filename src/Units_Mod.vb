Module Units_Mod

    ''' <summary>
    ''' Unit families, by the numbers the callers load into unit lists; None has no units.
    ''' </summary>
    Friend Enum UnitID
        None = 0
        Length = 1
        Velocity = 2
        MassFlow = 3
        Pressure = 11
        Time = 24
        Force = 36
        Temperature = 40
    End Enum

    Private Structure UnitInfo
        Friend Family As UnitID
        Friend Factor As Double
        Friend Offset As Double
    End Structure

    ' Internal units: feet, ft/s, lbm/s, psia, seconds, lbf, deg. R. Internal value = value * Factor + Offset.
    Private ReadOnly Units As New Dictionary(Of String, UnitInfo)(StringComparer.OrdinalIgnoreCase)

    Sub New()
        AddUnits(UnitID.Length, {"feet", "inches", "meters", "cm", "mm", "miles", "km"}, {1, 1 / 12, 3.2808399, 0.032808399, 0.0032808399, 5280, 3280.8399})
        AddUnits(UnitID.Velocity, {"feet/sec", "meters/sec", "feet/min", "km/hr"}, {1, 3.2808399, 1 / 60, 0.91134442})
        AddUnits(UnitID.MassFlow, {"lbm/sec", "lbm/min", "lbm/hr", "kg/sec", "kg/min", "kg/hr"}, {1, 1 / 60, 1 / 3600, 2.2046226, 2.2046226 / 60, 2.2046226 / 3600})
        AddUnits(UnitID.Pressure, {"psia", "psig", "kPa", "kPa (g)", "bar", "bar (g)", "MPa", "atm"}, {1, 1, 0.14503774, 0.14503774, 14.503774, 14.503774, 145.03774, 14.695949})
        Units("psig") = New UnitInfo With {.Family = UnitID.Pressure, .Factor = 1, .Offset = 14.695949}
        Units("kPa (g)") = New UnitInfo With {.Family = UnitID.Pressure, .Factor = 0.14503774, .Offset = 14.695949}
        Units("bar (g)") = New UnitInfo With {.Family = UnitID.Pressure, .Factor = 14.503774, .Offset = 14.695949}
        AddUnits(UnitID.Time, {"seconds", "minutes", "hours", "days", "milliseconds"}, {1, 60, 3600, 86400, 0.001})
        AddUnits(UnitID.Temperature, {"deg. R", "deg. F", "K", "deg. C"}, {1, 1, 1.8, 1.8})
        Units("deg. F") = New UnitInfo With {.Family = UnitID.Temperature, .Factor = 1, .Offset = 459.67}
        Units("deg. C") = New UnitInfo With {.Family = UnitID.Temperature, .Factor = 1.8, .Offset = 491.67}
        AddUnits(UnitID.Force, {"lbf", "N", "kN", "kgf"}, {1, 0.22480894, 224.80894, 2.2046226})
    End Sub

    Private Sub AddUnits(ByVal Family As UnitID, ByVal Names() As String, ByVal Factors() As Double)
        For i As Integer = 0 To Names.Length - 1
            Units(Names(i)) = New UnitInfo With {.Family = Family, .Factor = Factors(i)}
        Next
    End Sub

    ''' <summary>
    ''' Converts between two units of one family. An empty or "None" unit leaves the value as it is.
    ''' </summary>
    Friend Function ConvertUnits(ByVal Value As Double, ByVal FromUnits As String, ByVal ToUnits As String) As Double
        If Not UnitsExist(FromUnits) OrElse Not UnitsExist(ToUnits) Then Return Value
        Dim FromInfo As UnitInfo = Units(FromUnits)
        Dim ToInfo As UnitInfo = Units(ToUnits)
        If FromInfo.Family <> ToInfo.Family Then Throw New ArgumentException("Units " & FromUnits & " and " & ToUnits & " do not measure the same quantity.")
        Return (Value * FromInfo.Factor + FromInfo.Offset - ToInfo.Offset) / ToInfo.Factor
    End Function

    Friend Function ConvertToInternalUnits(ByVal Value As Double, ByVal FromUnits As String) As Single
        If Not UnitsExist(FromUnits) Then Return CSng(Value)
        Dim Info As UnitInfo = Units(FromUnits)
        Return CSng(Value * Info.Factor + Info.Offset)
    End Function

    ''' <summary>
    ''' FromUnits "" is psia, the internal unit.
    ''' </summary>
    Friend Function ConvertPressure(ByVal Value As Single, ByVal FromUnits As String, ByVal ToUnits As String, ByVal Elevation As Single) As Single
        Return CSng(ConvertUnits(Value, If(FromUnits = "", "psia", FromUnits), ToUnits))
    End Function

    Friend Function Convert_To_seconds(ByVal Value As Single, ByVal FromUnits As String) As Single
        Return CSng(ConvertUnits(Value, FromUnits, "seconds"))
    End Function

    Friend Function Convert_From_seconds(ByVal Value As Single, ByVal ToUnits As String) As Single
        Return CSng(ConvertUnits(Value, "seconds", ToUnits))
    End Function

    ''' <summary>
    ''' The factor that turns a time in the given units into seconds.
    ''' </summary>
    Friend Function Convert_To_seconds(ByVal FromUnits As String) As Single
        Return Convert_To_seconds(1, FromUnits)
    End Function

    Friend Function Convert_From_seconds(ByVal ToUnits As String) As Single
        Return Convert_From_seconds(1, ToUnits)
    End Function

    ''' <summary>
    ''' Fills the list with the units of the family and selects the first.
    ''' </summary>
    Friend Sub LoadUnitsInCombo(ByVal Combo As ComboBox, ByVal Family As UnitID)
        Combo.Items.Clear()
        Combo.Items.AddRange(UnitNames(Family).ToArray)
        Combo.SelectedIndex = 0
    End Sub

    Friend Sub Load_Time_Units(ByVal Combo As ComboBox)
        LoadUnitsInCombo(Combo, UnitID.Time)
    End Sub

    ''' <summary>
    ''' The factor that turns lbf into the given force units.
    ''' </summary>
    Friend Function Convert_From_lbf(ByVal ToUnits As String) As Single
        Return CSng(ConvertUnits(1, "lbf", ToUnits))
    End Function

    Friend Function UnitNames(ByVal Family As UnitID) As List(Of String)
        Return (From u In Units Where u.Value.Family = Family Select u.Key).ToList
    End Function

    ''' <summary>
    ''' Units show as they are named.
    ''' </summary>
    Friend Function GetCustomDisplayUnit(ByVal Family As Integer, ByVal UnitName As String) As String
        Return UnitName
    End Function

    ''' <summary>
    ''' The family's first unit, "" for a family this program has not; the unit system and the flag
    ''' change nothing here.
    ''' </summary>
    Friend Function GetDefaultUnits(ByVal Family As Integer, ByVal UnitSystem As Integer, ByVal Unused As Boolean) As String
        Return If(UnitNames(CType(Family, UnitID)).FirstOrDefault, "")
    End Function

    ''' <summary>
    ''' FromUnits "" is deg. R, the internal unit.
    ''' </summary>
    Friend Function ConvertTemperature(ByVal Value As Single, ByVal FromUnits As String, ByVal ToUnits As String) As Single
        Return CSng(ConvertUnits(Value, If(FromUnits = "", "deg. R", FromUnits), ToUnits))
    End Function

    Friend Structure UnitFamilyData
        Friend BaseUnit As String
    End Structure

    ''' <summary>
    ''' A family's base unit is its internal unit; family None has "".
    ''' </summary>
    Friend ReadOnly Property UnitFamily(ByVal Family As Integer) As UnitFamilyData
        Get
            Return New UnitFamilyData With {.BaseUnit = If(Units.FirstOrDefault(Function(u) u.Value.Family = Family AndAlso u.Value.Factor = 1 AndAlso u.Value.Offset = 0).Key, "")}
        End Get
    End Property

    Friend Function GetUnitFamilyIndexFromUnitName(ByVal Name As String) As Integer
        Return If(Units.ContainsKey(If(Name, "")), Units(Name).Family, UnitID.None)
    End Function

    ''' <summary>
    ''' The factor that turns a value in FromUnits into ToUnits, offsets aside; 1 when either is
    ''' no unit.
    ''' </summary>
    Friend Function GetConversionFactor(ByVal Family As Integer, ByVal FromUnits As String, ByVal ToUnits As String) As Single
        If Not Units.ContainsKey(If(FromUnits, "")) OrElse Not Units.ContainsKey(If(ToUnits, "")) Then Return 1
        Return CSng(Units(FromUnits).Factor / Units(ToUnits).Factor)
    End Function

    Friend Function IsPressAbsolute(ByVal Name As String) As Boolean
        Return Not Units.ContainsKey(If(Name, "")) OrElse Units(Name).Offset = 0
    End Function

    ''' <summary>
    ''' Grades are held in ft/ft, the one grade unit here.
    ''' </summary>
    Friend Function Convert_From_FtPerFt(ByVal ToUnits As String) As Single
        Return 1
    End Function

    ' The factors that turn a value in the named units into internal units.
    Friend Function Convert_To_lbm_ft3(ByVal FromUnits As String) As Single
        Return ConvertToInternalUnits(1, FromUnits)
    End Function

    Friend Function Convert_To_lbm_p_sec_ft(ByVal FromUnits As String) As Single
        Return ConvertToInternalUnits(1, FromUnits)
    End Function

    Friend Function Convert_to_FPS(ByVal FromUnits As String) As Single
        Return ConvertToInternalUnits(1, FromUnits)
    End Function

    Friend Function Convert_To_Feet(ByVal FromUnits As String) As Single
        Return ConvertToInternalUnits(1, FromUnits)
    End Function

End Module
