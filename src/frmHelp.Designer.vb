Partial Class frmHelp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lnkbHelp As System.Windows.Forms.LinkLabel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.lnkbHelp = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'lnkbHelp
        '
        Me.lnkbHelp.Location = New System.Drawing.Point(16, 16)
        Me.lnkbHelp.Name = "lnkbHelp"
        Me.lnkbHelp.Size = New System.Drawing.Size(288, 23)
        Me.lnkbHelp.TabIndex = 0
        '
        'frmHelp
        '
        Me.ClientSize = New System.Drawing.Size(318, 56)
        Me.Controls.Add(Me.lnkbHelp)
        Me.Name = "Help"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Help"
        Me.ResumeLayout(False)
    End Sub

End Class
