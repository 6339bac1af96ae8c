Imports System.IO

''' <summary>
''' Units of measure. Each unit type code (UnitTypeEnum) has a family of units; the solver works in
''' the family's base unit (feet, ft3/sec, lbm/sec, psia, deg. R, lbm/ft3, Btu/s, seconds ...).
''' An empty unit name stands for the base unit. Convert_To_X(Unit) is the factor that turns a
''' value in Unit into X, Convert_From_X(Unit) the factor back.
''' </summary>
Public Module Units_Mod

    ''' <summary>
    ''' The order gives the values 0, 1 and 2, the same codes as UnitInfo.UnitSystem in the table.
    ''' ResetUnitSystem compares the two directly, so reordering these members would offer the wrong
    ''' units.
    ''' </summary>
    Public Enum unitsystemEnum
        unitsystemBoth
        unitsystemEnglish
        unitsystemSI
    End Enum

    ''' <summary>
    ''' Only the Common level changes anything in FilterUnits; Complete (0) leaves every Status as
    ''' it is.
    ''' </summary>
    Public Enum unitcommonlevelEnum
        unitcommonlevelComplete
        unitcommonlevelCommon
    End Enum

    Public Enum eDisplayUnitsCodes
        unitsCodeTime = UnitTypeEnum.utTime
    End Enum

    ' type;name;factor to base;offset;system (0 both, 1 English, 2 SI);C common, E English default, S SI default;industry code (0 petroleum,
    ' 1 civil, 2 pipeline, 3 ducting, 4 slurry, 5 compressed air: ParameterData.UnitIndustries)
    Private Const UnitTable As String = "
#0;Length;feet
0;feet;1;0;1;CE;
0;inches;0.0833333333333333;0;1;C;
0;miles;5280;0;1;;
0;meters;3.28083989501312;0;2;CS;
0;cm;0.0328083989501312;0;2;;
0;mm;0.00328083989501312;0;2;C;
0;km;3280.83989501312;0;2;;
#1;Area;feet2
1;feet2;1;0;1;CE;
1;inches2;0.00694444444444444;0;1;C;
1;meters2;10.7639104167097;0;2;CS;
1;cm2;0.00107639104167097;0;2;;
1;mm2;1.07639104167097E-05;0;2;C;
#2;Distance;feet
2;feet;1;0;1;CE;
2;miles;5280;0;1;C;
2;meters;3.28083989501312;0;2;CS;
2;km;3280.83989501312;0;2;C;
#3;Specific Volume;ft3/lbm
3;ft3/lbm;1;0;1;CE;
3;m3/kg;16.0184633739601;0;2;CS;
#4;Volumetric Flow;ft3/sec
4;ft3/sec;1;0;1;C;
4;ft3/min;0.0166666666666667;0;1;;
4;ft3/hr;0.000277777777777778;0;1;;
4;gal/sec;0.133680555555556;0;1;;
4;gal/min;0.00222800925925926;0;1;CE;
4;gal/hr;3.71334876543210E-05;0;1;;
4;gal/day;1.54722865226337E-06;0;1;;
4;Mgal/day;1.54722865226337;0;1;;1
4;barrels/day;6.49836033950617E-05;0;1;;0
4;m3/sec;35.3146667214886;0;2;C;
4;m3/min;0.588577778691477;0;2;;
4;m3/hr;0.00980962964485795;0;2;CS;
4;m3/day;0.000408734568535748;0;2;;1
4;liter/sec;0.0353146667214886;0;2;C;
4;liter/min;0.000588577778691477;0;2;;
4;liter/hr;9.80962964485795E-06;0;2;;
#5;Mass Flow;lbm/sec
5;lbm/sec;1;0;1;CE;
5;lbm/min;0.0166666666666667;0;1;;
5;lbm/hr;0.000277777777777778;0;1;C;
5;ton/hr;0.555555555555556;0;1;;4
5;kg/sec;2.20462262184878;0;2;CS;
5;kg/min;0.0367437103641463;0;2;;
5;kg/hr;0.000612395172735772;0;2;C;
5;tonne/hr;0.612395172735772;0;2;;4
#6;Pressure;psia
6;psia;1;0;1;CE;
6;psig;1;14.6959487755134;1;C;
6;lbf/ft2;0.00694444444444444;0;1;;
6;atm;14.6959487755134;0;0;;
6;bar;14.5037737730209;0;2;C;
6;bar (g);14.5037737730209;14.6959487755134;2;;
6;kPa;0.145037737730209;0;2;CS;
6;kPa (g);0.145037737730209;14.6959487755134;2;C;
6;MPa;145.037737730209;0;2;C;
6;MPa (g);145.037737730209;14.6959487755134;2;;
6;Pa;0.000145037737730209;0;2;;
6;kg/cm2;14.2233433071203;0;2;;
6;kg/cm2 (g);14.2233433071203;14.6959487755134;2;;
6;mm Hg;0.0193367746667;0;0;;
6;in. Hg;0.491154152;0;1;;
#7;Temperature;deg. R
7;deg. R;1;0;1;;
7;deg. F;1;459.67;1;CE;
7;deg. C;1.8;491.67;2;CS;
7;deg. K;1.8;0;2;C;
#8;Density;lbm/ft3
8;lbm/ft3;1;0;1;CE;
8;lbm/in3;1728;0;1;;
8;lbm/gal;7.48051948051948;0;1;;
8;kg/m3;0.0624279605761446;0;2;CS;
8;g/cm3;62.4279605761446;0;2;C;
8;kg/liter;62.4279605761446;0;2;;
8;SG Water;62.3664;0;0;C;
#9;Heat Rate / Power;Btu/s
9;Btu/s;1;0;1;CE;
9;Btu/min;0.0166666666666667;0;1;;
9;Btu/hr;0.000277777777777778;0;1;C;
9;hp;0.706787226;0;1;C;
9;ft-lbf/sec;0.00128506746;0;1;;
9;W;0.00094781712;0;2;;
9;kW;0.94781712;0;2;CS;
9;MW;947.81712;0;2;;
9;kcal/hr;0.00110231305;0;2;;
#10;Diameter;feet
10;inches;0.0833333333333333;0;1;CE;
10;feet;1;0;1;C;
10;mm;0.00328083989501312;0;2;CS;
10;cm;0.0328083989501312;0;2;;
10;meters;3.28083989501312;0;2;C;
#11;Pressure Drop;psid
11;psid;1;0;1;CE;
11;lbf/ft2;0.00694444444444444;0;1;;
11;atm;14.6959487755134;0;0;;
11;bar;14.5037737730209;0;2;C;
11;kPa;0.145037737730209;0;2;CS;
11;MPa;145.037737730209;0;2;;
11;Pa;0.000145037737730209;0;2;;
11;kg/cm2;14.2233433071203;0;2;;
#12;Velocity;feet/sec
12;feet/sec;1;0;1;CE;
12;feet/min;0.0166666666666667;0;1;;
12;miles/hr;1.46666666666667;0;1;;
12;meters/sec;3.28083989501312;0;2;CS;
12;meters/min;0.0546806649168854;0;2;;
12;km/hr;0.911344415281423;0;2;;
#13;Energy;Btu
13;Btu;1;0;1;CE;
13;hp-hr;2544.43358;0;1;;
13;kW-hr;3412.14163;0;0;C;
13;kJ;0.94781712;0;2;CS;
13;MJ;947.81712;0;2;;
13;kcal;3.96832072;0;2;;
#14;Mass;lbm
14;lbm;1;0;1;CE;
14;ton;2000;0;1;;
14;kg;2.20462262184878;0;2;CS;
14;tonne;2204.62262184878;0;2;;
14;grams;0.00220462262184878;0;2;;
#15;Specific Heat;Btu/lbm-R
15;Btu/lbm-R;1;0;1;CE;
15;kJ/kg-K;0.238845896627496;0;2;CS;
15;J/kg-K;0.000238845896627496;0;2;;
15;kcal/kg-K;1;0;2;;
#16;Thermal Conductivity;Btu/hr-ft-R
16;Btu/hr-ft-R;1;0;1;CE;
16;Btu-in/hr-ft2-R;0.0833333333333333;0;1;;
16;W/m-K;0.577789316541151;0;2;CS;
16;kW/m-K;577.789316541151;0;2;;
#17;Heat Transfer Coefficient;Btu/hr-ft2-R
17;Btu/hr-ft2-R;1;0;1;CE;
17;W/m2-K;0.176110183682306;0;2;CS;
17;kW/m2-K;176.110183682306;0;2;;
#18;Heat Flux;Btu/s-ft2
18;Btu/s-ft2;1;0;1;;
18;Btu/hr-ft2;0.000277777777777778;0;1;CE;
18;W/m2;8.80550918411529E-05;0;2;CS;
18;kW/m2;0.0880550918411529;0;2;;
#19;Viscosity;lbm/ft-sec
19;lbm/ft-sec;1;0;1;C;
19;lbm/ft-hr;0.000277777777777778;0;1;;
19;lbf-sec/ft2;32.1740485564304;0;1;;
19;centipoise;0.000671968975139;0;0;CES;
19;poise;0.0671968975139;0;2;;
19;Pa-sec;0.671968975139;0;2;C;
#20;Cost;US Dollars
20;US Dollars;1;0;0;CES;
20;Thousand US Dollars;1000;0;0;;
20;Million US Dollars;1000000;0;0;;
#21;Resistance;s2/ft5
21;s2/ft5;1;0;1;CE;
21;s2/m5;0.00264124807;0;2;CS;
#22;Percent;decimal
22;Percent;0.01;0;0;CES;
22;decimal;1;0;0;C;
#23;Angle;degrees
23;degrees;1;0;0;CES;
23;radians;57.2957795130823;0;0;;
#24;Time;seconds
24;seconds;1;0;0;CES;
24;ms;0.001;0;0;;
24;minutes;60;0;0;C;
24;hours;3600;0;0;C;
24;days;86400;0;0;;
24;years;31557600;0;0;;
#25;Temperature Difference;deg. R
25;deg. R;1;0;1;;
25;deg. F;1;0;1;CE;
25;deg. C;1.8;0;2;CS;
25;deg. K;1.8;0;2;;
#26;Volume;feet3
26;feet3;1;0;1;CE;
26;inches3;0.000578703703703704;0;1;;
26;gallons;0.133680555555556;0;1;C;
26;barrels;5.61458333333333;0;1;;0
26;meters3;35.3146667214886;0;2;CS;
26;liters;0.0353146667214886;0;2;C;
#27;Head Gradient;feet/feet
27;feet/feet;1;0;1;CE;
27;feet/100 feet;0.01;0;1;C;
27;feet/mile;0.000189393939393939;0;1;;
27;meters/meter;1;0;2;CS;
27;meters/km;0.001;0;2;;
#28;Pressure Gradient;psi/ft
28;psi/ft;1;0;1;CE;
28;psi/100 ft;0.01;0;1;;
28;kPa/m;0.0442075024621677;0;2;CS;
28;bar/km;0.00442075024621677;0;2;;
28;Pa/m;4.42075024621677E-05;0;2;;
#31;Specific Energy;Btu/lbm
31;Btu/lbm;1;0;1;CE;
31;kJ/kg;0.429922613938997;0;2;CS;
31;J/kg;0.000429922613938997;0;2;;
#29;Force;lbf
29;lbf;1;0;1;CE;
29;N;0.224808943099711;0;2;CS;
29;kN;224.808943099711;0;2;C;
#32;Moment of Inertia;lbm-ft2
32;lbm-ft2;1;0;1;CE;
32;lbm-in2;0.00694444444444444;0;1;;
32;kg-m2;23.7303604042319;0;2;CS;
#33;Heat Rate per Length;Btu/s-ft
33;Btu/s-ft;1;0;1;;
33;Btu/hr-ft;0.000277777777777778;0;1;CE;
33;W/m;0.000288911436;0;2;CS;
33;kW/m;0.288911436;0;2;;
"

    ''' <summary>The unit families, indexed by unit type code.</summary>
    Public UnitFamily() As UnitFamily_Cls = BuildUnitFamilies()

    ''' <summary>
    ''' Runs once, from the UnitFamily field initializer. Slots 0 to 33 are created first, so a code
    ''' with no lines in the table (30) still has an empty family with NumUnits 0. The families are
    ''' filled in table order, so each unit's index is its position within its family's lines. For
    ''' example, gal/min is unit 5 of family 4.
    ''' </summary>
    Private Function BuildUnitFamilies() As UnitFamily_Cls()
        Dim Families(33) As UnitFamily_Cls
        For i As Integer = 0 To 33
            Families(i) = New UnitFamily_Cls
        Next i
        ' Splitting on both CR and LF with RemoveEmptyEntries drops the blank lines, including the
        ' one right after the opening quote. It also works whichever line endings the constant
        ' holds.
        For Each Line As String In UnitTable.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim F() As String = Line.Split(";"c)
            ' A header line "#n;Family;base" names family n and its base unit. Unit lines never
            ' start with "#".
            If Line.StartsWith("#") Then
                With Families(CInt(F(0).Substring(1)))
                    .FamilyName = F(1) : .BaseUnit = F(2)
                End With
            Else
                ' InvariantCulture makes "0.0833333333333333" and "1.07639104167097E-05" parse
                ' with a dot whatever the user's decimal symbol is. F(6) always exists because
                ' every unit line has six semicolons. Its last field may be empty, which gives
                ' Industry "". For example, "4;gal/min;0.00222800925925926;0;1;CE;" gives a common
                ' English unit with no industry.
                Dim Unit As New UnitFamily_Cls.UnitInfo With {.Name = F(1), .Factor = Double.Parse(F(2), Globalization.CultureInfo.InvariantCulture),
                    .Offset = Double.Parse(F(3), Globalization.CultureInfo.InvariantCulture), .UnitSystem = CInt(F(4)), .Common = F(5).Contains("C"), .Industry = F(6)}
                With Families(CInt(F(0)))
                    .AddUnit(Unit)
                    ' A flag of "CES" (centipoise, US Dollars, Percent ...) makes the unit both
                    ' defaults. If two lines of one family carried E, the later line would win.
                    If F(5).Contains("E") Then .EnglishDefault = Unit.Name
                    If F(5).Contains("S") Then .SIDefault = Unit.Name
                End With
            End If
        Next
        Return Families
    End Function

    '//** Finding units

    ''' <summary>The unit of type UnitType named UnitName; Nothing when there is none.</summary>
    Friend Function FindUnit(ByVal UnitType As Integer, ByVal UnitName As String) As UnitFamily_Cls.UnitInfo
        ' A code outside 0 to 33 gives Nothing instead of an index error.
        If UnitType < 0 Or UnitType > UnitFamily.GetUpperBound(0) Then Return Nothing
        ' GetCustomIndex trims the name, compares it without regard to case, and tries the unit
        ' names before the custom names. So "KPA" finds kPa.
        Dim Index As Integer = UnitFamily(UnitType).GetCustomIndex(UnitName)
        Return If(Index > 0, UnitFamily(UnitType).UnitType(Index), Nothing)
    End Function

    ''' <summary>A unit of any type named UnitName; Nothing when there is none.</summary>
    Friend Function FindUnit(ByVal UnitName As String) As UnitFamily_Cls.UnitInfo
        ' Families are searched in code order, so a name found in several families takes the
        ' lowest code. "feet" resolves to Length (0), not Distance (2) or Diameter (10), and "atm"
        ' resolves to Pressure (6), not Pressure Drop (11).
        For i As Integer = 0 To UnitFamily.GetUpperBound(0)
            Dim Unit As UnitFamily_Cls.UnitInfo = FindUnit(i, UnitName)
            If Unit IsNot Nothing Then Return Unit
        Next i
        Return Nothing
    End Function

    Public Function IsUnitsInFamily(ByVal UnitType As Integer, ByVal UnitName As String) As Boolean
        Return FindUnit(UnitType, UnitName) IsNot Nothing
    End Function

    ''' <summary>The index of a unit in its family; 0 when it has none.</summary>
    Public Function GetUnitIndex(ByVal UnitType As Integer, ByVal UnitName As String) As Integer
        If UnitType < 0 Or UnitType > UnitFamily.GetUpperBound(0) Then Return 0
        Return UnitFamily(UnitType).GetCustomIndex(UnitName)
    End Function

    ''' <summary>The name shown for a unit: the custom name read from a unit CSV, or the unit's own.</summary>
    Public Function GetCustomDisplayUnit(ByVal UnitType As Integer, ByVal UnitName As String) As String
        Dim Unit As UnitFamily_Cls.UnitInfo = FindUnit(UnitType, UnitName)
        ' An unknown name is returned unchanged (Nothing becomes ""), so callers always get text
        ' to show.
        Return If(Unit Is Nothing, If(UnitName, ""), Unit.DisplayName)
    End Function

    Public Function GetCustomDisplayUnit(ByVal UnitName As String) As String
        Dim Unit As UnitFamily_Cls.UnitInfo = FindUnit(UnitName)
        Return If(Unit Is Nothing, If(UnitName, ""), Unit.DisplayName)
    End Function

    '//** Conversions

    ''' <summary>The factor that turns a value in FromUnit into ToUnit (units of one family; "" is the base unit).</summary>
    Public Function GetConversionFactor(ByVal UnitType As Integer, ByVal FromUnit As String, ByVal ToUnit As String) As Double
        ' Both units go through the base unit. For example, gal/min to liter/sec is
        ' 0.00222800925925926 / 0.0353146667214886 ≈ 0.0631. Only factors are used and offsets are
        ' not applied; ConvertPressure and ConvertTemperature apply them.
        Return ToBase(UnitType, FromUnit) / ToBase(UnitType, ToUnit)
    End Function

    ''' <summary>The factor that turns a value in UnitName into the base unit of the family (1 for "" or an unknown unit).</summary>
    Private Function ToBase(ByVal UnitType As Integer, ByVal UnitName As String) As Double
        ' An empty or unknown name gives 1, so it is quietly treated as the base unit.
        If String.IsNullOrEmpty(UnitName) Then Return 1.0#
        Dim Unit As UnitFamily_Cls.UnitInfo = FindUnit(UnitType, UnitName)
        Return If(Unit Is Nothing, 1.0#, Unit.Factor)
    End Function

    Private Function FromBase(ByVal UnitType As Integer, ByVal UnitName As String) As Double
        ' The reciprocal of ToBase. For example, FromBase(utArea, "inches2") = 1 /
        ' 0.00694444444444444 = 144.
        Return 1.0# / ToBase(UnitType, UnitName)
    End Function

    Public Function Convert_To_Feet(ByVal Units As String) As Single
        ' The Diameter factor is used only for a name found among diameter units but not among
        ' Length units. Each diameter unit in the table also appears in Length with the same
        ' factor, so table names get the Length factor either way. The result is narrowed to
        ' Single.
        Return CSng(If(FindUnit(UnitTypeEnum.utDiameter, Units) IsNot Nothing And FindUnit(UnitTypeEnum.utHead, Units) Is Nothing, ToBase(UnitTypeEnum.utDiameter, Units), ToBase(UnitTypeEnum.utHead, Units)))
    End Function
    Public Function Convert_From_Feet(ByVal Units As String) As Double
        ' The divisor is the Single from Convert_To_Feet, so this factor carries only single
        ' precision.
        Return 1.0# / Convert_To_Feet(Units)
    End Function
    Public Function Convert_To_Feet_Squared(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utArea, Units)
    End Function
    Public Function Convert_From_Feet_Squared(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utArea, Units)
    End Function
    Public Function Convert_From_Feet_Cubed(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utVolume, Units)
    End Function
    Public Function Convert_From_ft3_lbm(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utSVolume, Units)
    End Function
    Public Function Convert_To_CFS(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utFlow, Units)
    End Function
    Public Function Convert_From_CFS(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utFlow, Units)
    End Function

    ''' <summary>
    ''' The factor to lbm/sec. A volumetric flow unit needs the density in lbm/ft3 (Density);
    ''' without one (-1) the unit must be a mass flow unit.
    ''' </summary>
    Public Function Convert_To_lbm_s(ByVal Units As String, Optional ByVal Density As Double = -1.0#) As Double
        ' A volumetric unit is turned into a mass rate with the density. For example, gal/min with
        ' 62.3664 lbm/ft3 gives 0.00222800925925926 * 62.3664 ≈ 0.1390 lbm/sec. Without a positive
        ' density a volumetric unit falls through to the mass flow family, which does not hold it,
        ' and gives 1.
        If Density > 0 AndAlso FindUnit(UnitTypeEnum.utMassFlow, Units) Is Nothing AndAlso FindUnit(UnitTypeEnum.utFlow, Units) IsNot Nothing Then
            Return ToBase(UnitTypeEnum.utFlow, Units) * Density
        End If
        Return ToBase(UnitTypeEnum.utMassFlow, Units)
    End Function
    Public Function Convert_from_lbm_s(ByVal Units As String, Optional ByVal Density As Double = -1.0#) As Double
        Return 1.0# / Convert_To_lbm_s(Units, Density)
    End Function
    Public Function Convert_From_lbm(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utMass, Units)
    End Function
    Public Function Convert_To_lbm_ft3(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utDensity, Units)
    End Function
    Public Function Convert_From_lbm_ft3(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utDensity, Units)
    End Function
    Public Function Convert_to_FPS(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utVelocity, Units)
    End Function
    Public Function Convert_From_FPS(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utVelocity, Units)
    End Function
    Public Function Convert_To_seconds(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utTime, Units)
    End Function
    Public Function Convert_From_seconds(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utTime, Units)
    End Function
    ''' <summary>
    ''' Seconds per unit divided by 3600. For example, "minutes" gives 60 / 3600 ≈ 0.01667.
    ''' </summary>
    Public Function Convert_To_hrs(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utTime, Units) / 3600.0#
    End Function
    Public Function Convert_From_DecimalSEC(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utTime, Units)
    End Function
    Public Function Convert_To_Btu_p_s(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utHeatFlowRate, Units)
    End Function
    Public Function Convert_From_Btu_p_s(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utHeatFlowRate, Units)
    End Function
    Public Function Convert_To_kW_hr(ByVal Units As String) As Double
        ' The ratio of two factors to Btu. For example, "Btu" gives 1 / 3412.14163 ≈ 0.000293
        ' kW-hr, and "kW-hr" itself gives 1.
        Return ToBase(UnitTypeEnum.utEnergy, Units) / ToBase(UnitTypeEnum.utEnergy, "kW-hr")
    End Function
    Public Function Convert_From_kW_hr(ByVal Units As String) As Double
        Return 1.0# / Convert_To_kW_hr(Units)
    End Function
    Public Function Convert_To_Btu_p_lbm(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utSpecificEnergy, Units)
    End Function
    Public Function Convert_To_Btu_p_lbm_R(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utSpecificHeat, Units)
    End Function
    Public Function Convert_From_Btu_p_lbm_R(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utSpecificHeat, Units)
    End Function
    Public Function Convert_To_Btu_p_hr_ft_R(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utConductivity, Units)
    End Function
    Public Function Convert_From_Btu_p_hr_ft_R(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utConductivity, Units)
    End Function
    Public Function Convert_From_Btu_p_hr_ft2_R(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utHeatFlowCoefficient, Units)
    End Function
    Public Function Convert_From_Btu_p_s_ft2(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utHeatFlux, Units)
    End Function
    Public Function Convert_To_Btu_p_s_ft(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utHeatRatePerLength, Units)
    End Function
    Public Function Convert_To_lbm_p_sec_ft(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utViscosity, Units)
    End Function
    Public Function Convert_From_lbm_p_sec_ft(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utViscosity, Units)
    End Function
    Public Function Convert_From_USDollars(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utCost, Units)
    End Function
    Public Function Convert_To_Decimal(ByVal Units As String) As Double
        ' Percent has factor 0.01, so 50 Percent becomes 0.5 decimal.
        Return ToBase(UnitTypeEnum.utEfficiency, Units)
    End Function
    Public Function Convert_From_decimal(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utEfficiency, Units)
    End Function
    Public Function Convert_From_DegreesAngle(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utAngle, Units)
    End Function
    Public Function Convert_From_DeltaRankine(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utTemperatureDrop, Units)
    End Function
    Public Function Convert_From_FtPerFt(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utHeadGradient, Units)
    End Function
    Public Function Convert_From_psiaPerFt(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utPressureGradient, Units)
    End Function
    Public Function Convert_From_s2_ft5(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utResistance, Units)
    End Function
    Public Function Convert_To_psid(ByVal Units As String) As Double
        Return ToBase(UnitTypeEnum.utPressureDrop, Units)
    End Function
    Public Function Convert_From_psid(ByVal Units As String) As Double
        Return FromBase(UnitTypeEnum.utPressureDrop, Units)
    End Function

    ''' <summary>
    ''' Converts a pressure from FromUnit to ToUnit; "" is psia. Head units (feet, meters ...)
    ''' need the fluid density in lbm/ft3; without one (-1) water at 60 deg. F is taken.
    ''' </summary>
    Public Function ConvertPressure(ByVal Value As Double, ByVal FromUnit As String, ByVal ToUnit As String, Optional ByVal Density As Double = -1.0#) As Double
        ' Goes through psia in two steps, so offsets on both sides apply. For example, 10 psig
        ' becomes 10 * 1 + 14.6959487755134 ≈ 24.696 psia, then kPa as 24.696 / 0.145037737730209
        ' ≈ 170.27.
        Return PressureFromPsia(PressureToPsia(Value, FromUnit, Density), ToUnit, Density)
    End Function

    Private Function PressureToPsia(ByVal Value As Double, ByVal UnitName As String, ByVal Density As Double) As Double
        If String.IsNullOrEmpty(UnitName) Then Return Value
        Dim Unit As UnitFamily_Cls.UnitInfo = FindUnit(UnitTypeEnum.utPressure, UnitName)
        ' Pressure units are tried first, then pressure drop units. So psid, which only the drop
        ' family holds, converts with factor 1 and no offset.
        If Unit Is Nothing Then Unit = FindUnit(UnitTypeEnum.utPressureDrop, UnitName)
        If Unit IsNot Nothing Then Return Value * Unit.Factor + Unit.Offset
        ' Anything else is taken as a head: psi = head in feet * density / 144 (square inches per
        ' square foot). For example, 10 feet at 62.3664 lbm/ft3 gives 10 * 62.3664 / 144 ≈ 4.331.
        ' An unknown name gets the Length factor 1 and is treated as feet.
        Return Value * ToBase(UnitTypeEnum.utHead, UnitName) * HeadDensity(Density) / 144.0#
    End Function

    Private Function PressureFromPsia(ByVal Value As Double, ByVal UnitName As String, ByVal Density As Double) As Double
        If String.IsNullOrEmpty(UnitName) Then Return Value
        Dim Unit As UnitFamily_Cls.UnitInfo = FindUnit(UnitTypeEnum.utPressure, UnitName)
        If Unit Is Nothing Then Unit = FindUnit(UnitTypeEnum.utPressureDrop, UnitName)
        ' The inverse of the step in PressureToPsia: the offset is removed first, then the factor.
        If Unit IsNot Nothing Then Return (Value - Unit.Offset) / Unit.Factor
        ' The inverse of the head step in PressureToPsia, with the same density.
        Return Value * 144.0# / HeadDensity(Density) / ToBase(UnitTypeEnum.utHead, UnitName)
    End Function

    Private Function HeadDensity(ByVal Density As Double) As Double
        ' Zero or a negative density picks 62.3664 lbm/ft3, the same figure as the SG Water
        ' density unit in the table.
        Return If(Density > 0, Density, 62.3664)
    End Function

    ''' <summary>Converts a temperature from FromUnit to ToUnit; "" is deg. R.</summary>
    Public Function ConvertTemperature(ByVal Value As Double, ByVal FromUnit As String, ByVal ToUnit As String) As Double
        ' An empty or unknown FromUnit leaves the value as Rankine. For example, 68 deg. F gives
        ' 68 + 459.67 = 527.67, and to deg. C that is (527.67 - 491.67) / 1.8 = 20.
        Dim Rankine As Double = Value
        Dim Unit As UnitFamily_Cls.UnitInfo = FindUnit(UnitTypeEnum.utTemperature, FromUnit)
        If Unit IsNot Nothing Then Rankine = Value * Unit.Factor + Unit.Offset
        Unit = FindUnit(UnitTypeEnum.utTemperature, ToUnit)
        If Unit Is Nothing Then Return Rankine
        Return (Rankine - Unit.Offset) / Unit.Factor
    End Function

    '//** Unit systems, filters and preferred units

    Public Function IsEnglishDefaultUnits() As Boolean
        ' The English system, or both systems without SIDefault, count as English; the SI system
        ' never does.
        With ComponentData.ParameterData
            Return .UnitSystem = unitsystemEnum.unitsystemEnglish OrElse (.UnitSystem = unitsystemEnum.unitsystemBoth AndAlso Not .SIDefault)
        End With
    End Function

    Public Function IsMetricDefaultUnits() As Boolean
        Return Not IsEnglishDefaultUnits()
    End Function

    ''' <summary>
    ''' Changes the unit system: only its units are offered (both systems offer all), and every
    ''' preferred unit becomes the system's default (the SI default when SIDefault).
    ''' </summary>
    Public Sub ResetUnitSystem(ByVal UnitSystem As unitsystemEnum, ByVal SIDefault As Boolean)
        ComponentData.ParameterData.UnitSystem = UnitSystem
        ComponentData.ParameterData.SIDefault = SIDefault
        ' Both systems with SIDefault take the SI defaults, like the SI system itself.
        Dim UseSI As Boolean = UnitSystem = unitsystemEnum.unitsystemSI OrElse (UnitSystem = unitsystemEnum.unitsystemBoth And SIDefault)
        For i As Integer = 0 To UnitFamily.GetUpperBound(0)
            With UnitFamily(i)
                For k As Integer = 1 To .NumUnits
                    ' Every unit's Status is rewritten here. A unit stays offered when the system
                    ' is both, when the unit belongs to both (0), or when its code matches. Under
                    ' SI (2), meters and atm stay and feet goes. A later call therefore undoes
                    ' what FilterUnits and AddIndustryUnitTypes set.
                    .UnitType(k).Status = If(UnitSystem = unitsystemEnum.unitsystemBoth OrElse .UnitType(k).UnitSystem = 0 OrElse .UnitType(k).UnitSystem = UnitSystem, 1, 0)
                Next k
                ' Empty families (code 30) are skipped and keep their preferred unit. A family
                ' without the matching default letter would get "", the base unit.
                If .NumUnits > 0 Then ComponentData.ParameterData.PreferredUnits(i) = If(UseSI, .SIDefault, .EnglishDefault)
            End With
        Next i
    End Sub

    ''' <summary>With the common level, the units that are not common are no longer offered.</summary>
    Public Sub FilterUnits(ByVal Level As unitcommonlevelEnum)
        ' Filtering only ever lowers Status, so it can only narrow what ResetUnitSystem left
        ' offered.
        If Level <> unitcommonlevelEnum.unitcommonlevelCommon Then Exit Sub
        For Each Family As UnitFamily_Cls In UnitFamily
            For k As Integer = 1 To Family.NumUnits
                If Not Family.UnitType(k).Common Then Family.UnitType(k).Status = 0
            Next k
        Next
    End Sub

    ''' <summary>Offers again the units of the chosen industries that the unit system allows.</summary>
    Public Sub AddIndustryUnitTypes(ByVal Industries As IEnumerable)
        If Industries Is Nothing Then Exit Sub
        ' The stored unit system is compared as its integer code with the table's column; 0 (both)
        ' accepts any unit.
        Dim UnitSystem As Integer = ComponentData.ParameterData.UnitSystem
        For Each Industry As Object In Industries
            For Each Family As UnitFamily_Cls In UnitFamily
                For k As Integer = 1 To Family.NumUnits
                    With Family.UnitType(k)
                        ' Industries are compared as text with the table's last column, so each
                        ' element must convert to the same digit string. For example, "0" offers
                        ' barrels/day and barrels again even after FilterUnits hid them, but under
                        ' SI (2) barrels, an English unit, stays off.
                        If .Industry <> "" AndAlso String.Equals(.Industry, CStr(Industry), StringComparison.OrdinalIgnoreCase) AndAlso
                           (UnitSystem = 0 OrElse .UnitSystem = 0 OrElse .UnitSystem = UnitSystem) Then .Status = 1
                    End With
                Next k
            Next
        Next
    End Sub

    ''' <summary>The offered units of a type: index in the family and name.</summary>
    Public Function LoadUnitsInDictionary(ByVal UnitType As Integer) As Dictionary(Of Integer, String)
        ' Keys are family indexes, so they skip units that are not offered; the entries are added
        ' in index order.
        Dim Result As New Dictionary(Of Integer, String)
        If UnitType < 0 Or UnitType > UnitFamily.GetUpperBound(0) Then Return Result
        With UnitFamily(UnitType)
            For k As Integer = 1 To .NumUnits
                If .UnitType(k).Status = 1 Then Result.Add(k, .UnitType(k).DisplayName)
            Next k
        End With
        Return Result
    End Function

    ''' <summary>Fills a unit list box (BindStart, AFTList, AFTListAdd, BindEnd) with the offered units of a type, the preferred unit of the type selected.</summary>
    Public Sub LoadUnitsInCombo(ByVal Combo As Object, ByVal UnitType As Integer)
        ' Combo is late bound. BindStart, AFTList, AFTListAdd, BindEnd and AFTListSetSelectedItem
        ' are found at run time, and a control without them fails only when this runs.
        Combo.BindStart()
        Combo.AFTList.Clear()
        ' Each item's value is the unit's family index, so a selection maps straight back into
        ' UnitFamily(UnitType).UnitType.
        For Each Unit As KeyValuePair(Of Integer, String) In LoadUnitsInDictionary(UnitType)
            Combo.AFTListAdd(Unit.Value, Unit.Key)
        Next
        Combo.BindEnd()
        ' The preferred unit is looked up by name or custom name; a preferred unit not in the
        ' family gives index 0.
        If UnitType >= 0 And UnitType <= UnitFamily.GetUpperBound(0) Then Combo.AFTListSetSelectedItem(UnitFamily(UnitType).GetCustomIndex(ComponentData.ParameterData.PreferredUnits(UnitType)), True)
    End Sub

    ''' <summary>Fills a unit list box with the absolute pressure units.</summary>
    Public Sub Load_PressureAbsolute_Units(ByVal Combo As Object)
        Combo.BindStart()
        Combo.AFTList.Clear()
        With UnitFamily(UnitTypeEnum.utPressure)
            For k As Integer = 1 To .NumUnits
                ' Offset = 0 keeps only absolute units: psia, atm, bar, kPa and the like. It drops
                ' psig, bar (g), kPa (g), MPa (g) and kg/cm2 (g), which carry the atmospheric
                ' offset.
                If .UnitType(k).Status = 1 AndAlso .UnitType(k).Offset = 0 Then Combo.AFTListAdd(.UnitType(k).DisplayName, k)
            Next k
        End With
        Combo.BindEnd()
    End Sub

    ''' <summary>The text of a cost unit style (0: units, 1: thousands, 2: millions).</summary>
    Public Function GetUnitStyleText(ByVal UnitStyle As Integer) As String
        ' The cases follow unitstyleEnum: 0 and any other value give "".
        Select Case UnitStyle
            Case 1 : Return "Thousands"
            Case 2 : Return "Millions"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Reads custom unit names: each line "unit name,custom name" (an optional first field gives
    ''' the unit type code). A unit then shows under its custom name.
    ''' </summary>
    Public Sub ReadCustomUnitCSV(ByVal FileName As String)
        ' File.ReadAllLines throws when the file cannot be read. Fields are split on plain commas,
        ' so a name with a comma cannot be given.
        For Each Line As String In File.ReadAllLines(FileName)
            Dim F() As String = Line.Split(","c)
            If F.Length < 2 Then Continue For
            Dim UnitType As Integer = -1
            ' With three or more fields and a numeric first field, only that family is changed.
            ' "6,kPa,kilopascal" renames kPa in Pressure only, while "kPa,kilopascal" renames it
            ' in both Pressure and Pressure Drop. Any fields after the third are ignored.
            If F.Length >= 3 AndAlso Integer.TryParse(F(0).Trim, UnitType) Then F = {F(1), F(2)}
            For i As Integer = 0 To UnitFamily.GetUpperBound(0)
                If UnitType >= 0 And i <> UnitType Then Continue For
                ' GetCustomIndex also matches custom names already set, so a later line can rename
                ' a unit by its earlier custom name.
                Dim k As Integer = UnitFamily(i).GetCustomIndex(F(0).Trim)
                If k > 0 Then UnitFamily(i).UnitType(k).CustomName = F(1).Trim
            Next i
        Next
    End Sub

    ''' <summary>Fill a unit list box with the offered units of one kind.</summary>
    Public Sub Load_Length_Units(ByVal Combo As Object)
        ' Length units come from family 0 (utHead), not Distance or Diameter.
        LoadUnitsInCombo(Combo, UnitTypeEnum.utHead)
    End Sub

    Public Sub Load_Time_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, UnitTypeEnum.utTime)
    End Sub

    Public Sub Load_Force_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, UnitTypeEnum.utForce)
    End Sub

    Public Sub Load_HeadGradient_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, UnitTypeEnum.utHeadGradient)
    End Sub

    Public Sub Load_MassFlowRate_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, UnitTypeEnum.utMassFlow)
    End Sub

    Public Sub Load_PressureDifferential_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, UnitTypeEnum.utPressureDrop)
    End Sub

    ''' <summary>Specific energy consumption units (energy per mass).</summary>
    Public Sub Load_SEC_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, UnitTypeEnum.utSpecificEnergy)
    End Sub

    Public Sub Load_Velocity_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, UnitTypeEnum.utVelocity)
    End Sub

    Public Sub Load_VolumetricFlowRate_Units(ByVal Combo As Object)
        LoadUnitsInCombo(Combo, UnitTypeEnum.utFlow)
    End Sub

    ''' <summary>
    ''' The factor and offset that turn a temperature in the base unit (deg. R) into Units:
    ''' value = base * Factor + Offset.
    ''' </summary>
    Public Sub GetTemperatureConversionConstants(ByVal Units As String, ByRef Factor As Single, ByRef Offset As Single)
        ' An unknown unit gives the identity, Factor 1 and Offset 0.
        Dim Unit As UnitFamily_Cls.UnitInfo = FindUnit(UnitTypeEnum.utTemperature, Units)
        If Unit Is Nothing Then Factor = 1 : Offset = 0 : Exit Sub
        ' These invert the table's to-base constants. For deg. C, Factor = 1 / 1.8 ≈ 0.5556 and
        ' Offset = -491.67 / 1.8 ≈ -273.15, so 527.67 R gives 527.67 * 0.5556 - 273.15 ≈ 20.
        Factor = CSng(1 / Unit.Factor)
        Offset = CSng(-Unit.Offset / Unit.Factor)
    End Sub

End Module

''' <summary>The unit type codes: the index of a family in Units_Mod.UnitFamily and of ParameterData.PreferredUnits.</summary>
Public Enum UnitTypeEnum
    ''' <summary>
    ''' Several names share one code (utHead and Length, utPressure and utPressureAbsolute, utFlow
    ''' and utFlowAcc ...). ToString of a value may therefore give any of its names. Code 30 has no
    ''' member and no units.
    ''' </summary>
    utHead = 0
    Length = 0
    utArea = 1
    utDistance = 2
    utSVolume = 3
    utFlow = 4
    utMassFlow = 5
    utPressure = 6
    Pressure = 6
    utPressureAbsolute = 6
    utTemperature = 7
    utDensity = 8
    Density = 8
    utHeatFlowRate = 9
    utPower = 9
    utDiameter = 10
    utPressureDrop = 11
    utVelocity = 12
    utEnergy = 13
    utPumpEnergyConsumption = 13
    utMass = 14
    utSpecificHeat = 15
    utConductivity = 16
    utHeatFlowCoefficient = 17
    utHeatFlux = 18
    utViscosity = 19
    utCost = 20
    utResistance = 21
    utEfficiency = 22
    utAngle = 23
    utTime = 24
    unitsTIME = 24
    utTemperatureDrop = 25
    utVolume = 26
    utHeadGradient = 27
    utPressureGradient = 28
    utForce = 29
    utFlowAcc = 4
    utMassFlowAcc = 5
    utSpecificEnergy = 31
    utMomentOfInertia = 32
    utHeatRatePerLength = 33
End Enum

''' <summary>
''' These family names reuse the unit type codes, so they index UnitFamily the same way.
''' </summary>
Public Enum UnitFamilyEnum
    ElevationUnitFamily = UnitTypeEnum.utHead
    VolumetricFlowUnitFamily = UnitTypeEnum.utFlow
    MassFlowUnitFamily = UnitTypeEnum.utMassFlow
    PressureHeadUnitFamily = UnitTypeEnum.utPressure
    TemperatureUnitFamily = UnitTypeEnum.utTemperature
    DensitySpGravityUnitFamily = UnitTypeEnum.utDensity
    DiameterUnitFamily = UnitTypeEnum.utDiameter
    MoneyFamily = UnitTypeEnum.utCost
    PercentUnitFamily = UnitTypeEnum.utEfficiency
End Enum

Public Enum UnitTypesEnum
    utDim1D = UnitTypeEnum.utHead
    utDim2D = UnitTypeEnum.utArea
    utDim3D = UnitTypeEnum.utVolume
    utTemp = UnitTypeEnum.utTemperature
    unitsTIME = UnitTypeEnum.utTime
End Enum

''' <summary>The unit kinds by the names of the graph window.</summary>
Public Enum eUnitsType
    eTimeUnits = UnitTypeEnum.utTime
End Enum

Public Enum UOM
    Time = UnitTypeEnum.utTime
End Enum

Public Enum UnitsTypeEnum
    timeType = UnitTypeEnum.utTime
End Enum

Public Enum UnitsEnum
    unitsCost = UnitTypeEnum.utCost
End Enum

''' <summary>
''' The order gives 0, 1 and 2, the styles GetUnitStyleText reads.
''' </summary>
Public Enum unitstyleEnum
    unitstyleUS
    unitstyleThousands
    unitstyleMillions
End Enum

''' <summary>Indices of ParameterData.PreferredUnits with a name.</summary>
Public Enum PreferredUnitsArrayENUM
    ''' <summary>
    ''' ColFT is code 0, the Length slot of PreferredUnits.
    ''' </summary>
    ColFT = UnitTypeEnum.utHead
End Enum
