''' <summary>
''' Lists the errors that ZB_DEMO1.DisplayError reports. The main form keeps one instance for its
''' whole life and shows it again with each new error.
''' </summary>
Public Class ErrorDialog

    Public Sub New()
        InitializeComponent()
    End Sub

    ' Closing by the user only hides the dialog, so the same instance can be shown again.
    Private Sub ErrorDialog_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
