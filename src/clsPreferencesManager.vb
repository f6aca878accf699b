Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Mail
Imports DataAccessLayer
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary


' <summary>
' Manages Preference object List.
' </summary>
<Serializable()> _
Public Class clsPreferencesManager
    ' # Instance Variables
    Private mUnit As String
    ''' <summary>
    ''' BinaryFormatter writes and reads these private instance fields by name, so their names and
    ''' types define the layout of Preferences.dat.
    ''' </summary>
    Private mUnitCapacity As String
    Private mUnitMassFlow As String
    Private mDateFormat As String
    Private mPressureMeasurment As String
    Private mCompressorApplication As String
    Private mAvailability As String
    Private mLanguage As String
    Private mGeographicalRegion As String
    Private mCountry As String
    ''' <summary>
    ''' Report format names mapped to flags. It is the only generic collection field, which is why
    ''' PreferencesBinder admits mscorlib System.Collections.Generic types.
    ''' </summary>
    Private mAvailableReportFormats As Generic.Dictionary(Of String, Boolean)
    Private mReportWith As String
    ''' <summary>
    ''' Shared fields are not serialized. This one caches the preferences file path for the process
    ''' after the first GetPreferences call.
    ''' </summary>
    Private Shared mAppPath As String = String.Empty

    Public Property Unit() As String
        Get
            Return mUnit
        End Get
        Set(ByVal value As String)
            mUnit = value
        End Set
    End Property

    Public Property UnitCapacity() As String
        Get
            Return mUnitCapacity
        End Get
        Set(ByVal value As String)
            mUnitCapacity = value
        End Set
    End Property


    Public Property UnitMassFlow() As String
        Get
            Return mUnitMassFlow
        End Get
        Set(ByVal value As String)
            mUnitMassFlow = value
        End Set
    End Property


    Public Property DateFormat() As String
        Get
            Return mDateFormat
        End Get
        Set(ByVal value As String)
            mDateFormat = value
        End Set
    End Property

    Public Property PressureMeasurement() As String
        Get
            Return mPressureMeasurment
        End Get
        Set(ByVal value As String)
            mPressureMeasurment = value
        End Set
    End Property

    Public Property CompressorApplication() As String
        Get
            Return mCompressorApplication
        End Get
        Set(ByVal value As String)
            mCompressorApplication = value
        End Set
    End Property


    Public Property Availability() As String
        Get
            Return mAvailability
        End Get
        Set(ByVal value As String)
            mAvailability = value
        End Set
    End Property


    Public Property Language() As String
        Get
            Return mLanguage
        End Get
        Set(ByVal value As String)
            mLanguage = value
        End Set
    End Property


    Public Property GeographicalRegion() As String
        Get
            Return mGeographicalRegion
        End Get
        Set(ByVal value As String)
            mGeographicalRegion = value
        End Set
    End Property


    Public Property Country() As String
        Get
            Return mCountry
        End Get
        Set(ByVal value As String)
            mCountry = value
        End Set
    End Property

    ''' <summary>
    ''' Get hands out the stored dictionary itself, so a caller that edits it changes this object's
    ''' state directly.
    ''' </summary>
    Public Property AvailbaleReportFormats() As Generic.Dictionary(Of String, Boolean)
        Get
            Return mAvailableReportFormats
        End Get
        Set(ByVal Value As Generic.Dictionary(Of String, Boolean))
            mAvailableReportFormats = Value
        End Set

    End Property

    Public Property ReportWith() As String
        Get
            Return mReportWith
        End Get
        Set(ByVal Value As String)
            mReportWith = Value
        End Set

    End Property


    ''' <summary>
    ''' Loads the preferences object from Preferences.dat beside the entry assembly. A missing file
    ''' raises FileNotFoundException, while any read or type error yields Nothing, so callers must
    ''' handle both outcomes.
    ''' </summary>
    Public Shared Function GetPreferences() As clsPreferencesManager
        Dim Preference As clsPreferencesManager = Nothing

        If String.IsNullOrEmpty(mAppPath) Then
            ' Computed only once; later calls reuse the cached path even if the working directory
            ' changes.
            mAppPath = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) & "\Preferences.dat"
        End If

        If Not File.Exists(mAppPath) Then
            Throw New FileNotFoundException("Specified file not found.")
        End If

        Dim mfsr As New BinaryFormatter()
        ' The binder must be attached before Deserialize so that every type named in the file
        ' passes through BindToType.
        mfsr.Binder = New PreferencesBinder()

        Dim fs As FileStream = Nothing

        Try
            fs = File.OpenRead(mAppPath)
            ' The Catch below is empty, so a corrupt file, a rejected type or a failed cast leaves
            ' Preference as Nothing.
            Preference = DirectCast(mfsr.Deserialize(fs), clsPreferencesManager)
        Catch ex As Exception

        Finally
            ' fs is still Nothing when OpenRead failed; Close then throws a
            ' NullReferenceException, which this inner Try absorbs.
            Try
                fs.Close()
            Catch e As Exception
                'Fails silently
            End Try
        End Try
        ' Nothing here means the file existed but could not be read back as this type.
        Return Preference

    End Function

    ''' <summary>
    ''' Allows only the types that make up a preferences file to be read back.
    ''' </summary>
    Private Class PreferencesBinder
        Inherits SerializationBinder

        ''' <summary>
        ''' Matches this class on its full type name alone, ignoring the assembly name, so files
        ''' written by another build of the assembly still load.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            If typeName = GetType(clsPreferencesManager).FullName Then
                Return GetType(clsPreferencesManager)
            End If
            ' Returning Nothing tells BinaryFormatter to resolve the type from the assembly and
            ' type names itself, which the dictionary field's internal types need.
            If assemblyName IsNot Nothing AndAlso typeName IsNot Nothing AndAlso assemblyName.StartsWith("mscorlib,") AndAlso typeName.StartsWith("System.Collections.Generic.") Then
                Return Nothing
            End If
            ' Any other type stops deserialization; GetPreferences catches this and returns
            ' Nothing.
            Throw New SerializationException("Unexpected type in preferences file.")
        End Function
    End Class

    Public Property ShowOnStartup() As Boolean
        Get
            Return _ShowOnStartup
        End Get
        Set(ByVal value As Boolean)
            _ShowOnStartup = value
        End Set
    End Property
    '################################ED and AES #################################
    Private _ShowOnStartup As Boolean

    ' =========Start
    Public Property IncludeAdditionalFieldsAEER() As Boolean
        Get
            Return _IncludeAdditionalFieldsAEER
        End Get
        Set(ByVal value As Boolean)
            _IncludeAdditionalFieldsAEER = value
        End Set
    End Property

    ''' <summary>
    ''' Each backing field here sits below its property. As instance fields, they are serialized
    ''' into Preferences.dat like the m-prefixed fields above.
    ''' </summary>
    Private _IncludeAdditionalFieldsAEER As Boolean
    Public Property ProductType() As String
        Get
            Return _ProductType
        End Get
        Set(ByVal value As String)
            _ProductType = value
        End Set
    End Property

    Private _ProductType As String

    Public Property Volts() As String
        Get
            Return _Volts
        End Get
        Set(ByVal value As String)
            _Volts = value
        End Set
    End Property

    Private _Volts As String

    Public Property Phase() As String
        Get
            Return _Phase
        End Get
        Set(ByVal value As String)
            _Phase = value
        End Set
    End Property

    Private _Phase As String

    Public Property Frequency() As String
        Get
            Return _Frequency
        End Get
        Set(ByVal value As String)
            _Frequency = value
        End Set
    End Property

    Private _Frequency As String

    ''' <summary>
    ''' An Integer field reads back as 0 when never set before saving, unlike the String fields,
    ''' which stay Nothing.
    ''' </summary>
    Public Property Quantity() As Integer
        Get
            Return _Quantity
        End Get
        Set(ByVal value As Integer)
            _Quantity = value
        End Set
    End Property

    Private _Quantity As Integer

    Public Property MechanicalRoomVentilAir() As String
        Get
            Return _MechanicalRoomVentilAir
        End Get
        Set(ByVal value As String)
            _MechanicalRoomVentilAir = value
        End Set
    End Property

    Private _MechanicalRoomVentilAir As String
    Public Property ByEERorByCapacity() As String
        Get
            Return _ByEERorByCapacity
        End Get
        Set(ByVal value As String)
            _ByEERorByCapacity = value
        End Set
    End Property

    Private _ByEERorByCapacity As String
    Public Property CHRIncludeOrExclude() As String
        Get
            Return _CHRIncludeOrExclude
        End Get
        Set(ByVal value As String)
            _CHRIncludeOrExclude = value
        End Set
    End Property

    Private _CHRIncludeOrExclude As String
    Public Property MidOrDew() As String
        Get
            Return _MidOrDew
        End Get
        Set(ByVal value As String)
            _MidOrDew = value
        End Set
    End Property

    Private _MidOrDew As String

    ' ========End
End Class
