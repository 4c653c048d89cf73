' Stand-in for the maker's DI5_HoverGradientButton (DI5_XPControls), which no registry serves.
' Only the members that DI5_ToolBar calls: a Label that paints a two-colour gradient and a border
' for its current state, and shows its text in HoverForeColor while the mouse is over it.
Namespace Forms.Controls

    Public Class DI5_HoverGradientButton
        Inherits Label

        Private Enum ButtonState
            Normal
            Hover
            Pressed
            Selected
        End Enum

        Private meState As ButtonState = ButtonState.Normal
        Private moNormalForeColor As Color

        Public Property BorderNormal As Boolean
        Public Property BorderHover As Boolean
        Public Property BorderSelected As Boolean
        Public Property BorderNormalColor As Color = Color.Gray
        Public Property BorderHoverColor As Color = Color.Gray
        Public Property BorderSelectedColor As Color = Color.Gray
        Public Property BackColor1 As Color = Color.Transparent
        Public Property BackColor2 As Color = Color.Transparent
        Public Property GradientMode As Drawing2D.LinearGradientMode = Drawing2D.LinearGradientMode.Vertical
        Public Property HoverColor1 As Color = Color.Transparent
        Public Property HoverColor2 As Color = Color.Transparent
        Public Property HoverForeColor As Color = Color.Black
        Public Property SelectedColor1 As Color = Color.Transparent
        Public Property SelectedColor2 As Color = Color.Transparent
        Public Property ClickColor1 As Color = Color.Transparent
        Public Property ClickColor2 As Color = Color.Transparent

        Private Sub SetState(ByVal eState As ButtonState)
            meState = eState
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            moNormalForeColor = ForeColor
            ForeColor = HoverForeColor
            SetState(ButtonState.Hover)
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            If meState <> ButtonState.Normal Then ForeColor = moNormalForeColor
            SetState(ButtonState.Normal)
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            SetState(ButtonState.Pressed)
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            SetState(If(ClientRectangle.Contains(e.Location), ButtonState.Selected, ButtonState.Normal))
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            MyBase.OnPaintBackground(e)
            If Width <= 0 OrElse Height <= 0 Then Return

            Dim oColor1, oColor2, oBorderColor As Color, bBorder As Boolean
            Select Case meState
                Case ButtonState.Hover
                    oColor1 = HoverColor1 : oColor2 = HoverColor2 : bBorder = BorderHover : oBorderColor = BorderHoverColor
                Case ButtonState.Pressed
                    oColor1 = ClickColor1 : oColor2 = ClickColor2 : bBorder = BorderSelected : oBorderColor = BorderSelectedColor
                Case ButtonState.Selected
                    oColor1 = SelectedColor1 : oColor2 = SelectedColor2 : bBorder = BorderSelected : oBorderColor = BorderSelectedColor
                Case Else
                    oColor1 = BackColor1 : oColor2 = BackColor2 : bBorder = BorderNormal : oBorderColor = BorderNormalColor
            End Select

            Using oBrush As New Drawing2D.LinearGradientBrush(ClientRectangle, oColor1, oColor2, GradientMode)
                e.Graphics.FillRectangle(oBrush, ClientRectangle)
            End Using
            If bBorder Then
                Using oPen As New Pen(oBorderColor)
                    e.Graphics.DrawRectangle(oPen, 0, 0, Width - 1, Height - 1)
                End Using
            End If
        End Sub

    End Class

End Namespace
