Imports System.Xml
Imports System.Reflection
''' <summary>
''' Each operation reloads the config file from disk and saves straight back, so changes other
''' writers make between calls are picked up.
''' </summary>
Public Class AppSettingsHandler
    Private _xmlDoc As XmlDocument
    Private _ConfigPath As String

    ''' <summary>
    ''' The default path is the entry assembly plus ".config", e.g. "App.exe" becomes
    ''' "App.exe.config". Set ConfigFilePath to use another file.
    ''' </summary>
    Public Sub New()
        If String.IsNullOrEmpty(_ConfigPath) Then
            _ConfigPath = Assembly.GetEntryAssembly.Location & ".config"
        End If
    End Sub

    Private Function GetAppSettings() As XmlNode
        Try
            _xmlDoc = New XmlDocument()
            ' With no resolver, external DTDs or entities named in the file are not fetched.
            _xmlDoc.XmlResolver = Nothing
            _xmlDoc.Load(_ConfigPath)
            Dim nodelist As XmlNodeList = _xmlDoc.GetElementsByTagName("appSettings")
            ' Nothing when the file has no appSettings element.
            Return nodelist.Item(0)
        Catch ex As Exception
            Throw New ApplicationException("Can not find appSettings")
        End Try
    End Function

    ' Gets or sets the Config path. Default takes the value of Assembly.Location
    Public Property ConfigFilePath() As String
        Get
            Return _ConfigPath
        End Get
        Set(ByVal value As String)
            If Not [String].IsNullOrEmpty(value) Then
                _ConfigPath = value
            Else
                Throw New ApplicationException("Config file path can not be null or empty")
            End If
        End Set
    End Property

    ' Returns the value of the given key
    ' Returns "key 'keyname' not found." in case of a non-existent key

    Public Function GetAppSettingsKeyValue(ByVal Key As String) As String
        Dim appnode As XmlNode = GetAppSettings()
        Dim keyValueNodes As XmlNodeList = appnode.SelectNodes("add[@key]")
        For Each keyValueNode As XmlNode In keyValueNodes
            ' The first entry with a matching key wins.
            If keyValueNode.Attributes("key").Value = Key Then
                Return keyValueNode.Attributes("value").Value
            End If
        Next
        ' A missing key gives this text instead of Nothing, so callers must compare against it.
        Return "key '" + Key + "' not found."
    End Function

    ' Sets the value of an existing key
    ' Returns true on success

    Public Function SetAppSettingsKeyValue(ByVal Key As String, ByVal Val As String) As Boolean
        Dim appnode As XmlNode = GetAppSettings()
        Dim keyValueNodes As XmlNodeList = appnode.SelectNodes("add[@key]")
        ' Only existing keys are changed. Load errors are thrown rather than returned as False.
        For Each keyValueNode As XmlNode In keyValueNodes
            If keyValueNode.Attributes("key").Value = Key Then
                Try
                    keyValueNode.Attributes("value").Value = Val
                    _xmlDoc.Save(_ConfigPath)
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End If
        Next
        Return False
    End Function

    ' Adds a new key in the AppSettings section
    ' Return true on success

    Public Function AddAppSettingKey(ByVal Key As String, ByVal Val As String) As Boolean
        Try

            Dim appnode As XmlNode = GetAppSettings()
            ' The last add entry with a key is cloned as a template, so at least one entry with
            ' key and value attributes must already exist. Duplicate keys are not checked.
            Dim keyValueNode As XmlNode = appnode.SelectSingleNode("add[@key][last()]").CloneNode(True)
            appnode.AppendChild(keyValueNode)

            keyValueNode.Attributes("key").Value = Key
            keyValueNode.Attributes("value").Value = Val

            _xmlDoc.Save(_ConfigPath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' Removes the given key from AppSettings section
    ' Returns true on success

    Public Function RemoveAppSettingKey(ByVal Key As String) As Boolean
        Try
            Dim appnode As XmlNode = GetAppSettings()
            Dim keyValueNodes As XmlNodeList = appnode.SelectNodes("add[@key]")
            For Each keyValueNode As XmlNode In keyValueNodes
                If keyValueNode.Attributes("key").Value = Key Then
                    ' Returning right after the removal stops the loop from going on over the
                    ' changed list, so only the first match is removed.
                    appnode.RemoveChild(keyValueNode)
                    _xmlDoc.Save(_ConfigPath)
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
