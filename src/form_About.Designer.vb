<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_About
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
        Me.pictureBox_Encode360Logo = New System.Windows.Forms.PictureBox()
        Me.label_AppTitle = New System.Windows.Forms.Label()
        Me.label_AppVersion = New System.Windows.Forms.Label()
        Me.pictureBox_Paypal = New System.Windows.Forms.PictureBox()
        Me.button_OK = New System.Windows.Forms.Button()
        CType(Me.pictureBox_Encode360Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox_Paypal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pictureBox_Encode360Logo
        '
        Me.pictureBox_Encode360Logo.Image = My.Resources.Resources.Encode360_Logo
        Me.pictureBox_Encode360Logo.Location = New System.Drawing.Point(12, 12)
        Me.pictureBox_Encode360Logo.Name = "pictureBox_Encode360Logo"
        Me.pictureBox_Encode360Logo.Size = New System.Drawing.Size(129, 24)
        Me.pictureBox_Encode360Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBox_Encode360Logo.TabIndex = 0
        Me.pictureBox_Encode360Logo.TabStop = False
        '
        'label_AppTitle
        '
        Me.label_AppTitle.AutoSize = True
        Me.label_AppTitle.Location = New System.Drawing.Point(12, 45)
        Me.label_AppTitle.Name = "label_AppTitle"
        Me.label_AppTitle.TabIndex = 1
        '
        'label_AppVersion
        '
        Me.label_AppVersion.AutoSize = True
        Me.label_AppVersion.Location = New System.Drawing.Point(12, 65)
        Me.label_AppVersion.Name = "label_AppVersion"
        Me.label_AppVersion.TabIndex = 2
        '
        'pictureBox_Paypal
        '
        Me.pictureBox_Paypal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictureBox_Paypal.Image = My.Resources.Resources.Paypal
        Me.pictureBox_Paypal.Location = New System.Drawing.Point(12, 90)
        Me.pictureBox_Paypal.Name = "pictureBox_Paypal"
        Me.pictureBox_Paypal.Size = New System.Drawing.Size(62, 31)
        Me.pictureBox_Paypal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBox_Paypal.TabIndex = 3
        Me.pictureBox_Paypal.TabStop = False
        '
        'button_OK
        '
        Me.button_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.button_OK.Location = New System.Drawing.Point(197, 98)
        Me.button_OK.Name = "button_OK"
        Me.button_OK.Size = New System.Drawing.Size(75, 23)
        Me.button_OK.TabIndex = 4
        Me.button_OK.Text = "&OK"
        Me.button_OK.UseVisualStyleBackColor = True
        '
        'form_About
        '
        Me.AcceptButton = Me.button_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.button_OK
        Me.ClientSize = New System.Drawing.Size(284, 133)
        Me.Controls.Add(Me.pictureBox_Encode360Logo)
        Me.Controls.Add(Me.label_AppTitle)
        Me.Controls.Add(Me.label_AppVersion)
        Me.Controls.Add(Me.pictureBox_Paypal)
        Me.Controls.Add(Me.button_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "form_About"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About Encode360"
        CType(Me.pictureBox_Encode360Logo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox_Paypal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pictureBox_Encode360Logo As System.Windows.Forms.PictureBox
    Friend WithEvents label_AppTitle As System.Windows.Forms.Label
    Friend WithEvents label_AppVersion As System.Windows.Forms.Label
    Friend WithEvents pictureBox_Paypal As System.Windows.Forms.PictureBox
    Friend WithEvents button_OK As System.Windows.Forms.Button
End Class
