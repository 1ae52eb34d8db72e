<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_PostView
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(form_PostView))
        Me.panel_Preview = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'panel_Preview
        '
        Me.panel_Preview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel_Preview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_Preview.Location = New System.Drawing.Point(0, 0)
        Me.panel_Preview.Name = "panel_Preview"
        Me.panel_Preview.Size = New System.Drawing.Size(284, 264)
        Me.panel_Preview.TabIndex = 42
        '
        'form_PostView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 264)
        Me.Controls.Add(Me.panel_Preview)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "form_PostView"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "PostView"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panel_Preview As System.Windows.Forms.Panel
End Class
