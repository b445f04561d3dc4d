' Stand-in for Telerik's WinForms controls (Telerik.WinControls.UI), which no registry here serves:
' only the controls and members the RemoteConnect login window (006) uses, each a thin subclass of
' the matching WinForms control.
Imports System.Windows.Forms

Namespace Telerik.WinControls.UI

    Public Class RadForm
        Inherits Form
    End Class

    Public Class RadLabel
        Inherits Label
    End Class

    Public Class RadTextBox
        Inherits TextBox
    End Class

    Public Class RadButton
        Inherits Button
    End Class

    Public Class RadPanel
        Inherits Panel
    End Class

    ''' <summary>
    ''' A progress bar that runs its marquee while waiting.
    ''' </summary>
    Public Class RadWaitingBar
        Inherits ProgressBar

        Public Sub StartWaiting()
            Style = ProgressBarStyle.Marquee
        End Sub

        Public Sub EndWaiting()
            Style = ProgressBarStyle.Blocks
        End Sub
    End Class
End Namespace
