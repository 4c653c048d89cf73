Option Strict On

''' <summary>
''' <para>RTLPanel class.</para>
''' <para>In .NET framework 2.0, you can use the <see cref="System.Windows.Forms.Form.RightToLeftLayout">Form.RightToLeftLayout </see> to setup right-to-left (RTL) layout.</para>
''' <para>If you have some controls that don't have Mirrored option or don't need to use whole window mirroring, you have no way to force a control mirrored without <b>RTLPanel</b>.</para>
''' </summary>
''' <remarks>Must be added on Mirrored form or controls</remarks>
Public Class RTLPanel
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' Win32 extended styles. The first mirrors the panel's layout, and the second stops child
    ''' windows from inheriting that mirroring.
    ''' </summary>
    Private Const WS_EX_LAYOUTRTL As Integer = &H400000
    Private Const WS_EX_NOINHERITLAYOUT As Integer = &H100000
    Private _RTL As Boolean = False

    ''' <summary>
    ''' Change to the right-to-left layout.
    ''' </summary>
    <System.ComponentModel.Localizable(True), System.ComponentModel.Category("Appearance"), System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Change to the right-to-left layout.")> _
    Public Property Mirrored() As Boolean
        Get
            Return _RTL
        End Get
        Set(ByVal Value As Boolean)
            ' The style is applied only when CreateParams is read, which happens as the window
            ' handle is created. Changing the value alone does not restyle an existing handle.
            If Not _RTL.Equals(Value) Then
                _RTL = Value
                Me.OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Left unmirrored in the designer so the panel is laid out normally at design time.
            If Mirrored AndAlso Not Me.DesignMode Then
                cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
            End If
            Return cp
        End Get
    End Property

End Class
