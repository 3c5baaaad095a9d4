' A designer-built control that pairs a slider with min and max labels. Initialize sets the range
' and position from a TGSingle, and every slider move is raised again as ValueChanged with the
' integer position.
Imports Compass.Common

Partial Friend NotInheritable Class ucWaterAdjustment

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Friend Event ValueChanged(ByVal aoSender As ucWaterAdjustment, ByVal aiValue As Integer)

    Friend Sub Initialize(ByVal aoProperty As TGSingle, _
        ByVal asMinText As String, ByVal asMaxText As String)

        ' CInt rounds half to even, so a limit of 2.5 becomes 2 and 3.5 becomes 4. Minimum and
        ' Maximum are set before Value so the new position falls inside the range.
        trbSlider.Minimum = CInt(aoProperty.GetMin())
        trbSlider.Maximum = CInt(aoProperty.GetMax())
        trbSlider.Value = CInt(aoProperty.GetValue())
        lblMinimum.Text = asMinText
        lblMaximum.Text = asMaxText

    End Sub

    Private Sub ucWaterAdjustment_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Call Me.SuspendLayout()

        ' The height is pinned to the bottom of the minimum label, so any resize shows exactly
        ' down to that label.
        Me.Height = lblMinimum.Bounds.Bottom

        Call Me.ResumeLayout()
    End Sub

    Private Sub trbSlider_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles trbSlider.ValueChanged
        RaiseEvent ValueChanged(Me, trbSlider.Value)
    End Sub

    Friend ReadOnly Property Value() As Single
        Get
            ' The slider's integer position is widened to Single.
            Return trbSlider.Value
        End Get
    End Property

End Class
