<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DI5_ToolBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents picContainer As System.Windows.Forms.PictureBox
    Friend WithEvents picMapBG As System.Windows.Forms.PictureBox
    Friend WithEvents picNormalBG As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DI5_ToolBar))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picContainer = New System.Windows.Forms.PictureBox
        Me.picMapBG = New System.Windows.Forms.PictureBox
        Me.picNormalBG = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'picContainer
        '
        Me.picContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picContainer.Image = CType(resources.GetObject("picContainer.Image"), System.Drawing.Image)
        Me.picContainer.Location = New System.Drawing.Point(0, 0)
        Me.picContainer.Name = "picContainer"
        Me.picContainer.Size = New System.Drawing.Size(400, 32)
        Me.picContainer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picContainer.TabIndex = 0
        Me.picContainer.TabStop = False
        '
        'picMapBG
        '
        Me.picMapBG.Image = CType(resources.GetObject("picMapBG.Image"), System.Drawing.Image)
        Me.picMapBG.Location = New System.Drawing.Point(467, 8)
        Me.picMapBG.Name = "picMapBG"
        Me.picMapBG.Size = New System.Drawing.Size(39, 32)
        Me.picMapBG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picMapBG.TabIndex = 1
        Me.picMapBG.TabStop = False
        Me.picMapBG.Visible = False
        '
        'picNormalBG
        '
        Me.picNormalBG.Image = CType(resources.GetObject("picNormalBG.Image"), System.Drawing.Image)
        Me.picNormalBG.Location = New System.Drawing.Point(427, 8)
        Me.picNormalBG.Name = "picNormalBG"
        Me.picNormalBG.Size = New System.Drawing.Size(296, 43)
        Me.picNormalBG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNormalBG.TabIndex = 2
        Me.picNormalBG.TabStop = False
        Me.picNormalBG.Visible = False
        '
        'DI5_ToolBar
        '
        Me.Controls.Add(Me.picContainer)
        Me.Controls.Add(Me.picNormalBG)
        Me.Controls.Add(Me.picMapBG)
        Me.Name = "DI5_ToolBar"
        Me.Size = New System.Drawing.Size(400, 32)
        Me.ResumeLayout(False)

    End Sub

End Class
