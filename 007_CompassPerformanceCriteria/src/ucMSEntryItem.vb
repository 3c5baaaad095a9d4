''' <summary>
''' Shows one text entry, keeping the control's height equal to its text box's height.
''' </summary>
Friend NotInheritable Class ucMSEntryItem

  Private Sub txtItem_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItem.Resize
    Me.Height = txtItem.Height
  End Sub

  Friend Sub LoadData(ByVal asText As String)
    txtItem.Text = asText
    Me.Height = txtItem.Height
  End Sub

End Class
