''' <summary>
''' Developer output page, one for each log file name Open passes. The tree has no node for it, so
''' it shows nothing.
''' </summary>
Friend NotInheritable Class ucDeveloperOutput
    Inherits IContentControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal asFile As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
