' Shows the analysis view for a project: a toolbar of property toggle buttons, and lists of test
' methods, general recommendations and references for the selected property. LoadData rebuilds the
' buttons from the KBProperty definition, calls moProject.Analyze, then reveals only the buttons
' whose property occurs among moProject.KBEntries. The pushed button's Tag is kept in
' moProject.SelectedAnalysisProperty, which both LoadData and a button click read before calling
' LoadEntries. LoadEntries clears the lists and calls LoadEntry for each matching entry, so
' entries accumulate in the lists. OpenPDF starts the registered Acrobat executable on a PDF kept
' in the Data folder.
Imports System
Imports System.Diagnostics
Imports System.Collections
Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.Win32
Imports LORDATIX.SendMessage
Imports Compass.Common
Imports Compass.Common.Utility

Friend NotInheritable Class ucAnalysis
	Inherits IContentControl

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

#Region "Private variables"
	''' <summary>
	''' Sent through SendMessage in LoadEntries: wParam 0 stops the control repainting while the
	''' lists are rebuilt, and a nonzero wParam turns repainting back on.
	''' </summary>
	Private Const WM_SETREDRAW As Integer = &HB
#End Region

	''' <summary>
	''' The toggle buttons act as a radio group: every button whose Tag differs from the clicked one
	''' is released. The clicked Tag is then stored as the selected property and the lists are
	''' rebuilt.
	''' </summary>
	Private Sub tbProperties_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbProperties.ButtonClick
		Dim loButton As ToolBarButton
		For Each loButton In tbProperties.Buttons
			If CInt(loButton.Tag) <> CInt(e.Button.Tag) Then
				loButton.Pushed = False
			End If
		Next loButton
		moProject.SelectedAnalysisProperty.SetValue(CInt(e.Button.Tag))
		LoadEntries()
	End Sub

#Region " Implemented Interface: IContentControl "
       ''' <summary>
       ''' Buttons start hidden; ShowButton makes one visible later. The Tag holds the definition
       ''' value, which the rest of the control compares with KB property IDs.
       ''' </summary>
       Private Sub AddButton(ByVal aoDefinitionItem As DefinitionItem)
           Dim loToolBarButton As New ToolBarButton()
           loToolBarButton.Style = ToolBarButtonStyle.ToggleButton
           loToolBarButton.Text = aoDefinitionItem.Name
           loToolBarButton.Tag = aoDefinitionItem.Value
           loToolBarButton.Visible = False
           tbProperties.Buttons.Add(loToolBarButton)
       End Sub

       Friend Overrides Sub LoadData()
           Dim loEntry As KBEntry
           Dim liEntryID As Integer

           tbProperties.SuspendLayout()
           ' Clearing first keeps repeated LoadData calls from adding a second set of buttons.
           tbProperties.Buttons.Clear()

           Dim loDefinition As Definition = Compass.Common.Definitions.Item(Enumerations.eDefinitions.KBProperty)

           AddButton(loDefinition.GetItem(Enumerations.eProperties.LongstandingDeficient))
           AddButton(loDefinition.GetItem(Enumerations.eProperties.CompositionalAndFunctional))
           AddButton(loDefinition.GetItem(Enumerations.eProperties.Density))
           AddButton(loDefinition.GetItem(Enumerations.eProperties.Segregated))
           AddButton(loDefinition.GetItem(Enumerations.eProperties.Cracks))
           AddButton(loDefinition.GetItem(Enumerations.eProperties.Deformation))
           AddButton(loDefinition.GetItem(Enumerations.eProperties.RaveledTracked))
           AddButton(loDefinition.GetItem(Enumerations.eProperties.Weathered))
           AddButton(loDefinition.GetItem(Enumerations.eProperties.Bearing))
           AddButton(loDefinition.GetItem(Enumerations.eProperties.Yielding))
           AddButton(loDefinition.GetItem(Enumerations.eProperties.ReflectiveCracking))
           AddButton(loDefinition.GetItem(Enumerations.eProperties.RidingQuality))
           tbProperties.ResumeLayout()
           tbProperties.Refresh()
           tbProperties.ButtonSize = New System.Drawing.Size(tbProperties.ButtonSize.Width, tbProperties.ButtonSize.Height)
           ' Analyze runs before KBEntries is read, so the buttons reflect this analysis.
           moProject.Analyze()

           If moProject.KBEntries.GetArraySize > 0 Then
               For Each liEntryID In moProject.KBEntries.GetValues
                   loEntry = KnowledgeBase.Entries.Item(liEntryID.ToString)

                   ' Rutting and RidingQuality entries have no button of their own. They reveal
                   ' the Deformation button instead, which LoadEntries treats as a group.
                   If loEntry.KBProperty.ID = eKBProperty.Rutting OrElse loEntry.KBProperty.ID = eKBProperty.RidingQuality Then
                       ShowButton(eKBProperty.Deformation)
                   Else
                       ShowButton(loEntry.KBProperty.ID)
                   End If
               Next liEntryID
           End If

           Dim loEnumerator As System.Collections.IEnumerator
           Dim loButton As ToolBarButton
           loEnumerator = tbProperties.Buttons.GetEnumerator
           While loEnumerator.MoveNext
               loButton = CType(loEnumerator.Current, ToolBarButton)

               ' If no button's Tag equals the stored property, LoadEntries is not called and the
               ' lists keep their previous content.
               If CInt(loButton.Tag) = moProject.SelectedAnalysisProperty.GetValue Then
                   loButton.Pushed = True
                   LoadEntries()
               Else
                   loButton.Pushed = False
               End If
           End While

       End Sub

#End Region


	''' <summary>
	''' Entries whose property equals the selection are loaded. When Deformation is selected,
	''' Rutting, RidingQuality and Bearing entries are loaded as well. For example, with Deformation
	''' selected and entries for Rutting and Bearing, LoadEntry runs twice.
	''' </summary>
	Private Sub LoadEntries()
		Dim loEntry As KBEntry
		Dim liEntryID As Integer

		SendMessage(Me.Handle, WM_SETREDRAW, 0, 0)
		' Panels 2 and 3 are hidden by default. Only a Rutting entry loaded under Deformation
		' shows them again.
		Me.ucProperty2.Visible = False
		Me.ucProperty3.Visible = False
		ucTestMethods.ClearItems()
		ucTestMethods.Title = "Recommended Test Methods"
		ucOtherMethods.Title = "Other Test Methods"
		ucOtherMethods.ClearItems()
		ucReferences.Title = "References"
		ucReferences.ClearItems()
		ucRecommendations.Title = "General Recommendations"
		Me.ucRecommendations.ClearItems()

		For Each liEntryID In moProject.KBEntries.GetValues
			loEntry = KnowledgeBase.Entries.Item(liEntryID.ToString)

			If loEntry.KBProperty.ID = moProject.SelectedAnalysisProperty.GetValue Then
				LoadEntry(loEntry)
			ElseIf moProject.SelectedAnalysisProperty.GetValue = eKBProperty.Deformation Then
				If loEntry.KBProperty.ID = eKBProperty.Rutting OrElse loEntry.KBProperty.ID = eKBProperty.RidingQuality OrElse loEntry.KBProperty.ID = eKBProperty.Bearing Then
					LoadEntry(loEntry)
				End If
			End If

		Next liEntryID

		ucTestMethods.SetHeight()
		ucOtherMethods.SetHeight()
		ucReferences.SetHeight()
		Me.ucRecommendations.SetHeight()

		' Redraw is switched back on. Refresh then forces one repaint of everything changed while
		' painting was off.
		SendMessage(Me.Handle, WM_SETREDRAW, -1, 0)
		Me.Refresh()

	End Sub

	''' <summary>
	''' Adds the entry's data to the lists without clearing them; LoadEntries does the clearing.
	''' Ready is False for the duration of the load.
	''' </summary>
	Private Sub LoadEntry(ByVal aoEntry As KBEntry)
		Dim lsRecommendation As String
		Dim loGeneralEntry As KBEntry
		Dim loRecArray As New ArrayList
		Dim loRefArray As New ArrayList

		Ready = False

		' Under Deformation the property panels are initialized only by a Rutting entry. Bearing
		' or RidingQuality entries in the same group add list items but leave the panels
		' unchanged.
		If moProject.SelectedAnalysisProperty.GetValue = eKBProperty.Deformation Then
			If aoEntry.KBProperty.ID = eKBProperty.Rutting Then
				Me.ucProperty1.Initialize(eKBProperty.Rutting)
				'ucProperty2 is set to RidingQuality and ucProperty3 is set to Bearing
				Me.ucProperty2.Initialize(eKBProperty.RidingQuality)
				Me.ucProperty3.Initialize(eKBProperty.Bearing)
				Me.ucProperty2.Visible = True
				Me.ucProperty3.Visible = True
			End If
		Else
			'Initialize our properties
			Me.ucProperty1.Initialize(aoEntry.KBProperty.ID)
			Me.ucProperty2.Visible = False
			Me.ucProperty3.Visible = False
		End If

		
		ucTestMethods.AllowPaint = False

           'Load Recommendations
           Dim llCtr As Integer
           ' Recommendations attach to test methods by their 1-based Order. A recommendation with
           ' Order 2 is appended under TestMethods(1), each on a new line prefixed with " - ".
           For llCtr = 0 To aoEntry.TestMethods.Length - 1
               If aoEntry.TestMethods(llCtr).Alternative = False Then
                   lsRecommendation = aoEntry.TestMethods(llCtr).ToString
                   Dim loRecomm As KBEntryRecommendation
                   For Each loRecomm In aoEntry.Recommendations
                       If loRecomm.Order = 1 + llCtr Then
                           lsRecommendation &= Globals.gsNewLine & " - " & loRecomm.ToString
                       End If
                   Next
                   Me.ucTestMethods.AddItem(lsRecommendation)
               End If
           Next
           ucTestMethods.AllowPaint = True

           Dim llCtr2 As Integer
           ' Same pairing as above, but only for alternative methods, which go to the Other Test
           ' Methods list.
           For llCtr2 = 0 To aoEntry.TestMethods.Length - 1
               If aoEntry.TestMethods(llCtr2).Alternative Then
                   lsRecommendation = aoEntry.TestMethods(llCtr2).ToString
                   Dim loRecomm As KBEntryRecommendation
                   For Each loRecomm In aoEntry.Recommendations
                       If loRecomm.Order = 1 + llCtr2 Then
                           lsRecommendation &= Globals.gsNewLine & " - " & loRecomm.ToString
                       End If
                   Next
                   Me.ucOtherMethods.AddItem(lsRecommendation)
               End If
           Next

		'Load References
		Dim i As Integer
		' loRefArray removes duplicate references only within this entry. LoadEntry starts a fresh
		' array on each call, so two entries with the same reference both list it.
		For i = 0 To aoEntry.References.Length - 1
			If loRefArray.IndexOf(aoEntry.References(i)) = -1 Then
				loRefArray.Add(aoEntry.References(i))
			End If
		Next

		'Load General Recommendations
		loRecArray.Clear()
		' General recommendation entries are matched to this entry by property ID. Recommendations
		' are deduplicated by their text.
		If moProject.Analysis.GeneralRecommendationEntries.GetArraySize > 0 Then
			Dim liEntryID As Integer
			For Each liEntryID In moProject.Analysis.GeneralRecommendationEntries.GetValues
				loGeneralEntry = KnowledgeBase.Entries.Item(liEntryID.ToString)
				If loGeneralEntry.KBProperty.ID = aoEntry.KBProperty.ID Then
					Dim loRecomm As KBEntryRecommendation
					For Each loRecomm In loGeneralEntry.Recommendations
						lsRecommendation = loRecomm.ToString
						If loRecArray.IndexOf(lsRecommendation) = -1 Then
							loRecArray.Add(lsRecommendation)
						End If

						Dim liRef As Integer
						' The general entry's references are merged inside the recommendation
						' loop. A general entry with no recommendations therefore adds no
						' references, and IndexOf keeps repeats out.
						For Each liRef In loGeneralEntry.References
							If loRefArray.IndexOf(CType(liRef, Integer)) = -1 Then
								loRefArray.Add(liRef)
							End If
						Next liRef
					Next loRecomm
				End If
			Next liEntryID
		End If

		Dim lsEntry As String
		For Each lsEntry In loRecArray
			'Add all of the strings in both arrays to the Collection.
			Me.ucRecommendations.AddItem(lsEntry)
		Next lsEntry

		Dim liRef2 As Integer
		For Each liRef2 In loRefArray
			' Each reference number is turned into display text only at this point, so
			' deduplication works on the numbers.
			Me.ucReferences.AddItem(References.ToText(liRef2))
		Next

		Ready = True

	End Sub

	''' <summary>
	''' Tries the AcroRd32.exe App Paths key first and then Acrobat.exe. The key's default value is
	''' taken as the executable path. The arguments ask Acrobat to open the named page of the PDF in
	''' the Data folder beside the running executable.
	''' </summary>
	Private Sub OpenPDF(ByVal asPage As String)
		Dim loStartInfo As New ProcessStartInfo
		Dim loKey As RegistryKey
		Dim loProcess As New System.Diagnostics.Process

		loKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\AcroRd32.exe", False)

		If loKey Is Nothing Then
			loKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Acrobat.exe", False)
		End If

		'make sure there is an Acrobat Reader in the Registry
		If Not loKey Is Nothing Then
			loStartInfo.FileName = CType(loKey.GetValue(""), String)
			loKey.Close()
			loStartInfo.Arguments = "/n /A ""page=" & asPage & """ """ & System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\Data\IMCP Dec2006.pdf"""

			loProcess.StartInfo = loStartInfo
			loProcess.Start()
		Else
			MessageBox.Show("Could not find Adobe Acrobat.")
		End If
	End Sub

	''' <summary>
	''' Reveals the first button whose Tag equals the property and then stops. If no button matches,
	''' nothing changes.
	''' </summary>
	Private Sub ShowButton(ByVal aiProperty As eKBProperty)
		Dim loButton As ToolBarButton
		Dim loEnumerator As System.Collections.IEnumerator = tbProperties.Buttons.GetEnumerator

		While loEnumerator.MoveNext
			loButton = CType(loEnumerator.Current, ToolBarButton)
			If CInt(loButton.Tag) = aiProperty Then
				loButton.Visible = True
				Return
			End If
		End While
	End Sub

End Class
