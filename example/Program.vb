' Hosts a DI5_ToolBar of the bar type named by the first argument (DATA_ADMIN when there is none)
' and writes each location that DI_ToolBar_Button_Clicked reports, with the search value.
Module Program

    Private WithEvents moToolBar As DI5_ToolBar.DI5_ToolBar

    Sub Main(ByVal args As String())
        Dim oForm As New Form With {.Text = "DI5_ToolBar example", .Width = 900, .Height = 120}

        moToolBar = New DI5_ToolBar.DI5_ToolBar()
        oForm.Controls.Add(moToolBar)
        moToolBar.diprop_BarType = [Enum].Parse(GetType(DI5_ToolBar.DI5_ToolBar.ToolBarType), If(args.Length > 0, args(0), "DATA_ADMIN"))
        moToolBar.diMet_LoadToolBarButtons()

        Application.Run(oForm)
    End Sub

    Private Sub moToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles moToolBar.DI_ToolBar_Button_Clicked
        Console.WriteLine(iButtonLocation & " " & moToolBar.diprop_SearchValue)
    End Sub

End Module
