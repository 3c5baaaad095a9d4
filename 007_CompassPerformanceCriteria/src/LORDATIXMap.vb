' Map control whose painting can be suspended in nested pairs; OnPaint is skipped until the
' outermost suspension is resumed.
Imports Dundas.Maps.WinControl

Friend Class LORDATIXMap
  Inherits MapControl

  Private mbCanPaint As Boolean = True
  Private moCanPaint As New LORDATIX.BooleanStack

  Friend Sub ResumePainting()
    ' Restores the flag saved by the matching SuspendPainting, so calls must be paired.
    mbCanPaint = moCanPaint.Pop
  End Sub

  Friend Sub SuspendPainting()
    moCanPaint.Push(mbCanPaint)
    mbCanPaint = False
  End Sub

  Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
    If mbCanPaint Then
      MyBase.OnPaint(pe)
    End If
  End Sub

End Class
