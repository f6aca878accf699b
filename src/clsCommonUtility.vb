' Keeps application-wide state in Shared fields that any form or module can write and any other
' can read later. The state covers database connection strings, project and weather settings, unit
' and display choices, grid column selections, and the results of refrigeration calculations, with
' a separate set of copies for the cooling menu. Nearly every property passes straight through to
' one Shared field, so the last writer wins and every reader sees that value; many of those fields
' are also Public, which gives two routes into the same storage. A few helpers sit on top of this
' state: one maps a refrigerant code to a filled structure, two keep text boxes numeric while
' typing and after editing, and the rest pick defaults or derive a subcooling load from load
' properties that callers must set first. Creating an instance only switches the calling thread's
' culture to en-US, and that culture decides how the text helpers parse and format numbers.
Option Explicit On
Imports System.Configuration
Imports System.Windows.Forms
Imports DataAccessLayer
Imports ProjectInfo

''' <summary>
''' All members except _intTotalRuns and the constructor are Shared, so there is one copy of this
''' state per application domain. Instances add nothing but that one counter field.
''' </summary>
Public Class clsCommonUtility

    ''' <summary>
    ''' Created when the class's shared fields are first initialised and then shared by every
    ''' caller. Because it is a Public Shared field, any code can replace it, and every later caller
    ''' then uses the replacement.
    ''' </summary>
    Public Shared objPerfDll As New PerfdllNet.clsPerfdll()
    ''' <summary>
    ''' Public and read and written directly by callers. Nothing in this class assigns it, so it
    ''' stays False until some caller does.
    ''' </summary>
    Public Shared frmExport_IsVI As Boolean
    ''' <summary>
    ''' The three export selections start as empty strings rather than Nothing, so comparisons and
    ''' Length checks on them work before any export has run.
    ''' </summary>
    Public Shared frmExport_ModelSelected As String = String.Empty
    Public Shared frmExport_FreqSelected As String = String.Empty
    Public Shared frmExport_RefSelected As String = String.Empty

    Private Shared _strUserTypeCode As String

    ''' <summary>
    ''' Shared members never run this constructor. The culture change therefore takes effect only
    ''' after something creates an instance, and only on the thread that created it.
    ''' </summary>
    Public Sub New()
        ' Any failure while switching culture is ignored and the thread keeps its previous
        ' culture. Under en-US, CDbl and Format in ConvertTexttoDouble read and write '.' as the
        ' decimal point, so '3.5' parses as three and a half.
        Try
            'Set current culture info as 'en-US' to roll back the regional settings from Windows
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Storage for the UserType property. It holds the enum's zero value until a caller assigns a
    ''' user type.
    ''' </summary>
    Private Shared _Usertype As EnumUserType

    ''' <summary>
    ''' Storage for UserTypeCode. It starts as Nothing, so callers that compare it must allow for
    ''' that before the code is set.
    ''' </summary>
    Private Shared _UserTypeCode As String

    ''' <summary>
    ''' Backing field of Unit, which SetDefaultCondSubool reads through the property. Until set it
    ''' holds the enum's zero value.
    ''' </summary>
    Private Shared _enumUnit As EnumUnit

    Private Shared _enumUserType As EnumUserType

    ''' <summary>
    ''' Kept independently of Unit: setting one does not change the other, so callers that use both
    ''' must keep them in step themselves.
    ''' </summary>
    Private Shared _UseMetric As Boolean

    ''' <summary>
    ''' The three install flags start False and change only through their properties. A check made
    ''' before any caller sets them therefore reads as not installed.
    ''' </summary>
    Private Shared blnIsAEBInstalled As Boolean

    Private Shared blnIsAESInstalled As Boolean

    Private Shared blnIsAEPInstalled As Boolean

    ''' <summary>
    ''' IsFullMatrixFromSinglePoint and IsSinglePointFromFullMatrix are stored separately. Nothing
    ''' here stops both from being True at once, so a caller that treats them as exclusive must
    ''' clear one when it sets the other.
    ''' </summary>
    Private Shared _IsFullMatrixFromSinglePoint As Boolean

    Private Shared _IsSinglePointFromFullMatrix As Boolean

    Private Shared _IsMechSCRequired As Boolean

    ''' <summary>
    ''' Public field that the CompressorsTempRangeType property also wraps, so writes through either
    ''' route land in the same string.
    ''' </summary>
    Public Shared StrCompressorsTempRangeType As String

    ''' <summary>
    ''' A Double, so fractional subcooling is kept, unlike the Integer CompressorSubcooling value.
    ''' </summary>
    Private Shared _SubcoolWOMechSC As Double

    ''' <summary>
    ''' Each connection-string property returns exactly the string stored here. Nothing validates or
    ''' opens a connection, so an empty or Nothing value only shows up when a caller tries to use
    ''' it.
    ''' </summary>
    Private Shared _strConectionStringCPSEC, _strConnectionStringRatings, _strConnectionStringEnvelopes, _
   _strConectionStringCities, _strConnectionStringWeather, _strConnectionStringWinterHeatingHours, _
   _strConnectionStringMechanicalSpecs, _strConnectionStringBOM As String

    ''' <summary>
    ''' The one instance field. Each clsCommonUtility object has its own copy, while all other state
    ''' is shared across instances.
    ''' </summary>
    Private _intTotalRuns As Integer

    ''' <summary>
    ''' The project values keep their own types through the properties: temperatures and coordinates
    ''' are Double, the mechanical and natural amounts are Integer, and the design load, city, state
    ''' and country are text.
    ''' </summary>
    Private Shared _strConnectionStringReports As String, _dblProjectEvapratorTemp As Double, _dblProjectCondensingTemp As Double, _strProjectDesignLoad As String, _
                   _intProjectMechanical As Integer, _intProjectNatural As Integer, _dblProjectCondenserAmbientTemp As Double, _strProjectCity As String, _
                   _strProjectState As String, _strProjectCountry As String, _dblProjectLatitudeCity As Double, _dblProjectLongitudeCity As Double, _
                   _dblProjectMinTempCity As Double, _dblProjectMaxTempCity As Double

    Private Shared _blnIsFreshApplication As Boolean

    Private Shared _blnEnableNonStdCoeffGroup As Boolean

    Private Shared _blnIsFromExportCoeff As Boolean

    Private Shared _blnShouldD3MsgBlock As Boolean

    ''' <summary>
    ''' The ObjProjectInfo property returns whatever was last assigned, and Nothing before the first
    ''' assignment, so readers must check it before use.
    ''' </summary>
    Private Shared _objProjectInfo As clsProjectDetails

    ''' <summary>
    ''' The custom and international weather flags are independent Booleans. Nothing here keeps them
    ''' from both being True.
    ''' </summary>
    Private Shared _blnIsWeather_Custom As Boolean

    Private Shared _blnIsWeather_International As Boolean

    Private Shared _blnIsExcludeObsolete As Boolean


    'Condenser Subcooling and Mechanical Subcooling
    Private Shared dblProjDetMechSubcoolingTemp As Double
    ''' <summary>
    ''' These Double subcooling temperatures are separate from the Integer ProjectMechanical and
    ''' ProjectNatural values. Writing one pair does not update the other.
    ''' </summary>
    Private Shared dblProjDetNaturalSubcoolingTemp As Double

    ''' <summary>
    ''' Free text: no check limits which access-level strings are accepted.
    ''' </summary>
    Private Shared _strBOMAccessLevel As String

    'Save ProjectInfo Details
    Private Shared _strProjectFileName As String, _strSystemFileFolder As String, _strTotCondSCCap As String, _strTotNatSCCap As String, _strTotMechSCCap As String


    'Variables used to Check Units Changed or Not
    Private Shared _Units_Previous As Integer, _Units_Current As Integer

    'PrimaryLoad(3) -- True at Saturated Condition
    'PrimaryLoadAtZeroSubcool -- True at Zero Subcool Condition
    Private Shared _PrimaryLoad As Integer, _PrimaryLoadAtZeroSubcool As Integer, _MechanicalLoad As Integer, _NaturalLoad As Integer

    ''' <summary>
    ''' Evaporator-side counterparts of the loads above. GetSubcoolingLoadValue reads these when it
    ''' is called with blnIsCompressor False.
    ''' </summary>
    Private Shared _PrimaryLoadEvap As Integer, _PrimaryLoadEvapAtZeroSubcool As Integer, _MechanicalLoadEvap As Integer, _NaturalLoadEvap As Integer

    ''' <summary>
    ''' The condenser loads are stored here but do not enter the formula in GetSubcoolingLoadValue.
    ''' </summary>
    Private Shared _CondenserLoad As Integer, _CondenserLoadEvap As Integer

    Private Shared _enumSwepParent As EnumSwepParent

    ''' <summary>
    ''' Despite its Enum prefix this is a String, so the Basis property accepts any text, not only
    ''' members of an enum.
    ''' </summary>
    Private Shared _EnumBasis As String

    ''' <summary>
    ''' Selects the formula in GetSubcoolingLoadValue. VI takes the mechanical load directly; any
    ''' other value takes the difference of the primary and natural loads.
    ''' </summary>
    Private Shared _enumVI_NONVI As EnumVI_NONVI

    Private Shared _enumProductInfoByCond_ByModel As EnumProductInfoByCond_ByModel

    Private Shared _ConstantRG As Boolean


#Region "Coefficient Groups Selected columns"
    ''' <summary>
    ''' One flag per optional grid column. All start False, so every optional column counts as not
    ''' selected until a caller sets it.
    ''' </summary>
    Private Shared _colCust_CHR As Boolean
    Private Shared _colCust_RLA14 As Boolean
    Private Shared _colCust_MinCond As Boolean
    Private Shared _colCust_LRA As Boolean
    Private Shared _colCust_EvapEER As Boolean
    Private Shared _colCust_Current As Boolean
    Private Shared _colCust_MCC As Boolean
    Private Shared _colCust_EvapCap As Boolean
    Private Shared _colCust_CompAEER As Boolean
    Private Shared _colCust_Application As Boolean
    Private Shared _colCust_Status As Boolean
    Private Shared _colCust_Notes As Boolean
    Private Shared _colCust_SH As Boolean
    Private Shared _colCust_RLA156 As Boolean
    Private Shared _colCust_Mod As Boolean
    Private Shared _colCust_Power As Boolean
    Private Shared _colCust_MFRate As Boolean
    Private Shared _colCust_IsenEffi As Boolean
#End Region

    ''' <summary>
    ''' Public field also wrapped by CondensingTempSubcritical. It is kept apart from
    ''' dblCondensingTemp, so the two condensing temperatures can differ.
    ''' </summary>
    Public Shared dblCondensingTempSubcritical As Double
    ''' <summary>
    ''' Public field behind CompressorModelForAEER. It starts as Nothing.
    ''' </summary>
    Public Shared strCompressorModelForAEER As String

    Private Shared _strDefaultParameterValue As String

    ''' <summary>
    ''' An array reference. The CompressorEnvelopeString property returns this same array, so
    ''' changing an element through the property changes it for every reader.
    ''' </summary>
    Private Shared strCompressorEnvelopeString() As String


    Private Shared _strOSLanguage As String

    Private Shared _strFolderInitialDirectory As String

    Private Shared _blnAppRegisterLater As Boolean

    ''' <summary>
    ''' The discharge temperature limit and the computed discharge temperature are separate stores.
    ''' Nothing in this class compares them.
    ''' </summary>
    Private Shared dblDischargeTempLimit As Double

    Private Shared dblDischargeTemp_RefProp8 As Double

    ''' <summary>
    ''' The envelope and Te/Tc values are plain strings. Their properties do no splitting or
    ''' parsing, so callers must parse any list they hold.
    ''' </summary>
    Private Shared strOperatingEnvelopeString As String

    Private Shared strTeString As String

    Private Shared strTcString As String

    ''' <summary>
    ''' Unlike most string fields here, this one starts with a fixed non-empty default, so
    ''' CompManufacture returns text even before anything sets it.
    ''' </summary>
    Private Shared strCompManufacture As String = "valrerix"
    ''' <summary>
    ''' One flag records that the liquid temperature is being violated and the other that its
    ''' message box was shown. Both start False, and nothing in this class resets them.
    ''' </summary>
    Private Shared _blnIsVoilatingLiquidTemp As Boolean = False
    Private Shared _blnIsVoilatingLiquidTemp_MsgBoxShown As Boolean = False


#Region "Touch Screen Requirement Implementation"

    'Unit Declaration

    Private Shared _dateFormat As String

    ''' <summary>
    ''' These unit and filter settings are free-form strings, apart from UQuantity, which is an
    ''' Integer. No list of allowed values is enforced.
    ''' </summary>
    Private Shared _PressureUnit As String

    Private Shared _compressorApplication As String

    Private Shared _availability As String

    Private Shared _country As String

    Private Shared _UnitCapacity As String

    Private Shared _UnitMassFlow As String

    Private Shared _UProductType As String

    Private Shared _UPhase As String

    Private Shared _UVolts As String

    Private Shared _UFrequency As String

    Private Shared _UQuantity As Integer

    Private Shared _MechanicalRoomVentilAir As String
#End Region


    ''' <summary>
    ''' A String, not a Boolean: the mode is chosen by text, and the value is Nothing until set.
    ''' </summary>
    Private Shared _ByEERorByCapacity As String

    Private Shared _IncludeAdditionalFieldsAEER As Boolean

    ''' <summary>
    ''' Defaults to 'include', so CHRIncludeOrExclude returns that text before any caller changes
    ''' it.
    ''' </summary>
    Private Shared _CHRIncludeOrExclude As String = "include"
    'Start-12/14/2016 for SWEP Evap Fan Power

    Public Shared dblSWEPEvaporatorFanPower As Double = 0

    ''' <summary>
    ''' The fan powers start at zero. The Changed copies below are separate fields, so editing them
    ''' leaves these originals as they were.
    ''' </summary>
    Public Shared dblSWEPCondenserFanPower As Double = 0

    Public Shared dblChangedSWEPEvaporatorFanPower As Double = 0
    Public Shared dblChangedSWEPCondenserFanPower As Double = 0
    'End-3/17/2017 for SWEP Evap Fan Power

    'Start-03/30/2017 To check if its a system report opened from the context menu
    Private Shared blnIsSystemReportfromContextMenu As Boolean = False
    'End-03/30/2017 To check if its a system report opened from the context menu


    'Start-6/27/2017 - To check if Modulevel is due to Economization
    Private Shared blnIsEconomized As Boolean = False
    'End-6/27/2017 - To check if Modulevel is due to Economization

    Private Shared blnExportToExcel_RefProperties As Boolean = False

    'Start-29/06/2017 - To change Setting Dialogbox as disabled when V size is fixed
    Private Shared blnIsChangeSettingForFullMatrix As Boolean = True
    'End-29/06/2017 - To change Setting Dialogbox as disabled when V size is fixed

    Public Shared blnSkipTextChangeEvent As Boolean '20240115 added for forcing it to skip current condensing in certain occasions
    ''' <summary>
    ''' Starts True, as does blnIsChangeSettingForFullMatrix; the other Boolean fields in this class
    ''' start False.
    ''' </summary>
    Public Shared IsDiscusCorrection As Boolean = True
    Public Shared dblSetCondSubool As Double 'Temporarily assign to this object while calling the mapped methods-added when amdramp reopen

#Region "Cooling Menu Changes"

    ''' <summary>
    ''' The cooling-menu fan powers are separate from dblSWEPEvaporatorFanPower and
    ''' dblSWEPCondenserFanPower, so writing the menu values never overwrites the main ones.
    ''' </summary>
    Public Shared dblSWEPEvaporatorFanPower_CMenu As Double = 0

    Public Shared dblSWEPCondenserFanPower_CMenu As Double = 0

#End Region

    ''' <summary>
    ''' Public field also wrapped by DeclaredSubcool, so both routes share one value.
    ''' </summary>
    Public Shared dblDeclaredSubcool As Double


    ''' <summary>
    ''' The property reads and writes this Double unchanged. The default of 10 has no unit
    ''' switch, unlike SetDefaultCondSubool.
    ''' </summary>
    Private Shared _dblEcoSubcool As Double = 10
    Public Shared Property EcoSubcool() As Double
        Get
            Return _dblEcoSubcool

        End Get
        Set(ByVal value As Double)
            _dblEcoSubcool = value
        End Set
    End Property

    Private Shared _dblEcoSuperheat As Double = 10
    ''' <summary>
    ''' Stores and returns any Double unchecked, negative values included. Its default of 10 is not
    ''' adjusted for the selected unit.
    ''' </summary>
    Public Shared Property EcoSuperheat() As Double
        Get
            Return _dblEcoSuperheat

        End Get
        Set(ByVal value As Double)
            _dblEcoSuperheat = value
        End Set
    End Property

    Private Shared _dblEcoDelta As Double = 10
    ''' <summary>
    ''' Same pass-through as EcoSuperheat. The three economizer values each start at 10 and change
    ''' independently.
    ''' </summary>
    Public Shared Property EcoDelta() As Double
        Get
            Return _dblEcoDelta

        End Get
        Set(ByVal value As Double)
            _dblEcoDelta = value
        End Set
    End Property
    Private Shared blnDispCompInGrid_OnProjLoad As Boolean = False

    ' Declaration of Preliminary Models Group and ProjectFilePath
    Private Shared _blnIsPreliminaryModels As Boolean = False
    ''' <summary>
    ''' Both paths start as empty strings rather than Nothing, so an empty check tells whether a
    ''' path has been set.
    ''' </summary>
    Private Shared _strPreliminaryFilePath As String = ""
    Private Shared _strProjectFilePath As String = ""

    ' For AEER
    Private Shared _blnIsProjectDetailsOpenFrom_AEER As Boolean = False
    Private Shared _blnIsMSSpreadSheetClicked As Boolean = False
    ''' <summary>
    ''' Starts empty. It holds the rating reference numbers as one string, so splitting any list
    ''' inside it is up to callers.
    ''' </summary>
    Private Shared _newSITRatingRefNumbers As String = String.Empty
    Private Shared blnVICompressorIsSelectedOnExportCoeff As Boolean = False
    ''' <summary>
    ''' Public fields also wrapped by IsVI_ExportGroup and ParentSWEP. Both start False, and the
    ''' field and its property reach the same storage.
    ''' </summary>
    Public Shared blnISVI_ExportGroup As Boolean = False
    Public Shared blnParentSWEP As Boolean = False
    Private Shared strRefrigerantproperties_Refrig As String
    Private Shared _dblProjectCirculatingFluidTemp As Double
    Public Shared blnISMechanicalTab As Boolean
    ''' <summary>
    ''' Whole hours as an Integer. The condenser fan's annual hours are kept in their own field.
    ''' </summary>
    Private Shared intTotalAnnualHours As Integer
    ''' <summary>
    ''' This field and the next two hold text, and their properties take and return it. Convert
    ''' the value before using it in arithmetic.
    ''' </summary>
    Private Shared strAutomaticSubcooling As String
    Private Shared strTotalAutomaticSubcooling As String
    Private Shared strTotalEvaporatorCapacity As String
    Private Shared dblMechSucoolingPowerForSystemReport As Double
    Private Shared dblMechSucoolingCompCapacityForSystemReport As Double
    'Variables which are used to decide when to Show Message
    Private Shared blnIsProjectVICompressor As Boolean
    ''' <summary>
    ''' The saved VI compressor values are a Double subcooling and an Integer settings value, each
    ''' exposed by its own property with no cross-check.
    ''' </summary>
    Private Shared dblProjectVICompressorEconoSubcooling As Double
    Private Shared intProjectVICompressorEconoSettings As Integer

    Private Shared intCondenserFan_TotalAnnualHours As Integer
    ''' <summary>
    ''' Each array property returns this same array instance. Assigning through the property
    ''' replaces the array, while changing its elements alters it for all readers.
    ''' </summary>
    Private Shared strModRatingRefNoArray As String()

    Private Shared strModApplicationArray As String()

    Private Shared strNonValrerixModelsArray As String()

    Private Shared strModApprovedVoltageArray As String()

    ''' <summary>
    ''' An Integer, so a fractional mass flow rate has to be converted before it is stored.
    ''' </summary>
    Private Shared intModTotalMassFlowRateatEachBin As Integer


    ' LiquidTemp in DLL variable declarations
    Public Shared dblLiquidTemp As Double

    ''' <summary>
    ''' These result fields are Public and are also wrapped by properties, so a write through either
    ''' route is seen through the other.
    ''' </summary>
    Public Shared dblTotalRefrigerantFlowRate As Double

    'Swep
    Public Shared dblSwepInfoTotalRefrigerantFlowRate As Double

    ''' <summary>
    ''' The injection flow rates, the downstream variants and the upstream flag are separate stores.
    ''' None is computed from the others here.
    ''' </summary>
    Public Shared dblSwepTotalInjectionFlowRate As Double
    Public Shared dblSwepTotalDownstreamInjectionFlowRate As Double
    Public Shared blnIsUpstreamExtraction As Boolean
    Public Shared blnIsConstLiqSelected As Boolean

    Public Shared dblSwepInjectionFlowRate As Double
    Public Shared dblSwepDownStreamInjectionFlowRate As Double

    ''' <summary>
    ''' The total, downstream and single economizer loads are independent values. This class does
    ''' not add or compare them.
    ''' </summary>
    Public Shared dblSwepTotalEconomizerLoad As Double
    Public Shared dblSwepDownEconomizerLoad As Double
    Public Shared dblSwepEconomizerLoad As Double

    Public Shared dblSWEPEconomizerPressure As Double

    Public Shared dblSWEPTotalIsentropicEfficiency As Double

    Public Shared dblSWEPCompressorCapacity As Double

    Public Shared dblSWEPEvaporatorCapacity As Double


    Public Shared dblSWEPCompressorCapacityTotal As Double

    Public Shared dblSWEPEvaporatorCapacityTotal As Double

    Public Shared dblSWEPCompressorEER As Double

    Public Shared dblSatInjectionTemp As Double

    Public Shared dblEconomizerSubcooling As Double

    Public Shared dblSatEconomizerTemp As Double

    Public Shared dblInjectionPressure As Double

    Public Shared dblSWEPIsentropicEfficiency As Double

    Public Shared dblSWEPIsentropicEfficiencyTotal As Double

    Public Shared dblSWEPCompressorFanPowerTotal As Double

    Public Shared dblSWEPCompressorFanPower As Double

    Public Shared dblSwepCompressorCurrent As Double

#Region "Cooling Menu Changes"

    ''' <summary>
    ''' Cooling-menu copies of the liquid temperature and flow results. They are kept apart from the
    ''' main results, so both sets can be held at the same time.
    ''' </summary>
    Public Shared dblLiquidTemp_CMenu As Double

    Public Shared dblTotalRefrigerantFlowRate_CMenu As Double

    'Swep
    Public Shared dblSwepInfoTotalRefrigerantFlowRate_CMenu As Double

    Public Shared dblSwepTotalInjectionFlowRate_CMenu As Double
    Public Shared dblSwepTotalDownStreamInjectionFlowRate_CMenu As Double

    Public Shared dblSwepInjectionFlowRate_CMenu As Double
    Public Shared dblSwepDownStreamInjectionFlowRate_CMenu As Double

    Public Shared dblSwepTotalEconomizerLoad_CMenu As Double

    Public Shared dblSwepEconomizerLoad_CMenu As Double

    Public Shared dblSWEPEconomizerPressure_CMenu As Double

    Public Shared dblSWEPTotalIsentropicEfficiency_CMenu As Double

    Public Shared dblSWEPCompressorCapacity_CMenu As Double

    Public Shared dblSWEPCompressorCapacityTotal_CMenu As Double


    Public Shared dblSWEPCompressorEER_CMenu As Double

    Public Shared dblSatInjectionTemp_CMenu As Double

    Public Shared dblInjectionPressure_CMenu As Double

    Public Shared dblSWEPIsentropicEfficiency_CMenu As Double

    Public Shared dblSWEPIsentropicEfficiencyTotal_CMenu As Double

    Public Shared dblSWEPCompressorFanPowerTotal_CMenu As Double

    Public Shared dblSWEPCompressorFanPower_CMenu As Double

#End Region


    ''' <summary>
    ''' Public and wrapped by Modulation. It is an Integer, so whole values only.
    ''' </summary>
    Public Shared intModulation As Integer

    Public Shared dblVISubcooling As Double

    Public Shared dblEvaporatorTemp As Double

    Public Shared dblCondensingTemp As Double

    Public Shared dblUserDefinedCondensingTemp As Double

    Public Shared dblReturnGasTemp As Double

    Public Shared dblSwepEvapSuperHeat As Double

    Public Shared dblSwepSubcoolerSuperHeat As Double

    Public Shared dblCompressorEvapTemp As Double

    ''' <summary>
    ''' Integers, unlike the Double Subcooling and Superheat values below, so they hold whole
    ''' degrees only.
    ''' </summary>
    Public Shared intCompressorSubcooling As Integer

    Public Shared intCompressorSuperheat As Integer

    Public Shared dblVIPowerFromCHR As Double

    ''' <summary>
    ''' Doubles wrapped by Superheat and Subcooling, separate from the Integer compressor values
    ''' above.
    ''' </summary>
    Public Shared dblsuperheat As Double

    Public Shared dblSubcooling As Double

    Public Shared dblSaturationInjectionTemp As Double
    Public Shared dblBackGroundLiquidTemp As Double

    ''' <summary>
    ''' Command-line strings are stored as given, with no splitting or quoting.
    ''' </summary>
    Public Shared strCPIDRATECommandLine As String
    Public Shared strHPCmdLine As String
    ''' <summary>
    ''' This is used only for winding up the operation when called from HP => A-O
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared blnHPCall As Boolean
    Public Shared strHPProjFile As String


    Public Shared strApplicationCode As String

    Public Shared strAppVersionNumber As String

    ''' <summary>
    ''' Wrapped by IsTranscritical, IsCo2Med and IsMidPoint. This class does not keep them
    ''' consistent with any refrigerant choice.
    ''' </summary>
    Public Shared blnIsTranscritical As Boolean
    Public Shared blnIsCo2Med As Boolean

    Public Shared blnIsMidPoint As Boolean

    ''' <summary>
    ''' Starts as an empty string, so comparing it with any non-empty refrigerant code reports a
    ''' difference until it is first set.
    ''' </summary>
    Public Shared strPrevRefrigerant As String = String.Empty

#Region "Properties"

    ''' <summary>
    ''' Pass-through for the flag. It starts False.
    ''' </summary>
    Public Shared Property EnableNonStdCoeffGroup() As Boolean
        Get
            Return _blnEnableNonStdCoeffGroup
        End Get
        Set(ByVal value As Boolean)
            _blnEnableNonStdCoeffGroup = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False; only this property changes it within the class.
    ''' </summary>
    Public Shared Property IsFreshApplication() As Boolean
        Get
            Return _blnIsFreshApplication
        End Get
        Set(ByVal value As Boolean)
            _blnIsFreshApplication = value
        End Set
    End Property

    Public Shared Property IsFromExportCoefficients() As Boolean
        Get
            Return _blnIsFromExportCoeff
        End Get
        Set(ByVal value As Boolean)
            _blnIsFromExportCoeff = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through flag that starts False.
    ''' </summary>
    Public Shared Property ShouldD3MsgBlock() As Boolean
        Get
            Return _blnShouldD3MsgBlock
        End Get
        Set(ByVal value As Boolean)
            _blnShouldD3MsgBlock = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the enum's zero value until a caller assigns a user type.
    ''' </summary>
    Public Shared Property UserType() As EnumUserType
        Get
            Return _Usertype
        End Get
        Set(ByVal value As EnumUserType)
            _Usertype = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until set, so string comparisons must allow for Nothing.
    ''' </summary>
    Public Shared Property UserTypeCode() As String
        Get
            Return _UserTypeCode
        End Get
        Set(ByVal value As String)
            _UserTypeCode = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the exact object last assigned, Nothing before that. Changes a caller makes to that
    ''' object are seen by every other reader.
    ''' </summary>
    Public Shared Property ObjProjectInfo() As clsProjectDetails
        Get
            Return _objProjectInfo
        End Get
        Set(ByVal value As clsProjectDetails)
            _objProjectInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Plain Double storage with no unit conversion, so the value is in whatever units the caller
    ''' used.
    ''' </summary>
    Public Shared Property ProjectCondensingTemp() As Double
        Get
            Return _dblProjectCondensingTemp
        End Get
        Set(ByVal value As Double)
            _dblProjectCondensingTemp = value
        End Set
    End Property

    ''' <summary>
    ''' Kept separately from EvaporatorTemp; writing one leaves the other unchanged.
    ''' </summary>
    Public Shared Property ProjectEvapratorTemp() As Double
        Get
            Return _dblProjectEvapratorTemp
        End Get
        Set(ByVal value As Double)
            _dblProjectEvapratorTemp = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer, so whole values only; a caller holding a fractional amount must convert it
    ''' first.
    ''' </summary>
    Public Shared Property ProjectMechanical() As Integer
        Get
            Return _intProjectMechanical
        End Get
        Set(ByVal value As Integer)
            _intProjectMechanical = value
        End Set
    End Property

    Public Shared Property ProjectNatural() As Integer
        Get
            Return _intProjectNatural
        End Get
        Set(ByVal value As Integer)
            _intProjectNatural = value
        End Set
    End Property

    ''' <summary>
    ''' No range check: any Double is kept.
    ''' </summary>
    Public Shared Property ProjectCondenserAmbientTemp() As Double
        Get
            Return _dblProjectCondenserAmbientTemp
        End Get
        Set(ByVal value As Double)
            _dblProjectCondenserAmbientTemp = value
        End Set
    End Property

    ''' <summary>
    ''' Text, not a number, so callers must convert it before doing arithmetic with it.
    ''' </summary>
    Public Shared Property ProjectDesignLoad() As String
        Get
            Return _strProjectDesignLoad
        End Get
        Set(ByVal value As String)
            _strProjectDesignLoad = value
        End Set
    End Property

    ''' <summary>
    ''' City, state and country are independent strings; nothing checks that they belong together.
    ''' </summary>
    Public Shared Property ProjectCity() As String
        Get
            Return _strProjectCity
        End Get
        Set(ByVal value As String)
            _strProjectCity = value
        End Set
    End Property

    Public Shared Property ProjectState() As String
        Get
            Return _strProjectState
        End Get
        Set(ByVal value As String)
            _strProjectState = value
        End Set
    End Property

    Public Shared Property ProjectCountry() As String
        Get
            Return _strProjectCountry
        End Get
        Set(ByVal value As String)
            _strProjectCountry = value
        End Set
    End Property

    ''' <summary>
    ''' No range check: any Double is kept, even a value outside -90 to 90.
    ''' </summary>
    Public Shared Property ProjectLatitudeCity() As Double
        Get
            Return _dblProjectLatitudeCity
        End Get
        Set(ByVal value As Double)
            _dblProjectLatitudeCity = value
        End Set
    End Property

    ''' <summary>
    ''' Like latitude, stored without a range check.
    ''' </summary>
    Public Shared Property ProjectLongitudeCity() As Double
        Get
            Return _dblProjectLongitudeCity
        End Get
        Set(ByVal value As Double)
            _dblProjectLongitudeCity = value
        End Set
    End Property

    ''' <summary>
    ''' Max and min are stored independently, and nothing ensures the minimum is below the maximum.
    ''' </summary>
    Public Shared Property ProjectMaxTempCity() As Double
        Get
            Return _dblProjectMaxTempCity
        End Get
        Set(ByVal value As Double)
            _dblProjectMaxTempCity = value
        End Set
    End Property

    Public Shared Property ProjectMinTempCity() As Double
        Get
            Return _dblProjectMinTempCity
        End Get
        Set(ByVal value As Double)
            _dblProjectMinTempCity = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of IsWeather_International; both can be True.
    ''' </summary>
    Public Shared Property IsWeather_Custom() As Boolean
        Get
            Return _blnIsWeather_Custom
        End Get
        Set(ByVal value As Boolean)
            _blnIsWeather_Custom = value
        End Set
    End Property

    Public Shared Property IsWeather_International() As Boolean
        Get
            Return _blnIsWeather_International
        End Get
        Set(ByVal value As Boolean)
            _blnIsWeather_International = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False, so grids do not show compressors on project load until a caller sets it.
    ''' </summary>
    Public Shared Property DispCompInGrid_OnProjLoad() As Boolean
        Get
            Return blnDispCompInGrid_OnProjLoad
        End Get
        Set(ByVal value As Boolean)
            blnDispCompInGrid_OnProjLoad = value
        End Set
    End Property

    Public Shared Property IsExcludeObsolete() As Boolean
        Get
            Return _blnIsExcludeObsolete
        End Get
        Set(ByVal value As Boolean)
            _blnIsExcludeObsolete = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False. It is stored separately from PreliminaryFilePath, so a path can exist while
    ''' this flag is off.
    ''' </summary>
    Public Shared Property IsPreliminaryModels() As Boolean
        Get
            Return _blnIsPreliminaryModels
        End Get
        Set(ByVal value As Boolean)
            _blnIsPreliminaryModels = value
        End Set
    End Property

    Public Shared Property PreliminaryFilePath() As String
        Get
            Return _strPreliminaryFilePath
        End Get
        Set(ByVal value As String)
            _strPreliminaryFilePath = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from ProjectFileName and SystemFileFolder; setting one does not derive the others.
    ''' </summary>
    Public Shared Property ProjectFilePath() As String
        Get
            Return _strProjectFilePath
        End Get
        Set(ByVal value As String)
            _strProjectFilePath = value
        End Set
    End Property

    Public Shared Property IsProjectDetailsOpenFrom_AEER() As Boolean
        Get
            Return _blnIsProjectDetailsOpenFrom_AEER
        End Get
        Set(ByVal value As Boolean)
            _blnIsProjectDetailsOpenFrom_AEER = value
        End Set
    End Property

    Public Shared Property IsMSSpreadSheetClicked() As Boolean
        Get
            Return _blnIsMSSpreadSheetClicked
        End Get
        Set(ByVal value As Boolean)
            _blnIsMSSpreadSheetClicked = value
        End Set
    End Property

    ''' <summary>
    ''' Double temperatures, separate from the Integer ProjectMechanical and ProjectNatural values.
    ''' </summary>
    Public Shared Property ProjDetMechSubcoolingTemp() As Double
        Get
            Return dblProjDetMechSubcoolingTemp
        End Get
        Set(ByVal value As Double)
            dblProjDetMechSubcoolingTemp = value
        End Set
    End Property

    Public Shared Property ProjDetNaturalSubcoolingTemp() As Double
        Get
            Return dblProjDetNaturalSubcoolingTemp
        End Get
        Set(ByVal value As Double)
            dblProjDetNaturalSubcoolingTemp = value
        End Set
    End Property

    ''' <summary>
    ''' Text with no fixed set of accepted values.
    ''' </summary>
    Public Shared Property BOMAccessLevel() As String
        Get
            Return _strBOMAccessLevel
        End Get
        Set(ByVal value As String)
            _strBOMAccessLevel = value
        End Set
    End Property

    Public Shared Property ProjectFileName() As String
        Get
            Return _strProjectFileName
        End Get
        Set(ByVal value As String)
            _strProjectFileName = value
        End Set
    End Property

    Public Shared Property SystemFileFolder() As String
        Get
            Return _strSystemFileFolder
        End Get
        Set(ByVal value As String)
            _strSystemFileFolder = value
        End Set
    End Property

    ''' <summary>
    ''' The saved capacity totals are strings, so they keep whatever formatting the caller used.
    ''' </summary>
    Public Shared Property TotCondSCCap() As String
        Get
            Return _strTotCondSCCap
        End Get
        Set(ByVal value As String)
            _strTotCondSCCap = value
        End Set
    End Property

    Public Shared Property TotNatSCCap() As String
        Get
            Return _strTotNatSCCap
        End Get
        Set(ByVal value As String)
            _strTotNatSCCap = value
        End Set
    End Property

    Public Shared Property TotMechSCCap() As String
        Get
            Return _strTotMechSCCap
        End Get
        Set(ByVal value As String)
            _strTotMechSCCap = value
        End Set
    End Property

    Public Shared Property NewSITRatingRefNumbers() As String
        Get
            Return _newSITRatingRefNumbers
        End Get
        Set(ByVal value As String)
            _newSITRatingRefNumbers = value
        End Set
    End Property

    ''' <summary>
    ''' Previous and current units are two plain Integers. The class never compares them itself, so
    ''' detecting a unit change is the caller's job.
    ''' </summary>
    Public Shared Property Units_Previous() As Integer
        Get
            Return _Units_Previous
        End Get
        Set(ByVal value As Integer)
            _Units_Previous = value
        End Set
    End Property

    Public Shared Property Units_Current() As Integer
        Get
            Return _Units_Current
        End Get
        Set(ByVal value As Integer)
            _Units_Current = value
        End Set
    End Property

    ''' <summary>
    ''' Used by GetSubcoolingLoadValue in the non-VI compressor case as the first term of the
    ''' difference.
    ''' </summary>
    Public Shared Property PrimaryLoad() As Integer
        Get
            Return _PrimaryLoad
        End Get
        Set(ByVal value As Integer)
            _PrimaryLoad = value
        End Set
    End Property

    ''' <summary>
    ''' Subtracted from PrimaryLoad in GetSubcoolingLoadValue. With PrimaryLoad 12000, this value
    ''' 10000 and NaturalLoad 500, the result is 1500.
    ''' </summary>
    Public Shared Property PrimaryLoadAtZeroSubcool() As Integer
        Get
            Return _PrimaryLoadAtZeroSubcool
        End Get
        Set(ByVal value As Integer)
            _PrimaryLoadAtZeroSubcool = value
        End Set
    End Property

    ''' <summary>
    ''' Acts as a switch in GetSubcoolingLoadValue: when it is 0 the result is 0 in both modes, even
    ''' if the primary and natural loads differ. In VI mode its absolute value is the result.
    ''' </summary>
    Public Shared Property MechanicalLoad() As Integer
        Get
            Return _MechanicalLoad
        End Get
        Set(ByVal value As Integer)
            _MechanicalLoad = value
        End Set
    End Property

    ''' <summary>
    ''' The last term subtracted in the non-VI compressor formula.
    ''' </summary>
    Public Shared Property NaturalLoad() As Integer
        Get
            Return _NaturalLoad
        End Get
        Set(ByVal value As Integer)
            _NaturalLoad = value
        End Set
    End Property

    ''' <summary>
    ''' Evaporator counterpart of PrimaryLoad, read when GetSubcoolingLoadValue gets blnIsCompressor
    ''' False.
    ''' </summary>
    Public Shared Property PrimaryLoadEvap() As Integer
        Get
            Return _PrimaryLoadEvap
        End Get
        Set(ByVal value As Integer)
            _PrimaryLoadEvap = value
        End Set
    End Property

    ''' <summary>
    ''' Subtracted from PrimaryLoadEvap in the evaporator formula.
    ''' </summary>
    Public Shared Property PrimaryLoadEvapAtZeroSubcool() As Integer
        Get
            Return _PrimaryLoadEvapAtZeroSubcool
        End Get
        Set(ByVal value As Integer)
            _PrimaryLoadEvapAtZeroSubcool = value
        End Set
    End Property

    ''' <summary>
    ''' The evaporator switch: when it is 0, GetSubcoolingLoadValue(False) returns 0.
    ''' </summary>
    Public Shared Property MechanicalLoadEvap() As Integer
        Get
            Return _MechanicalLoadEvap
        End Get
        Set(ByVal value As Integer)
            _MechanicalLoadEvap = value
        End Set
    End Property

    ''' <summary>
    ''' The last term subtracted in the evaporator formula.
    ''' </summary>
    Public Shared Property NaturalLoadEvap() As Integer
        Get
            Return _NaturalLoadEvap
        End Get
        Set(ByVal value As Integer)
            _NaturalLoadEvap = value
        End Set
    End Property

    ''' <summary>
    ''' Stored for callers only; GetSubcoolingLoadValue does not read it.
    ''' </summary>
    Public Shared Property CondenserLoad() As Integer
        Get
            Return _CondenserLoad
        End Get
        Set(ByVal value As Integer)
            _CondenserLoad = value
        End Set
    End Property

    Public Shared Property CondenserLoadEvap() As Integer
        Get
            Return _CondenserLoadEvap
        End Get
        Set(ByVal value As Integer)
            _CondenserLoadEvap = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the enum's zero value until set.
    ''' </summary>
    Public Shared Property SwepParent() As EnumSwepParent
        Get
            Return _enumSwepParent
        End Get
        Set(ByVal value As EnumSwepParent)
            _enumSwepParent = value
        End Set
    End Property

    ''' <summary>
    ''' Any text is accepted, since the backing field is a String.
    ''' </summary>
    Public Shared Property Basis() As String
        Get
            Return _EnumBasis
        End Get
        Set(ByVal value As String)
            _EnumBasis = value
        End Set
    End Property

    ''' <summary>
    ''' Read by GetSubcoolingLoadValue to choose between the VI and non-VI formulas.
    ''' </summary>
    Public Shared Property VI_NONVI() As EnumVI_NONVI
        Get
            Return _enumVI_NONVI
        End Get
        Set(ByVal value As EnumVI_NONVI)
            _enumVI_NONVI = value
        End Set
    End Property

    Public Shared Property ProductInfoByCond_ByModel() As EnumProductInfoByCond_ByModel
        Get
            Return _enumProductInfoByCond_ByModel
        End Get
        Set(ByVal value As EnumProductInfoByCond_ByModel)
            _enumProductInfoByCond_ByModel = value
        End Set
    End Property

    ''' <summary>
    ''' Read by SetDefaultCondSubool: English gives 10, and any other value gives 5.6.
    ''' </summary>
    Public Shared Property Unit() As EnumUnit
        Get
            Return _enumUnit
        End Get
        Set(ByVal value As EnumUnit)
            _enumUnit = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of IsSinglePointFromFullMatrix.
    ''' </summary>
    Public Shared Property IsFullMatrixFromSinglePoint() As Boolean
        Get
            Return _IsFullMatrixFromSinglePoint
        End Get
        Set(ByVal value As Boolean)
            _IsFullMatrixFromSinglePoint = value
        End Set
    End Property

    Public Shared Property IsSinglePointFromFullMatrix() As Boolean
        Get
            Return _IsSinglePointFromFullMatrix
        End Get
        Set(ByVal value As Boolean)
            _IsSinglePointFromFullMatrix = value
        End Set
    End Property

    ''' <summary>
    ''' Not tied to Unit; callers set both.
    ''' </summary>
    Public Shared Property UseMetric() As Boolean
        Get
            Return _UseMetric
        End Get
        Set(ByVal value As Boolean)
            _UseMetric = value
        End Set
    End Property

    ''' <summary>
    ''' The install flags are plain Booleans with no detection logic here.
    ''' </summary>
    Public Shared Property IsAEBInstalled() As Boolean
        Get
            Return blnIsAEBInstalled
        End Get
        Set(ByVal value As Boolean)
            blnIsAEBInstalled = value
        End Set
    End Property

    Public Shared Property IsAESInstalled() As Boolean
        Get
            Return blnIsAESInstalled
        End Get
        Set(ByVal value As Boolean)
            blnIsAESInstalled = value
        End Set
    End Property

    Public Shared Property IsAEPInstalled() As Boolean
        Get
            Return blnIsAEPInstalled
        End Get
        Set(ByVal value As Boolean)
            blnIsAEPInstalled = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through flag, False until set.
    ''' </summary>
    Public Shared Property ConstantRG() As Boolean
        Get
            Return _ConstantRG
        End Get
        Set(ByVal value As Boolean)
            _ConstantRG = value
        End Set
    End Property

    Public Shared Property IsMechSCRequired() As Boolean
        Get
            Return _IsMechSCRequired
        End Get
        Set(ByVal value As Boolean)
            _IsMechSCRequired = value
        End Set
    End Property

    ''' <summary>
    ''' A Double pass-through; no check against IsMechSCRequired.
    ''' </summary>
    Public Shared Property SubcoolWOMechSC() As Double
        Get
            Return _SubcoolWOMechSC
        End Get
        Set(ByVal value As Double)
            _SubcoolWOMechSC = value
        End Set
    End Property

    ''' <summary>
    ''' The column-selection flags are independent, so any combination can be stored, including
    ''' none.
    ''' </summary>
    Public Shared Property colCust_CHR() As Boolean
        Get
            Return _colCust_CHR
        End Get
        Set(ByVal value As Boolean)
            _colCust_CHR = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from colCust_RLA156; selecting one does not select the other.
    ''' </summary>
    Public Shared Property colCust_RLA14() As Boolean
        Get
            Return _colCust_RLA14
        End Get
        Set(ByVal value As Boolean)
            _colCust_RLA14 = value
        End Set
    End Property

    Public Shared Property colCust_MinCond() As Boolean
        Get
            Return _colCust_MinCond
        End Get
        Set(ByVal value As Boolean)
            _colCust_MinCond = value
        End Set
    End Property

    Public Shared Property colCust_LRA() As Boolean
        Get
            Return _colCust_LRA
        End Get
        Set(ByVal value As Boolean)
            _colCust_LRA = value
        End Set
    End Property

    Public Shared Property colCust_EvapEER() As Boolean
        Get
            Return _colCust_EvapEER
        End Get
        Set(ByVal value As Boolean)
            _colCust_EvapEER = value
        End Set
    End Property

    Public Shared Property colCust_Current() As Boolean
        Get
            Return _colCust_Current
        End Get
        Set(ByVal value As Boolean)
            _colCust_Current = value
        End Set
    End Property

    Public Shared Property colCust_MCC() As Boolean
        Get
            Return _colCust_MCC
        End Get
        Set(ByVal value As Boolean)
            _colCust_MCC = value
        End Set
    End Property

    Public Shared Property colCust_EvapCap() As Boolean
        Get
            Return _colCust_EvapCap
        End Get
        Set(ByVal value As Boolean)
            _colCust_EvapCap = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of the other column flags.
    ''' </summary>
    Public Shared Property colCust_CompAEER() As Boolean
        Get
            Return _colCust_CompAEER
        End Get
        Set(ByVal value As Boolean)
            _colCust_CompAEER = value
        End Set
    End Property

    Public Shared Property colCust_Application() As Boolean
        Get
            Return _colCust_Application
        End Get
        Set(ByVal value As Boolean)
            _colCust_Application = value
        End Set
    End Property

    Public Shared Property colCust_Status() As Boolean
        Get
            Return _colCust_Status
        End Get
        Set(ByVal value As Boolean)
            _colCust_Status = value
        End Set
    End Property

    Public Shared Property colCust_Notes() As Boolean
        Get
            Return _colCust_Notes
        End Get
        Set(ByVal value As Boolean)
            _colCust_Notes = value
        End Set
    End Property

    Public Shared Property colCust_SH() As Boolean
        Get
            Return _colCust_SH
        End Get
        Set(ByVal value As Boolean)
            _colCust_SH = value
        End Set
    End Property

    Public Shared Property colCust_RLA156() As Boolean
        Get
            Return _colCust_RLA156
        End Get
        Set(ByVal value As Boolean)
            _colCust_RLA156 = value
        End Set
    End Property

    Public Shared Property colCust_Mod() As Boolean
        Get
            Return _colCust_Mod
        End Get
        Set(ByVal value As Boolean)
            _colCust_Mod = value
        End Set
    End Property

    Public Shared Property colCust_Power() As Boolean
        Get
            Return _colCust_Power
        End Get
        Set(ByVal value As Boolean)
            _colCust_Power = value
        End Set
    End Property

    Public Shared Property colCust_MFRate() As Boolean
        Get
            Return _colCust_MFRate
        End Get
        Set(ByVal value As Boolean)
            _colCust_MFRate = value
        End Set
    End Property

    ''' <summary>
    ''' The last of the column flags; it starts False like the rest.
    ''' </summary>
    Public Shared Property colCust_IsenEffi() As Boolean
        Get
            Return _colCust_IsenEffi
        End Get
        Set(ByVal value As Boolean)
            _colCust_IsenEffi = value
        End Set
    End Property

    ''' <summary>
    ''' Returns exactly what was stored, Nothing before the first assignment. Nothing here opens or
    ''' validates the connection.
    ''' </summary>
    Public Shared Property ConnectionStringCPSEC() As String
        Get
            Return _strConectionStringCPSEC
        End Get
        Set(ByVal value As String)
            _strConectionStringCPSEC = value
        End Set
    End Property

    Public Shared Property ConnectionStringRatings() As String
        Get
            Return _strConnectionStringRatings
        End Get
        Set(ByVal value As String)
            _strConnectionStringRatings = value
        End Set
    End Property

    ''' <summary>
    ''' Declared among the project fields rather than with the other connection strings, but it is
    ''' plain shared text like them.
    ''' </summary>
    Public Shared Property ConnectionStringReports() As String
        Get
            Return _strConnectionStringReports
        End Get
        Set(ByVal value As String)
            _strConnectionStringReports = value
        End Set
    End Property

    Public Shared Property ConnectionStringEnvelopes() As String
        Get
            Return _strConnectionStringEnvelopes
        End Get
        Set(ByVal value As String)
            _strConnectionStringEnvelopes = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the field spelled _strConectionStringCities, so keep that spelling if the
    ''' storage changes.
    ''' </summary>
    Public Shared Property ConnectionStringCities() As String
        Get
            Return _strConectionStringCities
        End Get
        Set(ByVal value As String)
            _strConectionStringCities = value
        End Set
    End Property

    Public Shared Property ConnectionStringMechanicalSpecs() As String
        Get
            Return _strConnectionStringMechanicalSpecs
        End Get
        Set(ByVal value As String)
            _strConnectionStringMechanicalSpecs = value
        End Set
    End Property

    Public Shared Property ConnectionStringWeather() As String
        Get
            Return _strConnectionStringWeather
        End Get
        Set(ByVal value As String)
            _strConnectionStringWeather = value
        End Set
    End Property

    Public Shared Property ConnectionStringBOM() As String
        Get
            Return _strConnectionStringBOM
        End Get
        Set(ByVal value As String)
            _strConnectionStringBOM = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the Public field StrCompressorsTempRangeType; both routes reach the same string.
    ''' </summary>
    Public Shared Property CompressorsTempRangeType() As String
        Get
            Return StrCompressorsTempRangeType
        End Get
        Set(ByVal value As String)
            StrCompressorsTempRangeType = value
        End Set
    End Property

    ''' <summary>
    ''' Whole numbers only, unlike the Double Subcooling property.
    ''' </summary>
    Public Shared Property CompressorSubcooling() As Integer
        Get
            Return intCompressorSubcooling
        End Get
        Set(ByVal value As Integer)
            intCompressorSubcooling = value
        End Set
    End Property

    Public Shared Property CompressorSuperheat() As Integer
        Get
            Return intCompressorSuperheat
        End Get
        Set(ByVal value As Integer)
            intCompressorSuperheat = value
        End Set
    End Property

    ''' <summary>
    ''' CondensingTemp, CondensingTempSubcritical and UserDefinedCondensingTemp are three separate
    ''' stores; setting one never updates the others.
    ''' </summary>
    Public Shared Property CondensingTemp() As Double
        Get
            Return dblCondensingTemp
        End Get
        Set(ByVal value As Double)
            dblCondensingTemp = value
        End Set
    End Property

    Public Shared Property CondensingTempSubcritical() As Double
        Get
            Return dblCondensingTempSubcritical
        End Get
        Set(ByVal value As Double)
            dblCondensingTempSubcritical = value
        End Set
    End Property

    Public Shared Property UserDefinedCondensingTemp() As Double
        Get
            Return dblUserDefinedCondensingTemp
        End Get
        Set(ByVal value As Double)
            dblUserDefinedCondensingTemp = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the command line as given.
    ''' </summary>
    Public Shared Property CPIDRATECommandLine() As String
        Get
            Return strCPIDRATECommandLine
        End Get
        Set(ByVal value As String)
            strCPIDRATECommandLine = value
        End Set
    End Property

    Public Shared Property HPCmdLine() As String
        Get
            Return strHPCmdLine
        End Get
        Set(ByVal value As String)
            strHPCmdLine = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the Public field blnHPCall, so the field and the property share one value.
    ''' </summary>
    Public Shared Property IsHPCall() As Boolean
        Get
            Return blnHPCall
        End Get
        Set(ByVal value As Boolean)
            blnHPCall = value
        End Set
    End Property

    ''' <summary>
    ''' The property name differs from its field, strHPProjFile, but both refer to the same value.
    ''' </summary>
    Public Shared Property HPProjFilePath() As String
        Get
            Return strHPProjFile
        End Get
        Set(ByVal value As String)
            strHPProjFile = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from CompressorEvapTemp and ProjectEvapratorTemp.
    ''' </summary>
    Public Shared Property EvaporatorTemp() As Double
        Get
            Return dblEvaporatorTemp
        End Get
        Set(ByVal value As Double)
            dblEvaporatorTemp = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False and is changed only by callers.
    ''' </summary>
    Public Shared Property VICompressorIsSelectedOnExportCoeff() As Boolean
        Get
            Return blnVICompressorIsSelectedOnExportCoeff
        End Get
        Set(ByVal value As Boolean)
            blnVICompressorIsSelectedOnExportCoeff = value
        End Set
    End Property

    ''' <summary>
    ''' A different store from SatInjectionTemp; the two can hold different values.
    ''' </summary>
    Public Shared Property SaturationInjectionTemp() As Double
        Get
            Return dblSaturationInjectionTemp
        End Get
        Set(ByVal value As Double)
            dblSaturationInjectionTemp = value
        End Set
    End Property

    ''' <summary>
    ''' A Double pass-through for the liquid temperature kept in the background, separate from
    ''' LiquidTemp.
    ''' </summary>
    Public Shared Property BackGroundLiquidTemp() As Double
        Get
            Return dblBackGroundLiquidTemp
        End Get
        Set(ByVal value As Double)
            dblBackGroundLiquidTemp = value
        End Set
    End Property

    Public Shared Property IsVI_ExportGroup() As Boolean
        Get
            Return blnISVI_ExportGroup
        End Get
        Set(ByVal value As Boolean)
            blnISVI_ExportGroup = value
        End Set
    End Property

    Public Shared Property ParentSWEP() As Boolean
        Get
            Return blnParentSWEP
        End Get
        Set(ByVal value As Boolean)
            blnParentSWEP = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the Public field strCompressorModelForAEER.
    ''' </summary>
    Public Shared Property CompressorModelForAEER() As String
        Get
            Return strCompressorModelForAEER
        End Get
        Set(ByVal value As String)
            strCompressorModelForAEER = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from Subcooling and EconomizerSubcooling.
    ''' </summary>
    Public Shared Property VISubcooling() As Double
        Get
            Return dblVISubcooling
        End Get
        Set(ByVal value As Double)
            dblVISubcooling = value
        End Set
    End Property

    Public Shared Property CompressorEvapTemp() As Double
        Get
            Return dblCompressorEvapTemp
        End Get
        Set(ByVal value As Double)
            dblCompressorEvapTemp = value
        End Set
    End Property

    Public Shared Property SwepEvapSuperHeat() As Double
        Get
            Return dblSwepEvapSuperHeat
        End Get
        Set(ByVal value As Double)
            dblSwepEvapSuperHeat = value
        End Set
    End Property

    Public Shared Property SwepSubcoolerSuperHeat() As Double
        Get
            Return dblSwepSubcoolerSuperHeat
        End Get
        Set(ByVal value As Double)
            dblSwepSubcoolerSuperHeat = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the Public Integer intModulation.
    ''' </summary>
    Public Shared Property Modulation() As Integer
        Get
            Return intModulation
        End Get
        Set(ByVal value As Integer)
            intModulation = value
        End Set
    End Property

    Public Shared Property ReturnGasTemp() As Double
        Get
            Return dblReturnGasTemp
        End Get
        Set(ByVal value As Double)
            dblReturnGasTemp = value
        End Set
    End Property

    Public Shared Property VIPowerFromCHR() As Double
        Get
            Return dblVIPowerFromCHR
        End Get
        Set(ByVal value As Double)
            dblVIPowerFromCHR = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the Double dblsuperheat, separate from the Integer CompressorSuperheat.
    ''' </summary>
    Public Shared Property Superheat() As Double
        Get
            Return dblsuperheat
        End Get
        Set(ByVal value As Double)
            dblsuperheat = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the Double dblSubcooling, separate from the Integer CompressorSubcooling.
    ''' </summary>
    Public Shared Property Subcooling() As Double
        Get
            Return dblSubcooling
        End Get
        Set(ByVal value As Double)
            dblSubcooling = value
        End Set
    End Property

    ''' <summary>
    ''' Plain text, Nothing until set.
    ''' </summary>
    Public Shared Property ApplicationCode() As String
        Get
            Return strApplicationCode
        End Get
        Set(ByVal value As String)
            strApplicationCode = value
        End Set
    End Property

    Public Shared Property AppVersionNumber() As String
        Get
            Return strAppVersionNumber
        End Get
        Set(ByVal value As String)
            strAppVersionNumber = value
        End Set
    End Property

    Public Shared Property Refrigerantproperties_Refrig() As String
        Get
            Return strRefrigerantproperties_Refrig
        End Get
        Set(ByVal value As String)
            strRefrigerantproperties_Refrig = value
        End Set
    End Property

    ''' <summary>
    ''' A Double pass-through with no unit conversion.
    ''' </summary>
    Public Shared Property ProjectCirculatingFluidTemp() As Double
        Get
            Return _dblProjectCirculatingFluidTemp
        End Get
        Set(ByVal value As Double)
            _dblProjectCirculatingFluidTemp = value
        End Set
    End Property

    Public Shared Property ISMechanicalTab() As Boolean
        Get
            Return blnISMechanicalTab
        End Get
        Set(ByVal value As Boolean)
            blnISMechanicalTab = value
        End Set
    End Property

    ''' <summary>
    ''' Whole annual hours as an Integer, separate from CondenserFan_TotalAnnualHours.
    ''' </summary>
    Public Shared Property TotalAnnualHours() As Integer
        Get
            Return intTotalAnnualHours
        End Get
        Set(ByVal value As Integer)
            intTotalAnnualHours = value
        End Set
    End Property

    Public Shared Property AutomaticSubcooling() As String
        Get
            Return strAutomaticSubcooling
        End Get
        Set(ByVal value As String)
            strAutomaticSubcooling = value
        End Set
    End Property

    Public Shared Property TotalAutomaticSubcooling() As String
        Get
            Return strTotalAutomaticSubcooling
        End Get
        Set(ByVal value As String)
            strTotalAutomaticSubcooling = value
        End Set
    End Property

    Public Shared Property TotalEvaporatorCapacity() As String
        Get
            Return strTotalEvaporatorCapacity
        End Get
        Set(ByVal value As String)
            strTotalEvaporatorCapacity = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the fixed default text until a caller replaces it.
    ''' </summary>
    Public Shared Property CompManufacture() As String
        Get
            Return strCompManufacture
        End Get
        Set(ByVal value As String)
            strCompManufacture = value
        End Set
    End Property

    ''' <summary>
    ''' The two system-report values are independent Doubles.
    ''' </summary>
    Public Shared Property MechSucoolingPowerForSystemReport() As Double
        Get
            Return dblMechSucoolingPowerForSystemReport
        End Get
        Set(ByVal value As Double)
            dblMechSucoolingPowerForSystemReport = value
        End Set
    End Property

    Public Shared Property MechSucoolingCompCapacityForSystemReport() As Double
        Get
            Return dblMechSucoolingCompCapacityForSystemReport
        End Get
        Set(ByVal value As Double)
            dblMechSucoolingCompCapacityForSystemReport = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Public Shared Property IsProjectDetailsVICompressor() As Boolean
        Get
            Return blnIsProjectVICompressor
        End Get
        Set(ByVal value As Boolean)
            blnIsProjectVICompressor = value
        End Set
    End Property

    Public Shared Property ProjectVICompressorEconoSubcooling() As Double
        Get
            Return dblProjectVICompressorEconoSubcooling
        End Get
        Set(ByVal value As Double)
            dblProjectVICompressorEconoSubcooling = value
        End Set
    End Property

    ''' <summary>
    ''' Set by callers; nothing here resets it after a check.
    ''' </summary>
    Public Shared Property IsVoilatingLiquidTemp() As Boolean
        Get
            Return _blnIsVoilatingLiquidTemp
        End Get
        Set(ByVal value As Boolean)
            _blnIsVoilatingLiquidTemp = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False; callers must clear it themselves if the message should appear again.
    ''' </summary>
    Public Shared Property IsVoilatingLiquidTemp_MsgBoxShown() As Boolean
        Get
            Return _blnIsVoilatingLiquidTemp_MsgBoxShown
        End Get
        Set(ByVal value As Boolean)
            _blnIsVoilatingLiquidTemp_MsgBoxShown = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer settings value with no range check.
    ''' </summary>
    Public Shared Property ProjectVICompressorEconoSettings() As Integer
        Get
            Return intProjectVICompressorEconoSettings
        End Get
        Set(ByVal value As Integer)
            intProjectVICompressorEconoSettings = value
        End Set
    End Property

    Public Shared Property CondenserFan_TotalAnnualHours() As Integer
        Get
            Return intCondenserFan_TotalAnnualHours
        End Get
        Set(ByVal value As Integer)
            intCondenserFan_TotalAnnualHours = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored array itself, so element changes are shared by every reader.
    ''' </summary>
    Public Shared Property ModRatingRefNoArray() As String()
        Get
            Return strModRatingRefNoArray
        End Get
        Set(ByVal value As String())
            strModRatingRefNoArray = value
        End Set
    End Property

    Public Shared Property ModApplicationArray() As String()
        Get
            Return strModApplicationArray
        End Get
        Set(ByVal value As String())
            strModApplicationArray = value
        End Set
    End Property

    ''' <summary>
    ''' Same shared-array behaviour as the other array properties.
    ''' </summary>
    Public Shared Property NonValrerixModels() As String()
        Get
            Return strNonValrerixModelsArray
        End Get
        Set(ByVal value As String())
            strNonValrerixModelsArray = value
        End Set
    End Property

    Public Shared Property ModApprovedVoltageArray() As String()
        Get
            Return strModApprovedVoltageArray
        End Get
        Set(ByVal value As String())
            strModApprovedVoltageArray = value
        End Set
    End Property

    Public Shared Property ModTotalMassFlowRateatEachBin() As Integer
        Get
            Return intModTotalMassFlowRateatEachBin
        End Get
        Set(ByVal value As Integer)
            intModTotalMassFlowRateatEachBin = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the Public field dblLiquidTemp.
    ''' </summary>
    Public Shared Property LiquidTemp() As Double
        Get
            Return dblLiquidTemp
        End Get
        Set(ByVal value As Double)
            dblLiquidTemp = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the Public field dblTotalRefrigerantFlowRate.
    ''' </summary>
    Public Shared Property TotalRefrigerantFlowRate() As Double
        Get
            Return dblTotalRefrigerantFlowRate
        End Get
        Set(ByVal value As Double)
            dblTotalRefrigerantFlowRate = value
        End Set
    End Property

    Public Shared Property SwepInfoTotalRefrigerantFlowRate() As Double
        Get
            Return dblSwepInfoTotalRefrigerantFlowRate
        End Get
        Set(ByVal value As Double)
            dblSwepInfoTotalRefrigerantFlowRate = value
        End Set
    End Property

    Public Shared Property SwepTotalInjectionFlowRate() As Double
        Get
            Return dblSwepTotalInjectionFlowRate
        End Get
        Set(ByVal value As Double)
            dblSwepTotalInjectionFlowRate = value
        End Set
    End Property

    ''' <summary>
    ''' The property says DownStream while its field says Downstream; both name the same value.
    ''' </summary>
    Public Shared Property SwepTotalDownStreamInjectionFlowRate() As Double
        Get
            Return dblSwepTotalDownstreamInjectionFlowRate
        End Get
        Set(ByVal value As Double)
            dblSwepTotalDownstreamInjectionFlowRate = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps a Public Boolean that callers can also write directly.
    ''' </summary>
    Public Shared Property IsUpstreamExtraction() As Boolean
        Get
            Return blnIsUpstreamExtraction
        End Get
        Set(ByVal value As Boolean)
            blnIsUpstreamExtraction = value
        End Set
    End Property

    Public Shared Property IsConstLiqSelected() As Boolean
        Get
            Return blnIsConstLiqSelected
        End Get
        Set(ByVal value As Boolean)
            blnIsConstLiqSelected = value
        End Set
    End Property

    Public Shared Property SwepInjectionFlowRate() As Double
        Get
            Return dblSwepInjectionFlowRate
        End Get
        Set(ByVal value As Double)
            dblSwepInjectionFlowRate = value
        End Set
    End Property

    Public Shared Property SwepDownStreamInjectionFlowRate() As Double
        Get
            Return dblSwepDownStreamInjectionFlowRate
        End Get
        Set(ByVal value As Double)
            dblSwepDownStreamInjectionFlowRate = value
        End Set
    End Property

    ''' <summary>
    ''' The total economizer load is stored, not summed from the other loads.
    ''' </summary>
    Public Shared Property SwepTotalEconomizerLoad() As Double
        Get
            Return dblSwepTotalEconomizerLoad
        End Get
        Set(ByVal value As Double)
            dblSwepTotalEconomizerLoad = value
        End Set
    End Property

    Public Shared Property SwepDownEconomizerLoad() As Double
        Get
            Return dblSwepDownEconomizerLoad
        End Get
        Set(ByVal value As Double)
            dblSwepDownEconomizerLoad = value
        End Set
    End Property

    Public Shared Property SwepEconomizerLoad() As Double
        Get
            Return dblSwepEconomizerLoad
        End Get
        Set(ByVal value As Double)
            dblSwepEconomizerLoad = value
        End Set
    End Property

    Public Shared Property SWEPEconomizerPressure() As Double
        Get
            Return dblSWEPEconomizerPressure
        End Get
        Set(ByVal value As Double)
            dblSWEPEconomizerPressure = value
        End Set
    End Property

    Public Shared Property SWEPTotalIsentropicEfficiency() As Double
        Get
            Return dblSWEPTotalIsentropicEfficiency
        End Get
        Set(ByVal value As Double)
            dblSWEPTotalIsentropicEfficiency = value
        End Set
    End Property

    Public Shared Property SWEPCompressorCapacity() As Double
        Get
            Return dblSWEPCompressorCapacity
        End Get
        Set(ByVal value As Double)
            dblSWEPCompressorCapacity = value
        End Set
    End Property

    Public Shared Property SWEPEvaporatorCapacity() As Double
        Get
            Return dblSWEPEvaporatorCapacity
        End Get
        Set(ByVal value As Double)
            dblSWEPEvaporatorCapacity = value
        End Set
    End Property

    ''' <summary>
    ''' The capacity totals are stored, not computed from the per-item values.
    ''' </summary>
    Public Shared Property SWEPCompressorCapacityTotal() As Double
        Get
            Return dblSWEPCompressorCapacityTotal
        End Get
        Set(ByVal value As Double)
            dblSWEPCompressorCapacityTotal = value
        End Set
    End Property

    Public Shared Property SWEPEvaporatorCapacityTotal() As Double
        Get
            Return dblSWEPEvaporatorCapacityTotal
        End Get
        Set(ByVal value As Double)
            dblSWEPEvaporatorCapacityTotal = value
        End Set
    End Property

    Public Shared Property SWEPCompressorEER() As Double
        Get
            Return dblSWEPCompressorEER
        End Get
        Set(ByVal value As Double)
            dblSWEPCompressorEER = value
        End Set
    End Property

    Public Shared Property SatInjectionTemp() As Double
        Get
            Return dblSatInjectionTemp
        End Get
        Set(ByVal value As Double)
            dblSatInjectionTemp = value
        End Set
    End Property

    Public Shared Property EconomizerSubcooling() As Double
        Get
            Return dblEconomizerSubcooling
        End Get
        Set(ByVal value As Double)
            dblEconomizerSubcooling = value
        End Set
    End Property

    Public Shared Property SatEconomizerTemp() As Double
        Get
            Return dblSatEconomizerTemp
        End Get
        Set(ByVal value As Double)
            dblSatEconomizerTemp = value
        End Set
    End Property

    Public Shared Property InjectionPressure() As Double
        Get
            Return dblInjectionPressure
        End Get
        Set(ByVal value As Double)
            dblInjectionPressure = value
        End Set
    End Property

    Public Shared Property SWEPIsentropicEfficiency() As Double
        Get
            Return dblSWEPIsentropicEfficiency
        End Get
        Set(ByVal value As Double)
            dblSWEPIsentropicEfficiency = value
        End Set
    End Property

    Public Shared Property SWEPIsentropicEfficiencyTotal() As Double
        Get
            Return dblSWEPIsentropicEfficiencyTotal
        End Get
        Set(ByVal value As Double)
            dblSWEPIsentropicEfficiencyTotal = value
        End Set
    End Property

    Public Shared Property SWEPCompressorFanPowerTotal() As Double
        Get
            Return dblSWEPCompressorFanPowerTotal
        End Get
        Set(ByVal value As Double)
            dblSWEPCompressorFanPowerTotal = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the field that starts at zero and is also Public.
    ''' </summary>
    Public Shared Property SWEPEvaporatorFanPower() As Double
        Get
            Return dblSWEPEvaporatorFanPower
        End Get
        Set(ByVal value As Double)
            dblSWEPEvaporatorFanPower = value
        End Set
    End Property

    Public Shared Property SWEPCompressorFanPower() As Double
        Get
            Return dblSWEPCompressorFanPower
        End Get
        Set(ByVal value As Double)
            dblSWEPCompressorFanPower = value
        End Set
    End Property

    Public Shared Property SwepCompressorCurrent() As Double
        Get
            Return dblSwepCompressorCurrent
        End Get
        Set(ByVal value As Double)
            dblSwepCompressorCurrent = value
        End Set
    End Property

    Public Shared Property SWEPCondenserFanPower() As Double
        Get
            Return dblSWEPCondenserFanPower
        End Get
        Set(ByVal value As Double)
            dblSWEPCondenserFanPower = value
        End Set
    End Property

    ''' <summary>
    ''' The changed fan power is kept apart from SWEPEvaporatorFanPower, so both values are
    ''' available.
    ''' </summary>
    Public Shared Property ChangedSWEPEvaporatorFanPower() As Double
        Get
            Return dblChangedSWEPEvaporatorFanPower
        End Get
        Set(ByVal value As Double)
            dblChangedSWEPEvaporatorFanPower = value
        End Set
    End Property

    Public Shared Property ChangedSWEPCondenserFanPower() As Double
        Get
            Return dblChangedSWEPCondenserFanPower
        End Get
        Set(ByVal value As Double)
            dblChangedSWEPCondenserFanPower = value
        End Set
    End Property

#Region "Cooling Menu Changes"

    ''' <summary>
    ''' Cooling-menu liquid temperature, separate from LiquidTemp.
    ''' </summary>
    Public Shared Property LiquidTemp_CMenu() As Double
        Get
            Return dblLiquidTemp_CMenu
        End Get
        Set(ByVal value As Double)
            dblLiquidTemp_CMenu = value
        End Set
    End Property

    Public Shared Property TotalRefrigerantFlowRate_CMenu() As Double
        Get
            Return dblTotalRefrigerantFlowRate_CMenu
        End Get
        Set(ByVal value As Double)
            dblTotalRefrigerantFlowRate_CMenu = value
        End Set
    End Property

    Public Shared Property SwepInfoTotalRefrigerantFlowRate_CMenu() As Double
        Get
            Return dblSwepInfoTotalRefrigerantFlowRate_CMenu
        End Get
        Set(ByVal value As Double)
            dblSwepInfoTotalRefrigerantFlowRate_CMenu = value
        End Set
    End Property

    Public Shared Property SwepTotalInjectionFlowRate_CMenu() As Double
        Get
            Return dblSwepTotalInjectionFlowRate_CMenu
        End Get
        Set(ByVal value As Double)
            dblSwepTotalInjectionFlowRate_CMenu = value
        End Set
    End Property

    ''' <summary>
    ''' The property says DownStream while its field matches that spelling; the main-menu property
    ''' wraps the field spelled Downstream.
    ''' </summary>
    Public Shared Property SwepTotalDownStreamInjectionFlowRate_CMenu() As Double
        Get
            Return dblSwepTotalDownStreamInjectionFlowRate_CMenu
        End Get
        Set(ByVal value As Double)
            dblSwepTotalDownStreamInjectionFlowRate_CMenu = value
        End Set
    End Property

    Public Shared Property SwepInjectionFlowRate_CMenu() As Double
        Get
            Return dblSwepInjectionFlowRate_CMenu
        End Get
        Set(ByVal value As Double)
            dblSwepInjectionFlowRate_CMenu = value
        End Set
    End Property

    Public Shared Property SwepDownStreamInjectionFlowRate_CMenu() As Double
        Get
            Return dblSwepDownStreamInjectionFlowRate_CMenu
        End Get
        Set(ByVal value As Double)
            dblSwepDownStreamInjectionFlowRate_CMenu = value
        End Set
    End Property

    Public Shared Property SwepTotalEconomizerLoad_CMenu() As Double
        Get
            Return dblSwepTotalEconomizerLoad_CMenu
        End Get
        Set(ByVal value As Double)
            dblSwepTotalEconomizerLoad_CMenu = value
        End Set
    End Property

    Public Shared Property SwepEconomizerLoad_CMenu() As Double
        Get
            Return dblSwepEconomizerLoad_CMenu
        End Get
        Set(ByVal value As Double)
            dblSwepEconomizerLoad_CMenu = value
        End Set
    End Property

    Public Shared Property SWEPEconomizerPressure_CMenu() As Double
        Get
            Return dblSWEPEconomizerPressure_CMenu
        End Get
        Set(ByVal value As Double)
            dblSWEPEconomizerPressure_CMenu = value
        End Set
    End Property

    Public Shared Property SWEPTotalIsentropicEfficiency_CMenu() As Double
        Get
            Return dblSWEPTotalIsentropicEfficiency_CMenu
        End Get
        Set(ByVal value As Double)
            dblSWEPTotalIsentropicEfficiency_CMenu = value
        End Set
    End Property

    Public Shared Property SWEPCompressorCapacity_CMenu() As Double
        Get
            Return dblSWEPCompressorCapacity_CMenu
        End Get
        Set(ByVal value As Double)
            dblSWEPCompressorCapacity_CMenu = value
        End Set
    End Property

    Public Shared Property SWEPCompressorCapacityTotal_CMenu() As Double
        Get
            Return dblSWEPCompressorCapacityTotal_CMenu
        End Get
        Set(ByVal value As Double)
            dblSWEPCompressorCapacityTotal_CMenu = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from SWEPCompressorEER, so the cooling menu's value does not overwrite the main
    ''' result.
    ''' </summary>
    Public Shared Property SWEPCompressorEER_CMenu() As Double
        Get
            Return dblSWEPCompressorEER_CMenu
        End Get
        Set(ByVal value As Double)
            dblSWEPCompressorEER_CMenu = value
        End Set
    End Property

    Public Shared Property SatInjectionTemp_CMenu() As Double
        Get
            Return dblSatInjectionTemp_CMenu
        End Get
        Set(ByVal value As Double)
            dblSatInjectionTemp_CMenu = value
        End Set
    End Property

    Public Shared Property InjectionPressure_CMenu() As Double
        Get
            Return dblInjectionPressure_CMenu
        End Get
        Set(ByVal value As Double)
            dblInjectionPressure_CMenu = value
        End Set
    End Property

    Public Shared Property SWEPIsentropicEfficiency_CMenu() As Double
        Get
            Return dblSWEPIsentropicEfficiency_CMenu
        End Get
        Set(ByVal value As Double)
            dblSWEPIsentropicEfficiency_CMenu = value
        End Set
    End Property

    Public Shared Property SWEPIsentropicEfficiencyTotal_CMenu() As Double
        Get
            Return dblSWEPIsentropicEfficiencyTotal_CMenu
        End Get
        Set(ByVal value As Double)
            dblSWEPIsentropicEfficiencyTotal_CMenu = value
        End Set
    End Property

    Public Shared Property SWEPCompressorFanPowerTotal_CMenu() As Double
        Get
            Return dblSWEPCompressorFanPowerTotal_CMenu
        End Get
        Set(ByVal value As Double)
            dblSWEPCompressorFanPowerTotal_CMenu = value
        End Set
    End Property

    Public Shared Property SWEPEvaporatorFanPower_CMenu() As Double
        Get
            Return dblSWEPEvaporatorFanPower_CMenu
        End Get
        Set(ByVal value As Double)
            dblSWEPEvaporatorFanPower_CMenu = value
        End Set
    End Property

    Public Shared Property SWEPCompressorFanPower_CMenu() As Double
        Get
            Return dblSWEPCompressorFanPower_CMenu
        End Get
        Set(ByVal value As Double)
            dblSWEPCompressorFanPower_CMenu = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps a Public field that starts at zero.
    ''' </summary>
    Public Shared Property SWEPCondenserFanPower_CMenu() As Double
        Get
            Return dblSWEPCondenserFanPower_CMenu
        End Get
        Set(ByVal value As Double)
            dblSWEPCondenserFanPower_CMenu = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Public Shared Property IsSystemReportfromContextMenu() As Boolean
        Get
            Return blnIsSystemReportfromContextMenu
        End Get
        Set(ByVal value As Boolean)
            blnIsSystemReportfromContextMenu = value
        End Set
    End Property

    Public Shared Property DefaultParameterValue() As String
        Get
            Return _strDefaultParameterValue
        End Get
        Set(ByVal value As String)
            _strDefaultParameterValue = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same array reference that was assigned.
    ''' </summary>
    Public Shared Property CompressorEnvelopeString() As String()
        Get
            Return strCompressorEnvelopeString
        End Get
        Set(ByVal value As String())
            strCompressorEnvelopeString = value
        End Set
    End Property

    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Public Shared Property IsEconomized() As Boolean
        Get
            Return blnIsEconomized
        End Get
        Set(ByVal value As Boolean)
            blnIsEconomized = value
        End Set
    End Property

    Public Shared Property ExportToExcel_RefProperties() As Boolean
        Get
            Return blnExportToExcel_RefProperties
        End Get
        Set(ByVal value As Boolean)
            blnExportToExcel_RefProperties = value
        End Set
    End Property

    Public Shared Property OSLanguage() As String
        Get
            Return _strOSLanguage
        End Get
        Set(ByVal value As String)
            _strOSLanguage = value
        End Set
    End Property

    Public Shared Property FolderInitialDirectory() As String
        Get
            Return _strFolderInitialDirectory
        End Get
        Set(ByVal value As String)
            _strFolderInitialDirectory = value
        End Set
    End Property

    Public Shared Property IsAppRegisterLater() As Boolean
        Get
            Return _blnAppRegisterLater
        End Get
        Set(ByVal value As Boolean)
            _blnAppRegisterLater = value
        End Set
    End Property

    ''' <summary>
    ''' Starts True, so the change-setting option counts as enabled until a caller turns it off.
    ''' </summary>
    Public Shared Property IsChangeSettingForFullMatrix() As Boolean
        Get
            Return blnIsChangeSettingForFullMatrix
        End Get
        Set(ByVal value As Boolean)
            blnIsChangeSettingForFullMatrix = value
        End Set
    End Property

    Public Shared Property DischargeTempLimit() As Double
        Get
            Return dblDischargeTempLimit
        End Get
        Set(ByVal value As Double)
            dblDischargeTempLimit = value
        End Set
    End Property

    ''' <summary>
    ''' Stored separately from DischargeTempLimit.
    ''' </summary>
    Public Shared Property DischargeTemp_RefProp8() As Double
        Get
            Return dblDischargeTemp_RefProp8
        End Get
        Set(ByVal value As Double)
            dblDischargeTemp_RefProp8 = value
        End Set
    End Property

    Public Shared Property OperatingEnvelopeString() As String
        Get
            Return strOperatingEnvelopeString
        End Get
        Set(ByVal value As String)
            strOperatingEnvelopeString = value
        End Set
    End Property

    ''' <summary>
    ''' Raw text; splitting it into values is left to callers.
    ''' </summary>
    Public Shared Property TeString_List() As String
        Get
            Return strTeString
        End Get
        Set(ByVal value As String)
            strTeString = value
        End Set
    End Property

    Public Shared Property TcString_List() As String
        Get
            Return strTcString
        End Get
        Set(ByVal value As String)
            strTcString = value
        End Set
    End Property

#Region "Touch Screen Requirement Implementation"

    ''' <summary>
    ''' Free text; no date format is validated here.
    ''' </summary>
    Public Shared Property UDateFormat() As String
        Get
            Return _dateFormat
        End Get
        Set(ByVal value As String)
            _dateFormat = value
        End Set
    End Property

    Public Shared Property UPressureUnit() As String
        Get
            Return _PressureUnit
        End Get
        Set(ByVal value As String)
            _PressureUnit = value
        End Set
    End Property

    Public Shared Property UCompressorApplication() As String
        Get
            Return _compressorApplication
        End Get
        Set(ByVal value As String)
            _compressorApplication = value
        End Set
    End Property

    Public Shared Property UAvailability() As String
        Get
            Return _availability
        End Get
        Set(ByVal value As String)
            _availability = value
        End Set
    End Property

    Public Shared Property UCountry() As String
        Get
            Return _country
        End Get
        Set(ByVal value As String)
            _country = value
        End Set
    End Property

    Public Shared Property UUnitCapacity() As String
        Get
            Return _UnitCapacity
        End Get
        Set(ByVal value As String)
            _UnitCapacity = value
        End Set
    End Property

    Public Shared Property UUnitMassFlow() As String
        Get
            Return _UnitMassFlow
        End Get
        Set(ByVal value As String)
            _UnitMassFlow = value
        End Set
    End Property

    Public Shared Property UProductType() As String
        Get
            Return _UProductType
        End Get
        Set(ByVal value As String)
            _UProductType = value
        End Set
    End Property

    Public Shared Property UPhase() As String
        Get
            Return _UPhase
        End Get
        Set(ByVal value As String)
            _UPhase = value
        End Set
    End Property

    Public Shared Property UVolts() As String
        Get
            Return _UVolts
        End Get
        Set(ByVal value As String)
            _UVolts = value
        End Set
    End Property

    Public Shared Property UFrequency() As String
        Get
            Return _UFrequency
        End Get
        Set(ByVal value As String)
            _UFrequency = value
        End Set
    End Property

    ''' <summary>
    ''' The only Integer in this group of settings.
    ''' </summary>
    Public Shared Property UQuantity() As Integer
        Get
            Return _UQuantity
        End Get
        Set(ByVal value As Integer)
            _UQuantity = value
        End Set
    End Property

    Public Shared Property MechanicalRoomVentilAir() As String
        Get
            Return _MechanicalRoomVentilAir
        End Get
        Set(ByVal value As String)
            _MechanicalRoomVentilAir = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Text-based mode switch, Nothing until set.
    ''' </summary>
    Public Shared Property ByEERorByCapacity() As String
        Get
            Return _ByEERorByCapacity
        End Get
        Set(ByVal value As String)
            _ByEERorByCapacity = value
        End Set
    End Property

    Public Shared Property IncludeAdditionalFieldsAEER() As Boolean
        Get
            Return _IncludeAdditionalFieldsAEER
        End Get
        Set(ByVal value As Boolean)
            _IncludeAdditionalFieldsAEER = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 'include' until a caller changes it.
    ''' </summary>
    Public Shared Property CHRIncludeOrExclude() As String
        Get
            Return _CHRIncludeOrExclude
        End Get
        Set(ByVal value As String)
            _CHRIncludeOrExclude = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Maps a refrigerant code to a structure holding a numeric ID, a display name with the 'R-'
    ''' prefix and a type string. Matching ignores case because the input is upper-cased first, so
    ''' '134a' and '134A' both give R-134a. A code with no matching Case returns the freshly created
    ''' structure with its default fields rather than an error, so callers must check the result
    ''' when the input may be unknown.
    ''' </summary>
    Public Shared Function GetRefrigerant(ByVal RefrigerantName As String) As StructRefrigerant
        Dim stRefrigerantstructure As StructRefrigerant
        Try
            stRefrigerantstructure = New StructRefrigerant
            ' Calling ToUpper on Nothing throws, and the Catch passes that exception on, so a
            ' Nothing code fails instead of returning a structure.
            Select Case RefrigerantName.ToUpper

                Case "12"
                    stRefrigerantstructure.RefrigerantID = 12
                    stRefrigerantstructure.RefrigerantName = "R-12"
                    stRefrigerantstructure.RefrigerantType = "R-12"

                Case "22"
                    stRefrigerantstructure.RefrigerantID = 22
                    stRefrigerantstructure.RefrigerantName = "R-22"
                    stRefrigerantstructure.RefrigerantType = "R-22"
                Case "290"
                    stRefrigerantstructure.RefrigerantID = 290
                    stRefrigerantstructure.RefrigerantName = "R-290"
                    stRefrigerantstructure.RefrigerantType = "R-290"
                Case "134A"
                    ' The ID here is the number without its letter suffix, so R-134a gets 134.
                    stRefrigerantstructure.RefrigerantID = 134
                    stRefrigerantstructure.RefrigerantName = "R-134a"
                    stRefrigerantstructure.RefrigerantType = "R-134a"
                Case "404A"
                    ' Here the ID is not the digits of the name: R-404A gets 62, and its type
                    ' string differs from its display name.
                    stRefrigerantstructure.RefrigerantID = 62
                    stRefrigerantstructure.RefrigerantName = "R-404A"
                    stRefrigerantstructure.RefrigerantType = "HP-62(52-44-4 BLEND)"
                Case "407C"
                    ' R-407C, R-407A, R-407F and R-407H all get ID 407. Code that keys on
                    ' RefrigerantID alone cannot tell them apart, while RefrigerantName and
                    ' RefrigerantType can.
                    stRefrigerantstructure.RefrigerantID = 407
                    stRefrigerantstructure.RefrigerantName = "R-407C"
                    stRefrigerantstructure.RefrigerantType = "R-407C"

                Case "407A"
                    stRefrigerantstructure.RefrigerantID = 407
                    stRefrigerantstructure.RefrigerantName = "R-407A"
                    stRefrigerantstructure.RefrigerantType = "R-407A"
                Case "407F"
                    stRefrigerantstructure.RefrigerantID = 407
                    stRefrigerantstructure.RefrigerantName = "R-407F"
                    stRefrigerantstructure.RefrigerantType = "R-407F"
                Case "407H"
                    stRefrigerantstructure.RefrigerantID = 407
                    stRefrigerantstructure.RefrigerantName = "R-407H"
                    stRefrigerantstructure.RefrigerantType = "R-407H"
                Case "410A"
                    ' Another ID that is not the name's digits: R-410A gets 32125, and its type
                    ' string is distinct from its name.
                    stRefrigerantstructure.RefrigerantID = 32125
                    stRefrigerantstructure.RefrigerantName = "R-410A"
                    stRefrigerantstructure.RefrigerantType = "AZ-20(50-50 BLEND)"
                Case "502"
                    stRefrigerantstructure.RefrigerantID = 502
                    stRefrigerantstructure.RefrigerantName = "R-502"
                    stRefrigerantstructure.RefrigerantType = "R-502"
                Case "507"
                    ' R-507 likewise gets 143125 rather than 507, and its type string differs from
                    ' its name.
                    stRefrigerantstructure.RefrigerantID = 143125
                    stRefrigerantstructure.RefrigerantName = "R-507"
                    stRefrigerantstructure.RefrigerantType = "AZ-50(50-50 BLEND)"
                Case "744"
                    stRefrigerantstructure.RefrigerantID = 744
                    stRefrigerantstructure.RefrigerantName = "R-744"
                    stRefrigerantstructure.RefrigerantType = "R-744"
                Case "448A"
                    ' For the codes from here on, the ID is the number part of the name with any
                    ' letter dropped; for example, R-448A gets 448.
                    stRefrigerantstructure.RefrigerantID = 448
                    stRefrigerantstructure.RefrigerantName = "R-448A"
                    stRefrigerantstructure.RefrigerantType = "R-448A"

                Case "449A"
                    stRefrigerantstructure.RefrigerantID = 449
                    stRefrigerantstructure.RefrigerantName = "R-449A"
                    stRefrigerantstructure.RefrigerantType = "R-449A"


                Case "450A"
                    stRefrigerantstructure.RefrigerantID = 450
                    stRefrigerantstructure.RefrigerantName = "R-450A"
                    stRefrigerantstructure.RefrigerantType = "R-450A"


                Case "452B"
                    stRefrigerantstructure.RefrigerantID = 452
                    stRefrigerantstructure.RefrigerantName = "R-452B"
                    stRefrigerantstructure.RefrigerantType = "R-452B"

                Case "454B"
                    stRefrigerantstructure.RefrigerantID = 454
                    stRefrigerantstructure.RefrigerantName = "R-454B"
                    stRefrigerantstructure.RefrigerantType = "R-454B"
                Case "513A"
                    stRefrigerantstructure.RefrigerantID = 513
                    stRefrigerantstructure.RefrigerantName = "R-513A"
                    stRefrigerantstructure.RefrigerantType = "R-513A"

                Case "32"
                    stRefrigerantstructure.RefrigerantID = 32
                    stRefrigerantstructure.RefrigerantName = "R-32"
                    stRefrigerantstructure.RefrigerantType = "R-32"

                Case "N/A"
                    ' 'N/A' is a recognised code of its own, giving ID 0 and 'N/A' as both name
                    ' and type.
                    stRefrigerantstructure.RefrigerantID = "0"
                    stRefrigerantstructure.RefrigerantName = "N/A"
                    stRefrigerantstructure.RefrigerantType = "N/A"


            End Select

            Return stRefrigerantstructure

        Catch ex As Exception
            ' Rethrows whatever was caught, so callers see the failure; nothing is logged here.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' A KeyPress filter for a numeric text box. It marks a key as handled, which keeps it out of
    ''' the box, when the key is not a digit, comma, minus or dot, or when it would add a second
    ''' minus, dot or comma, or a minus where negatives are barred. It only ever sets Handled to
    ''' True, so a key rejected by one check stays rejected. sender has to be a TextBox, because it
    ''' is assigned to a TextBox variable before its selection is read.
    ''' </summary>
    Public Shared Sub CheckNumeric(ByVal e As KeyPressEventArgs, ByRef sender As Object, Optional ByVal AllowNegativeValues As Boolean = True)
        'Create the local variables
        Dim textnums As String
        Dim senderTextBox As TextBox
        ' Backspace (character code 8, the same value as Keys.Back) skips every check, so the user
        ' can always delete, even when the box already holds a minus, a dot and a comma.
        If Asc(e.KeyChar) = Keys.Back Then    ' Allow the BACKSPACE key.

        Else
            ' The allowed characters. IndexOf returns -1 for anything else, such as letters,
            ' spaces or '+'.
            textnums = "0123456789,-."
            senderTextBox = sender
            If textnums.IndexOf(e.KeyChar) = -1 Then
                'Check that the character pressed is a valid number. 
                e.Handled = True
            End If
            ' When the whole text is selected, the key replaces it, so a second minus is blocked
            ' only while some text will remain. With '-3' fully selected, '-' is accepted; with
            ' the caret after '-3', it is rejected; an empty box also counts as fully selected.
            If senderTextBox.SelectedText <> senderTextBox.Text Then

                'Check the keypress is not a negative sign
                If e.KeyChar = "-" And sender.text.contains("-") = True Then
                    'If True then ignore the keypress
                    e.Handled = True
                End If

            Else
                'textbox cleared. Allow all numbers,"." and ",". No else required. If pressing back key, above check takes care of it
            End If
            'Check if the dot has already been used and prevent another being added.
            If e.KeyChar = "." And sender.text.contains(".") = True Then
                'If True then ignore the keypress
                e.Handled = True
            End If
            ' A comma is refused once the text already has one, whatever the selection. With text
            ' '1,200', another ',' is rejected while digits still pass.
            If e.KeyChar = "," And sender.text.contains(",") = True Then
                'If True then ignore the keypress
                e.Handled = True
            End If

            'Check If we should allow negative values
            If AllowNegativeValues = False Then
                ' Runs after the other checks, so when negatives are barred a minus is refused
                ' even in an empty box or over a full selection.
                If e.KeyChar = "-" Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

#Region "Functions"

    ''' <summary>
    ''' Convert Textbox value of 'nul' or 'Double=.' value to 0
    ''' </summary>
    ''' <remarks>04-18-07 Adding the New lines of code in function &amp; avoiding Microsoft® Visual Update function</remarks>
    Public Shared Function ConvertTexttoDouble(ByRef sender As Object, Optional ByVal IsNumeric As Boolean = False, Optional ByVal FormatString As String = "") As Boolean
        ' Normalises a text box's text after editing. With IsNumeric set, empty text becomes '0'
        ' and numeric text is rewritten through CDbl, formatted when a FormatString is given;
        ' without it, only '.' and '-' are changed. Inside this body the name IsNumeric refers to
        ' the Boolean parameter, not to VB's function.
        Try
            ' Set first, so the function returns True on every path, even when a later line throws
            ' and the Catch swallows the error.
            ConvertTexttoDouble = True
            ' An empty numeric box becomes '0' and the function stops here, so FormatString is not
            ' applied: with '0.00' as the format, empty text still ends up as '0', not '0.00'.
            If IsNumeric And (sender.text = "") Then
                sender.text = 0
                Exit Function
            Else
                ' A lone '.' becomes '0' in both modes, because this test does not look at
                ' IsNumeric.
                If sender.text = "." Then
                    sender.text = 0
                ElseIf IsNumeric And sender.text <> "" And sender.text <> "-" And FormatString = "" Then 'added at V46 
                    ' Round-trips through Double to drop redundant characters, so '007.50' becomes
                    ' '7.5'. Text that CDbl cannot parse, such as 'abc', throws, and the Catch
                    ' leaves the text as typed.
                    sender.text = CDbl(sender.text)
                ElseIf IsNumeric And sender.text <> "" And sender.text <> "-" And FormatString <> "" Then
                    ' Formats the parsed value: '3.14159' with FormatString '0.00' becomes '3.14'.
                    ' Parsing and formatting follow the thread's culture, which the constructor
                    ' sets to en-US.
                    sender.text = Format(CDbl(sender.text), FormatString)
                ElseIf sender.text <> "-" And sender.text <> "" Then
                Else
                    ' Reached only for a lone '-' in numeric mode, or for '' or '-' in text mode,
                    ' so a leftover minus sign is cleared to empty text rather than converted.
                    ' Other text in text mode falls into the empty branch above and stays
                    ' unchanged.
                    sender.text = ""
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

#End Region

#Region "Get-Set Routine for the variables"

    ''' <summary>
    ''' Wraps the Public field dblSetCondSubool, so code that writes the field directly and code
    ''' that uses this property share one value.
    ''' </summary>
    Public Shared Property SetCondSubool() As Double
        Get
            Return dblSetCondSubool
        End Get
        Set(ByVal Value As Double)
            dblSetCondSubool = Value
        End Set
    End Property

    ''' <summary>
    ''' Wraps dblDeclaredSubcool, which is also Public.
    ''' </summary>
    Public Shared Property DeclaredSubcool() As Double
        Get
            Return dblDeclaredSubcool
        End Get
        Set(ByVal Value As Double)
            dblDeclaredSubcool = Value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the Public blnIsTranscritical; no logic here ties it to the refrigerant in use.
    ''' </summary>
    Public Shared Property IsTranscritical() As Boolean
        Get
            Return blnIsTranscritical
        End Get
        Set(ByVal Value As Boolean)
            blnIsTranscritical = Value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the Public blnIsCo2Med.
    ''' </summary>
    Public Shared Property IsCo2Med() As Boolean
        Get
            Return blnIsCo2Med
        End Get
        Set(ByVal Value As Boolean)
            blnIsCo2Med = Value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the Public blnIsMidPoint.
    ''' </summary>
    Public Shared Property IsMidPoint() As Boolean
        Get
            Return blnIsMidPoint
        End Get
        Set(ByVal Value As Boolean)
            blnIsMidPoint = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns the default condenser subcooling for the current Unit: 10 when it is English and 5.6
    ''' for any other value. The result is typed Object but holds a Double, because the chosen value
    ''' passes through the Double local first.
    ''' </summary>
    Public Shared Function SetDefaultCondSubool() As Object
        ' Starts at 10, so the Catch still returns a usable default.
        Dim dblConSubCool As Double = 10
        Try
            ' IIf evaluates both branches and returns Object. Assigning that result to the Double
            ' local turns the Integer 10 into 10.0, so both cases return the same type.
            dblConSubCool = IIf(clsCommonUtility.Unit = EnumUnit.English, 10, 5.6)
            SetDefaultCondSubool = dblConSubCool
        Catch ex As Exception
            SetDefaultCondSubool = dblConSubCool
        End Try
    End Function
    ''' <summary>
    ''' Despite its name it does not pick the smaller value: input2 is returned whenever it is
    ''' non-zero and differs from Input1, even when it is larger, and Input1 is returned otherwise.
    ''' So (50, 0) gives 50, (50, 65) gives 65 and (50, 40) gives 40; a zero in input2 acts as not
    ''' specified.
    ''' </summary>
    Public Shared Function GetMinCondTempSpecified(ByVal Input1 As Double, ByVal input2 As Double) As Object
        Try
            ' Equal inputs return Input1, which is the same value input2 would give, so this
            ' branch only ends the function early.
            If input2 = Input1 Then
                GetMinCondTempSpecified = Input1
                Exit Function
            ElseIf input2 = 0 Then
                GetMinCondTempSpecified = Input1
                Exit Function
            Else
                GetMinCondTempSpecified = input2
            End If
        Catch ex As Exception
            GetMinCondTempSpecified = Input1
        End Try
    End Function
    ''' <summary>
    ''' Derives a whole-number subcooling load from the Shared load properties, which callers must
    ''' set first. blnIsCompressor True selects the compressor-side loads and False selects the
    ''' evaporator-side loads. In VI mode the result is the absolute mechanical load; otherwise it
    ''' is the absolute value of primary minus zero-subcool primary minus natural load, computed
    ''' only when the mechanical load is non-zero. Any failure returns 0.
    ''' </summary>
    Public Shared Function GetSubcoolingLoadValue(ByVal blnIsCompressor As Boolean) As Integer
        Try
            ' 0 is also the result whenever the relevant mechanical load is zero, in either mode.
            Dim intSCloadValue As Integer = 0
            If blnIsCompressor Then
                If VI_NONVI = EnumVI_NONVI.VI Then
                    If MechanicalLoad = 0 Then
                        intSCloadValue = 0
                    Else
                        ' Abs makes the sign irrelevant: a mechanical load of -800 gives 800.
                        intSCloadValue = Math.Abs(MechanicalLoad)
                    End If
                Else
                    If MechanicalLoad = 0 Then
                        intSCloadValue = 0
                    Else
                        ' For example, PrimaryLoad 12000, PrimaryLoadAtZeroSubcool 10000 and
                        ' NaturalLoad 500 give 1500. If NaturalLoad were 2500, the difference
                        ' would be -500 and Abs would return 500. MechanicalLoad takes part only
                        ' through its zero test.
                        intSCloadValue = Math.Abs(PrimaryLoad - PrimaryLoadAtZeroSubcool - NaturalLoad)
                    End If
                End If
            Else
                If VI_NONVI = EnumVI_NONVI.VI Then
                    If MechanicalLoadEvap = 0 Then
                        intSCloadValue = 0
                    Else
                        ' The evaporator-side VI result, the absolute MechanicalLoadEvap.
                        intSCloadValue = Math.Abs(MechanicalLoadEvap)
                    End If
                Else
                    If MechanicalLoadEvap = 0 Then
                        intSCloadValue = 0
                    Else
                        ' The same formula on the evaporator loads: 9000 - 7000 - 300 gives 1700.
                        intSCloadValue = Math.Abs(PrimaryLoadEvap - PrimaryLoadEvapAtZeroSubcool - NaturalLoadEvap)
                    End If
                End If
            End If
            Return intSCloadValue
        Catch ex As Exception
            ' Integer overflow in the subtraction, or Abs of Integer.MinValue, throws
            ' OverflowException, and this returns 0 for it.
            Return 0
        End Try
    End Function

End Class
