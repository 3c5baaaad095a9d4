''' <summary>
''' Start page form that offers one bar per project type, each starting with a Create New Project
''' link followed by recently used files of that type. Clicks become the NewProject or OpenFile
''' events for the host form to handle, and the link's Tag decides which. UpdateMRULists rebuilds
''' the recent-file links from goOptions.MRUFiles and depends on the four bars that the Load handler
''' adds, in that order, at indices 0 to 3. Loading also fills the tip panel through
''' ucKBEntry.LoadData.
''' </summary>
Friend NotInheritable Class Start2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Raised with the project type stored in a create link's Tag.
    ''' </summary>
    Friend Event NewProject(ByVal aiType As Common.Enumerations.eProjectType)
    ''' <summary>
    ''' Raised with the full path stored in a recent-file link's Tag.
    ''' </summary>
    Friend Event OpenFile(ByVal asFile As String)

    Private Sub Start2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim loBar As vbAccelerator.Components.Controls.ExplorerBar
        Dim loItem As vbAccelerator.Components.Controls.ExplorerBarLinkItem

        ' Bar order here fixes the indices UpdateMRULists uses: Mix Expert 0, Gradation 1,
        ' Proportioning 2, Optimization 3.
        loBar = New vbAccelerator.Components.Controls.ExplorerBar
        loBar.Text = "Mix Expert"
        loItem = New vbAccelerator.Components.Controls.ExplorerBarLinkItem
        loItem.IconIndex = 0
        ' The enum tag marks this as a create link; LoadRecent keeps item 0 and replaces only the
        ' items that follow it.
        loItem.Tag = Compass.Common.Enumerations.eProjectType.DesignCriteria
        loItem.Text = "Create New Project"
        loBar.Items.Add(loItem)
        navbProjects.Bars.Add(loBar)

        loBar = New vbAccelerator.Components.Controls.ExplorerBar
        loBar.Text = "Gradation"
        loItem = New vbAccelerator.Components.Controls.ExplorerBarLinkItem
        loItem.IconIndex = 0
        loItem.Tag = Compass.Common.Enumerations.eProjectType.Gradation
        loItem.Text = "Create New Project"
        loBar.Items.Add(loItem)
        navbProjects.Bars.Add(loBar)

        loBar = New vbAccelerator.Components.Controls.ExplorerBar
        loBar.Text = "Proportioning"
        loItem = New vbAccelerator.Components.Controls.ExplorerBarLinkItem
        loItem.IconIndex = 0
        loItem.Tag = Compass.Common.Enumerations.eProjectType.Proportioning
        loItem.Text = "Create New Project"
        loBar.Items.Add(loItem)
        navbProjects.Bars.Add(loBar)

        loBar = New vbAccelerator.Components.Controls.ExplorerBar
        loBar.Text = "Optimization"
        loItem = New vbAccelerator.Components.Controls.ExplorerBarLinkItem
        loItem.IconIndex = 0
        loItem.Tag = Compass.Common.Enumerations.eProjectType.Optimization
        loItem.Text = "Create New Project"
        loBar.Items.Add(loItem)
        navbProjects.Bars.Add(loBar)

        ucKBEntry.LoadData()
    End Sub

    Private Sub navbProjects_ItemClick(ByVal sender As Object, ByVal args As vbAccelerator.Components.Controls.ExplorerBarItemClickEventArgs) Handles navbProjects.ItemClick
        ' Create links carry an enum value, which IsNumeric accepts, while recent-file links carry
        ' a path string. A path that happened to parse as a number would be taken as a project
        ' type.
        If IsNumeric(args.Item.Tag) Then
            RaiseEvent NewProject(CInt(args.Item.Tag))
        Else
            RaiseEvent OpenFile(CStr(args.Item.Tag))
        End If
    End Sub

    Private Sub LoadRecent(ByVal aoBar As vbAccelerator.Components.Controls.ExplorerBar, ByVal asExtension As String)
        Dim loItem As vbAccelerator.Components.Controls.ExplorerBarLinkItem
        With aoBar.Items
            ' Removes from the end down to index 1, so the indices of items still to remove don't
            ' shift and the create link at index 0 survives.
            For i As Integer = .Count - 1 To 1 Step -1
                .RemoveAt(i)
            Next
            If Not goOptions.MRUFiles Is Nothing Then
                ' Links appear in the same order as MRUFiles. For C:\Work\Mix1.CMPGRD under the
                ' Gradation bar, the link reads Mix1, its tooltip is C:\Work and its Tag is the
                ' full path.
                For Each lsFile As String In goOptions.MRUFiles
                    ' Matches the extension without the dot, ignoring case.
                    If lsFile.EndsWith(asExtension, StringComparison.OrdinalIgnoreCase) Then
                        loItem = New vbAccelerator.Components.Controls.ExplorerBarLinkItem
                        loItem.IconIndex = 1
                        loItem.Text = IO.Path.GetFileNameWithoutExtension(lsFile)
                        loItem.ToolTipText = IO.Path.GetDirectoryName(lsFile)
                        loItem.Tag = lsFile
                        .Add(loItem)
                    End If
                Next
            End If
        End With
    End Sub

    Friend Sub UpdateMRULists()
        ' Each suffix must match the bar index set in Start2_Load; calling this before Load has
        ' run would find no bars.
        LoadRecent(navbProjects.Bars(0), "cmppfc")
        LoadRecent(navbProjects.Bars(1), "cmpgrd")
        LoadRecent(navbProjects.Bars(2), "cmppro")
        LoadRecent(navbProjects.Bars(3), "cmpopt")
    End Sub

End Class
