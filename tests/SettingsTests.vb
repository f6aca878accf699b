Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Imports CommonUtility
Imports Xunit

Public Class SettingsTests

    ''' <summary>The program's folder: the runner's, as GetEntryAssembly gives it.</summary>
    Private Shared ReadOnly ProgramFolder As String = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location)

    <Fact>
    Public Sub Encryption_RoundTripsWithTheAppKeyAndWithItsOwnKey()
        ' Encrypt and Decrypt use one key, while EncryptUsingKey and DecryptUsingKey use another.
        ' Each pair must round-trip its own text.
        Dim crypt As New Encryption()
        Dim cipher = crypt.Encrypt("UpdateInterval=30|CurrentRun=3")
        Assert.NotEqual("UpdateInterval=30|CurrentRun=3", cipher)
        Assert.Equal("UpdateInterval=30|CurrentRun=3", crypt.Decrypt(cipher))
        Dim own = crypt.EncryptUsingKey("user@example.com")
        ' The same plain text under the two keys must give different cipher texts.
        Assert.NotEqual(cipher, crypt.EncryptUsingKey("UpdateInterval=30|CurrentRun=3"))
        Assert.Equal("user@example.com", crypt.DecryptUsingKey(own))
    End Sub

    <Fact>
    Public Sub Encryption_RefusesAWrongCipherText()
        Dim crypt As New Encryption()
        ' Text that is not base64 fails with FormatException. Cipher text made with the other key
        ' fails with some exception rather than decrypting.
        Assert.Throws(Of FormatException)(Function() crypt.Decrypt("not base64!"))
        Assert.ThrowsAny(Of Exception)(Function() crypt.Decrypt(crypt.EncryptUsingKey("abc")))
    End Sub

    <Fact>
    Public Sub AppSettingsHandler_GetsSetsAddsAndRemovesKeysOfTheProgramConfig()
        ' With no path set, the handler works on the entry assembly's .config file, the same file
        ' the runner uses.
        Dim handler As New AppSettingsHandler()
        Assert.Equal(Assembly.GetEntryAssembly().Location & ".config", handler.ConfigFilePath)
        Assert.Equal("TestKeyOfTwentyFourBytes", handler.GetAppSettingsKeyValue("appKey"))
        ' The added key is removed in Finally, so the shared config file is left as it was even if
        ' an assert fails.
        Assert.True(handler.AddAppSettingKey("LastProject", "a.prj"))
        Try
            Assert.Equal("a.prj", handler.GetAppSettingsKeyValue("LastProject"))
            Assert.True(handler.SetAppSettingsKeyValue("LastProject", "b.prj"))
            ' A new handler reads the changed value, so SetAppSettingsKeyValue writes to the file
            ' and does not just keep the value in memory.
            Assert.Equal("b.prj", New AppSettingsHandler().GetAppSettingsKeyValue("LastProject"))
            ' Setting a key that does not exist returns False and does not add it.
            Assert.False(handler.SetAppSettingsKeyValue("NoSuchKey", "x"))
        Finally
            Assert.True(handler.RemoveAppSettingKey("LastProject"))
        End Try
        ' A missing key gives back a message string rather than Nothing, so a caller has to
        ' compare against that text.
        Assert.Equal("key 'LastProject' not found.", handler.GetAppSettingsKeyValue("LastProject"))
        ' Removing a key a second time returns False.
        Assert.False(handler.RemoveAppSettingKey("LastProject"))
    End Sub

    <Fact>
    Public Sub AppSettingsHandler_PassesOverCommentsAndEntriesWithoutKey()
        Dim file = Path.Combine(Path.GetTempPath(), "settings_" & Guid.NewGuid().ToString("N") & ".config")
        ' The file holds XML comments and a <clear/> element, which have no key attribute. The
        ' handler must pass over them when it reads and writes.
        IO.File.WriteAllText(file, "<?xml version=""1.0"" encoding=""utf-8""?><configuration><appSettings><!-- units --><clear /><add key=""Unit"" value=""SI"" /><!-- end --></appSettings></configuration>")
        Try
            Dim handler As New AppSettingsHandler With {.ConfigFilePath = file}
            Assert.Equal("SI", handler.GetAppSettingsKeyValue("Unit"))
            Assert.True(handler.SetAppSettingsKeyValue("Unit", "English"))
            Assert.True(handler.AddAppSettingKey("Language", "German"))
            Assert.Equal("German", handler.GetAppSettingsKeyValue("Language"))
            Assert.True(handler.RemoveAppSettingKey("Unit"))
            Assert.Equal("key 'Unit' not found.", handler.GetAppSettingsKeyValue("Unit"))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub VersionManager_LoadsSavesAndLoadsAgain()
        Dim crypt As New Encryption()
        ' Version.dat holds one encrypted line of key=value pairs separated by "|". VersionManager
        ' reads it from the program's folder.
        File.WriteAllText(Path.Combine(ProgramFolder, "Version.dat"), crypt.Encrypt("ApplicationVersion=1.0|InstallationDate=1/1/2026|LastUpdateDate=1/1/2026|DatabaseUpdateDate=1/1/2026|UpdateInterval=30|CurrentRun=3|MaxRuns=10") & vbCrLf)
        File.WriteAllText(Path.Combine(ProgramFolder, "appVersion.dat"), crypt.Encrypt("ApplicationVersion=1.0") & vbCrLf)
        File.WriteAllText(Path.Combine(ProgramFolder, "X_PSSwebupdate.log"), "installed" & vbCrLf)
        ' The asserted DatabaseUpdateDate is the one in dtDB.Date, not the one inside Version.dat.
        File.WriteAllText(Path.Combine(ProgramFolder, "dtDB.Date"), "11/20/2026" & vbCrLf)

        Dim manager As New VersionManager()
        Assert.Equal(30, manager.UpdateInterval)
        Assert.Equal(3, manager.CurrentRun)
        Assert.Equal(10, manager.MaxRuns)
        Assert.Equal(New DateTime(2026, 11, 20), manager.DatabaseUpdateDate)
        ' ApplicationVersion comes from the entry assembly's version, not from the version written
        ' in the file.
        Assert.Equal(Assembly.GetEntryAssembly().GetName().Version.ToString(), manager.ApplicationVersion)

        manager.CurrentRun = 4
        ' After Save, a new manager reads CurrentRun as 4, and appVersion.dat holds an encrypted
        ' ApplicationVersion line.
        manager.Save()
        Assert.Equal(4, New VersionManager().CurrentRun)
        Assert.StartsWith("ApplicationVersion=", crypt.Decrypt(File.ReadAllLines(Path.Combine(ProgramFolder, "appVersion.dat"))(0)))

        ' Giving a file that does not exist makes the constructor throw FileNotFoundException.
        Assert.Throws(Of FileNotFoundException)(Function() New VersionManager(Path.Combine(ProgramFolder, "NoVersion.dat")))
    End Sub

    <Fact>
    Public Sub GetRegistrySetting_ReadsTheInstalledFeatures()
        Dim setup As New clsPSS_SetupType()
        Try
            ' DeleteSetting throws ArgumentException when the PSS section is absent. That is
            ' ignored so the test always starts with no settings.
            DeleteSetting("PSS")
        Catch ex As ArgumentException
        End Try
        Try
            ' With no settings at all, ProductInfo_AND_AEER is expected, with AEB reported
            ' installed and AES not.
            setup.GetRegistrySetting()
            Assert.Equal(clsPSS_SetupType.EnumFeaturesInstalled.ProductInfo_AND_AEER, clsPSS_SetupType.PSSFeaturesInstalled)
            Assert.True(clsCommonUtility.IsAEBInstalled)
            Assert.False(clsCommonUtility.IsAESInstalled)

            ' AEA on, AEB off and AES on give AEEROnly.
            SaveSetting("PSS", "RUN", "AEA", "1")
            SaveSetting("PSS", "RUN", "AEB", "0")
            SaveSetting("PSS", "RUN", "AES", "1")
            setup.GetRegistrySetting()
            Assert.Equal(clsPSS_SetupType.EnumFeaturesInstalled.AEEROnly, clsPSS_SetupType.PSSFeaturesInstalled)
            Assert.False(clsCommonUtility.IsAEBInstalled)
            Assert.True(clsCommonUtility.IsAESInstalled)

            ' PI = "1" is expected to win over the AEA, AEB and AES values and give
            ' ProductInfoOnly.
            SaveSetting("PSS", "RUN", "PI", "1")
            setup.GetRegistrySetting()
            Assert.Equal(clsPSS_SetupType.EnumFeaturesInstalled.ProductInfoOnly, clsPSS_SetupType.PSSFeaturesInstalled)

            ' PI = "10" with AEA off gives ProductInfo_Light, so PI is read as more than a simple
            ' on/off flag.
            SaveSetting("PSS", "RUN", "PI", "10")
            SaveSetting("PSS", "RUN", "AEA", "0")
            setup.GetRegistrySetting()
            Assert.Equal(clsPSS_SetupType.EnumFeaturesInstalled.ProductInfo_Light, clsPSS_SetupType.PSSFeaturesInstalled)
        Finally
            ' Finally removes the section so the next run starts without settings.
            DeleteSetting("PSS")
        End Try
    End Sub

    <Fact>
    Public Sub SaveRegistrationInformation_WritesTheXmlWithoutUserID()
        Dim folder = Path.Combine(Path.GetTempPath(), "reg_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Try
            ' UserID is set here, but it must not reach the XML file and is expected back as
            ' Nothing after reading.
            Dim registration As New clsRegistration With {.UserID = "U-4711", .FirstName = "Ada", .Email = "ada@example.com", .Notice7 = New Date(2026, 12, 24)}
            ' The method returns True and writes Registration.xml into the folder it is given.
            Assert.True(registration.SaveRegistrationInformation(folder))
            Dim file = Path.Combine(folder, "Registration.xml")
            Assert.DoesNotContain("U-4711", IO.File.ReadAllText(file))
            Using stream = IO.File.OpenRead(file)
                Dim back = CType(New XmlSerializer(GetType(clsRegistration)).Deserialize(stream), clsRegistration)
                Assert.Equal("Ada", back.FirstName)
                Assert.Equal("ada@example.com", back.Email)
                Assert.Equal(New Date(2026, 12, 24), back.Notice7)
                Assert.Null(back.UserID)
            End Using
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub GetPreferences_ReadsPreferencesDatBesideTheProgram()
        Dim file = Path.Combine(ProgramFolder, "Preferences.dat")
        ' File.Delete does not throw for a missing file, so this always makes the missing-file
        ' case happen first.
        IO.File.Delete(file)
        Assert.Throws(Of FileNotFoundException)(Function() clsPreferencesManager.GetPreferences())

        ' The preferences are written with BinaryFormatter, the format that GetPreferences is
        ' expected to read.
        Dim saved As New clsPreferencesManager With {.Unit = "SI", .Language = "English", .Quantity = 2}
        saved.AvailbaleReportFormats = New Dictionary(Of String, Boolean) From {{"PDF", True}, {"Excel", False}}
        Using stream = IO.File.Create(file)
            Dim formatter As New BinaryFormatter()
            formatter.Serialize(stream, saved)
        End Using
        Dim loaded = clsPreferencesManager.GetPreferences()
        Assert.NotNull(loaded)
        Assert.Equal("SI", loaded.Unit)
        Assert.Equal("English", loaded.Language)
        Assert.Equal(2, loaded.Quantity)
        Assert.True(loaded.AvailbaleReportFormats("PDF"))
        Assert.False(loaded.AvailbaleReportFormats("Excel"))
        ' A file that may only be read, here one that another program holds open for reading.
        Using reader = IO.File.Open(file, FileMode.Open, FileAccess.Read, FileShare.Read)
            Assert.Equal("SI", clsPreferencesManager.GetPreferences().Unit)
        End Using
    End Sub

End Class
