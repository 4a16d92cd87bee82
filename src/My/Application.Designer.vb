Namespace My

    Partial Friend Class MyApplication

        ' The main form is the ZB_DEMO1 default instance, the one the pin classes reach through
        ' ZB_DEMO1.
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WindowsApplication1.ZB_DEMO1
        End Sub
    End Class
End Namespace
