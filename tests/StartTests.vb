''' <summary>
''' Starts the application through its entry point, closes the first open form once the message loop
''' goes idle, and checks that the settings-saving event was raised exactly once.
''' </summary>
Public Class StartTests

    <Global.Xunit.Fact()> _
    Public Sub SavesTheSettingsOnceWhenTheMainWindowCloses()
        Dim saved As Integer = 0
        AddHandler Global.My.Settings.SettingsSaving, Sub(sender, e) saved += 1
        AddHandler Global.System.Windows.Forms.Application.Idle, _
            Sub(sender, e)
                If Global.System.Windows.Forms.Application.OpenForms.Count > 0 Then
                    Global.System.Windows.Forms.Application.OpenForms(0).Close()
                End If
            End Sub
        ' This call returns only after the application shuts down, so the count is checked after
        ' any save made on exit.
        Global.My.MyApplication.Main(New String() {})
        Global.Xunit.Assert.Equal(1, saved)
    End Sub
End Class
