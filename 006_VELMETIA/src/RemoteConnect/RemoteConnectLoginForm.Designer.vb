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
