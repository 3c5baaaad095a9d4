Friend NotInheritable Class ucPerformanceItem

  Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub

  Private Sub ucPerformanceItem_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    Me.SetHeight()
  End Sub

  Private mbAllowPaint As Boolean = True
  Friend WriteOnly Property AllowPaint() As Boolean
    Set(ByVal abNewValue As Boolean)
      mbAllowPaint = abNewValue
    End Set
  End Property

  Friend Property Title() As String
    Get
      Return txtTitle.Text
    End Get
    Set(ByVal asNewValue As String)
      txtTitle.Text = asNewValue
    End Set
  End Property

  Friend Sub AddItem(ByVal asText As String)
    Dim loText As New LORDATIX.TextBoxEx

    loText.AutoSize = LORDATIX.TextBoxEx.eAutoSize.VertBounds
    loText.BorderStyle = Windows.Forms.BorderStyle.None
    loText.Dock = DockStyle.Top
    loText.Font = New Drawing.Font(loText.Font.FontFamily, 10)
    loText.ReadOnly = True
    loText.Multiline = True

    ' put the new text box at the top of the panel (z-order of "0")
    pnlContent.Controls.Add(loText)
    ' Index 0 is docked last, so the new item lands below the title and all earlier items.
    ' SetHeight relies on this.
    pnlContent.Controls.SetChildIndex(loText, 0)

    loText.Text = asText

    ' the bottom will be bigger than the top because of add'l panel.  
    ' This is OK because here it takes advantage of docking padding.
    pnlContent.Height = loText.Bottom + 2

    ' now adjust the height of the user control.
    SetHeight()

  End Sub

  Friend Sub ClearItems()
    Dim lnIndex As Integer
    With pnlContent.Controls
      ' Stops at Count - 2 so the last child, the title box, is never removed.
      For lnIndex = (.Count - 2) To 0 Step -1
        Dim loCtl As Control = .Item(lnIndex)
        .RemoveAt(lnIndex)
        loCtl.Dispose()
      Next
    End With
  End Sub

  Private mbSetHeightRecursing As Boolean
  Friend Sub SetHeight()
    ' Setting Height raises Resize, which calls back here; the flag stops that loop. Controls(0)
    ' is the newest item, or the title when there are none.
    If mbSetHeightRecursing Then Exit Sub

    mbSetHeightRecursing = True

    ' adjust height of user control for new text (if properly docked)
    If Me.Height <> pnlContent.Controls(0).Bounds.Bottom + 2 Then
      Me.Height = pnlContent.Controls(0).Bounds.Bottom + 2
    End If

    mbSetHeightRecursing = False
  End Sub

  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    ' While AllowPaint is False, the base painting of this control is skipped.
    If mbAllowPaint Then
      MyBase.OnPaint(e)
    End If
  End Sub

End Class
