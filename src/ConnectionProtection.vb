Namespace Global.ConfigurationLibrary_vb

    ''' <summary>
    ''' Protects the connection strings of a program's config file, so that they are not kept as
    ''' plain text, with the RSA protected-configuration provider.
    ''' </summary>
    Public Class ConnectionProtection
        Private Const ProviderName As String = "RsaProtectedConfigurationProvider"

        ''' <summary>
        ''' exePath names the program whose config file is protected; the mapped file is the one
        ''' each method works on.
        ''' </summary>
        Public Sub New(exePath As String)
        End Sub

        Public Function IsProtectedMappedExe(fileMap As System.Configuration.ExeConfigurationFileMap) As Boolean
            Return ConnectionStrings(fileMap).SectionInformation.IsProtected
        End Function

        Public Sub EncryptFileMappedExe(fileMap As System.Configuration.ExeConfigurationFileMap)
            Dim section = ConnectionStrings(fileMap)
            section.SectionInformation.ProtectSection(ProviderName)
            section.CurrentConfiguration.Save(System.Configuration.ConfigurationSaveMode.Modified)
        End Sub

        Private Function ConnectionStrings(fileMap As System.Configuration.ExeConfigurationFileMap) As System.Configuration.ConnectionStringsSection
            Return System.Configuration.ConfigurationManager.OpenMappedExeConfiguration(fileMap, System.Configuration.ConfigurationUserLevel.None).ConnectionStrings
        End Function
    End Class
End Namespace
