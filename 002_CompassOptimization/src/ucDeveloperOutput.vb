''' <summary>
''' Developer page showing one of the text logs the native libraries write, read again on every
''' LoadData.
''' </summary>
Friend NotInheritable Class ucDeveloperOutput
    Inherits IContentControl

    Private msFile As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' asFile is the log's file name; a relative name is looked up from the working folder.
    ''' </summary>
    Public Sub New(ByVal asFile As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        msFile = asFile

    End Sub

    Friend Overrides Sub LoadData()
        lblFile.Text = msFile
        If IO.File.Exists(msFile) Then
            txtOutput.Text = IO.File.ReadAllText(msFile)
        Else
            txtOutput.Text = ""
        End If
    End Sub

End Class
