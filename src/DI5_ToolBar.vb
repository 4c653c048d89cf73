Imports DI5_XPControls.Forms.Controls
Imports DI5_ToolBar.clsButton

Public Class DI5_ToolBar
	' DI Toolbar, Version 5

#Region "Constants"
	Private Const BUTON_HEIGHT_BIG As Integer = 39
	Private Const BUTON_HEIGHT_SMALL As Integer = 22
	Private Const BUTON_WIDTH_BIG As Integer = 37
	Private Const BUTON_WIDTH_SMALL As Integer = 25

	Private Const IMG_INDEX_NEW As Integer = 0		'0
	Private Const IMG_INDEX_EDIT As Integer = 1		'1
	Private Const IMG_INDEX_SAVE As Integer = 2		'2
	Private Const IMG_INDEX_DELETE As Integer = 3   '3
	Private Const IMG_INDEX_OPEN As Integer = 4		'4
	Private Const IMG_INDEX_SORT As Integer = 5		'5
	Private Const IMG_INDEX_FILTER As Integer = 6	'6
	Private Const IMG_INDEX_IMPORT As Integer = 7	'7
	Private Const IMG_INDEX_EXPORT As Integer = 8	'8
	Private Const IMG_INDEX_DOCK As Integer = 9		'9
	Private Const IMG_INDEX_INFO As Integer = 10	'10
	Private Const IMG_INDEX_PRINT As Integer = 11	'11
#End Region

#Region "Declarations"
	''' <summary>
	''' The button definitions live here. The controls built from them live in picContainer and are
	''' matched to a definition by but_Name.
	''' </summary>
	Private moButtons As clsButtons
	' Colour Background of control
	Private moBackColor As Color = Color.Gray
	' Define horizontal spacing between buttons
	Private miHorizontalSpacing As Integer = 10
	' Set RTL property of buttons
	Private mbRTL As Boolean = False
	' Define if big buttons or not
	Private mbBig As Boolean = False
	' Set button Width
	Private miButtonHeight As Integer = BUTON_HEIGHT_SMALL
	Private miButtonWidth As Integer = BUTON_WIDTH_SMALL
	' Set property to hold the tool bar type
	Private meBarType As ToolBarType
	' Set property to define whether to show tool tips
	Private mbShowToolTips As Boolean = True
	' Set whether to show Searh text box
	Private mbShowSearch As Boolean = True
	' Set whether the search/sort functionality is enabled
	Private mbSearchEnabled As Boolean = True
	' Define the text to show in the search option
	Private msSearchText As String = "Search"
	' Define the value to hold in the search value
	Private msSearchValue As String = ""
#End Region

	''' <summary>
	''' The argument is a button location taken from the control's Tag, not a ButtonTypes value.
	''' </summary>
	Public Delegate Sub DI_ToolBar_EventHandler(ByVal iButtonLocation As Integer)

	Public Enum ToolBarType
		DATA_ADMIN = 1
		USER_INTERFACE = 2
		MAPPING = 3
	End Enum

	Public Sub New()

		' This call is required by the designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		' Create internal toolbar buttons object
		moButtons = New clsButtons()

		' Every button is registered once here; diprop_BarType then chooses which of them are
		' shown and in what order.
		With moButtons
			' Create buttons
			.AddButton("cmdNew", ButtonTypes.TLB_NEW, True, 1, "New", "new", True, False, False)
			.AddButton("cmdEdit", ButtonTypes.TLB_EDIT, True, 2, "Edit", "edit", True, False, False)
			.AddButton("cmdSave", ButtonTypes.TLB_SAVE, True, 3, "Save", "save", True, False, False)
			.AddButton("cmdDelete", ButtonTypes.TLB_DELETE, True, 4, "Delete", "delete", True, False, False)
			.AddButton("cmdOpen", ButtonTypes.TLB_OPEN, True, 5, "Open", "open", True, False, False)
			.AddButton("cmdInfo", ButtonTypes.TLB_INFORMATION, True, 6, "Information", "info", True, False, False)
			.AddButton("cmdImport", ButtonTypes.TLB_IMPORT, True, 7, "Import", "import", True, False, False)
			.AddButton("cmdExport", ButtonTypes.TLB_EXPORT, True, 8, "Export", "export", True, False, False)
			.AddButton("cmdPrint", ButtonTypes.TLB_PRINT, True, 9, "Print", "printer", True, False, False)
			.AddButton("cmdSort", ButtonTypes.TLB_SORT, True, 10, "Sort", "sort", True, False, False)
			.AddButton("cmdFilter", ButtonTypes.TLB_FILTER, True, 11, "Filter", "filter", True, False, False)
			.AddButton("cmdDock", ButtonTypes.TLB_DOCK_HORZ, False, 12, "Dock", "dock", True, True, False)
			.AddButton("cmdSearch", ButtonTypes.TLB_SEARCH, True, 13, "Search", "search", True, True, False)
			.AddButton("lblMapSelect", ButtonTypes.TLB_MAP_SELECT, True, 14, "Select", "select", True, False, True)
			.AddButton("lblMapZFE", ButtonTypes.TLB_MAP_FULL_EXTENT, True, 15, "Full Extent", "fullextent", True, False, False)
			.AddButton("lblMapZIRub", ButtonTypes.TLB_MAP_ZOOM_IN_RUB, True, 16, "Zoom In Rubber", "zoomin_rub", True, False, True)
			.AddButton("lblMapZI", ButtonTypes.TLB_MAP_ZOOM_IN, True, 17, "Zoom In", "zoomin", True, False, True)
			.AddButton("lblMapZO", ButtonTypes.TLB_MAP_ZOOM_OUT, True, 18, "Zoom Out", "zoomout", True, False, True)
			.AddButton("lblMapPan", ButtonTypes.TLB_MAP_PAN, True, 19, "Pan", "pan", True, False, True)
			.AddButton("lblMapInfo", ButtonTypes.TLB_MAP_INFO, True, 20, "Information", "info", True, True, True)
			.AddButton("lblMapSelectHigh", ButtonTypes.TLB_MAP_SELECT_TO_HIGHLIGHT, True, 21, "Select to Highlight", "selecttohighlight", True, False, True)
			.AddButton("lblMapClearHigh", ButtonTypes.TLB_MAP_CLEAR_HIGHLIGHTED, True, 22, "Clear Highlighted", "cleartohighlight", True, False, False)
			.AddButton("lblMapZH", ButtonTypes.TLB_MAP_ZOOM_HIGHLIGHT, True, 23, "Zoom to Highlight", "zoomtohighlight", True, False, False)
			.AddButton("lblMapLabels", ButtonTypes.TLB_MAP_LABELS, True, 24, "Labels", "label", True, False, True)
			.AddButton("lblMapLabelEdit", ButtonTypes.TLB_MAP_LABEL_EDIT, True, 25, "Edit Label", "label_edit", True, False, False)
			.AddButton("lblMapLabelNudging", ButtonTypes.TLB_MAP_LABEL_NUDGE, True, 26, "Label Nudging", "nudge_label", True, False, True)
			.AddButton("lblMapNorth", ButtonTypes.TLB_MAP_NORTH, True, 27, "North Arrow Symbol", "northarrow", True, False, False)
			.AddButton("lblMapHide", ButtonTypes.TLB_MAP_HIDE_PANEL, True, 28, "Hide Left Panel", "showleftpanel", True, False, False)
			.AddButton("lblMapAddLayer", ButtonTypes.TLB_MAP_ADD_LAYER, True, 29, "Add Layer", "addlayer", True, False, False)
			.AddButton("lblMapBaseLayerChange", ButtonTypes.TLB_MAP_BASE_LAYER_CHANGE, True, 30, "Change Base Layer", "change_base_layer", True, False, False)
			.AddButton("lblMapBuffer", ButtonTypes.TLB_MAP_BUFFER, True, 31, "Add Buffer", "buffer", True, False, False)
			.AddButton("lblMapAddToInset", ButtonTypes.TLB_MAP_ADD_INSET, True, 32, "Add to Inset", "addtoinset", True, False, False)
			.AddButton("lblMapWW", ButtonTypes.TLB_MAP_WORLDWIND, True, 33, "World Wind", "worldwind", True, False, False)
			.AddButton("lblMapShowArea", ButtonTypes.TLB_MAP_AREA, True, 34, "Show by Area", "autoarea", True, False, True)
			.AddButton("lblMapShowTime", ButtonTypes.TLB_MAP_TIME, True, 35, "Show by Time", "autotime", True, False, True)
			.AddButton("lblMapFullScreen", ButtonTypes.TLB_MAP_FULL_SCREEN, True, 36, "Full Screen", "fullscreen", True, False, True)
		End With
	End Sub

#Region "Properties"
	''' <summary>
	''' Backcolor of control
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>Property to define the backcolor of the control</remarks>
	Public Property diprop_BackColor() As Color
		Get
			Return moBackColor
		End Get
		Set(ByVal value As Color)
			moBackColor = value
			picContainer.BackColor = moBackColor
		End Set
	End Property

	''' <summary>
	''' Spacing between buttons
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>Property determines the left/right margins between 
	''' buttons on the toolbar</remarks>
	Public Property diprop_HorizontalSpacing() As Object
		Get
			Return miHorizontalSpacing
		End Get
		Set(ByVal value As Object)
			' The value is stored into an Integer, so it must convert to a number. Setting
			' diprop_BarType afterwards overwrites it with 12 or 4.
			miHorizontalSpacing = value
		End Set
	End Property

	''' <summary>
	''' Toolbar's RTL property (used for arabic)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>FALSE to move buttons to RHS of control
	''' TRUE to force the buttons to RHS of control</remarks>
	Public Property diprop_RTL() As Boolean
		Get
			Return mbRTL
		End Get
		Set(ByVal value As Boolean)
			mbRTL = value
		End Set
	End Property

	''' <summary>
	''' Define whether to show large version of buttons
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>Images can be smaller (25x18), bigger (37x29)</remarks>
	Public Property diprop_BigToolBar() As Boolean
		Get
			Return mbBig
		End Get
		Set(ByVal value As Boolean)
			mbBig = value

			' Only the stored sizes change here; the buttons are resized at the next
			' diMet_LoadToolBarButtons.
			If mbBig = True Then
				' Set button heights
				miButtonHeight = BUTON_HEIGHT_BIG
				miButtonWidth = BUTON_WIDTH_BIG
			Else
				' Set button heights
				miButtonHeight = BUTON_HEIGHT_SMALL
				miButtonWidth = BUTON_WIDTH_SMALL
			End If
		End Set
	End Property


	''' <summary>
	''' Setting the type rewrites spacing, visibility, locations, separators and background, so
	''' custom spacing or locations must be applied after it. Nothing is redrawn until
	''' diMet_LoadToolBarButtons runs. A value outside the three cases only changes meBarType.
	''' </summary>
	Public Property diprop_BarType() As ToolBarType
		Get
			Return meBarType
		End Get
		Set(ByVal value As ToolBarType)
			meBarType = value

			Select Case meBarType
				Case ToolBarType.DATA_ADMIN
					' Change the horizontal margins to 12, allows us to get all buttons on the toolbar
					miHorizontalSpacing = 12
					' Hide everything first so buttons flagged visible by a previously chosen type
					' do not remain in the set.
					moButtons.HideAll()
					Me.picContainer.Image = Me.picNormalBG.Image
					With moButtons
						' Show those buttons we want to show on teh toolbar
						.GetButton(ButtonTypes.TLB_NEW).but_Show = True
						.GetButton(ButtonTypes.TLB_EDIT).but_Show = True
						.GetButton(ButtonTypes.TLB_SAVE).but_Show = True
						.GetButton(ButtonTypes.TLB_DELETE).but_Show = True
						.GetButton(ButtonTypes.TLB_INFORMATION).but_Show = True
						.GetButton(ButtonTypes.TLB_SORT).but_Show = True
						.GetButton(ButtonTypes.TLB_DOCK_HORZ).but_Show = True
						.GetButton(ButtonTypes.TLB_PRINT).but_Show = True
						.GetButton(ButtonTypes.TLB_IMPORT).but_Show = True
						.GetButton(ButtonTypes.TLB_EXPORT).but_Show = True
						.GetButton(ButtonTypes.TLB_SEARCH).but_Show = True
					End With
					With moButtons
						' Order the buttons so they appear in the correct sequence
						.GetButton(ButtonTypes.TLB_NEW).but_Loc = 1
						.GetButton(ButtonTypes.TLB_EDIT).but_Loc = 2
						.GetButton(ButtonTypes.TLB_SAVE).but_Loc = 3
						.GetButton(ButtonTypes.TLB_DELETE).but_Loc = 4
						.GetButton(ButtonTypes.TLB_INFORMATION).but_Loc = 5
						.GetButton(ButtonTypes.TLB_SORT).but_Loc = 6
						.GetButton(ButtonTypes.TLB_DOCK_HORZ).but_Loc = 7
						.GetButton(ButtonTypes.TLB_PRINT).but_Loc = 8
						.GetButton(ButtonTypes.TLB_IMPORT).but_Loc = 9
						.GetButton(ButtonTypes.TLB_EXPORT).but_Loc = 10
						.GetButton(ButtonTypes.TLB_SEARCH).but_Loc = 11
					End With
					With moButtons
						' Separator flags are only set True in this case, so a flag left by
						' diMet_SeperatorAfter stays on. USER_INTERFACE clears the ones set here
						' that it does not use.
						.GetButton(ButtonTypes.TLB_INFORMATION).but_Seperator = True

						.GetButton(ButtonTypes.TLB_EXPORT).but_Seperator = True
					End With
				Case ToolBarType.USER_INTERFACE
					' Change the horizontal margins to 12, allows us to display the required
					' number of elements
					miHorizontalSpacing = 12
					moButtons.HideAll()
					Me.picContainer.Image = Me.picNormalBG.Image
					With moButtons
						.GetButton(ButtonTypes.TLB_OPEN).but_Show = True
						.GetButton(ButtonTypes.TLB_PRINT).but_Show = True
						.GetButton(ButtonTypes.TLB_IMPORT).but_Show = True
						.GetButton(ButtonTypes.TLB_EXPORT).but_Show = True
						.GetButton(ButtonTypes.TLB_INFORMATION).but_Show = True
						.GetButton(ButtonTypes.TLB_DOCK_HORZ).but_Show = True
						.GetButton(ButtonTypes.TLB_SORT).but_Show = True
						.GetButton(ButtonTypes.TLB_FILTER).but_Show = True
						.GetButton(ButtonTypes.TLB_SEARCH).but_Show = True
					End With

					' Order the buttons so they appear in the correct sequence
					With moButtons
						.GetButton(ButtonTypes.TLB_OPEN).but_Loc = 1
						.GetButton(ButtonTypes.TLB_PRINT).but_Loc = 2
						.GetButton(ButtonTypes.TLB_IMPORT).but_Loc = 3
						.GetButton(ButtonTypes.TLB_EXPORT).but_Loc = 4
						.GetButton(ButtonTypes.TLB_INFORMATION).but_Loc = 5
						.GetButton(ButtonTypes.TLB_DOCK_HORZ).but_Loc = 6
						.GetButton(ButtonTypes.TLB_SORT).but_Loc = 7
						.GetButton(ButtonTypes.TLB_FILTER).but_Loc = 8
						.GetButton(ButtonTypes.TLB_SEARCH).but_Loc = 9
					End With
					With moButtons
						.GetButton(ButtonTypes.TLB_EXPORT).but_Seperator = True
						.GetButton(ButtonTypes.TLB_INFORMATION).but_Seperator = False
						.GetButton(ButtonTypes.TLB_SORT).but_Seperator = False
						.GetButton(ButtonTypes.TLB_FILTER).but_Seperator = False
					End With
				Case ToolBarType.MAPPING
					' Change the horizontal margins to 4, allows us to get all buttons on the toolbar
					miHorizontalSpacing = 4
					moButtons.HideAll()
					Me.picContainer.Image = Me.picMapBG.Image
					With moButtons
						.GetButton(ButtonTypes.TLB_MAP_FULL_EXTENT).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_ZOOM_IN).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_ZOOM_IN_RUB).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_ZOOM_OUT).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_ADD_LAYER).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_INFO).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_FULL_SCREEN).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_SELECT_TO_HIGHLIGHT).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_CLEAR_HIGHLIGHTED).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_ZOOM_HIGHLIGHT).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_LABELS).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_NORTH).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_HIDE_PANEL).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_ADD_INSET).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_PAN).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_SELECT).but_Show = True
						' Make the "World Wind" button appear on the Toolbar
						.GetButton(ButtonTypes.TLB_MAP_WORLDWIND).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_TIME).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_AREA).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_LABEL_NUDGE).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_BASE_LAYER_CHANGE).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_BUFFER).but_Show = True
						.GetButton(ButtonTypes.TLB_MAP_LABEL_EDIT).but_Show = True
					End With

					' For Mapping, order the buttons differently
					With moButtons
						.GetButton(ButtonTypes.TLB_MAP_SELECT).but_Loc = 1
						.GetButton(ButtonTypes.TLB_MAP_FULL_EXTENT).but_Loc = 2
						.GetButton(ButtonTypes.TLB_MAP_ZOOM_IN_RUB).but_Loc = 3
						.GetButton(ButtonTypes.TLB_MAP_ZOOM_IN).but_Loc = 4
						.GetButton(ButtonTypes.TLB_MAP_ZOOM_OUT).but_Loc = 5
						.GetButton(ButtonTypes.TLB_MAP_PAN).but_Loc = 6
						.GetButton(ButtonTypes.TLB_MAP_INFO).but_Loc = 7
						.GetButton(ButtonTypes.TLB_MAP_SELECT_TO_HIGHLIGHT).but_Loc = 8
						.GetButton(ButtonTypes.TLB_MAP_CLEAR_HIGHLIGHTED).but_Loc = 9
						.GetButton(ButtonTypes.TLB_MAP_ZOOM_HIGHLIGHT).but_Loc = 10
						.GetButton(ButtonTypes.TLB_MAP_LABELS).but_Loc = 11
						.GetButton(ButtonTypes.TLB_MAP_LABEL_NUDGE).but_Loc = 12
						.GetButton(ButtonTypes.TLB_MAP_LABEL_EDIT).but_Loc = 13
						.GetButton(ButtonTypes.TLB_MAP_NORTH).but_Loc = 14
						.GetButton(ButtonTypes.TLB_MAP_HIDE_PANEL).but_Loc = 15
						.GetButton(ButtonTypes.TLB_MAP_ADD_LAYER).but_Loc = 16
						' change base layer
						.GetButton(ButtonTypes.TLB_MAP_BASE_LAYER_CHANGE).but_Loc = 17
						.GetButton(ButtonTypes.TLB_MAP_BUFFER).but_Loc = 18
						.GetButton(ButtonTypes.TLB_MAP_ADD_INSET).but_Loc = 19
						.GetButton(ButtonTypes.TLB_MAP_WORLDWIND).but_Loc = 20
						.GetButton(ButtonTypes.TLB_MAP_TIME).but_Loc = 21
						.GetButton(ButtonTypes.TLB_MAP_AREA).but_Loc = 22
						.GetButton(ButtonTypes.TLB_MAP_FULL_SCREEN).but_Loc = 23
					End With

					' The mapping bar uses small buttons. Setting diprop_BigToolBar after
					' choosing this bar type turns big buttons back on.
					diprop_BigToolBar = False
					With moButtons
						.GetButton(ButtonTypes.TLB_MAP_FULL_SCREEN).but_Seperator = True
						.GetButton(ButtonTypes.TLB_MAP_HIDE_PANEL).but_Seperator = True
					End With
			End Select
		End Set
	End Property

	''' <summary>
	''' Checks whether a toolbar button is selected or not
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>When the property is invoked, the toolbar checks whether the button
	''' passed to it is checked or not.
	'''
	''' Returns TRUE if the button is checked, FALSE if it is not
	''' </remarks>
	Default Public Property diprop_Checked(ByVal eButtonType As ButtonTypes) As Boolean
		Get
			' The button is looked up by its type, not by its location.
			Return moButtons.GetButton(eButtonType).but_Checked
		End Get
		Set(ByVal bValue As Boolean)
			moButtons.GetButton(eButtonType).but_Checked = bValue

			' Redraws only when the button control already exists in picContainer; before the
			' first load, only the flag changes and the load draws it.
			ChangeCheckedState(moButtons.GetButton(eButtonType).but_Name, bValue)
		End Set
	End Property

	''' <summary>
	''' Define whether to show tool tips
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>Do we show the tool tips when mouse hovers over the button?</remarks>
	Public Property diprop_ShowToolTips() As Boolean
		Get
			Return mbShowToolTips
		End Get
		Set(ByVal value As Boolean)
			mbShowToolTips = value
		End Set
	End Property

	''' <summary>
	''' Sets/Returns the value in the toolbar's search option
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>Used to set/get the search content</remarks>
	Public Property diprop_SearchValue() As String
		Get
			Return msSearchValue
		End Get
		Set(ByVal value As String)
			msSearchValue = value

			' If the box already exists it is updated now; otherwise msSearchValue is applied when
			' ShowSearchOption creates it.
			For Each oControl As Control In Me.picContainer.Controls
				If TypeOf oControl Is TextBox And oControl.Name.ToLower() = "txtsearch" Then
					oControl.Text = msSearchValue
					Exit For
				End If
			Next
		End Set
	End Property
#End Region

	''' <summary>
	''' Flag that raises the event
	''' </summary>
	''' <remarks></remarks>
	Public Event DI_ToolBar_Button_Clicked As DI_ToolBar_EventHandler

	''' <summary>
	''' Flag that raises the event for all buttons on the toolbar
	''' </summary>
	''' <remarks>This private sub is triggered to raise a toolbar button
	''' clicked event.  It is seperated from the others so that button
	''' handling can be controlled in one place.</remarks>
	Private Sub Show_event(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim oSearchBox As Control, oButtonToUpdate As clsButton

		' Try to find the search text box on the user control so that we can
		' determine its value (used by the "search" button to perform the search)
		For Each oControl As Control In Me.picContainer.Controls
			' The box is read before the event is raised, so diprop_SearchValue returns the text
			' as it was at the moment of the click.
			If TypeOf oControl Is TextBox And oControl.Name.ToLower() = "txtsearch" Then
				oSearchBox = oControl
				msSearchValue = oControl.Text
				Exit For
			End If
		Next

		' If we're dealing with a button, check if the button can have the choice of
		' "on/off" and display it as such
		If TypeOf (sender) Is DI5_HoverGradientButton Then
			Dim oButton As DI5_HoverGradientButton = CType(sender, DI5_HoverGradientButton)
			oButtonToUpdate = moButtons.GetButton(oButton.Name)

			' If this button has the option of being a check box, 
			If oButtonToUpdate.but_CheckBox = True Then
				' Change the button colour
				ToggleButton(oButton, Not oButtonToUpdate.but_Checked)
				' Update the global object that houses the control's variables
				oButtonToUpdate.but_Checked = Not oButtonToUpdate.but_Checked
			End If

			' If we clicked the search button, give focus to the search text field
			' so we can immediately type in our search without having to click in the
			' box beforehand
			If oButton.Name.ToLower() = "cmdsearch" Then oSearchBox.Focus()
		End If

		' Raise event to user interface to decide what should happen with this button
		RaiseEvent DI_ToolBar_Button_Clicked(sender.tag)
	End Sub

	' Search Text Box Key Up Event
	Private Sub txtSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
		' Only Enter reports a search; other keys change the box text without updating
		' msSearchValue until a click or Enter.
		If e.KeyCode = Keys.Enter Then
			' Raise the search button click event to the user interface
			For Each oControl As Control In Me.picContainer.Controls
				If TypeOf oControl Is TextBox And oControl.Name.ToLower() = "txtsearch" Then
					' The box itself is passed as sender, so no checked state is toggled and the
					' event reports the box's Tag.
					Show_event(oControl, e)
					Exit For
				End If
			Next
		End If
	End Sub


	''' <summary>
	''' Method to load buttons onto the control
	''' </summary>
	''' <remarks>This is a public method that loads the buttons onto the toolbar
	''' where controlled by the user</remarks>
	Public Sub diMet_LoadToolBarButtons()
		Dim iLoop As Integer, oButton As clsButton, oPrevObj As Object

		' Change height of control based on whether a large
		' toolbar is requested or not
		If mbBig Then
			' Height is 45 for big buttons, 31 for a small mapping bar and 28 for other small
			' bars. It must be set before ShowSearchOption, which centres the box on Me.Height.
			Me.Height = 45
		Else
			If meBarType = ToolBarType.MAPPING Then
				Me.Height = 31
			Else
				Me.Height = 28
			End If
		End If

		' Set control suspension
		Me.picContainer.SuspendLayout()

		' Hide every control of the last load; those of the buttons shown now are made visible again
		For Each oControl As Control In Me.picContainer.Controls
			oControl.Visible = False
		Next

		' Create buttons
		For iLoop = 1 To moButtons.TotalButtons()
			' Get the button type we need to add
			oButton = moButtons.GetButton(iLoop)

			If Not oButton Is Nothing Then
				' Add the button
				If oButton.but_Type = ButtonTypes.TLB_SEARCH Then
					' If this is a search type, add a text box instead
					oPrevObj = AddNewButton(oButton, oPrevObj, mbShowToolTips)
					' Add the search option
					oPrevObj = ShowSearchOption(oPrevObj)
				Else
					oPrevObj = AddNewButton(oButton, oPrevObj, mbShowToolTips)

					If oButton.but_Seperator Then
						' Naming the panel by loop index lets a later load find and reuse the same
						' panel rather than add another.
						oPrevObj = AddSeperator(oPrevObj, "sep" & iLoop)
					End If
				End If
			End If
		Next

		' The toolbar ends flush with the right edge of the last control placed, with no trailing
		' margin. The loop must place at least one control, since oPrevObj starts as Nothing.
		Me.Width = oPrevObj.left + oPrevObj.width

		' Set direction of toolbar
		If mbRTL Then
			' Only the container's RightToLeft changes; positions are still computed from the
			' left.
			Me.picContainer.RightToLeft = RightToLeft.Yes
		Else
			Me.picContainer.RightToLeft = RightToLeft.No
		End If

		Me.picContainer.ResumeLayout()

		' Refresh the control
		Me.Refresh()
	End Sub

	''' <summary>
	''' Public method that shows/hides a button
	''' </summary>
	''' <param name="eButtonType"></param>
	''' <remarks>This method allows you to show/hide a button or to toggle its
	''' visible state currently.</remarks>
	Public Sub diMet_ButtonsShow(ByVal eButtonType As clsButton.ButtonTypes, Optional ByVal bMode As Boolean = True)
		' Like the other button settings below, this changes only the stored definition and shows
		' on the next diMet_LoadToolBarButtons.
		moButtons.GetButton(eButtonType).but_Show = bMode
	End Sub

	''' <summary>
	''' Method sets the location of the button on the toolbar
	''' </summary>
	''' <param name="iLocation"></param>
	''' <param name="eButtonType"></param>
	''' <remarks>While this method is supported, you are recommended to 
	''' use the toolbar defaults if possible to standardise the approach.
	'''
	''' All required controls added to the toolbar can be displayed in
	''' any order.
	''' </remarks>
	Public Sub diMet_ButtonsLocation(ByVal eButtonType As clsButton.ButtonTypes, ByVal iLocation As Integer)
		moButtons.GetButton(eButtonType).but_Loc = iLocation
	End Sub

	''' <summary>
	''' This sub allows you to set the text displayed on the button
	''' </summary>
	''' <param name="sText"></param>
	''' <param name="eButtonType"></param>
	''' <remarks>While this method supports the setting of button text,
	''' it is not recommended that the default icons be changed or the
	''' text changed (except where VIEW/EDIT/ETC).</remarks>
	Public Sub diMet_ButtonsText(ByVal eButtonType As clsButton.ButtonTypes, ByVal sText As String)
		moButtons.GetButton(eButtonType).but_Text = sText
	End Sub

	''' <summary>
	''' This property is used to enable/dsiable buttons on the toolbar
	''' </summary>
	''' <param name="bEnabled"></param>
	''' <param name="eButtonType"></param>
	''' <remarks>Include in the event handler for the onscreen menu to
	''' enable/disable the required buttons on the toolbar.
	'''
	''' For this method to be called, the button "type" must be known,
	''' this is also obtained from the event handler, eventy-du-jor!
	''' </remarks>
	Public Sub diMet_ButtonsEnable(ByVal eButtonType As clsButton.ButtonTypes, Optional ByVal bEnabled As Boolean = True)
		moButtons.GetButton(eButtonType).but_Enabled = bEnabled
	End Sub

	''' <summary>
	''' Sets whether there should be a separator after a button or not
	''' </summary>
	''' <param name="eButtonType"></param>
	''' <remarks>Ensures there is space between groups of buttons.</remarks>
	Public Sub diMet_SeperatorAfter(ByVal eButtonType As clsButton.ButtonTypes)
		' This only sets the flag; there is no matching call here to clear it.
		moButtons.GetButton(eButtonType).but_Seperator = True
	End Sub

	''' <summary>
	''' Define whether the control can 'lock' a button or not
	''' </summary>
	''' <param name="eButtonType"></param>
	''' <remarks>Allows you to define a button as a ON/OFF switch or not</remarks>
	Public Sub diMet_CheckBox(ByVal eButtonType As ButtonTypes)
		' A check-box button toggles its checked look and state on each click in Show_event.
		moButtons.GetButton(eButtonType).but_CheckBox = True
	End Sub

	''' <summary>
	''' Adds a new, fully functional, button to the toolbar
	''' </summary>
	''' <param name="oBut"></param>
	''' <param name="oReferenceButton"></param>
	''' <returns></returns>
	''' <remarks>Creates a new button (if not already existing) on the
	''' toolbar panel.
	'''
	''' If the button exists and has been previously declared, the object
	''' references that one.
	''' </remarks>
	Private Function AddNewButton(ByVal oBut As clsButton, ByVal oReferenceButton As Object, Optional ByVal bShowTextAsToolTip As Boolean = True) As Object
		Dim oButton As DI5_HoverGradientButton, bFound As Boolean = False, iButtonWidth As Integer

		' Search the controls list to see if a button has already been created of 
		' a required type
		For Each oControl As Control In Me.picContainer.Controls
			' Controls are matched by name, ignoring case, so a second load reuses the existing
			' buttons. The Click handler is attached only to a newly created button, which keeps
			' one Show_event call per click after repeated loads.
			If TypeOf oControl Is DI5_HoverGradientButton And oControl.Name.ToLower() = oBut.but_Name.ToLower() Then
				oButton = oControl
				bFound = True
				Exit For
			End If
		Next

		' If a button of this type was NOT found, create a new one
		If oButton Is Nothing Then oButton = New DI5_HoverGradientButton()

		' Define a button's width based on whether text is to be displayed
		' on the button or not
		iButtonWidth = GetButtonWidth(oBut.but_Text, bShowTextAsToolTip)

		' Add an event (if not already added) to the button
		If Not bFound Then AddHandler oButton.Click, AddressOf Me.Show_event

		' Set the button properties
		With oButton
			' The Tag is a snapshot of the location; changing but_Loc later has no effect on the
			' reported value until the next load.
			.Tag = oBut.but_Loc
			.Name = oBut.but_Name
			.Parent = Me.picContainer
		End With

		' Set button colors
		SetColors(oButton)
		' A checked button keeps its checked look through a reload
		If oBut.but_Checked Then ToggleButton(oButton, True)

		' Define if we should show the text as a tooltip or not
		If bShowTextAsToolTip Then
			' Sets tooltip text
			Me.ToolTip1.SetToolTip(oButton, oBut.but_Text)
			oButton.Text = ""
		Else
			' Unset tooltips
			Me.ToolTip1.SetToolTip(oButton, Nothing)
			oButton.Text = oBut.but_Text
		End If

		' Define button location and size
		If oReferenceButton Is Nothing Then
			' The first control sits at left 8, top 3; every later button uses top 4.
			oButton.Left = 8
			oButton.Top = 3
			oButton.Width = iButtonWidth
			oButton.Height = miButtonHeight
		Else
			If TypeOf oReferenceButton Is System.Windows.Forms.Panel Then
				' Each control starts one spacing past the previous control's right edge. With
				' small buttons and spacing 12, the first button spans 8 to 33 and the second
				' starts at 45.
				oButton.Left = oReferenceButton.Left + oReferenceButton.Width + miHorizontalSpacing
			Else
				oButton.Left = oReferenceButton.Left + oReferenceButton.Width + miHorizontalSpacing
			End If

			oButton.Top = 4
			oButton.Width = iButtonWidth
			oButton.Height = miButtonHeight
		End If

		' Set the button visibility
		oButton.Visible = True

		' Set the image and text position based on whether we are using the button as
		' a tool bar button or an edit button
		If bShowTextAsToolTip Then
			oButton.ImageAlign = ContentAlignment.MiddleCenter
			oButton.TextAlign = ContentAlignment.MiddleRight
		Else
			' In text mode the image stays cleared, because the image branches below run only in
			' tooltip mode.
			oButton.Image = Nothing
			oButton.TextAlign = ContentAlignment.MiddleLeft
		End If

		oButton.Anchor = AnchorStyles.Left

		' If the button is enabled or not
		oButton.Enabled = oBut.but_Enabled
		' SetColors has just set BorderHover and BorderSelected to True, so a button enabled again
		' before the next load gets its borders back. This step must stay after SetColors.
		If oBut.but_Enabled = False Then
			oButton.BorderHover = False
			oButton.BorderSelected = False
		End If

		' If an image source is required for the buttons
		If oBut.but_Enabled Then
			' Set the button image based on whether the toolbar is large
			' or not
			If bShowTextAsToolTip Then
				If mbBig Then
					oButton.Image = LoadFromResource(oBut.but_Image_BN, True)
				Else
					oButton.Image = LoadFromResource(oBut.but_Image_SN, True)
				End If
			End If

			oButton.ForeColor = Color.Black
		Else
			If bShowTextAsToolTip Then
				If mbBig Then
					oButton.Image = LoadFromResource(oBut.but_Image_BD, True)
				Else
					oButton.Image = LoadFromResource(oBut.but_Image_SD, True)
				End If
			End If

			oButton.ForeColor = Color.Gray
		End If

		' Return our button
		Return oButton
	End Function

	''' <summary>
	''' When the toolbar is in search refine mode, shows the search option
	''' </summary>
	''' <param name="oButton"></param>
	''' <returns>Search text box control</returns>
	''' <remarks>Adds the search (sort?) box to the toolbar (if not already existent)
	'''
	''' If existent, references the text box object that is already present.
	'''
	''' If new, the searchable text box is matched to the dimensions of the
	''' toolbar's 'search' button.</remarks>
	Private Function ShowSearchOption(ByVal oButton As Object) As Object
		Dim oTextBox As TextBox, oTextButton As clsButton
		Dim bFound As Boolean = False

		' Search the controls list to see if a search text box has already been created
		For Each oControl As Control In Me.picContainer.Controls
			If TypeOf oControl Is TextBox And oControl.Name.ToLower() = "txtsearch" Then
				oTextBox = oControl
				bFound = True
				Exit For
			End If
		Next

		' If an object of type textbox exists, and its control name is SearchText,
		' use that to check the object that is about to be added to the pane
		If oTextBox Is Nothing Then oTextBox = New TextBox()

		' If search text box was newly declared, add the event to it
		If Not bFound Then AddHandler oTextBox.KeyUp, AddressOf Me.txtSearch_KeyUp

		' Get the search button so we can obtain its attributes such as the size
		' of the text box to create
		oTextButton = moButtons.GetButton(ButtonTypes.TLB_SEARCH)

		' Set the properties for the text box
		With oTextBox
			.Name = "txtSearch"
			.Parent = Me.picContainer
			.Visible = True
			.Text = msSearchValue
			' Pressing Enter in the box reports the search button's location.
			.Tag = oTextButton.but_Loc
			' The width is fixed at 200 pixels and is not taken from the search button.
			.Width = 200
			.Left = oButton.Left + oButton.Width + miHorizontalSpacing
			' Centres the box vertically in the control; e.g. a control height of 28 and a box
			' height of 20 give a Top of 4.
			.Top = Me.Height / 2 - .Height / 2
			.Enabled = oTextButton.but_Enabled

			' If the application is in RTL mode, reflect this in the control and make
			' the change in the control only
			If mbRTL Then .RightToLeft = RightToLeft.Yes
		End With

		Return oTextBox
	End Function

	''' <summary>
	''' Creates a separator between buttons on the toolbar
	''' </summary>
	''' <param name="oRefObject"></param>
	''' <param name="sCtrlName"></param>
	''' <returns></returns>
	''' <remarks>Adds a vertical bar on the toolbar to 'break up' the 
	''' button menu.  Only used in tools where it makes sense.
	'''
	''' Pretty, really pretty you know?</remarks>
	Private Function AddSeperator(ByVal oRefObject As DI5_HoverGradientButton, ByVal sCtrlName As String) As Object
		Dim oPanel As Panel, oCtrl As Control

		' Try to find the seperator panel
		For Each oCtrl In Me.picContainer.Controls
			' The loop does not exit early, so when several panels match, the last one wins.
			If TypeOf (oCtrl) Is Panel And oCtrl.Name.ToLower() = sCtrlName.ToLower() Then
				oPanel = oCtrl
			End If
		Next

		' If we can't find the seperator panel create it
		If oPanel Is Nothing Then
			oPanel = New Panel
		End If

		' Set the properties of the panel
		With oPanel
			.Name = sCtrlName
			.Parent = Me.picContainer
			.Left = oRefObject.Left + oRefObject.Width + miHorizontalSpacing
			.Top = 3
			.Width = 1
			' The separator is as tall as the buttons: 39 when big, 22 when small.
			.Height = IIf(mbBig = True, BUTON_HEIGHT_BIG, BUTON_HEIGHT_SMALL)
			.BorderStyle = BorderStyle.Fixed3D
			.BackColor = Color.FromArgb(172, 168, 153)
			.Visible = True
		End With

		Return oPanel
	End Function

	''' <summary>
	''' Sets the colours that define the toolbar buttons
	''' </summary>
	''' <param name="oButton"></param>
	''' <remarks>Currently, the colour sceme is hard coded, maybe
	''' there is scope to add this to a user selected basis?</remarks>
	Private Sub SetColors(ByVal oButton As DI5_HoverGradientButton)
		With oButton
			.BorderNormal = False
			.BorderHover = True
			.BorderSelected = True
			.BackColor = Color.Transparent
			.BackColor1 = Color.Transparent
			.BackColor2 = Color.Transparent
			.Cursor = Cursors.Hand
			.GradientMode = Drawing2D.LinearGradientMode.Vertical
			.HoverColor1 = Color.Transparent
			.HoverColor2 = Color.FromArgb(204, 204, 204)
			.HoverForeColor = Color.Black
			.BorderHoverColor = Color.FromArgb(187, 187, 187)
			.SelectedColor1 = Color.Transparent
			.SelectedColor2 = Color.Silver
			.ClickColor1 = Color.Transparent
			.ClickColor2 = Color.Transparent
		End With
	End Sub

	''' <summary>
	''' Get the width of the button based on the text
	''' </summary>
	''' <param name="sText"></param>
	''' <returns></returns>
	''' <remarks>If text is to be displayed on the button,
	''' the width of the button should be based on the width of the 
	''' text (plus a few extra pixels).
	'''
	''' If text is NOT to be shown, button width is taken as the
	''' width of the button image.
	''' </remarks>
	Private Function GetButtonWidth(ByVal sText As String, ByVal bShowTextAsToolTip As Boolean) As Integer
		Dim iTextWidth As Integer, oLabel As Label = New Label

		' Setup a dummy label object to obtain the text's sizing properties
		With oLabel
			.AutoSize = True
			.Text = sText
			.ResumeLayout()
		End With

		' The width follows the text only when text is shown on the button; empty text or tooltip
		' mode uses miButtonWidth, 25 when small and 37 when big.
		If sText = "" Then
			iTextWidth = miButtonWidth
		Else
			If bShowTextAsToolTip Then
				iTextWidth = miButtonWidth
			Else
				' Measured from an auto-sized label that is never shown and is disposed below; its
				' preferred width is the text's width even without a parent.
				iTextWidth = oLabel.PreferredWidth
			End If
		End If

		' Cleanup
		oLabel.Dispose()
		oLabel = Nothing

		Return iTextWidth
	End Function

	''' <summary>
	''' Changes the checked state of a control
	''' </summary>
	''' <param name="sCtrlName"></param>
	''' <param name="bMode"></param>
	''' <remarks>Where a control is defined as being able to be locked, lock,
	''' unlocks it.
	'''
	''' Called whenever a button is clicked on the toolbar {menus} which is
	''' set to be a "locking" button</remarks>
	Private Sub ChangeCheckedState(ByVal sCtrlName As String, ByVal bMode As Boolean)
		Dim oCtrl As Control, oButton As DI5_HoverGradientButton

		For Each oCtrl In Me.picContainer.Controls
			If TypeOf (oCtrl) Is DI5_HoverGradientButton Then
				oButton = oCtrl

				' Toggle the button's checked state (change the border colour etc)
				If oButton.Name.ToLower() = sCtrlName.ToLower Then
					ToggleButton(oButton, bMode)
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Shows the toolbar button as checked or unchecked
	''' </summary>
	''' <param name="bChecked"></param>
	''' <param name="oButton"></param>
	''' <remarks>Changes the (entire) button's border colour to show as checked,
	''' unchecked etc.
	'''
	''' Currently under the control of the ChangeCheckedState method.
	''' </remarks>
	Private Sub ToggleButton(ByVal oButton As DI5_HoverGradientButton, ByVal bChecked As Boolean)
		With oButton
			' When checked, the hover and click colours equal the back colour, so the button keeps
			' its #F7F7F7 fill and grey border while the mouse is over it.
			If bChecked = True Then
				.BorderStyle = BorderStyle.None
				.BorderSelectedColor = Color.FromArgb(187, 187, 187)
				.BorderNormalColor = Color.FromArgb(187, 187, 187)
				.BorderNormal = True
				.BorderHover = True
				Dim col As Color = ColorTranslator.FromHtml("#F7F7F7")
				.BackColor = col
				.BackColor1 = col
				.BackColor2 = col
				.HoverColor1 = col
				.HoverColor2 = col
				.ClickColor1 = col
				.ClickColor2 = col
			Else
				' Unchecked restores the same values that SetColors applies.
				.BorderStyle = BorderStyle.None
				.BorderNormal = False
				.BorderHover = True
				.BackColor = Color.Transparent
				.BackColor1 = Color.Transparent
				.BackColor2 = Color.Transparent
				.GradientMode = Drawing2D.LinearGradientMode.Vertical
				.HoverColor1 = Color.Transparent
				.HoverColor2 = Color.FromArgb(204, 204, 204)
				.HoverForeColor = Color.Black
				.BorderHoverColor = Color.FromArgb(187, 187, 187)
				.SelectedColor1 = Color.Transparent
				.SelectedColor2 = Color.Silver
				.ClickColor1 = Color.Transparent
				.ClickColor2 = Color.Transparent
			End If
		End With
	End Sub

	''' <summary>
	''' Loads an image from the project resources
	''' </summary>
	''' <param name="sImgName"></param>
	''' <param name="bEnabled"></param>
	''' <returns></returns>
	''' <remarks>Each button's image is embedded within the .dll
	'''
	''' This function attempts to load the required image from the
	''' compiled .dll's resource file
	''' </remarks>
	Private Function LoadFromResource(ByVal sImgName As String, Optional ByVal bEnabled As Boolean = True) As Bitmap
		Dim stream As System.IO.Stream

		' Load the bitmap from the stream
		stream = Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("DI5_ToolBar." & sImgName)

		' Return required button image
		Return Bitmap.FromStream(stream)
	End Function

End Class
