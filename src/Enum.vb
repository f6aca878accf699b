''' <summary>
''' Declares named integer sets used to pick a unit conversion, VI or NONVI, English or SI units,
''' the control to print, the ProductInfo or AEER parent, a user type, a compressor temperature
''' range and a by-condition or by-model lookup. The types hold values only and no logic.
''' </summary>
Public Enum UConversion

    ''' <summary>
    ''' No value is given, so members count up from 0 in order: Celcius_To_Fahrenheit is 0,
    ''' Fahrenheit_To_Celcius 1 and K_To_F 4. Inserting or reordering a member renumbers every later
    ''' one.
    ''' </summary>
    Celcius_To_Fahrenheit
    Fahrenheit_To_Celcius
    Kelvin_To_Fahrenheit
    Fahrenheit_To_Kelvin
    K_To_F
    F_To_K
    Celcius_To_Kelvin
    Kelvin_To_Celcius
    Rankine_To_Celcius
    Celcius_To_Rankine
    Kelvin_To_Rankine
    Rankine_To_Kelvin

    ''' <summary>
    ''' The blank line does not break the count, so M3Kg_To_Ft3lb is 12, right after
    ''' Rankine_To_Kelvin at 11.
    ''' </summary>
    M3Kg_To_Ft3lb
    Ft3LB_To_M3Kg

    KgM3_To_Lbft3
    Bar_To_Psi
    Psi_To_Bar
    KJKG_To_BTULB
    BTULB_To_KJKG
    KJKGK_To_BTULBR
    BTULBR_To_KJKGK
    MS_To_FTSEC
    FTSEC_To_MS
    Watt_To_KiloWatt
    KiloWatt_To_Watt
    KiloWatt_To_BTUH
    BTUH_To_KW
    W_To_BTUH
    BTUH_To_W
    BTUH_To_kCalh
    kCalh_To_BTUH
    M3S_To_CFTH
    CFTH_To_M3S
    EER_To_COP
    COP_To_EER
    LBS_To_KGS
    LBS_To_KGH
    KGS_To_LBS
    LBH_To_KGS
    LBH_To_GS
    KGS_To_LBH
    GS_TO_LBH
    KGH_To_LBH
    PSI_To_PA
    PSI_To_MPA
    MPA_To_PSI
    PA_To_PSI
    GPM_To_M3H
    Mils_To_mm
    mm_To_Mils
    in_to_mm
    mm_To_in
    oz_to_liter
    liter_to_oz
    cuin_to_cucm
    cuft_to_cumt
    Ft_to_M
    Ft2_to_M2
    M_to_Ft
    Ft_to_cm
    U_to_SImode
    modeSI_to_U
    R_to_SImode
    cm_To_inches
    WMK_To_BTUHFtF
    UPAS_To_LBMFTS
    N_To_LBFFT
    D_To_LBMFT3
    JMOLK_To_BTULBMR
    CM2_to_FT2 'For Air Over Gas Cooler Ductwork
End Enum

Public Enum EnumVI_NONVI
    VI = 1
    NONVI
End Enum

Public Enum EnumUnit
    English = 1
    SI
End Enum

Public Enum ControlToPrint

    ''' <summary>
    ''' With no explicit start, TreeView is 0 and Panel 1, unlike the neighbouring enums that start
    ''' at 1.
    ''' </summary>
    TreeView
    Panel
End Enum
Public Enum EnumSwepParent
    ProductInfo = 1
    AEER
End Enum
Public Enum EnumUserType
    Unregistered = 1
    Basic = 2
    Advance = 3
    InternalRENTENO = 4
End Enum

''' <summary>
''' Implicit values run from AirConditioning = 1 to Non_Valrerix = 36, so inserting a member shifts
''' every value after it.
''' </summary>
Public Enum EnumCompressorTempRange
    AirConditioning = 1
    AirConditioningHighCondensing
    AirConditioningLowSpeedTwoSpeedModel
    AirConditioningHalfEvenTandem
    AirConditioningLargerModelUnEvenTandem
    AirConditioningSmallerModelUnEvenTandem
    AirConditioning33_LoadCompressorModel
    AirConditioning50_LoadCompressorModel
    AirConditioning67_LoadCompressorModel
    AirConditioning75_LoadCompressorModel
    LowMediumTemp
    LowTemp
    LowTempTwoStage
    LowTempLowCondensing
    LowTempLiquidInjected
    LowTemp50_LoadEconomized
    LowTempEconomized
    LowTempVaporInjected0_SubCooling
    LowTemp50_Load
    MediumTemp
    MediumTemp50_LoadEconomized
    MediumTemp50_Load
    HighTemp
    HighTempEconomizedPackage
    HighTempHalfEvenTandem
    HighTempLargerModelUnEvenTandem
    HighTempSmallerModelUnEvenTandem
    HighTemp33_Unloaded
    HighTemp50_Load
    HighTemp70_Load
    HighTempEconomized
    MediumTempLiquidInjected
    MediumTempEconomized
    MediumTempVaporInjected0Sub_Cooling
    Others
    Non_Valrerix
End Enum

Public Enum EnumProductInfoByCond_ByModel
    ByCondition = 1
    ''' <summary>
    ''' Both values are fixed, so reordering these members keeps their numbers.
    ''' </summary>
    ByModel = 2
End Enum
