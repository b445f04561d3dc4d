Namespace RemoteConnect
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RemoteConnectLoginForm
    Inherits Telerik.WinControls.UI.RadForm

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
        Me.components = New System.ComponentModel.Container
        Me.StatusPanel = New Telerik.WinControls.UI.RadPanel
        Me.StatusWaitingBar = New Telerik.WinControls.UI.RadWaitingBar
        Me.StatusLabel = New Telerik.WinControls.UI.RadLabel
        Me.ControlsPanel = New Telerik.WinControls.UI.RadPanel
        Me.FirstFieldLabel = New Telerik.WinControls.UI.RadLabel
        Me.FirstFieldTextBox = New Telerik.WinControls.UI.RadTextBox
        Me.questionHoverLabel = New Telerik.WinControls.UI.RadLabel
        Me.SecondFieldLabel = New Telerik.WinControls.UI.RadLabel
        Me.SecondFieldTextBox = New Telerik.WinControls.UI.RadTextBox
        Me.ConfirmButton = New Telerik.WinControls.UI.RadButton
        Me.CancelButton = New Telerik.WinControls.UI.RadButton
        Me.widthSettingPanel = New Telerik.WinControls.UI.RadPanel
        Me.LoadDelayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.questionTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusPanel.SuspendLayout()
        Me.ControlsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusPanel
        '
        Me.StatusPanel.Controls.Add(Me.StatusWaitingBar)
        Me.StatusPanel.Controls.Add(Me.StatusLabel)
        Me.StatusPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusPanel.Location = New System.Drawing.Point(0, 106)
        Me.StatusPanel.Name = "StatusPanel"
        Me.StatusPanel.Size = New System.Drawing.Size(320, 50)
        Me.StatusPanel.TabIndex = 1
        '
        'StatusWaitingBar
        '
        Me.StatusWaitingBar.Location = New System.Drawing.Point(10, 28)
        Me.StatusWaitingBar.Name = "StatusWaitingBar"
        Me.StatusWaitingBar.Size = New System.Drawing.Size(300, 14)
        Me.StatusWaitingBar.TabIndex = 1
        '
        'StatusLabel
        '
        Me.StatusLabel.Location = New System.Drawing.Point(10, 6)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(300, 18)
        Me.StatusLabel.TabIndex = 0
        Me.StatusLabel.Text = "Loading..."
        '
        'ControlsPanel
        '
        Me.ControlsPanel.Controls.Add(Me.widthSettingPanel)
        Me.ControlsPanel.Controls.Add(Me.FirstFieldLabel)
        Me.ControlsPanel.Controls.Add(Me.FirstFieldTextBox)
        Me.ControlsPanel.Controls.Add(Me.questionHoverLabel)
        Me.ControlsPanel.Controls.Add(Me.SecondFieldLabel)
        Me.ControlsPanel.Controls.Add(Me.SecondFieldTextBox)
        Me.ControlsPanel.Controls.Add(Me.ConfirmButton)
        Me.ControlsPanel.Controls.Add(Me.CancelButton)
        Me.ControlsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlsPanel.Location = New System.Drawing.Point(0, 0)
        Me.ControlsPanel.Name = "ControlsPanel"
        Me.ControlsPanel.Size = New System.Drawing.Size(320, 106)
        Me.ControlsPanel.TabIndex = 0
        '
        'widthSettingPanel
        '
        Me.widthSettingPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.widthSettingPanel.Location = New System.Drawing.Point(0, 0)
        Me.widthSettingPanel.Name = "widthSettingPanel"
        Me.widthSettingPanel.Size = New System.Drawing.Size(320, 2)
        Me.widthSettingPanel.TabIndex = 7
        '
        'FirstFieldLabel
        '
        Me.FirstFieldLabel.Location = New System.Drawing.Point(10, 14)
        Me.FirstFieldLabel.Name = "FirstFieldLabel"
        Me.FirstFieldLabel.Size = New System.Drawing.Size(90, 18)
        Me.FirstFieldLabel.TabIndex = 0
        '
        'FirstFieldTextBox
        '
        Me.FirstFieldTextBox.Location = New System.Drawing.Point(105, 12)
        Me.FirstFieldTextBox.Name = "FirstFieldTextBox"
        Me.FirstFieldTextBox.Size = New System.Drawing.Size(180, 20)
        Me.FirstFieldTextBox.TabIndex = 1
        '
        'questionHoverLabel
        '
        Me.questionHoverLabel.Location = New System.Drawing.Point(290, 14)
        Me.questionHoverLabel.Name = "questionHoverLabel"
        Me.questionHoverLabel.Size = New System.Drawing.Size(20, 18)
        Me.questionHoverLabel.TabIndex = 6
        Me.questionHoverLabel.Text = "?"
        '
        'SecondFieldLabel
        '
        Me.SecondFieldLabel.Location = New System.Drawing.Point(10, 42)
        Me.SecondFieldLabel.Name = "SecondFieldLabel"
        Me.SecondFieldLabel.Size = New System.Drawing.Size(90, 18)
        Me.SecondFieldLabel.TabIndex = 2
        '
        'SecondFieldTextBox
        '
        Me.SecondFieldTextBox.Location = New System.Drawing.Point(105, 40)
        Me.SecondFieldTextBox.Name = "SecondFieldTextBox"
        Me.SecondFieldTextBox.Size = New System.Drawing.Size(180, 20)
        Me.SecondFieldTextBox.TabIndex = 3
        '
        'ConfirmButton
        '
        Me.ConfirmButton.Location = New System.Drawing.Point(105, 72)
        Me.ConfirmButton.Name = "ConfirmButton"
        Me.ConfirmButton.Size = New System.Drawing.Size(85, 24)
        Me.ConfirmButton.TabIndex = 4
        Me.ConfirmButton.Text = "&Login"
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(200, 72)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(85, 24)
        Me.CancelButton.TabIndex = 5
        Me.CancelButton.Text = "&Cancel"
        '
        'LoadDelayTimer
        '
        Me.LoadDelayTimer.Interval = 100
        '
        'RemoteConnectLoginForm
        '
        Me.AcceptButton = Me.ConfirmButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 156)
        Me.Controls.Add(Me.ControlsPanel)
        Me.Controls.Add(Me.StatusPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RemoteConnectLoginForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RemoteConnect"
        Me.StatusPanel.ResumeLayout(False)
        Me.ControlsPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StatusWaitingBar As Telerik.WinControls.UI.RadWaitingBar
    Friend WithEvents StatusLabel As Telerik.WinControls.UI.RadLabel
    Friend WithEvents FirstFieldLabel As Telerik.WinControls.UI.RadLabel
    Friend WithEvents SecondFieldLabel As Telerik.WinControls.UI.RadLabel
    Friend WithEvents FirstFieldTextBox As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents SecondFieldTextBox As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents ConfirmButton As Telerik.WinControls.UI.RadButton
    Friend WithEvents CancelButton As Telerik.WinControls.UI.RadButton
    Friend WithEvents StatusPanel As Telerik.WinControls.UI.RadPanel
    Friend WithEvents ControlsPanel As Telerik.WinControls.UI.RadPanel
    Friend WithEvents widthSettingPanel As Telerik.WinControls.UI.RadPanel
    Friend WithEvents LoadDelayTimer As System.Windows.Forms.Timer
    Friend WithEvents questionTooltip As System.Windows.Forms.ToolTip
    Friend WithEvents questionHoverLabel As Telerik.WinControls.UI.RadLabel
End Class
End Namespace
