''' <summary>
''' A user control for editing one criterion's importance weight and its desirability curve, which
''' is a list of value/desirability points shown in a grid and a chart. Setting Criterion fills the
''' controls from that object. Each user edit writes straight back to the criterion, redraws the
''' chart and calls ClearMixes on the optimization. Optimization must therefore be assigned before
''' the user edits anything. The mbLoading flag stops the change handlers from treating this
''' control's own updates as user input.
''' </summary>
Friend NotInheritable Class ucCriterionDesirability

    ''' <summary>
    ''' It starts as True so that change events raised before any criterion is loaded are ignored.
    ''' </summary>
    Private mbLoading As Boolean = True
    Private moCriterion As Criterion
    Private moOptimization As Optimization

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


#End Region

    Friend WriteOnly Property Criterion() As Criterion
        Set(ByVal Value As Criterion)
            moCriterion = Value
            LoadData()
        End Set
    End Property

    Friend WriteOnly Property Optimization() As Optimization
        Set(ByVal Value As Optimization)
            moOptimization = Value
        End Set
    End Property

    Private Sub LoadData()
        ' The flag is raised while the controls are filled so the TextChanged and ValueChanged
        ' handlers skip writing back and clearing mixes.
        mbLoading = True
        Me.txtImportance.Text = moCriterion.Weight.ToString
        Me.udNumPoints.Value = moCriterion.DesirabilityNumPoints.GetValue
        Call LoadGrid()
        moCriterion.DrawDesirabilityChart(Me.chartDesirability)
        mbLoading = False
    End Sub

    Private Sub LoadGrid()
        Dim iRow As Integer
        With Me.grdDesirability
            .Redraw = False
            ' Row 0 is the header, so there is one extra row. For example, 5 points give 6 rows,
            ' and grid rows 1 to 5 map to array indexes 0 to 4.
            .Rows.Count = moCriterion.DesirabilityNumPoints.GetValue + 1
            If moCriterion.DesirabilityX.HasUnits Then
                .Cols(0).Caption = "Value " & moCriterion.DesirabilityX.Unit.ToString(True)
            Else
                .Cols(0).Caption = "Value"
            End If
            .Cols(1).Caption = "Desirability"
            For iRow = 1 To moCriterion.DesirabilityNumPoints.GetValue
                .Item(iRow, 0) = moCriterion.DesirabilityX.ToString(iRow - 1)
                .Item(iRow, 1) = moCriterion.DesirabilityY.ToString(iRow - 1)
            Next iRow
            .Redraw = True
        End With
    End Sub

    Private Sub udNumPoints_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles udNumPoints.ValueChanged
        If Not mbLoading Then
            With CType(sender, NumericUpDown)
                LogTrace(Me.Name, .Name, .Value.ToString)
                moCriterion.DesirabilityNumPoints.SetValue(CInt(.Value))
                ' Both arrays are resized to the new count before LoadGrid runs, so its loop reads
                ' exactly that many entries from each.
                moCriterion.DesirabilityX.SetArraySize(CInt(.Value), True)
                moCriterion.DesirabilityY.SetArraySize(CInt(.Value), True)
                Call LoadGrid()
                moCriterion.DrawDesirabilityChart(Me.chartDesirability)
                moOptimization.ClearMixes()
            End With
        End If
    End Sub

    Private Sub txtImportance_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportance.TextChanged
        If Not mbLoading Then
            With CType(sender, TextBox)
                LogTrace(Me.Name, .Name, .Text)
                ' Text that is not numeric is ignored, so the weight keeps its last valid value
                ' and the mixes stay.
                If IsNumeric(.Text) Then
                    moCriterion.Weight.SetValue(CSng(.Text))
                    moOptimization.ClearMixes()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' No mbLoading check is made here, because LoadGrid sets cells in code, which does not raise
    ''' this event.
    ''' </summary>
    Private Sub grdDesirability_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdDesirability.AfterEdit
        Dim siX As Single
        Dim siY As Integer
        With CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)
            LogTrace(Me.Name, .Name, e.Row.ToString & "," & e.Col.ToString & "," & grdDesirability.Item(e.Row, e.Col).ToString)
            If e.Col = 0 Then
                siX = CSng(grdDesirability.Item(e.Row, e.Col))
                moCriterion.DesirabilityX.SetValue(siX, e.Row - 1)
            ElseIf e.Col = 1 Then
                ' Desirability is kept as a whole number, so an entry of 2.6 is stored as 3.
                siY = CInt(grdDesirability.Item(e.Row, e.Col))
                moCriterion.DesirabilityY.SetValue(siY, e.Row - 1)
            End If
            moCriterion.DrawDesirabilityChart(Me.chartDesirability)
            moOptimization.ClearMixes()
        End With
    End Sub

    Private Sub grdDesirability_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdDesirability.KeyDown
        ' Both Ctrl+C and Ctrl+Insert copy the grid.
        If e.Control And _
            (e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert) Then
            Call CopyGridToClipboard(CType(sender, C1.Win.C1FlexGrid.C1FlexGrid))
        End If
    End Sub
End Class
