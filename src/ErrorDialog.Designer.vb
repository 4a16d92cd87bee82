<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ErrorList As System.Windows.Forms.ListBox
    Friend WithEvents StatusLabel As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ErrorList = New System.Windows.Forms.ListBox
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ErrorList
        '
        Me.ErrorList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ErrorList.HorizontalScrollbar = True
        Me.ErrorList.Name = "ErrorList"
        Me.ErrorList.TabIndex = 0
        '
        'StatusLabel
        '
        Me.StatusLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(400, 23)
        Me.StatusLabel.TabIndex = 1
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ErrorDialog
        '
        Me.ClientSize = New System.Drawing.Size(400, 200)
        Me.Controls.Add(Me.ErrorList)
        Me.Controls.Add(Me.StatusLabel)
        Me.Name = "ErrorDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Errors"
        Me.ResumeLayout(False)

    End Sub
End Class
