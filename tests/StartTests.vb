''' <summary>
''' Runs the application through its entry point, closes the first open form from a timer, and
''' checks that settings were saved exactly once.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartShowsMainFormAndSavesSettingsOnShutdown()
        Dim saved = 0
        AddHandler Global.My.Settings.SettingsSaving, Sub(sender, e) saved += 1
        Dim closer As New Global.System.Windows.Forms.Timer With {.Interval = 500, .Enabled = True}
        AddHandler closer.Tick, Sub(sender, e)
                                    ' Stopping first keeps a later tick from trying to close a
                                    ' form again.
                                    closer.Stop()
                                    Global.My.Application.OpenForms(0).Close()
                                End Sub
        ' Main blocks in the message loop, which also raises the timer's ticks, until the form
        ' closes.
        Global.My.MyApplication.Main(New String() {})
        Assert.Equal(1, saved)
    End Sub
End Class
