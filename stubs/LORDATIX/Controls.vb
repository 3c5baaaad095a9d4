' Stand-in for the maker's utility library: ComboBoxEx, TextBoxEx and GaugeEx controls, written
' from the program's calls; not the vendor's code.

Namespace LORDATIX

#Region " ComboBoxEx "

  ''' <summary>
  ''' A drop-down list whose items can carry an integer value next to their text, and whose items
  ''' are drawn aligned as TextAlign says.
  ''' </summary>
  Public Class ComboBoxEx
    Inherits ComboBox

    ''' <summary>An item added with AddItem: the text shown and the value behind it.</summary>
    Public Class ComboBoxItem
      Private msText As String
      Private miValue As Integer

      Public Sub New(ByVal asText As String, ByVal aiValue As Integer)
        msText = asText
        miValue = aiValue
      End Sub

      Public ReadOnly Property Text() As String
        Get
          Return msText
        End Get
      End Property

      Public ReadOnly Property Value() As Integer
        Get
          Return miValue
        End Get
      End Property

      Public Overrides Function ToString() As String
        Return msText
      End Function
    End Class

    Private meTextAlign As StringAlignment = StringAlignment.Near

    Public Sub New()
      MyBase.New()
      Me.DrawMode = DrawMode.OwnerDrawFixed
    End Sub

    ''' <summary>Near draws the items on the left, Center in the middle, Far on the right.</summary>
    Public Property TextAlign() As StringAlignment
      Get
        Return meTextAlign
      End Get
      Set(ByVal Value As StringAlignment)
        meTextAlign = Value
        Me.Invalidate()
      End Set
    End Property

    ''' <summary>Adds an item showing asText and standing for aiValue.</summary>
    Public Sub AddItem(ByVal asText As String, ByVal aiValue As Integer)
      Me.Items.Add(New ComboBoxItem(asText, aiValue))
    End Sub

    ''' <summary>The selected item when it was added with AddItem; Nothing otherwise.</summary>
    Public ReadOnly Property CurrentItem() As ComboBoxItem
      Get
        Return TryCast(Me.SelectedItem, ComboBoxItem)
      End Get
    End Property

    ''' <summary>Selects the first item whose value is aiValue; selects nothing when there is none.</summary>
    Public Sub SetCurrentItem(ByVal aiValue As Integer)
      Dim loItem As ComboBoxItem

      For i As Integer = 0 To Me.Items.Count - 1
        loItem = TryCast(Me.Items(i), ComboBoxItem)
        If loItem IsNot Nothing AndAlso loItem.Value = aiValue Then
          Me.SelectedIndex = i
          Return
        End If
      Next
      Me.SelectedIndex = -1
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
      e.DrawBackground()
      If e.Index >= 0 AndAlso e.Index < Me.Items.Count Then
        Using loFormat As New StringFormat, loBrush As New SolidBrush(e.ForeColor)
          loFormat.Alignment = meTextAlign
          loFormat.LineAlignment = StringAlignment.Center
          loFormat.FormatFlags = StringFormatFlags.NoWrap
          loFormat.Trimming = StringTrimming.EllipsisCharacter
          e.Graphics.DrawString(Me.GetItemText(Me.Items(e.Index)), e.Font, loBrush, _
            New RectangleF(e.Bounds.X + 1, e.Bounds.Y, e.Bounds.Width - 2, e.Bounds.Height), loFormat)
        End Using
      End If
      e.DrawFocusRectangle()
      MyBase.OnDrawItem(e)
    End Sub
  End Class

#End Region

#Region " TextBoxEx "

  ''' <summary>A text box that can size itself to its text (AutoSize).</summary>
  Public Class TextBoxEx
    Inherits TextBox

    ''' <summary>How the box follows its text.</summary>
    Public Enum eAutoSize
      ''' <summary>The size is left alone.</summary>
      None
      ''' <summary>The width fits the text on one line.</summary>
      Horizontal
      ''' <summary>The height grows to the wrapped text, never below the height the box had when this was set.</summary>
      Vertical
      ''' <summary>The height fits the wrapped text exactly, growing and shrinking.</summary>
      VertBounds
      ''' <summary>The height is one line of text.</summary>
      SingleLine
    End Enum

    Private meAutoSize As eAutoSize = eAutoSize.None
    Private miMinimumHeight As Integer
    Private mbFitting As Boolean

    ''' <summary>How the box sizes itself to its text. Its Resize event follows every change it makes.</summary>
    Public Shadows Property AutoSize() As eAutoSize
      Get
        Return meAutoSize
      End Get
      Set(ByVal Value As eAutoSize)
        meAutoSize = Value
        miMinimumHeight = Me.Height
        FitToText()
      End Set
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
      MyBase.OnTextChanged(e)
      FitToText()
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
      MyBase.OnFontChanged(e)
      FitToText()
    End Sub

    Protected Overrides Sub OnMultilineChanged(ByVal e As EventArgs)
      MyBase.OnMultilineChanged(e)
      FitToText()
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
      MyBase.OnSizeChanged(e)
      ' A new width changes where the text wraps.
      FitToText()
    End Sub

    Protected Overrides Sub OnBorderStyleChanged(ByVal e As EventArgs)
      MyBase.OnBorderStyleChanged(e)
      FitToText()
    End Sub

    ''' <summary>Height of one line of text in this box.</summary>
    Private Function LineHeight() As Integer
      Return TextRenderer.MeasureText("Xg", Me.Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.TextBoxControl).Height
    End Function

    ''' <summary>Space the border and the text margins take, across and down.</summary>
    Private Function Chrome() As Size
      Select Case Me.BorderStyle
        Case BorderStyle.None
          Return New Size(2, 2)
        Case BorderStyle.FixedSingle
          Return New Size(6, 6)
        Case Else
          Return New Size(8, 7)
      End Select
    End Function

    Private Sub FitToText()
      Dim loChrome As Size
      Dim lsText As String
      Dim liWidth As Integer
      Dim liHeight As Integer

      If meAutoSize = eAutoSize.None OrElse mbFitting Then Return
      mbFitting = True
      Try
        loChrome = Chrome()
        lsText = Me.Text
        If lsText.Length = 0 Then lsText = " "
        Select Case meAutoSize
          Case eAutoSize.Horizontal
            liWidth = TextRenderer.MeasureText(lsText.Replace(vbCrLf, " ").Replace(vbLf, " "), Me.Font, _
              New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.TextBoxControl Or TextFormatFlags.SingleLine).Width
            Me.Width = liWidth + loChrome.Width + 4
            If Me.Multiline Then Me.Height = LineHeight() + loChrome.Height

          Case eAutoSize.Vertical, eAutoSize.VertBounds
            If Me.Multiline Then
              liWidth = Math.Max(1, Me.ClientSize.Width - 4)
              ' A trailing line break still opens a new line in the box.
              If lsText.EndsWith(vbLf) Then lsText &= " "
              liHeight = TextRenderer.MeasureText(lsText, Me.Font, New Size(liWidth, Integer.MaxValue), _
                TextFormatFlags.TextBoxControl Or TextFormatFlags.WordBreak).Height
              liHeight = Math.Max(liHeight, LineHeight()) + loChrome.Height
              If meAutoSize = eAutoSize.Vertical Then liHeight = Math.Max(liHeight, miMinimumHeight)
              Me.Height = liHeight
            End If

          Case eAutoSize.SingleLine
            If Me.Multiline Then Me.Height = LineHeight() + loChrome.Height
        End Select
      Finally
        mbFitting = False
      End Try
    End Sub
  End Class

#End Region

#Region " GaugeEx "

  ''' <summary>The gauge control as the program's pages use it.</summary>
  Public Class GaugeEx
    Inherits Dundas.Gauges.WinControl.GaugeContainer

    Public Sub New()
      MyBase.New()
    End Sub
  End Class

#End Region

End Namespace
