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
