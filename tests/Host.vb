' Hosts the control on a shown form, as a host program does, and reads what it shows.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Host

    Function LoadBar(ByVal eType As ToolBarType, Optional ByVal oTune As Action(Of DI5_ToolBar.DI5_ToolBar) = Nothing) As DI5_ToolBar.DI5_ToolBar
        Dim oForm As New Form With {.Width = 1000}
        Dim oToolBar As New DI5_ToolBar.DI5_ToolBar()
        oForm.Controls.Add(oToolBar)
        oForm.Show()
        oToolBar.diprop_BarType = eType
        If oTune IsNot Nothing Then oTune(oToolBar)
        oToolBar.diMet_LoadToolBarButtons()
        Return oToolBar
    End Function

    Function Container(ByVal oToolBar As DI5_ToolBar.DI5_ToolBar) As Control
        Return oToolBar.Controls("picContainer")
    End Function

    Function Part(ByVal oToolBar As DI5_ToolBar.DI5_ToolBar, ByVal sName As String) As Control
        Return Container(oToolBar).Controls(sName)
    End Function

    ' The visible controls from left to right: button and box names, "|" for a separator.
    Function Layout(ByVal oToolBar As DI5_ToolBar.DI5_ToolBar) As String
        Return String.Join(" ", From oControl In Container(oToolBar).Controls.Cast(Of Control)()
                                Where oControl.Visible Order By oControl.Left
                                Select If(TypeOf oControl Is Panel, "|", oControl.Name))
    End Function

    Function ToolTipOf(ByVal oToolBar As DI5_ToolBar.DI5_ToolBar, ByVal sName As String) As String
        Dim oToolTip As ToolTip = oToolBar.GetType().GetProperty("ToolTip1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oToolBar)
        Return oToolTip.GetToolTip(Part(oToolBar, sName))
    End Function

    ' True when the image has the pixels of the library's embedded image of that file name.
    Function ImageIs(ByVal oImage As Bitmap, ByVal sFile As String) As Boolean
        Dim oExpected As New Bitmap(GetType(DI5_ToolBar.DI5_ToolBar).Assembly.GetManifestResourceStream("DI5_ToolBar." & sFile))
        Return oImage.Size = oExpected.Size AndAlso Enumerable.Range(0, oImage.Width * oImage.Height).All(
            Function(i) oImage.GetPixel(i Mod oImage.Width, i \ oImage.Width) = oExpected.GetPixel(i Mod oImage.Width, i \ oImage.Width))
    End Function

    ' Runs a protected On... handler of a control, as a click or key press does.
    Sub Raise(ByVal oControl As Control, ByVal sHandler As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(sHandler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oControl, {e})
    End Sub

End Module
