' One test for each use that a host makes of the control, then the rules those uses rest on.
Public Class ToolBarTests
    Implements IDisposable

    ''' <summary>
    ''' Each layout lists the visible controls by rising Left, as Host.Layout builds it, with "|"
    ''' for each separator panel. The mapping layout ends in "|", so a separator is expected after
    ''' its last button.
    ''' </summary>
    Private Const DATA_ADMIN_LAYOUT As String = "cmdNew cmdEdit cmdSave cmdDelete cmdInfo | cmdSort cmdDock | cmdPrint cmdImport cmdExport | cmdSearch txtSearch"
    Private Const USER_INTERFACE_LAYOUT As String = "cmdOpen cmdPrint cmdImport cmdExport | cmdInfo cmdDock | cmdSort cmdFilter cmdSearch txtSearch"
    Private Const MAPPING_LAYOUT As String = "lblMapSelect lblMapZFE lblMapZIRub lblMapZI lblMapZO lblMapPan lblMapInfo | lblMapSelectHigh lblMapClearHigh lblMapZH lblMapLabels lblMapLabelNudging lblMapLabelEdit lblMapNorth lblMapHide | lblMapAddLayer lblMapBaseLayerChange lblMapBuffer lblMapAddToInset lblMapWW lblMapShowTime lblMapShowArea lblMapFullScreen |"

    ''' <summary>
    ''' Holds every location raised through DI_ToolBar_Button_Clicked, in order. xUnit makes a new
    ''' instance for each test, so the list starts empty in every test.
    ''' </summary>
    Private ReadOnly moReported As New List(Of Integer)

    ''' <summary>
    ''' xUnit calls this after each test, so the forms that LoadBar showed are closed before the
    ''' next test runs. ToList copies the forms first, because disposing a form removes it from
    ''' Application.OpenForms while the loop is still reading it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            oForm.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' The handler is the list's own Add, so each reported location is appended. The same toolbar
    ''' is returned, which lets the call wrap LoadBar.
    ''' </summary>
    Private Function Listen(ByVal oToolBar As DI5_ToolBar.DI5_ToolBar) As DI5_ToolBar.DI5_ToolBar
        AddHandler oToolBar.DI_ToolBar_Button_Clicked, AddressOf moReported.Add
        Return oToolBar
    End Function

    <Fact>
    Public Sub DataAdminBar()
        Dim oToolBar = LoadBar(ToolBarType.DATA_ADMIN)
        Dim oBox = Part(oToolBar, "txtSearch")

        Assert.Equal(DATA_ADMIN_LAYOUT, Layout(oToolBar))
        Assert.Equal(45, Part(oToolBar, "cmdEdit").Left)
        Assert.Equal(200, oBox.Width)
        ' The search box is expected to be 200 wide and to end exactly at the toolbar's right
        ' edge.
        Assert.Equal(oBox.Right, oToolBar.Width)
        Assert.Equal(28, oToolBar.Height)
        ' Assert.Same checks the reference, so the container must show the very Image object of
        ' picNormalBG and not a copy.
        Assert.Same(CType(oToolBar.Controls("picNormalBG"), PictureBox).Image, CType(Container(oToolBar), PictureBox).Image)
    End Sub

    <Fact>
    Public Sub UserInterfaceBar()
        Assert.Equal(USER_INTERFACE_LAYOUT, Layout(LoadBar(ToolBarType.USER_INTERFACE)))
    End Sub

    <Fact>
    Public Sub MappingBar()
        Dim oToolBar = LoadBar(ToolBarType.MAPPING)

        Assert.Equal(MAPPING_LAYOUT, Layout(oToolBar))
        Assert.Equal(37, Part(oToolBar, "lblMapZFE").Left)
        Assert.Equal(31, oToolBar.Height)
        Assert.Same(CType(oToolBar.Controls("picMapBG"), PictureBox).Image, CType(Container(oToolBar), PictureBox).Image)
    End Sub

    <Fact>
    Public Sub BigButtons()
        ' LoadBar runs the tune after the bar type is set and before the load, so the big size is
        ' in place when the buttons are built.
        Dim oToolBar = LoadBar(ToolBarType.DATA_ADMIN, Sub(oBar) oBar.diprop_BigToolBar = True)
        Dim oButton As DI5_HoverGradientButton = Part(oToolBar, "cmdNew")

        Assert.Equal(New Size(37, 39), oButton.Size)
        Assert.True(ImageIs(oButton.Image, "new_bn.png"))
        Assert.Equal(45, oToolBar.Height)
        ' The separator panels grow with the buttons: 39 high here, the same as a big button.
        Assert.Equal(39, Container(oToolBar).Controls.OfType(Of Panel)().First().Height)
    End Sub

    <Fact>
    Public Sub ClickReportsTheLocation()
        Dim oToolBar = Listen(LoadBar(ToolBarType.DATA_ADMIN))

        ' Raise calls the protected OnClick through reflection, as a real click does. 3 is
        ' expected because cmdSave is the third button in the layout when separators are not
        ' counted.
        Raise(Part(oToolBar, "cmdSave"), "OnClick", EventArgs.Empty)

        Assert.Equal({3}, moReported)
    End Sub

    <Fact>
    Public Sub CheckBoxButtonsToggle()
        Dim oToolBar = LoadBar(ToolBarType.MAPPING)
        Dim oSelect As DI5_HoverGradientButton = Part(oToolBar, "lblMapSelect")

        ' Each click flips the checked state, and the normal border follows it: on after the first
        ' click and off after the second.
        Raise(oSelect, "OnClick", EventArgs.Empty)
        Assert.True(oToolBar.diprop_Checked(ButtonTypes.TLB_MAP_SELECT))
        Assert.True(oSelect.BorderNormal)

        Raise(oSelect, "OnClick", EventArgs.Empty)
        Assert.False(oToolBar.diprop_Checked(ButtonTypes.TLB_MAP_SELECT))
        Assert.False(oSelect.BorderNormal)

        ' Setting the state from code shows the border at once. The border is still there after a
        ' reload, so the load keeps the checked state.
        oToolBar.diprop_Checked(ButtonTypes.TLB_MAP_ZOOM_IN) = True
        Assert.True(CType(Part(oToolBar, "lblMapZI"), DI5_HoverGradientButton).BorderNormal)
        oToolBar.diMet_LoadToolBarButtons()
        Assert.True(CType(Part(oToolBar, "lblMapZI"), DI5_HoverGradientButton).BorderNormal)
    End Sub

    <Fact>
    Public Sub Search()
        Dim oToolBar = Listen(LoadBar(ToolBarType.DATA_ADMIN))
        Dim oBox = Part(oToolBar, "txtSearch")

        oBox.Text = "river"
        ' cmdSearch is the 11th button in DATA_ADMIN_LAYOUT, and Enter in the box reports that
        ' location.
        Raise(oBox, "OnKeyUp", New KeyEventArgs(Keys.Enter))
        Assert.Equal({11}, moReported)
        Assert.Equal("river", oToolBar.diprop_SearchValue)

        oToolBar.diprop_SearchValue = "lake"
        Assert.Equal("lake", oBox.Text)

        ' Focus can only move to a control on a shown form, which is why LoadBar shows the form
        ' before loading.
        Raise(Part(oToolBar, "cmdSearch"), "OnClick", EventArgs.Empty)
        Assert.True(oBox.Focused)
    End Sub

    <Fact>
    Public Sub PerButtonSettingsApplyAtTheNextLoad()
        Dim oToolBar = Listen(LoadBar(ToolBarType.DATA_ADMIN))

        ' None of these calls changes what is shown; the layout only changes after the reload two
        ' lines below.
        oToolBar.diMet_ButtonsShow(ButtonTypes.TLB_EDIT, False)
        oToolBar.diMet_ButtonsLocation(ButtonTypes.TLB_NEW, 12)
        oToolBar.diMet_ButtonsText(ButtonTypes.TLB_SAVE, "Store")
        oToolBar.diMet_ButtonsEnable(ButtonTypes.TLB_DELETE, False)
        oToolBar.diMet_SeperatorAfter(ButtonTypes.TLB_SAVE)
        oToolBar.diMet_CheckBox(ButtonTypes.TLB_SORT)
        oToolBar.diMet_LoadToolBarButtons()

        ' Edit is gone, a new separator follows Save, and New is last because location 12 puts it
        ' to the right of the search box.
        Assert.Equal("cmdSave | cmdDelete cmdInfo | cmdSort cmdDock | cmdPrint cmdImport cmdExport | cmdSearch txtSearch cmdNew", Layout(oToolBar))
        Assert.Equal("Store", ToolTipOf(oToolBar, "cmdSave"))
        Assert.False(Part(oToolBar, "cmdDelete").Enabled)
        Raise(Part(oToolBar, "cmdNew"), "OnClick", EventArgs.Empty)
        Raise(Part(oToolBar, "cmdSort"), "OnClick", EventArgs.Empty)
        ' New now reports its new location, 12. Sort reports 6, its place in the layout, and as a
        ' check box the click also checks it.
        Assert.Equal({12, 6}, moReported)
        Assert.True(oToolBar.diprop_Checked(ButtonTypes.TLB_SORT))
    End Sub

    <Fact>
    Public Sub TextOrToolTip()
        ' With tool tips off, the caption is drawn on the button, and its width must be within 10
        ' pixels of the measured text width.
        Dim oText = LoadBar(ToolBarType.DATA_ADMIN, Sub(oBar) oBar.diprop_ShowToolTips = False)
        Dim oInfo = Part(oText, "cmdInfo")
        Dim iTextWidth = TextRenderer.MeasureText("Information", oInfo.Font, Size.Empty, TextFormatFlags.NoPadding).Width
        Assert.Equal("Information", oInfo.Text)
        Assert.InRange(oInfo.Width, iTextWidth, iTextWidth + 10)

        ' With tool tips on, the button has no text and a fixed width of 25, and the caption moves
        ' to the tool tip. ToolTipOf reads the tool tip through the non-public ToolTip1 property.
        Dim oToolTips = LoadBar(ToolBarType.DATA_ADMIN)
        Assert.Equal("", Part(oToolTips, "cmdInfo").Text)
        Assert.Equal(25, Part(oToolTips, "cmdInfo").Width)
        Assert.Equal("Information", ToolTipOf(oToolTips, "cmdInfo"))
    End Sub

    <Fact>
    Public Sub Appearance()
        Dim oToolBar = LoadBar(ToolBarType.DATA_ADMIN, Sub(oBar)
                                                           oBar.diprop_RTL = True
                                                           oBar.diprop_BackColor = Color.Red
                                                           oBar.diprop_HorizontalSpacing = 20
                                                       End Sub)

        Assert.Equal(RightToLeft.Yes, Container(oToolBar).RightToLeft)
        Assert.Equal(RightToLeft.Yes, Part(oToolBar, "txtSearch").RightToLeft)
        Assert.Equal(Color.Red, Container(oToolBar).BackColor)
        ' A spacing of 20 puts cmdEdit at 53, which is 8 pixels further right than the 45 of the
        ' default layout.
        Assert.Equal(53, Part(oToolBar, "cmdEdit").Left)
    End Sub

    <Fact>
    Public Sub MirroredPanelAddsTheMirroringStyles()
        Dim oPanel As New RTLPanel()
        ' CreateParams is protected, so it is read through reflection. Both bits of &H500000 must
        ' be clear by default and both set once Mirrored is True.
        Dim oCreateParams = GetType(Control).GetProperty("CreateParams", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        Assert.Equal(0, CType(oCreateParams.GetValue(oPanel), CreateParams).ExStyle And &H500000)
        oPanel.Mirrored = True
        Assert.Equal(&H500000, CType(oCreateParams.GetValue(oPanel), CreateParams).ExStyle And &H500000)
    End Sub

    <Fact>
    Public Sub ButtonDefinitions()
        Dim oButtons As New clsButtons()
        Dim oFirst = oButtons.AddButton("cmdFirst", ButtonTypes.TLB_NEW, True, 1, "First", "first", True, False)
        Dim oHidden = oButtons.AddButton("cmdHidden", ButtonTypes.TLB_EDIT, False, 2, "Hidden", "hidden", True, False)

        ' The state images keep the base name and add their suffixes, in the order SN, SD, BN, BD.
        Assert.Equal({"first_sn.png", "first_sd.png", "first_bn.png", "first_bd.png"}, {oFirst.but_Image_SN, oFirst.but_Image_SD, oFirst.but_Image_BN, oFirst.but_Image_BD})
        Assert.Same(oHidden, oButtons.GetButton(ButtonTypes.TLB_EDIT))
        Assert.Same(oFirst, oButtons.GetButton(1))
        Assert.Null(oButtons.GetButton(2))
        Assert.Same(oFirst, oButtons.GetButton("CMDFIRST"))
        Assert.Null(oButtons.GetButton("cmdHidden"))
        ' The count is 2 because both buttons were added through AddButton, the hidden one
        ' included.
        Assert.Equal(2, oButtons.TotalButtons())

        oButtons.HideAll()
        Assert.Null(oButtons.GetButton(1))
        Assert.Same(oFirst, oButtons.GetButton(ButtonTypes.TLB_NEW))
    End Sub

    <Fact>
    Public Sub ChangingTheBarTypeRebuildsTheLayout()
        Dim oToolBar = LoadBar(ToolBarType.DATA_ADMIN)

        ' Each reload must fully replace the previous bar's layout, with no visible control left
        ' over from the earlier type.
        oToolBar.diprop_BarType = ToolBarType.USER_INTERFACE
        oToolBar.diMet_LoadToolBarButtons()
        Assert.Equal(USER_INTERFACE_LAYOUT, Layout(oToolBar))

        oToolBar.diprop_BarType = ToolBarType.MAPPING
        oToolBar.diMet_LoadToolBarButtons()
        Assert.Equal(MAPPING_LAYOUT, Layout(oToolBar))
    End Sub

    <Fact>
    Public Sub DisabledButtonLosesItsHoverBordersUntilEnabledAgain()
        ' The button is disabled before the first load. It then shows no hover or selected border,
        ' the _sd image and gray text.
        Dim oToolBar = LoadBar(ToolBarType.DATA_ADMIN, Sub(oBar) oBar.diMet_ButtonsEnable(ButtonTypes.TLB_SAVE, False))
        Dim oSave As DI5_HoverGradientButton = Part(oToolBar, "cmdSave")

        Assert.False(oSave.BorderHover Or oSave.BorderSelected)
        Assert.True(ImageIs(oSave.Image, "save_sd.png"))
        Assert.Equal(Color.Gray, oSave.ForeColor)

        ' Called without the flag, the method enables the button again. The checks reuse the oSave
        ' reference from before the reload, so the load must update the existing control and not
        ' replace it.
        oToolBar.diMet_ButtonsEnable(ButtonTypes.TLB_SAVE)
        oToolBar.diMet_LoadToolBarButtons()
        Assert.True(oSave.BorderHover And oSave.BorderSelected)
        Assert.True(ImageIs(oSave.Image, "save_sn.png"))
        Assert.Equal(Color.Black, oSave.ForeColor)
    End Sub

    <Fact>
    Public Sub SearchBoxReportsTheSearchButtonsLocationWhereverItStands()
        Dim oToolBar = Listen(LoadBar(ToolBarType.USER_INTERFACE))

        Raise(Part(oToolBar, "cmdSearch"), "OnClick", EventArgs.Empty)
        Raise(Part(oToolBar, "txtSearch"), "OnKeyUp", New KeyEventArgs(Keys.Enter))

        ' cmdSearch is the ninth button on USER_INTERFACE. The box reports that location too, so
        ' it follows the search button's place and not a fixed number.
        Assert.Equal({9, 9}, moReported)
    End Sub

End Class
