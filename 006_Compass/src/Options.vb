''' <summary>
''' Holds the user's persistent settings and round-trips them through an XML file in the application
''' data folder. The shared LoadOptions either deserializes that file or falls back to a new
''' instance whose field initializers supply the defaults. It then stores the result in the global
''' goOptions, records the file path for later saves and copies the default data path to gsPathData.
''' Save writes the same instance back over that file, so LoadOptions must run before any Save.
''' XmlSerializer handles only public read-write properties, so the Friend write-only File path is
''' never written to the XML.
''' </summary>
Public Class Options

    ''' <summary>
    ''' Full path of the options file. It is set only through File after loading and is used by
    ''' Save, which cannot write without it.
    ''' </summary>
    Private msFile As String

    ''' <summary>
    ''' Field initializers are the defaults. They apply to a new instance and also to any setting
    ''' absent from an existing file, because the serializer builds the object with these values
    ''' before reading the elements.
    ''' </summary>
    Private msDefaultPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    Private mbTrace As Boolean = True
    Private mbMetric As Boolean = False
    Private msUserName As String = ""
    Private miNumMRUFiles As Integer = 4
    Private mbShowFullMRUPath As Boolean = True
    Private miWindowState As FormWindowState = FormWindowState.Normal
    ''' <summary>
    ''' Has no initializer, so it stays an empty rectangle until set.
    ''' </summary>
    Private moWindowBounds As Rectangle
    Private miContentsWidth As Integer = 150
    ''' <summary>
    ''' Nothing until set; readers such as Start2.LoadRecent check for Nothing before iterating.
    ''' </summary>
    Private msMRUFiles() As String
    Private mbDigitGrouping As Boolean = True
    Private msKnowledgeBaseSource As String = ""

    Public Property DigitGrouping() As Boolean
        Get
            Return mbDigitGrouping
        End Get
        Set(ByVal Value As Boolean)
            mbDigitGrouping = Value
        End Set
    End Property

    Public Property MRUFiles() As String()
        Get
            Return msMRUFiles
        End Get
        Set(ByVal Value As String())
            msMRUFiles = Value
        End Set
    End Property

    Public Property ContentsWidth() As Integer
        Get
            Return miContentsWidth
        End Get
        Set(ByVal Value As Integer)
            miContentsWidth = Value
        End Set
    End Property

    Public Property WindowBounds() As Rectangle
        Get
            Return moWindowBounds
        End Get
        Set(ByVal Value As Rectangle)
            moWindowBounds = Value
        End Set
    End Property

    Public Property DefaultPath() As String
        Get
            Return msDefaultPath
        End Get
        Set(ByVal Value As String)
            msDefaultPath = Value
        End Set
    End Property

    Public Property Metric() As Boolean
        Get
            Return mbMetric
        End Get
        Set(ByVal Value As Boolean)
            mbMetric = Value
        End Set
    End Property

    Public Property Trace() As Boolean
        Get
            Return mbTrace
        End Get
        Set(ByVal Value As Boolean)
            mbTrace = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return msUserName
        End Get
        Set(ByVal Value As String)
            msUserName = Value
        End Set
    End Property

    Public Property NumMRUFiles() As Integer
        Get
            Return miNumMRUFiles
        End Get
        Set(ByVal Value As Integer)
            miNumMRUFiles = Value
        End Set
    End Property

    Public Property ShowFullMRUPath() As Boolean
        Get
            Return mbShowFullMRUPath
        End Get
        Set(ByVal Value As Boolean)
            mbShowFullMRUPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Address Help > Update Knowledge Base downloads KnowledgeBase.zip from (an http:// or file://
    ''' URL). Empty until set in Options.xml.
    ''' </summary>
    Public Property KnowledgeBaseSource() As String
        Get
            Return msKnowledgeBaseSource
        End Get
        Set(ByVal Value As String)
            msKnowledgeBaseSource = Value
        End Set
    End Property

    Friend WriteOnly Property File() As String
        Set(ByVal Value As String)
            msFile = Value
        End Set
    End Property

    Public Property WindowState() As FormWindowState
        Get
            Return miWindowState
        End Get
        Set(ByVal Value As FormWindowState)
            miWindowState = Value
        End Set
    End Property

    Friend Shared Sub LoadOptions()
        Dim lsFile As String = gsPathAppData & "Options.xml"
        If IO.File.Exists(lsFile) Then
            Dim loSerializer As New Xml.Serialization.XmlSerializer(GetType(Options))
            Dim loReader As New IO.FileStream(lsFile, IO.FileMode.Open, IO.FileAccess.Read)
            ' Deserialize returns Object; assigning it straight to goOptions relies on late
            ' conversion to Options.
            goOptions = loSerializer.Deserialize(loReader)
            loReader.Close()
        Else
            ' No file yet, so every setting takes its default.
            goOptions = New Options
        End If
        ' Set after both branches so that a later Save writes to this path even when the file did
        ' not exist yet.
        goOptions.File = lsFile
        ' Data files default to the saved DefaultPath, which starts as My Documents.
        gsPathData = goOptions.DefaultPath
    End Sub

    Friend Sub Save()
        ' LogTrace reads goOptions.Trace, so this relies on goOptions already being set.
        LogTrace("Options", "Save", "")
        Dim loSerializer As New Xml.Serialization.XmlSerializer(GetType(Options))
        ' False overwrites rather than appends, and the file is written as UTF-16.
        Dim loWriter As New IO.StreamWriter(msFile, False, System.Text.Encoding.Unicode)
        loSerializer.Serialize(loWriter, Me)
        loWriter.Close()
    End Sub

End Class
