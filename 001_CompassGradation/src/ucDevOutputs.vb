''' <summary>
''' Developer outputs page. Open builds it with the project, but the tree has no node for it,
''' so it shows nothing.
''' </summary>
Friend NotInheritable Class ucDevOutputs
    Inherits IContentControl

#Region "   Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal aoProject As Project)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        moProject = aoProject

    End Sub

#End Region

End Class
