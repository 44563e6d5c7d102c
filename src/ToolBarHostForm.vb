Imports System.Text


Imports System.Management
Imports System.CodeDom.Compiler

Partial Friend Class ToolBarHostForm
    Inherits Form

#Region " Windows Form Designer generated code "

    Friend Sub New()
        MyBase.New()
        InitializeComponent()
        ' Must follow InitializeComponent, which creates Preview; the bitmap takes Preview's
        ' client size at that moment.
        m_BackBufferImage = New Bitmap(Preview.ClientSize.Width, Preview.ClientSize.Height)
        ' Canvas draws into that bitmap rather than onto the screen.
        Canvas = Graphics.FromImage(m_BackBufferImage)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The components container holds the six image lists that InitializeComponent created
            ' with it.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(ToolBarHostForm))
        Me.ToolPanel = New System.Windows.Forms.Panel
        Me.MainPanelFrame = New System.Windows.Forms.Panel
        Me.ScrollDownToolBar = New System.Windows.Forms.ToolBar
        Me.ScrollDownButton = New System.Windows.Forms.ToolBarButton
        Me.DropDownImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ScrollUpToolBar = New System.Windows.Forms.ToolBar
        Me.ScrollUpButton = New System.Windows.Forms.ToolBarButton
        Me.FormatToolBar = New System.Windows.Forms.ToolBar
        Me.ReportButton = New System.Windows.Forms.ToolBarButton
        Me.BottomImages = New System.Windows.Forms.ImageList(Me.components)
        Me.TableToolBar = New System.Windows.Forms.ToolBar
        Me.ExportButton = New System.Windows.Forms.ToolBarButton
        Me.ReportToolBar = New System.Windows.Forms.ToolBar
        Me.SaveButton = New System.Windows.Forms.ToolBarButton
        Me.MediaToolBar = New System.Windows.Forms.ToolBar
        Me.PrintButton = New System.Windows.Forms.ToolBarButton
        Me.ActionButton = New System.Windows.Forms.Button
        Me.LayoutToolBar = New System.Windows.Forms.ToolBar
        Me.LayoutButton = New System.Windows.Forms.ToolBarButton
        Me.ToggleImages = New System.Windows.Forms.ImageList(Me.components)
        Me.KeyboardToolBar = New System.Windows.Forms.ToolBar
        Me.FirstButton = New System.Windows.Forms.ToolBarButton
        Me.PrimaryToolBar = New System.Windows.Forms.ToolBar
        Me.SecondButton = New System.Windows.Forms.ToolBarButton
        Me.TopImages = New System.Windows.Forms.ImageList(Me.components)
        Me.RightIndicatorPanel = New System.Windows.Forms.Panel
        Me.PreviewFrame = New System.Windows.Forms.Panel
        Me.SecondaryToolBar = New System.Windows.Forms.ToolBar
        Me.ThirdButton = New System.Windows.Forms.ToolBarButton
        Me.TertiaryToolBar = New System.Windows.Forms.ToolBar
        Me.FourthButton = New System.Windows.Forms.ToolBarButton
        Me.RenderToolBar = New System.Windows.Forms.ToolBar
        Me.RenderButton = New System.Windows.Forms.ToolBarButton
        Me.LowerSideImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ViewToolBar = New System.Windows.Forms.ToolBar
        Me.ViewButton = New System.Windows.Forms.ToolBarButton
        Me.SwitchToolBar = New System.Windows.Forms.ToolBar
        Me.SwitchButton = New System.Windows.Forms.ToolBarButton
        Me.UpperSideImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ContentTree = New System.Windows.Forms.TreeView
        Me.EditToolBar = New System.Windows.Forms.ToolBar
        Me.FooterButton = New System.Windows.Forms.ToolBarButton
        Me.NoteLabel = New System.Windows.Forms.Label
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.InfoLabel = New System.Windows.Forms.Label
        Me.DisplayLabel = New System.Windows.Forms.Label
        Me.ItemContextMenu = New System.Windows.Forms.ContextMenu
        Me.ExpandMenuItem = New System.Windows.Forms.MenuItem
        Me.CollapseMenuItem = New System.Windows.Forms.MenuItem
        Me.ParentMenuItem = New System.Windows.Forms.MenuItem
        Me.HelpMenuItem = New System.Windows.Forms.MenuItem
        Me.ExpandAllMenuItem = New System.Windows.Forms.MenuItem
        Me.CollapseAllMenuItem = New System.Windows.Forms.MenuItem
        Me.Preview = New MediaItem
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.ToolPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolPanel
        '
        Me.ToolPanel.Controls.Add(Me.MainPanelFrame)
        Me.ToolPanel.Controls.Add(Me.ScrollDownToolBar)
        Me.ToolPanel.Controls.Add(Me.ScrollUpToolBar)
        Me.ToolPanel.Controls.Add(Me.FormatToolBar)
        Me.ToolPanel.Controls.Add(Me.TableToolBar)
        Me.ToolPanel.Controls.Add(Me.ReportToolBar)
        Me.ToolPanel.Controls.Add(Me.MediaToolBar)
        Me.ToolPanel.Controls.Add(Me.ActionButton)
        Me.ToolPanel.Controls.Add(Me.LayoutToolBar)
        Me.ToolPanel.Controls.Add(Me.KeyboardToolBar)
        Me.ToolPanel.Controls.Add(Me.PrimaryToolBar)
        Me.ToolPanel.Controls.Add(Me.RightIndicatorPanel)
        Me.ToolPanel.Controls.Add(Me.PreviewFrame)
        Me.ToolPanel.Controls.Add(Me.SecondaryToolBar)
        Me.ToolPanel.Controls.Add(Me.TertiaryToolBar)
        Me.ToolPanel.Controls.Add(Me.RenderToolBar)
        Me.ToolPanel.Controls.Add(Me.ViewToolBar)
        Me.ToolPanel.Controls.Add(Me.SwitchToolBar)
        Me.ToolPanel.Controls.Add(Me.ContentTree)
        Me.ToolPanel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolPanel.Location = New System.Drawing.Point(EdgeOffset, EdgeOffset)
        Me.ToolPanel.Name = "ToolPanel"
        Me.ToolPanel.Size = New System.Drawing.Size(264, 720)
        Me.ToolPanel.TabIndex = 0
        '
        'MainPanelFrame
        '
        Me.MainPanelFrame.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MainPanelFrame.Location = New System.Drawing.Point(6, 588)
        Me.MainPanelFrame.Name = "MainPanelFrame"
        Me.MainPanelFrame.Size = New System.Drawing.Size(258, 36)
        Me.MainPanelFrame.TabIndex = 11
        Me.MainPanelFrame.Controls.Add(Me.MainPanel)
        '
        'MainPanel
        '
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.TabIndex = 0
        '
        'ScrollDownToolBar
        '
        Me.ScrollDownToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ScrollDownToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ScrollDownToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ScrollDownButton})
        Me.ScrollDownToolBar.Divider = False
        Me.ScrollDownToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.ScrollDownToolBar.DropDownArrows = True
        Me.ScrollDownToolBar.ImageList = Me.DropDownImages
        Me.ScrollDownToolBar.Location = New System.Drawing.Point(138, 66)
        Me.ScrollDownToolBar.Name = "ScrollDownToolBar"
        Me.ScrollDownToolBar.ShowToolTips = True
        Me.ScrollDownToolBar.Size = New System.Drawing.Size(72, 53)
        Me.ScrollDownToolBar.TabIndex = 4
        '
        'ScrollDownButton
        '
        Me.ScrollDownButton.ImageIndex = 2
        Me.ScrollDownButton.Name = "ScrollDownButton"
        Me.ScrollDownButton.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.ScrollDownButton.Text = ""
        '
        'DropDownImages
        '
        Me.DropDownImages.ImageStream = CType(resources.GetObject("vwwwwvvvvwwwvvw.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.DropDownImages.TransparentColor = System.Drawing.Color.Silver
        Me.DropDownImages.Images.SetKeyName(0, "")
        Me.DropDownImages.Images.SetKeyName(1, "")
        Me.DropDownImages.Images.SetKeyName(2, "")
        Me.DropDownImages.Images.SetKeyName(3, "")
        '
        'ScrollUpToolBar
        '
        Me.ScrollUpToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ScrollUpToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ScrollUpToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ScrollUpButton})
        Me.ScrollUpToolBar.Divider = False
        Me.ScrollUpToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.ScrollUpToolBar.DropDownArrows = True
        Me.ScrollUpToolBar.ImageList = Me.DropDownImages
        Me.ScrollUpToolBar.Location = New System.Drawing.Point(60, 66)
        Me.ScrollUpToolBar.Name = "ScrollUpToolBar"
        Me.ScrollUpToolBar.ShowToolTips = True
        Me.ScrollUpToolBar.Size = New System.Drawing.Size(72, 53)
        Me.ScrollUpToolBar.TabIndex = 3
        '
        'ScrollUpButton
        '
        Me.ScrollUpButton.ImageIndex = 0
        Me.ScrollUpButton.Name = "ScrollUpButton"
        Me.ScrollUpButton.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.ScrollUpButton.Text = ""
        '
        'FormatToolBar
        '
        Me.FormatToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.FormatToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FormatToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ReportButton})
        Me.FormatToolBar.Divider = False
        Me.FormatToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.FormatToolBar.DropDownArrows = True
        Me.FormatToolBar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormatToolBar.ImageList = Me.BottomImages
        Me.FormatToolBar.Location = New System.Drawing.Point(138, 678)
        Me.FormatToolBar.Name = "FormatToolBar"
        Me.FormatToolBar.ShowToolTips = True
        Me.FormatToolBar.Size = New System.Drawing.Size(126, 42)
        Me.FormatToolBar.TabIndex = 15
        '
        'ReportButton
        '
        Me.ReportButton.ImageIndex = 6
        Me.ReportButton.Name = "ReportButton"
        Me.ReportButton.Text = ""
        '
        'BottomImages
        '
        Me.BottomImages.ImageStream = CType(resources.GetObject("wwwwvvvwvvwvvw.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.BottomImages.TransparentColor = System.Drawing.Color.Silver
        Me.BottomImages.Images.SetKeyName(0, "")
        Me.BottomImages.Images.SetKeyName(1, "")
        Me.BottomImages.Images.SetKeyName(2, "")
        Me.BottomImages.Images.SetKeyName(3, "")
        Me.BottomImages.Images.SetKeyName(4, "")
        Me.BottomImages.Images.SetKeyName(5, "")
        Me.BottomImages.Images.SetKeyName(6, "")
        Me.BottomImages.Images.SetKeyName(7, "")
        '
        'TableToolBar
        '
        Me.TableToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TableToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ExportButton})
        Me.TableToolBar.Divider = False
        Me.TableToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.TableToolBar.DropDownArrows = True
        Me.TableToolBar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableToolBar.ImageList = Me.BottomImages
        Me.TableToolBar.Location = New System.Drawing.Point(6, 678)
        Me.TableToolBar.Name = "TableToolBar"
        Me.TableToolBar.ShowToolTips = True
        Me.TableToolBar.Size = New System.Drawing.Size(126, 42)
        Me.TableToolBar.TabIndex = 14
        '
        'ExportButton
        '
        Me.ExportButton.ImageIndex = 4
        Me.ExportButton.Name = "ExportButton"
        Me.ExportButton.Text = ""
        '
        'ReportToolBar
        '
        Me.ReportToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ReportToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ReportToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.SaveButton})
        Me.ReportToolBar.Divider = False
        Me.ReportToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.ReportToolBar.DropDownArrows = True
        Me.ReportToolBar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportToolBar.ImageList = Me.BottomImages
        Me.ReportToolBar.Location = New System.Drawing.Point(6, 630)
        Me.ReportToolBar.Name = "ReportToolBar"
        Me.ReportToolBar.ShowToolTips = True
        Me.ReportToolBar.Size = New System.Drawing.Size(126, 42)
        Me.ReportToolBar.TabIndex = 12
        '
        'SaveButton
        '
        Me.SaveButton.ImageIndex = 0
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Text = ""
        '
        'MediaToolBar
        '
        Me.MediaToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.MediaToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MediaToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.PrintButton})
        Me.MediaToolBar.Divider = False
        Me.MediaToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MediaToolBar.DropDownArrows = True
        Me.MediaToolBar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MediaToolBar.ImageList = Me.BottomImages
        Me.MediaToolBar.Location = New System.Drawing.Point(138, 630)
        Me.MediaToolBar.Name = "MediaToolBar"
        Me.MediaToolBar.ShowToolTips = True
        Me.MediaToolBar.Size = New System.Drawing.Size(126, 42)
        Me.MediaToolBar.TabIndex = 13
        '
        'PrintButton
        '
        Me.PrintButton.ImageIndex = 2
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Text = ""
        '
        'ActionButton
        '
        Me.ActionButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ActionButton.Location = New System.Drawing.Point(6, 66)
        Me.ActionButton.Name = "ActionButton"
        Me.ActionButton.Size = New System.Drawing.Size(42, 42)
        Me.ActionButton.TabIndex = 99
        Me.ActionButton.Text = ""
        Me.ActionButton.Visible = False
        '
        'LayoutToolBar
        '
        Me.LayoutToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.LayoutToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LayoutToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.LayoutButton})
        Me.LayoutToolBar.Divider = False
        Me.LayoutToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.LayoutToolBar.DropDownArrows = True
        Me.LayoutToolBar.ImageList = Me.ToggleImages
        Me.LayoutToolBar.Location = New System.Drawing.Point(6, 474)
        Me.LayoutToolBar.Name = "LayoutToolBar"
        Me.LayoutToolBar.ShowToolTips = True
        Me.LayoutToolBar.Size = New System.Drawing.Size(156, ToggleBarHeight)
        Me.LayoutToolBar.TabIndex = 7
        Me.LayoutToolBar.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'LayoutButton
        '
        Me.LayoutButton.ImageIndex = 3
        Me.LayoutButton.Name = "LayoutButton"
        Me.LayoutButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.LayoutButton.Text = ""
        '
        'ToggleImages
        '
        Me.ToggleImages.ImageStream = CType(resources.GetObject("wwvwvwwwvvwvv.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ToggleImages.TransparentColor = System.Drawing.Color.Silver
        Me.ToggleImages.Images.SetKeyName(0, "")
        Me.ToggleImages.Images.SetKeyName(1, "")
        Me.ToggleImages.Images.SetKeyName(2, "")
        Me.ToggleImages.Images.SetKeyName(3, "")
        Me.ToggleImages.Images.SetKeyName(4, "")
        Me.ToggleImages.Images.SetKeyName(5, "")
        Me.ToggleImages.Images.SetKeyName(6, "")
        Me.ToggleImages.Images.SetKeyName(7, "")
        Me.ToggleImages.Images.SetKeyName(8, "")
        '
        'KeyboardToolBar
        '
        Me.KeyboardToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.KeyboardToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.KeyboardToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.FirstButton})
        Me.KeyboardToolBar.Divider = False
        Me.KeyboardToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.KeyboardToolBar.DropDownArrows = True
        Me.KeyboardToolBar.ImageList = Me.ToggleImages
        Me.KeyboardToolBar.Location = New System.Drawing.Point(6, 438)
        Me.KeyboardToolBar.Name = "KeyboardToolBar"
        Me.KeyboardToolBar.ShowToolTips = True
        Me.KeyboardToolBar.Size = New System.Drawing.Size(156, ToggleBarHeight)
        Me.KeyboardToolBar.TabIndex = 6
        Me.KeyboardToolBar.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'FirstButton
        '
        Me.FirstButton.ImageIndex = 0
        Me.FirstButton.Name = "FirstButton"
        Me.FirstButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.FirstButton.Text = ""
        '
        'PrimaryToolBar
        '
        Me.PrimaryToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.PrimaryToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PrimaryToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.SecondButton})
        Me.PrimaryToolBar.Divider = False
        Me.PrimaryToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.PrimaryToolBar.DropDownArrows = True
        Me.PrimaryToolBar.ImageList = Me.TopImages
        Me.PrimaryToolBar.Location = New System.Drawing.Point(42, 6)
        Me.PrimaryToolBar.Name = "PrimaryToolBar"
        Me.PrimaryToolBar.ShowToolTips = True
        Me.PrimaryToolBar.Size = New System.Drawing.Size(48, 59)
        Me.PrimaryToolBar.TabIndex = 0
        '
        'SecondButton
        '
        Me.SecondButton.ImageIndex = 0
        Me.SecondButton.Name = "SecondButton"
        Me.SecondButton.Text = ""
        '
        'TopImages
        '
        Me.TopImages.ImageStream = CType(resources.GetObject("vwvwvvwwvvwwv.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TopImages.TransparentColor = System.Drawing.Color.Silver
        Me.TopImages.Images.SetKeyName(0, "")
        Me.TopImages.Images.SetKeyName(1, "")
        Me.TopImages.Images.SetKeyName(2, "")
        Me.TopImages.Images.SetKeyName(3, "")
        Me.TopImages.Images.SetKeyName(4, "")
        Me.TopImages.Images.SetKeyName(5, "")
        '
        'RightIndicatorPanel
        '
        Me.RightIndicatorPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.RightIndicatorPanel.Location = New System.Drawing.Point(132, 564)
        Me.RightIndicatorPanel.Name = "RightIndicatorPanel"
        Me.RightIndicatorPanel.Size = New System.Drawing.Size(84, 18)
        Me.RightIndicatorPanel.TabIndex = 99
        '
        'PreviewFrame
        '
        Me.PreviewFrame.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PreviewFrame.Location = New System.Drawing.Point(60, 564)
        Me.PreviewFrame.Name = "PreviewFrame"
        Me.PreviewFrame.Size = New System.Drawing.Size(60, 18)
        Me.PreviewFrame.TabIndex = 99
        Me.PreviewFrame.Controls.Add(Me.Preview)
        '
        'Preview
        '
        Me.Preview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Preview.Name = "Preview"
        Me.Preview.TabIndex = 0
        '
        'SecondaryToolBar
        '
        Me.SecondaryToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.SecondaryToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SecondaryToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ThirdButton})
        Me.SecondaryToolBar.Divider = False
        Me.SecondaryToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.SecondaryToolBar.DropDownArrows = True
        Me.SecondaryToolBar.ImageList = Me.TopImages
        Me.SecondaryToolBar.Location = New System.Drawing.Point(96, 6)
        Me.SecondaryToolBar.Name = "SecondaryToolBar"
        Me.SecondaryToolBar.ShowToolTips = True
        Me.SecondaryToolBar.Size = New System.Drawing.Size(54, 59)
        Me.SecondaryToolBar.TabIndex = 1
        '
        'ThirdButton
        '
        Me.ThirdButton.ImageIndex = 2
        Me.ThirdButton.Name = "ThirdButton"
        Me.ThirdButton.Text = ""
        '
        'TertiaryToolBar
        '
        Me.TertiaryToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TertiaryToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TertiaryToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.FourthButton})
        Me.TertiaryToolBar.Divider = False
        Me.TertiaryToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.TertiaryToolBar.DropDownArrows = True
        Me.TertiaryToolBar.ImageList = Me.TopImages
        Me.TertiaryToolBar.Location = New System.Drawing.Point(156, 6)
        Me.TertiaryToolBar.Name = "TertiaryToolBar"
        Me.TertiaryToolBar.ShowToolTips = True
        Me.TertiaryToolBar.Size = New System.Drawing.Size(72, 113)
        Me.TertiaryToolBar.TabIndex = 2
        '
        'FourthButton
        '
        Me.FourthButton.ImageIndex = 4
        Me.FourthButton.Name = "FourthButton"
        Me.FourthButton.Text = ""
        '
        'RenderToolBar
        '
        Me.RenderToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.RenderToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RenderToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.RenderButton})
        Me.RenderToolBar.Divider = False
        Me.RenderToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.RenderToolBar.DropDownArrows = True
        Me.RenderToolBar.ImageList = Me.LowerSideImages
        Me.RenderToolBar.Location = New System.Drawing.Point(192, 492)
        Me.RenderToolBar.Name = "RenderToolBar"
        Me.RenderToolBar.ShowToolTips = True
        Me.RenderToolBar.Size = New System.Drawing.Size(72, 53)
        Me.RenderToolBar.TabIndex = SideBarTabIndex
        '
        'RenderButton
        '
        Me.RenderButton.ImageIndex = 0
        Me.RenderButton.Name = "RenderButton"
        Me.RenderButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.RenderButton.Text = ""
        '
        'LowerSideImages
        '
        Me.LowerSideImages.ImageStream = CType(resources.GetObject("wwwvvwwvwwvwvv.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LowerSideImages.TransparentColor = System.Drawing.Color.Silver
        Me.LowerSideImages.Images.SetKeyName(0, "")
        Me.LowerSideImages.Images.SetKeyName(1, "")
        Me.LowerSideImages.Images.SetKeyName(2, "")
        '
        'ViewToolBar
        '
        Me.ViewToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ViewToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ViewToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ViewButton})
        Me.ViewToolBar.Divider = False
        Me.ViewToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.ViewToolBar.DropDownArrows = True
        Me.ViewToolBar.ImageList = Me.ToggleImages
        Me.ViewToolBar.Location = New System.Drawing.Point(6, 510)
        Me.ViewToolBar.Name = "ViewToolBar"
        Me.ViewToolBar.ShowToolTips = True
        Me.ViewToolBar.Size = New System.Drawing.Size(156, ToggleBarHeight)
        Me.ViewToolBar.TabIndex = 8
        Me.ViewToolBar.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'ViewButton
        '
        Me.ViewButton.ImageIndex = 6
        Me.ViewButton.Name = "ViewButton"
        Me.ViewButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ViewButton.Text = ""
        '
        'SwitchToolBar
        '
        Me.SwitchToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.SwitchToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SwitchToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.SwitchButton})
        Me.SwitchToolBar.Divider = False
        Me.SwitchToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.SwitchToolBar.DropDownArrows = True
        Me.SwitchToolBar.ImageList = Me.UpperSideImages
        Me.SwitchToolBar.Location = New System.Drawing.Point(192, 438)
        Me.SwitchToolBar.Name = "SwitchToolBar"
        Me.SwitchToolBar.ShowToolTips = True
        Me.SwitchToolBar.Size = New System.Drawing.Size(72, 53)
        Me.SwitchToolBar.TabIndex = 9
        '
        'SwitchButton
        '
        Me.SwitchButton.ImageIndex = 0
        Me.SwitchButton.Name = "SwitchButton"
        Me.SwitchButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.SwitchButton.Text = ""
        '
        'UpperSideImages
        '
        Me.UpperSideImages.ImageStream = CType(resources.GetObject("wwvwvwwwwvwwwvw.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.UpperSideImages.TransparentColor = System.Drawing.Color.Silver
        Me.UpperSideImages.Images.SetKeyName(0, "")
        Me.UpperSideImages.Images.SetKeyName(1, "")
        Me.UpperSideImages.Images.SetKeyName(2, "")
        '
        'ContentTree
        '
        Me.ContentTree.Location = New System.Drawing.Point(6, 114)
        Me.ContentTree.Name = "ContentTree"
        Me.ContentTree.Size = New System.Drawing.Size(258, 318)
        Me.ContentTree.TabIndex = 5
        Me.ContentTree.ContextMenu = Me.ItemContextMenu
        '
        'EditToolBar
        '
        Me.EditToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.EditToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.FooterButton})
        Me.EditToolBar.Divider = False
        Me.EditToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.EditToolBar.DropDownArrows = True
        Me.EditToolBar.ImageList = Me.TopImages
        Me.EditToolBar.Location = New System.Drawing.Point(558, 378)
        Me.EditToolBar.Name = "EditToolBar"
        Me.EditToolBar.ShowToolTips = True
        Me.EditToolBar.Size = New System.Drawing.Size(42, 59)
        Me.EditToolBar.TabIndex = 99
        Me.EditToolBar.Visible = False
        '
        'FooterButton
        '
        Me.FooterButton.ImageIndex = 0
        Me.FooterButton.Name = "FooterButton"
        Me.FooterButton.Text = ""
        '
        'NoteLabel
        '
        Me.NoteLabel.BackColor = System.Drawing.Color.OldLace
        Me.NoteLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NoteLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NoteLabel.ForeColor = System.Drawing.Color.Maroon
        Me.NoteLabel.Location = New System.Drawing.Point(336, EdgeOffset)
        Me.NoteLabel.Name = "NoteLabel"
        Me.NoteLabel.Size = New System.Drawing.Size(306, 126)
        Me.NoteLabel.TabIndex = 99
        Me.NoteLabel.Text = resources.GetString("vwvvwwwwvwwww.Text")
        Me.NoteLabel.Visible = False
        '
        'StatusLabel
        '
        Me.StatusLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.StatusLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusLabel.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLabel.ForeColor = System.Drawing.Color.Green
        Me.StatusLabel.Location = New System.Drawing.Point(408, 390)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(84, 24)
        Me.StatusLabel.TabIndex = 99
        Me.StatusLabel.Text = "88"
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.StatusLabel.Visible = False
        '
        'InfoLabel
        '
        Me.InfoLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.InfoLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InfoLabel.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InfoLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.InfoLabel.Location = New System.Drawing.Point(336, 390)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(60, 24)
        Me.InfoLabel.TabIndex = 99
        Me.InfoLabel.Text = ""
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.InfoLabel.Visible = False
        '
        'DisplayLabel
        '
        Me.DisplayLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DisplayLabel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DisplayLabel.Location = New System.Drawing.Point(336, 168)
        Me.DisplayLabel.Name = "DisplayLabel"
        Me.DisplayLabel.Size = New System.Drawing.Size(204, 156)
        Me.DisplayLabel.TabIndex = 99
        Me.DisplayLabel.Text = ""
        Me.DisplayLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.DisplayLabel.Visible = False
        '
        'ItemContextMenu
        '
        Me.ItemContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ExpandMenuItem, Me.CollapseMenuItem, Me.ParentMenuItem, Me.HelpMenuItem, Me.ExpandAllMenuItem, Me.CollapseAllMenuItem})
        '
        'ExpandMenuItem
        '
        Me.ExpandMenuItem.Index = 0
        Me.ExpandMenuItem.Text = ""
        '
        'CollapseMenuItem
        '
        Me.CollapseMenuItem.Index = 1
        Me.CollapseMenuItem.Text = ""
        '
        'ParentMenuItem
        '
        Me.ParentMenuItem.Index = 2
        Me.ParentMenuItem.Text = ""
        '
        'HelpMenuItem
        '
        Me.HelpMenuItem.Index = 3
        Me.HelpMenuItem.Text = "-"
        '
        'ExpandAllMenuItem
        '
        Me.ExpandAllMenuItem.Index = 4
        Me.ExpandAllMenuItem.Text = ""
        '
        'CollapseAllMenuItem
        '
        Me.CollapseAllMenuItem.Index = 5
        Me.CollapseAllMenuItem.Text = ""
        '
        'ToolBarHostForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, LineHeight)
        Me.ClientSize = New System.Drawing.Size(672, 846)
        Me.ControlBox = False
        Me.Controls.Add(Me.DisplayLabel)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.NoteLabel)
        Me.Controls.Add(Me.ToolPanel)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.EditToolBar)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, -10000)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ToolBarHostForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.KeyPreview = True
        Me.ToolPanel.AutoScroll = True
        AddHandler Me.KeyDown, AddressOf Me.Form_KeyDown
        AddHandler Me.VisibleChanged, AddressOf Me.Form_VisibleChanged
        AddHandler Me.Preview.Paint, AddressOf Me.Panel_Paint
        AddHandler Me.ScrollUpToolBar.ButtonClick, AddressOf Me.ScrollToolBar_ButtonClick
        AddHandler Me.ScrollDownToolBar.ButtonClick, AddressOf Me.ScrollToolBar_ButtonClick
        AddHandler Me.ToolPanel.Paint, AddressOf Me.Control_Paint
        AddHandler Me.MainPanelFrame.Paint, AddressOf Me.Control_Paint
        AddHandler Me.ExpandMenuItem.Click, AddressOf Me.MenuCommand_Click
        AddHandler Me.CollapseMenuItem.Click, AddressOf Me.MenuCommand_Click
        AddHandler Me.ParentMenuItem.Click, AddressOf Me.MenuCommand_Click
        AddHandler Me.ExpandAllMenuItem.Click, AddressOf Me.MenuCommand_Click
        AddHandler Me.CollapseAllMenuItem.Click, AddressOf Me.MenuCommand_Click
        Me.ToolPanel.ResumeLayout(False)
        Me.ToolPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
