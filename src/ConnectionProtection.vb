Namespace Global.ConfigurationLibrary_vb

    ''' <summary>
    ''' Protects the connection strings of a program's config file, so that they are not kept as
    ''' plain text, with the provider DataProtectionProvider below; a config file names it in its
    ''' configProtectedData section, as App.config does.
    ''' </summary>
    Public Class ConnectionProtection
        Private Const ProviderName As String = "ConnectionProtectionProvider"

        ''' <summary>
        ''' exePath names the program whose config file is protected; the mapped file is the one
        ''' each method works on.
        ''' </summary>
        Public Sub New(exePath As String)
        End Sub

        Public Function IsProtectedMappedExe(fileMap As System.Configuration.ExeConfigurationFileMap) As Boolean
            Return Open(fileMap).ConnectionStrings.SectionInformation.IsProtected
        End Function

        Public Sub EncryptFileMappedExe(fileMap As System.Configuration.ExeConfigurationFileMap)
            Dim config = Open(fileMap)
            config.ConnectionStrings.SectionInformation.ProtectSection(ProviderName)
            config.Save(System.Configuration.ConfigurationSaveMode.Full)
        End Sub

        Private Function Open(fileMap As System.Configuration.ExeConfigurationFileMap) As System.Configuration.Configuration
            Return System.Configuration.ConfigurationManager.OpenMappedExeConfiguration(fileMap, System.Configuration.ConfigurationUserLevel.None)
        End Function
    End Class

    ''' <summary>
    ''' Encrypts a config section for the current user with the Data Protection API, which Mono
    ''' implements too; Mono's RSA provider cannot decrypt what it encrypts, and its DPAPI provider is
    ''' not implemented.
    ''' </summary>
    Public Class DataProtectionProvider
        Inherits System.Configuration.ProtectedConfigurationProvider

        Public Overrides Function Encrypt(node As Xml.XmlNode) As Xml.XmlNode
            Dim data = System.Security.Cryptography.ProtectedData.Protect(Text.Encoding.UTF8.GetBytes(node.OuterXml), Nothing,
                                                                          System.Security.Cryptography.DataProtectionScope.CurrentUser)
            Return Load("<EncryptedData>" & Convert.ToBase64String(data) & "</EncryptedData>")
        End Function

        Public Overrides Function Decrypt(encryptedNode As Xml.XmlNode) As Xml.XmlNode
            Dim data = System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(encryptedNode.InnerText), Nothing,
                                                                            System.Security.Cryptography.DataProtectionScope.CurrentUser)
            Return Load(Text.Encoding.UTF8.GetString(data))
        End Function

        Private Shared Function Load(xml As String) As Xml.XmlNode
            Dim document As New Xml.XmlDocument
            document.LoadXml(xml)
            Return document.DocumentElement
        End Function
    End Class
End Namespace
