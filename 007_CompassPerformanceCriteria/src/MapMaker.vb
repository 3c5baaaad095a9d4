Partial Friend Class MapMaker

    ''' <summary>
    ''' Builds the state map and its route, shape and station fields.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

End Class
