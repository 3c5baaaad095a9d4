' Shows a dialog where the user picks the kind of a new criterion with radio buttons and, for cost
' or user-defined kinds, types a name. Each radio handler records the type, turns the name box on
' or off and re-checks whether OK may be pressed. After the form closes, the caller reads
' CriterionType and CriterionName. Closing the form any way other than OK leaves the type as None.
Option Strict On
Option Explicit On

#Region " Imports "

Imports C1.Win.C1FlexGrid

Imports LORDATIX.Units

Imports LORDATIX.Utility.Windows.Forms

Imports Compass.Contracts
Imports Compass.BusinessLayer

Imports _Compass = Compass.BusinessLayer

#End Region ' Imports

Friend NotInheritable Class frmNewCriterion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the radio button handlers and reset to None on cancel or on any close that did not
    ''' come through OK, so None means nothing was chosen.
    ''' </summary>
    Private miType As eCriterionType
    Private msName As String
    ''' <summary>
    ''' Becomes True only in the OK handler. FormClosing also runs when OK closes the form, so this
    ''' flag is what keeps the chosen type.
    ''' </summary>
    Private mbAccepted As Boolean

#Region " Event Handlers "

#Region " Form Events "
#End Region ' Form Events

#Region " Control Events "

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        miType = eCriterionType.None
        Me.Close()
    End Sub

    Private Sub frmNewCriterion_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not mbAccepted Then
            miType = eCriterionType.None
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The name is kept only for kinds that enable the name box. Strength, slump and drying
        ' shrinkage end with an empty name.
        If txtName.Enabled Then
            msName = txtName.Text
        Else
            msName = ""
        End If
        ' This must be set before Close, or FormClosing would reset the type to None.
        mbAccepted = True
        Me.Close()
    End Sub


    Private Sub rbCost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCost.CheckedChanged
        miType = eCriterionType.Cost
        EnableName(True)
        EnableOK()
    End Sub

    Private Sub rbShrinkage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbShrinkage.CheckedChanged
        miType = eCriterionType.DryingShrinkage
        EnableName(False)
        EnableOK()
    End Sub

    Private Sub rbStrength_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbStrength.CheckedChanged
        miType = eCriterionType.Strength
        EnableName(False)
        EnableOK()
    End Sub

    Private Sub rbCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCustom.CheckedChanged
        miType = eCriterionType.UserDefined
        EnableName(True)
        EnableOK()
    End Sub

    Private Sub rbSlump_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSlump.CheckedChanged
        miType = eCriterionType.Slump
        EnableName(False)
        EnableOK()
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        EnableOK()
    End Sub

#End Region ' Control Events

#End Region ' Event Handlers

#Region " Constructors "

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call	

    End Sub

#End Region ' Constructors

#Region " Properties "

    Friend ReadOnly Property CriterionName() As String
        Get
            Return msName
        End Get
    End Property

    Friend ReadOnly Property CriterionType() As eCriterionType
        Get
            Return miType
        End Get
    End Property

#End Region ' Properties

#Region " Methods "

    Private Sub EnableName(ByVal abEnable As Boolean)
        lblName.Enabled = abEnable
        txtName.Enabled = abEnable
    End Sub

    ''' <summary>
    ''' When the name box is enabled, OK needs a non-empty name. For example, Cost with an empty box
    ''' disables OK and shows the error message, while Slump enables OK whatever the text is.
    ''' </summary>
    Private Sub EnableOK()
        If txtName.Enabled Then
            btnOK.Enabled = (txtName.Text.Length > 0)
        Else
            btnOK.Enabled = True
        End If

        If btnOK.Enabled Then
            epName.SetError(txtName, "")
        Else
            epName.SetError(txtName, "A name must be provided for the new criterion.")
        End If

    End Sub

#End Region ' Methods

End Class
