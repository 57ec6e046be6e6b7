Namespace My

    'このクラスでは、設定クラスでの特定のイベントを処理することができます:
    '  SettingsLoaded イベントは、設定値が読み込まれた後に発生します。
    Partial Friend NotInheritable Class MySettings

        ' Mono's settings provider saves a setting that was not changed in that run as an empty value;
        ' frmBase_FormClosing keeps CheckValue from its fourth character on, so an empty CheckValue
        ' is set back to its default when the settings are read.
        Private Sub MySettings_SettingsLoaded(ByVal sender As Object, ByVal e As System.Configuration.SettingsLoadedEventArgs) Handles Me.SettingsLoaded
            If CheckValue Is Nothing OrElse CheckValue.Length < 3 Then CheckValue = "00000000000000"
        End Sub
    End Class

End Namespace
