''' <summary>
''' Developer folder page. Open builds it, but the tree has no node for it, so it shows nothing.
''' </summary>
Friend NotInheritable Class ucDeveloperFolder
    Inherits IContentControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
