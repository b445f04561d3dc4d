<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ZenriTec
    Inherits System.ServiceProcess.ServiceBase

    'UserService overrides dispose to clean up the component list.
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

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MyTimer = New System.Timers.Timer()
        CType(Me.MyTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'MyTimer
        '
        Me.MyTimer.AutoReset = False
        '
        'ZenriTec
        '
        Me.CanHandleSessionChangeEvent = False
        Me.CanShutdown = False
        Me.ServiceName = "ZenriTec"
        CType(Me.MyTimer, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents MyTimer As System.Timers.Timer
End Class
