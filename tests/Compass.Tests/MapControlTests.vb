Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports Dundas.Maps.WinControl

' The map control's design-time pieces (004), driven as a forms designer would drive them.
Public Class MapControlTests

  <Fact>
  Public Sub MapPointConverterRoundTripsTextAndInstanceDescriptor()
    ' TypeDescriptor returns the converter declared for MapPoint, which is the same one a property
    ' grid uses.
    Dim loConverter As TypeConverter = TypeDescriptor.GetConverter(GetType(MapPoint))
    ' Invariant culture makes "." the decimal point and ", " the separator, in both directions.
    Dim loPoint As MapPoint = CType(loConverter.ConvertFromString(Nothing, CultureInfo.InvariantCulture, "1.5, 2"), MapPoint)

    Assert.Equal(1.5, loPoint.X)
    Assert.Equal(2.0, loPoint.Y)
    Assert.Equal("1.5, 2", loConverter.ConvertToString(Nothing, CultureInfo.InvariantCulture, loPoint))
    ' An InstanceDescriptor is what designer code generation writes out. Invoke runs the
    ' constructor it names with its arguments.
    Dim loDescriptor As InstanceDescriptor = CType(loConverter.ConvertTo(loPoint, GetType(InstanceDescriptor)), InstanceDescriptor)
    Dim loRebuilt As MapPoint = CType(loDescriptor.Invoke(), MapPoint)
    Assert.Equal(loPoint.X, loRebuilt.X)
    Assert.Equal(loPoint.Y, loRebuilt.Y)
  End Sub

  <Fact>
  Public Sub PanelMarginsConvertAsTypeDescriptorAsks()
    Dim loConverter As TypeConverter = TypeDescriptor.GetConverter(GetType(PanelMargins))
    Dim loMargins As PanelMargins = CType(loConverter.ConvertFromString(Nothing, CultureInfo.InvariantCulture, "1, 2, 3, 4"), PanelMargins)

    Assert.Equal(3, loMargins.Right)
    Assert.Equal("1, 2, 3, 4", loConverter.ConvertToString(Nothing, CultureInfo.InvariantCulture, loMargins))
    ' The converter exposes four properties for a PanelMargins, so the grid shows them as four
    ' sub-items.
    Assert.Equal(4, loConverter.GetProperties(loMargins).Count)
  End Sub

  <Fact>
  Public Sub FrameRendererDrawsIntoABitmap()
    Using loBitmap As New Bitmap(120, 120)
      Using g As Graphics = Graphics.FromImage(loBitmap)
        g.Clear(Color.White)
        Dim loFrame As New Frame With {.FrameStyle = MapFrameStyle.FlatShadowBorder, .BackColor = Color.Blue}
        ' The frame fills 100 by 100 of a 120 by 120 bitmap, and it has a blue back colour. The
        ' pixel at 50,50 lies inside it and must no longer be white.
        loFrame.Draw(loFrame.CreateRenderer(), New MapGraphics(Nothing) With {.Graphics = g}, New RectangleF(0, 0, 100, 100))
      End Using
      Assert.NotEqual(Color.White.ToArgb(), loBitmap.GetPixel(50, 50).ToArgb())
    End Using
  End Sub

  ' The host's part of a drop-down pad: the object edited and the property it writes.
  Public Class Holder
    ''' <summary>
    ''' This starting value of 10,10 is what Escape must bring back.
    ''' </summary>
    Public Property Location As MapLocation = New MapLocation(Nothing, 10, 10)
  End Class

  ''' <summary>
  ''' This context points the editor at Holder's Location property and returns no services. Its
  ''' change calls accept every edit.
  ''' </summary>
  Private Class Context
    Implements ITypeDescriptorContext
    Public Holder As New Holder
    Public ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
    Public ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
      Get
        Return Holder
      End Get
    End Property
    Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
      Get
        Return TypeDescriptor.GetProperties(Holder)("Location")
      End Get
    End Property
    Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
    End Sub
    Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
      Return True
    End Function
    Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
      Return Nothing
    End Function
  End Class

  Private Class Pad
    Inherits MapLocationEditor
    Public Sub New(aoContext As Context)
      ' The pad is 100 by 100 and starts from the holder's current location.
      MyBase.New(aoContext.Holder.Location, 100, 100, aoContext)
    End Sub
    ''' <summary>
    ''' These expose the protected mouse and dialog-key handlers so the test can send input without
    ''' a window.
    ''' </summary>
    Public Sub ClickAt(x As Integer, y As Integer)
      OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub
    Public Sub Key(k As Keys)
      ProcessDialogKey(k)
    End Sub
  End Class

  <Fact>
  Public Sub LocationPadWritesClicksAndArrowKeysThroughItsContext()
    Dim loContext As New Context
    Using loPad As New Pad(loContext)
      ' Clicking the centre of the pad writes a new location through the context.
      loPad.ClickAt(50, 50)
      Dim lfX As Single = loContext.Holder.Location.X
      Assert.NotEqual(10.0F, lfX)

      loPad.Key(Keys.Right)
      loPad.Key(Keys.Down)
      ' Right moves X by one from its rounded value; Down leaves X alone. For example, 50.3
      ' becomes Round(51.3) = 51.
      Assert.Equal(CSng(Math.Round(lfX + 1)), loContext.Holder.Location.X)

      loPad.Key(Keys.Escape)
      ' Escape restores the value the pad started from.
      Assert.Equal(10.0F, loContext.Holder.Location.X)
    End Using
  End Sub

  <Fact>
  Public Sub MapDesignerListsItsVerbsAndRunsSetDefaultFonts()
    Using loSurface As New DesignSurface()
      ' A UserControl root lets the host create components.
      loSurface.BeginLoad(GetType(UserControl))
      Dim loHost As IDesignerHost = CType(loSurface.GetService(GetType(IDesignerHost)), IDesignerHost)
      Dim loMap As MapControl = CType(loHost.CreateComponent(GetType(MapControl)), MapControl)
      Dim loDesigner As MapDesigner = CType(loHost.GetDesigner(loMap), MapDesigner)
      Assert.Equal(7, loDesigner.Verbs.Count)
      loMap.Shapes.Add(New Shape With {.Name = "Kept"})
      loMap.BackColor = Color.Khaki
      loMap.Font = New Font(FontFamily.GenericSerif, 20)

      ' The verb asks before it resets; the answer is given as a user would click it.
      Dim lsAsked As String = Nothing
      ' The verb shows a confirmation while it runs. This timer records the open form's title and
      ' clicks its Yes button, ignoring the & mnemonic marker.
      Dim loAnswer As New Timer With {.Interval = 200}
      AddHandler loAnswer.Tick, Sub()
                                  For Each loForm As Form In Application.OpenForms
                                    lsAsked = loForm.Text
                                    For Each loButton As Control In loForm.Controls
                                      If loButton.Text.Replace("&", "") = "Yes" Then CType(loButton, Button).PerformClick() : Exit Sub
                                    Next
                                  Next
                                End Sub
      loAnswer.Start()
      ' The sixth verb is invoked, and it runs modally until the timer answers.
      loDesigner.Verbs(5).Invoke()
      loAnswer.Stop()
      Assert.Equal("Default Fonts", lsAsked)
      ' "none" is no serializable content: the reset keeps the shapes and colours; the fonts are reset.
      Assert.Equal(1, loMap.Shapes.Count)
      Assert.Equal(Color.Khaki, loMap.BackColor)
      ' The reset changes the 20-point font, but the shapes and the back colour are left as they
      ' were.
      Assert.NotEqual(20.0F, loMap.Font.Size)
    End Using
  End Sub

End Class
