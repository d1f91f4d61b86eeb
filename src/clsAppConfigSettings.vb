Imports System.Configuration

''' <summary>
''' Reads and writes the appSettings of the program's own config file.
''' </summary>
Friend NotInheritable Class clsAppConfigSettings

    ''' <summary>Returns the value of the key, or Nothing when the key is missing.</summary>
    Friend Shared Function ReadSetting(ByVal strKey As String) As String
        Dim objSetting As KeyValueConfigurationElement = OpenConfig().AppSettings.Settings(strKey)
        If objSetting Is Nothing Then Return Nothing
        Return objSetting.Value
    End Function

    ''' <summary>Adds or replaces the key and saves the config file.</summary>
    Friend Shared Sub WriteSetting(ByVal strKey As String, ByVal strValue As String)
        Dim objConfig As Configuration = OpenConfig()
        objConfig.AppSettings.Settings.Remove(strKey)
        objConfig.AppSettings.Settings.Add(strKey, strValue)
        objConfig.Save(ConfigurationSaveMode.Modified)
        ConfigurationManager.RefreshSection("appSettings")
    End Sub

    ''' <summary>The config file of the running program.</summary>
    Friend Shared ReadOnly Property ConfigFilePath() As String
        Get
            Return AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
        End Get
    End Property

    Private Shared Function OpenConfig() As Configuration
        Dim objMap As New ExeConfigurationFileMap
        objMap.ExeConfigFilename = ConfigFilePath
        Return ConfigurationManager.OpenMappedExeConfiguration(objMap, ConfigurationUserLevel.None)
    End Function

End Class
