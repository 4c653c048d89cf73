' One test for each job of the control, then the rules that the jobs rest on.
Public Class ToolBarTests
    Implements IDisposable

    Private Const DATA_ADMIN_LAYOUT As String = "cmdNew cmdEdit cmdSave cmdDelete cmdInfo | cmdSort cmdDock | cmdPrint cmdImport cmdExport | cmdSearch txtSearch"
    Private Const USER_INTERFACE_LAYOUT As String = "cmdOpen cmdPrint cmdImport cmdExport | cmdInfo cmdDock | cmdSort cmdFilter cmdSearch txtSearch"
    Private Const MAPPING_LAYOUT As String = "lblMapSelect lblMapZFE lblMapZIRub lblMapZI lblMapZO lblMapPan lblMapInfo | lblMapSelectHigh lblMapClearHigh lblMapZH lblMapLabels lblMapLabelNudging lblMapLabelEdit lblMapNorth lblMapHide | lblMapAddLayer lblMapBaseLayerChange lblMapBuffer lblMapAddToInset lblMapWW lblMapShowTime lblMapShowArea lblMapFullScreen |"

    Private ReadOnly moReported As New List(Of Integer)

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            oForm.Dispose()
        Next
    End Sub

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
        Assert.Equal(oBox.Right, oToolBar.Width)
        Assert.Equal(28, oToolBar.Height)
        Assert.Same(CType(oToolBar.Controls("picNormalBG"), PictureBox).Image, CType(Container(oToolBar), PictureBox).Image)
    End Sub

    <Fact>
    Public Sub PerButtonSettingsApplyAtTheNextLoad()
        Dim oToolBar = Listen(LoadBar(ToolBarType.DATA_ADMIN))

        oToolBar.diMet_ButtonsShow(ButtonTypes.TLB_EDIT, False)
        oToolBar.diMet_ButtonsLocation(ButtonTypes.TLB_NEW, 12)
        oToolBar.diMet_ButtonsText(ButtonTypes.TLB_SAVE, "Store")
        oToolBar.diMet_ButtonsEnable(ButtonTypes.TLB_DELETE, False)
        oToolBar.diMet_SeperatorAfter(ButtonTypes.TLB_SAVE)
        oToolBar.diMet_CheckBox(ButtonTypes.TLB_SORT)
        oToolBar.diMet_LoadToolBarButtons()

        Assert.Equal("cmdSave | cmdDelete cmdInfo | cmdSort cmdDock | cmdPrint cmdImport cmdExport | cmdSearch txtSearch cmdNew", Layout(oToolBar))
        Assert.Equal("Store", ToolTipOf(oToolBar, "cmdSave"))
        Assert.False(Part(oToolBar, "cmdDelete").Enabled)
        Raise(Part(oToolBar, "cmdNew"), "OnClick", EventArgs.Empty)
        Raise(Part(oToolBar, "cmdSort"), "OnClick", EventArgs.Empty)
        Assert.Equal({12, 6}, moReported)
        Assert.True(oToolBar.diprop_Checked(ButtonTypes.TLB_SORT))
    End Sub

    <Fact>
    Public Sub TextOrToolTip()
        Dim oText = LoadBar(ToolBarType.DATA_ADMIN, Sub(oBar) oBar.diprop_ShowToolTips = False)
        Dim oInfo = Part(oText, "cmdInfo")
        Assert.Equal("Information", oInfo.Text)
        Assert.InRange(oInfo.Width, TextRenderer.MeasureText("Information", oInfo.Font, Size.Empty, TextFormatFlags.NoPadding).Width, 200)
        Assert.InRange(Part(oText, "cmdNew").Width, TextRenderer.MeasureText("New", oInfo.Font, Size.Empty, TextFormatFlags.NoPadding).Width, oInfo.Width - 1)

        Dim oToolTips = LoadBar(ToolBarType.DATA_ADMIN)
        Assert.Equal("", Part(oToolTips, "cmdInfo").Text)
        Assert.Equal(25, Part(oToolTips, "cmdInfo").Width)
        Assert.Equal("Information", ToolTipOf(oToolTips, "cmdInfo"))
    End Sub

    <Fact>
    Public Sub ButtonDefinitions()
        Dim oButtons As New clsButtons()
        Dim oFirst = oButtons.AddButton("cmdFirst", ButtonTypes.TLB_NEW, True, 1, "First", "first", True, False)
        Dim oHidden = oButtons.AddButton("cmdHidden", ButtonTypes.TLB_EDIT, False, 2, "Hidden", "hidden", True, False)

        Assert.Equal({"first_sn.png", "first_sd.png", "first_bn.png", "first_bd.png"}, {oFirst.but_Image_SN, oFirst.but_Image_SD, oFirst.but_Image_BN, oFirst.but_Image_BD})
        Assert.Same(oHidden, oButtons.GetButton(ButtonTypes.TLB_EDIT))
        Assert.Same(oFirst, oButtons.GetButton(1))
        Assert.Null(oButtons.GetButton(2))
        Assert.Same(oFirst, oButtons.GetButton("CMDFIRST"))
        Assert.Null(oButtons.GetButton("cmdHidden"))
        Assert.Equal(2, oButtons.TotalButtons())

        oButtons.HideAll()
        Assert.Null(oButtons.GetButton(1))
        Assert.Same(oFirst, oButtons.GetButton(ButtonTypes.TLB_NEW))
    End Sub

End Class
