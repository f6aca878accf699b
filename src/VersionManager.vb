Imports System.Reflection
Imports System.IO
Imports System.Text
Imports System.Threading

''' <summary>
''' This class is used to set and get version settings of application
''' </summary>
''' <remarks></remarks>


Public Class VersionManager
    ''' <summary>
    ''' Field initializers run before either constructor body, so the path-taking constructor
    ''' replaces this default before the first read. All three default files sit beside the
    ''' entry assembly.
    ''' </summary>
    Dim _versionSettingFilePath As String = System.IO.Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) + "\Version.dat" 'Version File Path
    Dim _appVersion As String    'current version of the application
    Dim _installationDate As DateTime    'installation date
    Dim _lastUpdateDate As DateTime      'date for last update
    Dim _databaseUpdateDate As DateTime   'database update date
    Dim _updateInterval As Integer         'time interval of checking for the new version
    Dim _maxRuns As Integer                'how much time the application is used after the next update
    Dim _currentRun As Integer            'how many times application is used
    Dim _appVersionFilePath As String = System.IO.Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) + "\appVersion.dat" 'Application Version File Path
    Dim _InstallationDateFilePath As String = System.IO.Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) + "\X_PSSwebupdate.log" 'Installation Date File Path
    ''' <summary>
    ''' default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Loading happens in the constructor, so a missing or unreadable Version.dat,
        ' appVersion.dat, X_PSSwebupdate.log or dtDB.Date makes construction itself throw.
        GetVersionSettings()
    End Sub
    ''' <summary>
    ''' Constructor with the file path parameter
    ''' set the version config file
    ''' access to file methods and properties
    ''' </summary>
    ''' <param name="VersionConfigFilePath">Path of file</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal VersionConfigFilePath As String)
        ' Assigned before GetVersionSettings so that the read uses this file. Unlike the
        ' property setter, this does not filter out an empty path.
        _versionSettingFilePath = VersionConfigFilePath
        GetVersionSettings()
    End Sub

    ''' <summary>
    ''' Property of Application version
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>string </returns>
    ''' <remarks></remarks>
    Public Property ApplicationVersion() As String
        Get
            Return _appVersion
        End Get
        Set(ByVal Value As String)
            ' Null or empty input is ignored and the previous version is kept.
            If (Not String.IsNullOrEmpty(Value)) Then
                _appVersion = Value
            End If

        End Set
    End Property
    ''' <summary>
    ''' Property to Set or get the path of the version file
    ''' </summary>
    ''' <value>string</value>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    Public Property VersionSettingsFilePath() As String
        Get
            Return _versionSettingFilePath
        End Get
        Set(ByVal Value As String)
            ' Null or empty input is ignored and the previous path is kept.
            If (Not String.IsNullOrEmpty(Value)) Then
                _versionSettingFilePath = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Property to set or get the installation date of the application
    ''' </summary>
    ''' <value>System.DateTime</value>
    ''' <returns>System.DateTime</returns>
    ''' <remarks></remarks>
    Public Property InstallationDate() As DateTime
        Get
            Return _installationDate
        End Get
        Set(ByVal Value As DateTime)
            _installationDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Property to set or get last update Date
    ''' </summary>
    ''' <value>System.DateTime</value>
    ''' <returns>System.DateTime</returns>
    ''' <remarks></remarks>
    Public Property LastUpdateDate() As DateTime
        Get
            Return _lastUpdateDate
        End Get
        Set(ByVal Value As DateTime)
            _lastUpdateDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Property to set or get database update Date
    ''' </summary>
    ''' <value>System.DateTime</value>
    ''' <returns>System.DateTime</returns>
    ''' <remarks></remarks>

    Public Property DatabaseUpdateDate() As DateTime
        Get
            Return _databaseUpdateDate
        End Get
        Set(ByVal Value As DateTime)
            _databaseUpdateDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Property to set or get update interval time
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>

    Public Property UpdateInterval() As Integer
        Get
            Return _updateInterval
        End Get
        Set(ByVal Value As Integer)
            _updateInterval = Value
        End Set
    End Property
    ''' <summary>
    ''' Property to get  day remaning for the next uodate
    ''' </summary>
    ''' <value></value>
    ''' <returns> Integer</returns>
    ''' <remarks></remarks>

    Public ReadOnly Property DayRemainingForNextUpdate() As Integer

        Get
            ' Whole days since the last update are subtracted from the interval. With an
            ' interval of 30 and a last update 12 days ago, the result is 18. Once the
            ' interval has passed, the result goes negative; 40 days ago gives -10.
            Return _updateInterval - CInt(DateDiff(DateInterval.Day, _lastUpdateDate, DateTime.Now.Date, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
        End Get
    End Property
    ''' <summary>
    ''' Property to set or get current use of application
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>

    Public Property CurrentRun() As Integer
        Get
            Return _currentRun
        End Get
        Set(ByVal Value As Integer)
            _currentRun = Value
        End Set
    End Property
    ''' <summary>
    ''' Property to set or get number of maximum run
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>

    Public Property MaxRuns() As Integer
        Get
            Return _maxRuns
        End Get
        Set(ByVal Value As Integer)
            _maxRuns = Value
        End Set
    End Property
    ''' <summary>
    ''' This Method is used to save the version setting to the file
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Save()
        Dim stream As StreamWriter
        Dim sb As New StringBuilder()
        ' Field order is a contract. GetVersionSettings reads UpdateInterval, CurrentRun and
        ' MaxRuns at positions 4, 5 and 6, so reordering or inserting fields breaks loading.
        sb.Append("ApplicationVersion=" + _appVersion).Append("|")
        ' appVersion.dat is written first. If that write throws, Version.dat is left as it
        ' was.
        Me.SaveAppVersion()
        ' Dates use the short date format of the current thread culture. GetDatabaseUpdateDate
        ' switches that culture to en-US while loading.
        sb.Append("InstallationDate=" + _installationDate.ToShortDateString()).Append("|")
        sb.Append("LastUpdateDate=" + _lastUpdateDate.ToShortDateString()).Append("|")
        sb.Append("DatabaseUpdateDate=" + _databaseUpdateDate.ToShortDateString()).Append("|")
        sb.Append("UpdateInterval=" + _updateInterval.ToString()).Append("|")
        sb.Append("CurrentRun=" + _currentRun.ToString()).Append("|")
        sb.Append("MaxRuns=" + _maxRuns.ToString())
        ' Overwrites any existing file. The whole record is encrypted as one line, which is
        ' all GetVersionSettings reads.
        stream = New StreamWriter(_versionSettingFilePath)
        Dim encrypt As New Encryption()
        stream.WriteLine(encrypt.Encrypt(sb.ToString()))
        stream.Close()
    End Sub
    ''' <summary>
    ''' Saving the version on different file and keep that file in read only mode
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveAppVersion()
        Dim stream As StreamWriter
        Dim sb As New StringBuilder()
        ' This file holds only the version entry, with no trailing separator.
        sb.Append("ApplicationVersion=" + _appVersion)
        stream = New StreamWriter(_appVersionFilePath)
        Dim encrypt As New Encryption()
        stream.WriteLine(encrypt.Encrypt(sb.ToString()))
        stream.Close()
    End Sub
    ''' <summary>
    ''' Get the applicaation version from assembly and read only file.
    ''' </summary>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    Private Function GetAppVersioin() As String
        ' The file must exist and decrypt without error, or loading fails, even though the
        ' returned version does not come from it.
        Dim stream As StreamReader = New StreamReader(_appVersionFilePath)
        Dim temp As String = stream.ReadLine()
        stream.Close()
        Dim encrypt As New Encryption()

        Dim decrypt As String = encrypt.Decrypt(temp)
        Dim array As String() = decrypt.Split(New Char() {"|"c})
        Dim AppVersion As String
        ' The returned value comes from My.Application.Info, not from the file content.
        AppVersion = My.Application.Info.Version.ToString
        Return AppVersion
    End Function
    ''' <summary>
    ''' This method gets the installation date from the creation time of the update log file
    ''' </summary>
    ''' <returns>Datetime</returns>
    ''' <remarks></remarks>
    Private Function GetInstallationDate() As DateTime
        Dim reader As StreamReader = New StreamReader(_InstallationDateFilePath)
        reader.Close()
        Dim File_Info As New FileInfo(_InstallationDateFilePath)
        Dim iDate As DateTime
        ' The date is the file's creation time; the file's content plays no part.
        iDate = File_Info.CreationTime
        Return iDate
    End Function
    ''' <summary>
    ''' This Method Gets Database Update Date file and update the database Update date
    ''' </summary>
    ''' <returns>Datetime</returns>
    ''' <remarks></remarks>
    Private Function GetDatabaseUpdateDate() As DateTime
        ' Sets the calling thread's culture to en-US and leaves it set. DateTime.Parse below
        ' therefore expects month before day, and later formatting on this thread, including
        ' Save, also uses en-US.
        Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
        Dim reader As StreamReader = New StreamReader(System.AppDomain.CurrentDomain.BaseDirectory & "dtDB.Date")
        Dim temp As String = String.Empty
        Dim DTDate As New DateTime
        temp = reader.ReadLine()
        reader.Close()
        ' Appending an empty string turns a Nothing line from an empty file into an empty
        ' string. In that case the result is DateTime.MinValue.
        If (temp & "").Trim <> "" Then
            DTDate = DateTime.Parse(temp)
        Else
            reader.Close()
            reader.Dispose()

        End If
        Return DTDate
    End Function
    ''' <summary>
    ''' This Method is used to get the version setting and updates the manager
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetVersionSettings()

        ' Only the first line is read, since Save writes the whole record on one line.
        Dim reader As StreamReader = New StreamReader(_versionSettingFilePath)
        Dim temp As String = reader.ReadLine()
        reader.Close()
        Dim encrypt As New Encryption()
        Dim decrypt As String = encrypt.Decrypt(temp)
        Dim array As String() = decrypt.Split(New Char() {"|"c})
        ' Entries 0 to 3 of the decrypted record are not used. The version comes from
        ' GetAppVersioin, the installation date from the log file's creation time, and both
        ' update dates from dtDB.Date.
        _appVersion = GetAppVersioin()
        _installationDate = GetInstallationDate()
        _lastUpdateDate = GetDatabaseUpdateDate()
        _databaseUpdateDate = GetDatabaseUpdateDate()

        ' Each segment looks like "UpdateInterval=30", and index 1 after splitting on '=' is
        ' the number. Fewer than seven segments, a missing '=' or a non-numeric value throws.
        _updateInterval = Convert.ToInt32(array(4).Split(New [Char]() {"="c}).GetValue(1))
        _currentRun = Convert.ToInt32(array(5).Split(New [Char]() {"="c}).GetValue(1))
        _maxRuns = Convert.ToInt32(array(6).Split(New [Char]() {"="c}).GetValue(1))
    End Sub
End Class
