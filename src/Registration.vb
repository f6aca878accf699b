' Reads installed-feature flags from Visual Basic application registry settings into shared state,
' and saves user registration details as an XML file. clsPSS_SetupType.GetRegistrySetting picks
' one feature combination for the shared PSSFeaturesInstalled and sets three installed flags on
' clsCommonUtility. clsRegistration is serialized with XmlSerializer under a Registration root.
' Its public read/write properties become elements, except those marked XmlIgnore.
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema
Public Class clsPSS_SetupType
    Public Enum EnumFeaturesInstalled
        ProductInfoOnly = 1
        AEEROnly = 2
        ProductInfo_AND_AEER = 3
        'For IP light
        ProductInfo_Light = 4
      
    End Enum
    ''' <summary>
    ''' Shared, so every instance sees one value: whatever GetRegistrySetting last set.
    ''' </summary>
    Private Shared _enumFeaturesInstalled As EnumFeaturesInstalled

    Public Shared Property PSSFeaturesInstalled() As EnumFeaturesInstalled
        Get
            Return _enumFeaturesInstalled
        End Get
        Set(ByVal Value As EnumFeaturesInstalled)
            _enumFeaturesInstalled = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads values from the RUN section of the PSS application settings; a missing key returns the
    ''' empty-string default. Any exception is swallowed, which leaves earlier values unchanged.
    ''' </summary>
    Public Sub GetRegistrySetting()
        Try
            Dim strProductInfo As String = GetSetting("PSS", "RUN", "PI", "")
            Dim strAEEnCase As String = GetSetting("PSS", "RUN", "AEA", "")
            Dim strPIAEEnCase As String = GetSetting("PSS", "RUN", "PI_AEA", "")
            Dim strAEBizCo As String = GetSetting("PSS", "RUN", "AEB", "")

            Dim strAESystemDesign As String = GetSetting("PSS", "RUN", "AES", "")
            Dim strAEProject As String = GetSetting("PSS", "RUN", "AEP", "")

            ' Checked in order, and the first match wins: PI set to 1 beats AEA set to 1, which
            ' beats PI_AEA set to 1, then PI set to 10. If none match, for example when all keys
            ' are missing, the result is ProductInfo_AND_AEER.
            If strProductInfo = "1" Then
                PSSFeaturesInstalled = EnumFeaturesInstalled.ProductInfoOnly
            ElseIf strAEEnCase = "1" Then
                PSSFeaturesInstalled = EnumFeaturesInstalled.AEEROnly

            ElseIf strPIAEEnCase = "1" Then
                PSSFeaturesInstalled = EnumFeaturesInstalled.ProductInfo_AND_AEER
            ElseIf strProductInfo = "10" Then
                'For IP light
                PSSFeaturesInstalled = EnumFeaturesInstalled.ProductInfo_Light
            Else

                PSSFeaturesInstalled = EnumFeaturesInstalled.ProductInfo_AND_AEER
            End If
            ' AEB counts as installed when it is set to 1 or absent. Any other value, such as 0,
            ' means not installed.
            If strAEBizCo = "1" Then
                clsCommonUtility.IsAEBInstalled = True
            ElseIf strAEBizCo = "" Then
                clsCommonUtility.IsAEBInstalled = True
            Else
                clsCommonUtility.IsAEBInstalled = False
            End If

            ' Unlike AEB, AES and AEP count as installed only when they are exactly 1.
            If strAESystemDesign = "1" Then
                clsCommonUtility.IsAESInstalled = True
            Else
                clsCommonUtility.IsAESInstalled = False
            End If
            If strAEProject = "1" Then
                clsCommonUtility.IsAEPInstalled = True
            Else
                clsCommonUtility.IsAEPInstalled = False
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class

''' <summary>
''' The serialized root element is named Registration rather than after the class.
''' </summary>
<XmlRoot(ElementName:="Registration")> _
Public Class clsRegistration


    Private _strUserID As String
    Private _strFeatureAccessType As String
    Private _strFirstName As String
    Private _strLastName As String
    Private _strEmail As String
    Private _strCompany As String
    Private _strProduct As String
    Private _strAddressFirst As String
    Private _strAddressSecond As String
    Private _strCity As String
    Private _strState As String
    Private _strZip As String
    Private _strCountry As String
    Private _strPhone As String
    Private _strFax As String
    ''' <summary>
    ''' The notice dates have public properties, so they are written out as elements.
    ''' </summary>
    Private mdtmNotice30 As Date
    Private mdtmNotice7 As Date
    Private _enumUserType As EnumUserType
    ''' <summary>
    ''' XmlIgnore keeps UserID out of the saved file.
    ''' </summary>
    <XmlIgnore()> _
    Public Property UserID() As String
        Get
            Return _strUserID
        End Get
        Set(ByVal Value As String)
            _strUserID = Value
        End Set
    End Property

    Public Property FeatureAccessType() As String
        Get
            Return _strFeatureAccessType
        End Get
        Set(ByVal Value As String)
            _strFeatureAccessType = Value
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return _strFirstName
        End Get
        Set(ByVal Value As String)
            _strFirstName = Value
        End Set
    End Property
    Public Property Notice30() As Date
        Get
            Return mdtmNotice30
        End Get
        Set(ByVal Value As Date)
            mdtmNotice30 = Value
        End Set
    End Property
    Public Property Notice7() As Date
        Get
            Return mdtmNotice7
        End Get
        Set(ByVal Value As Date)
            mdtmNotice7 = Value
        End Set
    End Property
    Public Property LastName() As String
        Get
            Return _strLastName
        End Get
        Set(ByVal Value As String)
            _strLastName = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return _strEmail
        End Get
        Set(ByVal Value As String)
            _strEmail = Value
        End Set
    End Property

    Public Property Company() As String
        Get
            Return _strCompany
        End Get
        Set(ByVal Value As String)
            _strCompany = Value
        End Set
    End Property

    Public Property Product() As String
        Get
            Return _strProduct
        End Get
        Set(ByVal Value As String)
            _strProduct = Value
        End Set
    End Property

    Public Property AddressFirst() As String
        Get
            Return _strAddressFirst
        End Get
        Set(ByVal Value As String)
            _strAddressFirst = Value
        End Set
    End Property

    Public Property AddressSecond() As String
        Get
            Return _strAddressSecond
        End Get
        Set(ByVal Value As String)
            _strAddressSecond = Value
        End Set
    End Property

    Public Property City() As String
        Get
            Return _strCity
        End Get
        Set(ByVal Value As String)
            _strCity = Value
        End Set
    End Property

    Public Property State() As String
        Get
            Return _strState
        End Get
        Set(ByVal Value As String)
            _strState = Value
        End Set
    End Property

    Public Property ZipCode() As String
        Get
            Return _strZip
        End Get
        Set(ByVal Value As String)
            _strZip = Value
        End Set
    End Property

    Public Property Country() As String
        Get
            Return _strCountry
        End Get
        Set(ByVal Value As String)
            _strCountry = Value
        End Set
    End Property

    Public Property PhoneNumber() As String
        Get
            Return _strPhone
        End Get
        Set(ByVal Value As String)
            _strPhone = Value
        End Set
    End Property
    ''' <summary>
    ''' UserType is likewise left out of the saved file.
    ''' </summary>
    <XmlIgnore()> _
    Public Property UserType() As EnumUserType
        Get
            Return _enumUserType
        End Get
        Set(ByVal Value As EnumUserType)
            _enumUserType = Value
        End Set
    End Property


    ''' <summary>
    ''' Replaces any existing file with this object serialized as UTF-16 (Encoding.Unicode). It
    ''' returns True on success; otherwise the exception propagates to the caller.
    ''' </summary>
    Private Function SerializeToXml(ByVal FileName As String) As Boolean
        Dim xs As XmlSerializer
        xs = New XmlSerializer(GetType(clsRegistration))
        Try
            If System.IO.File.Exists(FileName) Then
                System.IO.File.Delete(FileName)
            End If

            ' FileMode.Create opens a fresh file at the path just freed by the delete above.
            Dim ostream As New System.IO.FileStream(FileName, System.IO.FileMode.Create)
            Dim writer As New System.Xml.XmlTextWriter(ostream, System.Text.Encoding.Unicode)

            xs.Serialize(writer, Me)
            writer.Flush()
            ostream.Flush()
            writer.Close()
            ostream.Close()
            xs = Nothing
            ostream = Nothing
            writer = Nothing
            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Writes Registration.xml into the given folder, joined with a backslash, so the folder should
    ''' be passed without a trailing separator. Errors from creating or writing the file are
    ''' rethrown.
    ''' </summary>
    Public Function SaveRegistrationInformation(ByVal strApplicationStartyupPath As String) As Boolean
        Try

            Return SerializeToXml(strApplicationStartyupPath & "\Registration.xml")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
