Partial Class frmOrderUpdate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ShadowPanel As System.Windows.Forms.Panel
    Friend WithEvents TopToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents TopButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ThirdToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents ThirdButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents SecondToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents SecondButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarIcons As System.Windows.Forms.ImageList
    Friend WithEvents FourthToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents FourthButton As System.Windows.Forms.ToolBarButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Menu = New System.Windows.Forms.MainMenu(Me.components)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrderUpdate))
        Me.ShadowPanel = New System.Windows.Forms.Panel()
        Me.TopToolBar = New System.Windows.Forms.ToolBar()
        Me.TopButton = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.SecondToolBar = New System.Windows.Forms.ToolBar()
        Me.SecondButton = New System.Windows.Forms.ToolBarButton()
        Me.FourthToolBar = New System.Windows.Forms.ToolBar()
        Me.FourthButton = New System.Windows.Forms.ToolBarButton()
        Me.ThirdToolBar = New System.Windows.Forms.ToolBar()
        Me.ThirdButton = New System.Windows.Forms.ToolBarButton()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ShadowPanel
        '
        Me.ShadowPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShadowPanel.Location = New System.Drawing.Point(126, 318)
        Me.ShadowPanel.Name = "vwvvwwvwwwvwvwv"
        Me.ShadowPanel.Size = New System.Drawing.Size(120, 18)
        Me.ShadowPanel.TabIndex = 99
        Me.ShadowPanel.Visible = False
        '
        'TopToolBar
        '
        Me.TopToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TopToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TopToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TopButton})
        Me.TopToolBar.Divider = False
        Me.TopToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.TopToolBar.DropDownArrows = True
        Me.TopToolBar.ImageList = Me.ToolBarIcons
        Me.TopToolBar.Location = New System.Drawing.Point(60, 102)
        Me.TopToolBar.Name = "wwvvwvwwwwvwvvv"
        Me.TopToolBar.ShowToolTips = True
        Me.TopToolBar.Size = New System.Drawing.Size(306, 43)
        Me.TopToolBar.TabIndex = 0
        Me.TopToolBar.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'TopButton
        '
        Me.TopButton.ImageIndex = 0
        Me.TopButton.Name = "vvvwvwvwwwvwwvw"
        Me.TopButton.Text = ""
        '
        'ToolBarIcons
        '
        Me.ToolBarIcons.ImageStream = CType(resources.GetObject("wvvwvwwvwvwwvvv.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ToolBarIcons.TransparentColor = System.Drawing.Color.Silver
        Me.ToolBarIcons.Images.SetKeyName(0, "")
        Me.ToolBarIcons.Images.SetKeyName(1, "")
        Me.ToolBarIcons.Images.SetKeyName(2, "")
        Me.ToolBarIcons.Images.SetKeyName(3, "")
        Me.ToolBarIcons.Images.SetKeyName(4, "")
        Me.ToolBarIcons.Images.SetKeyName(5, "")
        Me.ToolBarIcons.Images.SetKeyName(6, "")
        Me.ToolBarIcons.Images.SetKeyName(7, "")
        '
        'SecondToolBar
        '
        Me.SecondToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.SecondToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SecondToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.SecondButton})
        Me.SecondToolBar.Divider = False
        Me.SecondToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.SecondToolBar.DropDownArrows = True
        Me.SecondToolBar.ImageList = Me.ToolBarIcons
        Me.SecondToolBar.Location = New System.Drawing.Point(60, 156)
        Me.SecondToolBar.Name = "wwvwvvvwwvvwwvv"
        Me.SecondToolBar.ShowToolTips = True
        Me.SecondToolBar.Size = New System.Drawing.Size(306, 43)
        Me.SecondToolBar.TabIndex = 1
        Me.SecondToolBar.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'SecondButton
        '
        Me.SecondButton.ImageIndex = 2
        Me.SecondButton.Name = "vwwvvwwwwvwvvwv"
        Me.SecondButton.Text = ""
        '
        'FourthToolBar
        '
        Me.FourthToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.FourthToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FourthToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.FourthButton})
        Me.FourthToolBar.Divider = False
        Me.FourthToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.FourthToolBar.DropDownArrows = True
        Me.FourthToolBar.ImageList = Me.ToolBarIcons
        Me.FourthToolBar.Location = New System.Drawing.Point(60, 264)
        Me.FourthToolBar.Name = "wvvvvwvwwwvvv"
        Me.FourthToolBar.ShowToolTips = True
        Me.FourthToolBar.Size = New System.Drawing.Size(306, 43)
        Me.FourthToolBar.TabIndex = 3
        Me.FourthToolBar.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'FourthButton
        '
        Me.FourthButton.ImageIndex = 6
        Me.FourthButton.Name = "wwwvvvwvvvwvvww"
        Me.FourthButton.Text = ""
        '
        'ThirdToolBar
        '
        Me.ThirdToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ThirdToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ThirdToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ThirdButton})
        Me.ThirdToolBar.Divider = False
        Me.ThirdToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.ThirdToolBar.DropDownArrows = True
        Me.ThirdToolBar.ImageList = Me.ToolBarIcons
        Me.ThirdToolBar.Location = New System.Drawing.Point(60, 210)
        Me.ThirdToolBar.Name = "vwvwwvwwvvvvwvv"
        Me.ThirdToolBar.ShowToolTips = True
        Me.ThirdToolBar.Size = New System.Drawing.Size(306, 43)
        Me.ThirdToolBar.TabIndex = 2
        Me.ThirdToolBar.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'ThirdButton
        '
        Me.ThirdButton.ImageIndex = 4
        Me.ThirdButton.Name = "wvwvvvwwwvwwwv"
        Me.ThirdButton.Text = ""
        '
        'TitleLabel
        '
        Me.TitleLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TitleLabel.Location = New System.Drawing.Point(6, 6)
        Me.TitleLabel.Name = "wwvvvvwwvwwvw"
        Me.TitleLabel.Size = New System.Drawing.Size(360, 84)
        Me.TitleLabel.TabIndex = 99
        Me.TitleLabel.Text = ""
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmOrderUpdate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 23)
        Me.ClientSize = New System.Drawing.Size(372, 341)
        Me.ControlBox = False
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.ThirdToolBar)
        Me.Controls.Add(Me.FourthToolBar)
        Me.Controls.Add(Me.SecondToolBar)
        Me.Controls.Add(Me.TopToolBar)
        Me.Controls.Add(Me.ShadowPanel)
        Me.Font = New System.Drawing.Font("Trebuchet MS", 14.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(0, -10000)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "vwwvwvvwvvwvww"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = ""
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
