Namespace RemoteConnect.Client.Installer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RegisterButton = New System.Windows.Forms.Button
        Me.RegistrationTokenTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LocationTextBox = New System.Windows.Forms.TextBox
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.enable_token = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'RegisterButton
        '
        Me.RegisterButton.Location = New System.Drawing.Point(256, 61)
        Me.RegisterButton.Name = "RegisterButton"
        Me.RegisterButton.Size = New System.Drawing.Size(75, 23)
        Me.RegisterButton.TabIndex = 5
        Me.RegisterButton.Text = "&Register"
        Me.RegisterButton.UseVisualStyleBackColor = True
        '
        'RegistrationTokenTextBox
        '
        Me.RegistrationTokenTextBox.Location = New System.Drawing.Point(113, 35)
        Me.RegistrationTokenTextBox.Name = "RegistrationTokenTextBox"
        Me.RegistrationTokenTextBox.Size = New System.Drawing.Size(196, 20)
        Me.RegistrationTokenTextBox.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Location = New System.Drawing.Point(7, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Registration Token:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Location = New System.Drawing.Point(7, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Location:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LocationTextBox
        '
        Me.LocationTextBox.Location = New System.Drawing.Point(113, 9)
        Me.LocationTextBox.Name = "LocationTextBox"
        Me.LocationTextBox.Size = New System.Drawing.Size(218, 20)
        Me.LocationTextBox.TabIndex = 1
        '
        'StatusLabel
        '
        Me.StatusLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(10, 66)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(240, 18)
        Me.StatusLabel.TabIndex = 4
        Me.StatusLabel.Text = "Loading..."
        '
        'enable_token
        '
        Me.enable_token.AutoSize = True
        Me.enable_token.Location = New System.Drawing.Point(315, 38)
        Me.enable_token.Name = "enable_token"
        Me.enable_token.Size = New System.Drawing.Size(15, 14)
        Me.enable_token.TabIndex = 6
        Me.enable_token.UseVisualStyleBackColor = True
        '
        'RegistrationForm
        '
        Me.AcceptButton = Me.RegisterButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(333, 84)
        Me.Controls.Add(Me.enable_token)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LocationTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RegistrationTokenTextBox)
        Me.Controls.Add(Me.RegisterButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationForm"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VELMETIA Hardware Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RegisterButton As System.Windows.Forms.Button
    Friend WithEvents RegistrationTokenTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LocationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents enable_token As System.Windows.Forms.CheckBox
End Class
End Namespace
