' Shows weather stations on a map and in a grid, and lets the user pick a project location by
' typing latitude and longitude or by clicking the map. The constructor loads the map, fills the
' grid with one row per station and adds station tooltips, then calls UpdateSelection. Both ways
' of picking a location call Geography.SelectLocation. When that returns True, UpdateSelection
' rebuilds the grid weights, symbol categories and sizes, and the star marker from the project's
' geography. moCenter and mfZoom are shared by the mouse handlers so that a click can be told
' apart from a pan or zoom.
Imports LORDATIX.Utility
Imports C1.Win.C1FlexGrid

Imports Compass.Common

Imports Dundas.Maps.WinControl

Friend Class ucEnvLocation
    Inherits IContentControl

    ''' <summary>
    ''' The view centre recorded after the last accepted view change; MouseUp selects a location
    ''' only if the current centre still equals it.
    ''' </summary>
    Private moCenter As PointF
    ''' <summary>
    ''' The zoom recorded alongside moCenter, compared the same way in MouseUp.
    ''' </summary>
    Private mfZoom As Single

    ''' <summary>
    ''' The star marking the virtual station's location. UpdateSelection removes it and creates it
    ''' again, so at most one exists at a time.
    ''' </summary>
    Private moUserSymbol As Symbol

#Region "  Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Public Sub New(ByVal aoProject As Project)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        moProject = aoProject

        ' LoadMap must run before the tooltip loop and UpdateSelection below, because both walk
        ' mapMain.Symbols.
        LoadMap()

        Dim loRow As Row
        Dim loSta As WeatherStation
        Dim loSymbol As Symbol
        With grdStations
            .SuspendRedraw()
            ' Only the header row at index 0 is kept, which is why UpdateSelection skips index 0.
            .Rows.Count = 1
            For Each loSta In moProject.Geography.Stations.Items
                loRow = .AddItem(loSta.City.ToString + ", " + loSta.State.ToString)
                ' The station key is stored on the row so UpdateSelection can still find the
                ' station after sorting reorders the rows.
                loRow.UserData = loSta.Key
                loRow.Visible = loSta.Selected.GetValue
            Next
            .AutoSizeCol(0)
            .ResumeRedraw()
        End With
        For Each loSymbol In mapMain.Symbols
            ' Each symbol loaded from the station shape file carries a STATIONID field that keys
            ' into Stations.
            loSta = moProject.Geography.Stations.Item(CStr(loSymbol.Item("STATIONID")))
            loSymbol.ToolTip = loSta.City.GetValue + ", " + loSta.State.GetValue
        Next

        UpdateSelection()

    End Sub

#End Region

    Private Sub btnSetLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetLocation.Click
        ' If either field is not numeric, nothing happens, and the Changed flag is not set either.
        If IsNumeric(txtLatitude.Text) AndAlso IsNumeric(txtLongitude.Text) Then
            If moProject.Geography.SelectLocation(CType(txtLatitude.Text, Single), CType(txtLongitude.Text, Single)) Then
                UpdateSelection()
            End If
            ' The project is marked changed even when SelectLocation returns False.
            goStatus.Changed = True
        End If
    End Sub

    Private Sub mapMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mapMain.MouseUp
        ' Static, so the array is built once and reused by every call.
        Static loHits() As Type = New Type() {GetType(Shape), GetType(Symbol)}

        Dim loResult As HitTestResult
        Dim loMapPoint As MapPoint

        If e.Button = MouseButtons.Left Then
            loResult = mapMain.HitTest(e.X, e.Y, loHits)
            ' Ensures panning does not select a location
            If loResult.Success And _
                    moCenter.Equals(mapMain.Viewport.ViewCenter.ToPoint()) And mfZoom = mapMain.Viewport.Zoom Then
                ' Viewport.Location.X is treated as a percentage of the control width. For
                ' example, with a width of 800 and X of 10, clicks at pixel 80 or less are
                ' ignored.
                If e.X > mapMain.Width * mapMain.Viewport.Location.X * 0.01 Then
                    loMapPoint = mapMain.PixelsToGeographic(New PointF(e.X, e.Y))
                    ' PixelsToGeographic gives longitude in X and latitude in Y, and
                    ' SelectLocation takes latitude first.
                    If moProject.Geography.SelectLocation(loMapPoint.Y, loMapPoint.X) Then
                        UpdateSelection()
                    End If
                    goStatus.Changed = True
                End If
            Else
                ' A missed hit or a moved view records the current view as the new baseline, so
                ' the next click made without panning is accepted.
                moCenter = mapMain.Viewport.ViewCenter.ToPoint()
                mfZoom = mapMain.Viewport.Zoom
            End If
        End If

    End Sub

    Private Sub mapMain_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mapMain.MouseWheel
        ' The cursor's geographic point is taken before the wheel zoom changes the view.
        Dim loMapPoint As MapPoint = mapMain.PixelsToGeographic(New PointF(e.X, e.Y))
        ' Only Centers if not zooming on the boundary
        If (e.Delta > 0 And mapMain.Viewport.Zoom < mapMain.Viewport.MaximumZoom) Or _
                (e.Delta < 0 And mapMain.Viewport.Zoom > mapMain.Viewport.MinimumZoom) Then
            ' Recentring only happens when the zoom can still change, so wheeling at a limit does
            ' not shift the map. moCenter is updated so that the recentring is not mistaken for a
            ' pan.
            mapMain.CenterView(loMapPoint)
            moCenter = mapMain.Viewport.ViewCenter.ToPoint()
        End If
    End Sub

    Private Sub mapMain_Zoom(ByVal sender As Object, ByVal e As System.EventArgs) Handles mapMain.Zoom
        ' Keeps mfZoom in step with any zoom, so the next MouseUp still counts as a click.
        mfZoom = mapMain.Viewport.Zoom
    End Sub

    Private Sub txtLatitude_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLatitude.TextChanged
        If IsNumeric(txtLatitude.Text) Then
            If CType(txtLatitude.Text, Double) > mapMain.MapLimits.MinimumY Then
            End If
            If CType(txtLatitude.Text, Double) < mapMain.MapLimits.MaximumY Then

            End If
        End If
    End Sub

    Private Sub txtLongitude_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLongitude.TextChanged
        If IsNumeric(txtLongitude.Text) Then
            If CType(txtLongitude.Text, Double) > mapMain.MapLimits.MinimumX Then
            End If
            If CType(txtLongitude.Text, Double) < mapMain.MapLimits.MaximumX Then

            End If
        End If
    End Sub

    Friend Overrides Sub LoadData()
        Ready = False
        ' Ready stays False for the whole refresh.
        UpdateSelection()
        Ready = True
    End Sub

    Private Sub LoadMap()
        mapMain.SuspendPainting()
        mapMain.Serializer.Format = SerializationFormat.Xml
        ' The saved XML layout loads first; the station and interstate shape files are then added
        ' on top of it.
        mapMain.Serializer.Load(System.IO.Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath) + "\Data\map.xml")
        mapMain.LoadFromShapeFile(System.IO.Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath) + "\Data\Wstation.shp", "STATIONID", True)
        mapMain.LoadFromShapeFile(System.IO.Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath) + "\Data\InterstateSystem.shp", "", False)
        mapMain.MouseWheelZooming = True

        mapMain.ZoomPanel.SnapToTickMarks = True

        Dim loSymbol As Symbol
        For Each loSymbol In mapMain.Symbols
            ' Every symbol starts as Unselected, matching the first rule added below.
            loSymbol.Category = "Unselected"
        Next
        CType(mapMain.Symbols.GetByName("11641"), Symbol).Visible = False
        Dim loRule As SymbolRule
        Dim loPredefineSymbol As PredefinedSymbol

        ' Rule order matters: UpdateSelection reads SymbolRules(0) for the unselected size of 5 by
        ' 5.
        loRule = New SymbolRule
        loRule.Category = "Unselected"
        loRule.SymbolField = "ID"
        loPredefineSymbol = New PredefinedSymbol()
        loPredefineSymbol.Height = 5
        loPredefineSymbol.Width = 5
        loRule.PredefinedSymbols.Add(loPredefineSymbol)
        mapMain.SymbolRules.Add(loRule)

        loRule = New SymbolRule
        loRule.Category = "Selected"
        loRule.SymbolField = "ID"
        loPredefineSymbol = New PredefinedSymbol()
        loPredefineSymbol.BorderColor = Color.Black
        loPredefineSymbol.Color = Color.Yellow
        loPredefineSymbol.Height = 6
        loPredefineSymbol.Width = 6
        loRule.PredefinedSymbols.Add(loPredefineSymbol)
        mapMain.SymbolRules.Add(loRule)

        Dim loPath As Dundas.Maps.WinControl.Path
        For Each loPath In mapMain.Paths
            ' Interstate paths are drawn as plain white lines of width 1 with no labels.
            loPath.Color = Color.White
            loPath.Width = 1
            loPath.Text = ""
        Next
        mapMain.ResumePainting()

        ' This is the first baseline for the click-versus-pan test in MouseUp.
        moCenter = mapMain.Viewport.ViewCenter.ToPoint()
        mfZoom = mapMain.Viewport.Zoom

    End Sub

    Private Sub UpdateSelection()
        Dim loSymbol As Symbol
        Dim lsKey As String
        Dim loRow As Row
        Dim lfWeight As Single
        Dim loStations As WeatherStations
        Dim loLocation As Compass.Common.Location

        mapMain.SuspendPainting()
        If Not moUserSymbol Is Nothing Then
            ' The star is removed before the symbol loop below, which looks up every symbol's Name
            ' as a station key.
            mapMain.Symbols.Remove(moUserSymbol)
            moUserSymbol = Nothing
        End If

        With moProject.Geography
            loLocation = .VirtualStation.Location
            lblElevation.Text = "&Elevation " + CType(loLocation.Elevation, IPropertyUnits).Unit.ToString(True)
            txtElevation.Text = loLocation.Elevation.ToString
            txtLatitude.Text = loLocation.Latitude.ToString(True)
            txtLongitude.Text = loLocation.Longitude.ToString(True)
        End With
        loLocation = Nothing

        grdStations.SuspendRedraw()

        loStations = moProject.Geography.Stations

        For Each loRow In grdStations.Rows
            If loRow.Index > 0 Then
                lsKey = CStr(loRow.UserData)
                ' Column 1 holds the weight as an integer. A row is shown only when its weight is
                ' above 0, replacing the Selected-based visibility set in the constructor.
                grdStations(loRow.Index, 1) = CInt(loStations.Item(lsKey).Weight.GetValue)
                loRow.Visible = (CInt(loStations.Item(lsKey).Weight.GetValue) > 0)
            End If
        Next

        For Each loSymbol In mapMain.Symbols
            If loStations.Item(loSymbol.Name).Selected.GetValue Then
                loSymbol.Category = "Selected"
                lfWeight = loStations.Item(loSymbol.Name).Weight.GetValue
                ' Selected stations are sized by weight: 20 gives 5, 50 gives 7, and 66 or more
                ' gives 9.
                If lfWeight < 33 Then
                    loSymbol.Height = 5
                    loSymbol.Width = 5
                ElseIf lfWeight < 66 Then
                    loSymbol.Height = 7
                    loSymbol.Width = 7
                Else
                    loSymbol.Height = 9
                    loSymbol.Width = 9
                End If
            Else
                loSymbol.Category = "Unselected"
                ' Unselected symbols go back to the first rule's size.
                loSymbol.Height = mapMain.SymbolRules(0).PredefinedSymbols(0).Height
                loSymbol.Width = mapMain.SymbolRules(0).PredefinedSymbols(0).Width
            End If
        Next
        loStations = Nothing

        ' Rows are sorted so that the heaviest-weighted stations come first.
        grdStations.Sort(SortFlags.Descending, 1)
        grdStations.AutoSizeCol(0)
        grdStations.ResumeRedraw()

        ' The star is added only when at least one station is selected, placed at the virtual
        ' station's longitude (X) and latitude (Y).
        If moProject.Geography.Stations.SelectedItems.Length > 0 Then

            moUserSymbol = New Symbol()
            moUserSymbol.Name = "user"
            moUserSymbol.MarkerStyle = MarkerStyle.Star
            moUserSymbol.BorderColor = Color.Black
            moUserSymbol.Color = Color.Yellow
            moUserSymbol.X = New MapCoordinate(moProject.Geography.VirtualStation.Location.Longitude.GetValue)
            moUserSymbol.Y = New MapCoordinate(moProject.Geography.VirtualStation.Location.Latitude.GetValue)
            moUserSymbol.Width = 12
            moUserSymbol.Height = 12
            mapMain.Symbols.Add(moUserSymbol)
        End If
        mapMain.ResumePainting()
    End Sub

End Class
