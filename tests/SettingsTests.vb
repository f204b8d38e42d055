Imports System.Configuration
Imports Xunit

Public Class SettingsTests

    <Fact>
    Public Sub MySettingsSavesAndReloadsAUserSetting()
        Dim settings = My.Settings
        ' My.Settings must return the single synchronized default instance on every access.
        Assert.Same(MySettings.Default, settings)
        Assert.Same(settings, My.Settings)
        Assert.True(settings.IsSynchronized)

        Dim provider As New LocalFileSettingsProvider()
        provider.Initialize("LocalFileSettingsProvider", Nothing)
        settings.Providers.Add(provider)
        Dim attributes As New SettingsAttributeDictionary()
        ' User scope is required because LocalFileSettingsProvider writes only user-scoped values;
        ' application-scoped ones are read-only.
        attributes.Add(GetType(UserScopedSettingAttribute), New UserScopedSettingAttribute())
        settings.Properties.Add(New SettingsProperty("Greeting", GetType(String), provider, False, "",
                                                     SettingsSerializeAs.String, attributes, False, False))

        ' A fresh GUID keeps a value persisted by an earlier run from passing the check.
        Dim value = Guid.NewGuid().ToString()
        settings("Greeting") = value
        settings.Save()
        ' Reload drops cached values, so the assertion reads what the provider stored.
        settings.Reload()
        Assert.Equal(value, settings("Greeting"))
    End Sub
End Class
