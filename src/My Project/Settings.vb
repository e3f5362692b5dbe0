Imports System.Configuration

Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono does not read the values of the user settings from the program's .config file (section
        ''' userSettings, from app.config) and gives their defaults: a setting that still has its default
        ''' takes the value written there.
        ''' </summary>
        Private Sub MySettings_SettingsLoaded(ByVal sender As Object, ByVal e As SettingsLoadedEventArgs) Handles Me.SettingsLoaded
            Dim _objOdsek As ClientSettingsSection = TryCast(ConfigurationManager.GetSection("userSettings/" & GetType(MySettings).FullName), ClientSettingsSection)
            If _objOdsek Is Nothing Then Exit Sub
            For Each _objNastavitev As SettingElement In _objOdsek.Settings
                Dim _objVrednost As SettingsPropertyValue = PropertyValues(_objNastavitev.Name)
                If _objVrednost IsNot Nothing AndAlso CStr(_objVrednost.PropertyValue) = CStr(_objVrednost.Property.DefaultValue) Then
                    _objVrednost.PropertyValue = _objNastavitev.Value.ValueXml.InnerText
                End If
            Next
        End Sub

    End Class
End Namespace
