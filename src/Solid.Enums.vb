''' <summary>The property, curve fit, solid type and unit family codes Solid uses.</summary>
Partial Friend Class Solid
    ''' <summary>
    ''' Each code is given explicitly, so a stored value keeps its meaning if members are reordered
    ''' or added.
    ''' </summary>
    Friend Enum EnumPropertyType
        DENSITY = 0
        DENS_SOLID = 1
        SP_HEAT = 2
        THERM_COND = 3
        BULK_MOD = 4
        VAPOR_PRES = 5
        VISC = 6
    End Enum
    Friend Enum EnumCurveFitTypes
        CONSTANT_VALUE = 0
        POLYNOMIAL = 1
    End Enum
    Friend Enum EnumSolidTypes
        SOLID_PARTICLES = 0
    End Enum
    ''' <summary>
    ''' NA (-1) and NONE_SELECTED (0) are separate codes; only 1 through 4 name a unit family.
    ''' </summary>
    Friend Enum EnumUnitFamily
        NA = -1
        NONE_SELECTED = 0
        DENS_UNITS = 1
        PRES_UNITS = 2
        SPHEAT_UNITS = 3
        THERM_COND_UNITS = 4
    End Enum
End Class
