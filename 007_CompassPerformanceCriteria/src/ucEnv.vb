' Environment landing panel whose three links each pass a section value to ChangeSection. The
' location, climate and exposure links open the EnvLocation, EnvClimate and EnvGeneral sections in
' turn. The control is NotInheritable and keeps no state of its own.
#Region "Imports"

#End Region

Friend NotInheritable Class ucEnv
    Inherits IContentControl

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Control Methods"

    Private Sub lnkLocation_LinkClicked( _
            ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
            Handles lnkLocation.LinkClicked
        ChangeSection(Application.eSection.EnvLocation)
    End Sub
    Private Sub lnkClimate_LinkClicked( _
            ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
            Handles lnkClimate.LinkClicked
        ChangeSection(Application.eSection.EnvClimate)
    End Sub
    Private Sub lnkExposure_LinkClicked( _
            ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
            Handles lnkExposure.LinkClicked
        ChangeSection(Application.eSection.EnvGeneral)
    End Sub

#End Region

End Class
