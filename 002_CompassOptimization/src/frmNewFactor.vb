''' <summary>
''' A dialog where the user picks one kind of factor with radio buttons and, for some kinds, types a
''' name. Callers read FactorType and FactorName after it closes. Each radio handler records the
''' kind, enables or disables the name box, then rechecks whether OK is allowed. OK sets the
''' accepted flag before closing so FormClosing keeps the choice, and every other way of closing
''' resets the kind to None.
''' </summary>
Friend NotInheritable Class frmNewFactor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds None after any close other than OK, which is how a cancelled dialog is told apart
    ''' from a choice.
    ''' </summary>
    Private miFactorType As eFactorType
    ''' <summary>
    ''' Written only by the OK handler, so it stays Nothing unless OK was pressed.
    ''' </summary>
    Private msName As String
    ''' <summary>
    ''' Only the OK handler sets this, and FormClosing reads it to decide whether to keep the chosen
    ''' kind.
    ''' </summary>
    Private mbAccepted As Boolean

#Region " Event Handlers "

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        miFactorType = eFactorType.None
        Me.Close()
    End Sub

    Private Sub frmNewFactor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not mbAccepted Then
            miFactorType = eFactorType.None
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Kinds that take no name report an empty string, so text typed under an earlier choice is
        ' dropped.
        If Me.txtName.Enabled Then
            msName = Me.txtName.Text
        Else
            msName = ""
        End If
        mbAccepted = True
        Me.Close()
    End Sub

    Private Sub rbFiber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFiber.CheckedChanged
        miFactorType = eFactorType.Fiber
        EnableName(True)
        EnableOK()
    End Sub

    Private Sub rbWaterCement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbWaterCement.CheckedChanged
        miFactorType = eFactorType.WaterCementRatio
        EnableName(False)
        EnableOK()
    End Sub

    Private Sub rbWaterCementitious_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbWaterCementitious.CheckedChanged
        miFactorType = eFactorType.WaterCementitousRatio
        EnableName(False)
        EnableOK()
    End Sub

    Private Sub rbAir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAir.CheckedChanged
        miFactorType = eFactorType.AirContent
        EnableName(False)
        EnableOK()
    End Sub

    Private Sub rbAggregate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAggregate.CheckedChanged
        miFactorType = eFactorType.Aggregate
        EnableName(True)
        EnableOK()
    End Sub

    Private Sub rbAdmixture_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAdmixture.CheckedChanged
        miFactorType = eFactorType.Admixture
        EnableName(True)
        EnableOK()
    End Sub

    Private Sub rbSCM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSCM.CheckedChanged
        miFactorType = eFactorType.SCM
        EnableName(True)
        EnableOK()
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        EnableOK()
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Empty when the chosen kind takes no name, and Nothing after a cancelled dialog.
    ''' </summary>
    Friend ReadOnly Property FactorName() As String
        Get
            Return msName
        End Get
    End Property

    Friend ReadOnly Property FactorType() As eFactorType
        Get
            Return miFactorType
        End Get
    End Property

#End Region

#Region " Subs and Functions "

    Private Sub EnableName(ByVal abEnable As Boolean)
        Me.lblName.Enabled = abEnable
        Me.txtName.Enabled = abEnable
    End Sub

    Private Sub EnableOK()

        ' A name is required only while the box is enabled. For example, Fiber with an empty box
        ' disables OK and shows the error, while Air content always enables OK.
        If Me.txtName.Enabled Then
            Me.btnOK.Enabled = (Me.txtName.Text.Length > 0)
        Else
            Me.btnOK.Enabled = True
        End If

        If Me.btnOK.Enabled Then
            ' An empty message clears any error shown beside the name box.
            Me.epName.SetError(Me.txtName, "")
        Else
            Me.epName.SetError(Me.txtName, "A name must be provided for the new factor.")
        End If

    End Sub

#End Region

End Class
