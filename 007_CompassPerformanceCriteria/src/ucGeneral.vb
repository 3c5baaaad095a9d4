Imports Compass.Common

''' <summary>
''' Page for a project's general details. Every text change is written straight to the bound project
''' and flags it changed.
''' </summary>
Friend NotInheritable Class ucGeneral

    Private Sub txtProjectName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProjectName.TextChanged
        ' Ready is False while LoadData fills the boxes, so filling them writes nothing back.
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.ProjectName.SetValue(.Text)
                goStatus.Changed = True
            End With
        End If
    End Sub

    Private Sub txtProjectID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProjectID.TextChanged
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.ProjectID.SetValue(.Text)
                goStatus.Changed = True
            End With
        End If
    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.UserName.SetValue(.Text)
                goStatus.Changed = True
            End With
        End If
    End Sub

    Private Sub txtComments_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtComments.TextChanged
        If Ready Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                moProject.Comments.SetValue(.Text)
                goStatus.Changed = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies the project's values into the boxes with Ready cleared, so the TextChanged handlers
    ''' neither write back nor flag the project.
    ''' </summary>
    Friend Overrides Sub LoadData()
        Ready = False
        With moProject
            txtProjectName.Text = .ProjectName.GetValue()
            txtProjectID.Text = .ProjectID.GetValue()
            txtUserName.Text = .UserName.GetValue()
            txtComments.Text = .Comments.GetValue()
        End With
        Ready = True
    End Sub

End Class
