Public Class ProjectInstaller

    ''' <summary>
    ''' InitializeComponent registers the installers that set the LocalSystem account and automatic
    ''' start.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

End Class
