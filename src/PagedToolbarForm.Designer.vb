Partial Friend Class PagedToolbarForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PagedToolbarForm))
        Me.ToolBarImages = New System.Windows.Forms.ImageList(Me.components)
        Me.FourthCaptionLabel = New System.Windows.Forms.Label
        Me.ThirdCaptionLabel = New System.Windows.Forms.Label
        Me.SecondCaptionLabel = New System.Windows.Forms.Label
        Me.FirstCaptionLabel = New System.Windows.Forms.Label
        Me.FourthToolBar = New System.Windows.Forms.ToolBar
        Me.FourthToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.ThirdToolBar = New System.Windows.Forms.ToolBar
        Me.ThirdToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.MainToolBar = New System.Windows.Forms.ToolBar
        Me.MainToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.SecondaryToolBar = New System.Windows.Forms.ToolBar
        Me.SecondaryToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.ThirdButton = New System.Windows.Forms.Button
        Me.ContentPanel = New System.Windows.Forms.Panel
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.PrimaryScrollBar = New System.Windows.Forms.VScrollBar
        Me.SecondaryScrollBar = New System.Windows.Forms.VScrollBar
        Me.PrimaryButton = New System.Windows.Forms.Button
        Me.SecondaryButton = New System.Windows.Forms.Button
        Me.InfoLabel = New System.Windows.Forms.Label
        Me.FourthButton = New System.Windows.Forms.Button
        Me.PaintLabelA = New System.Windows.Forms.Label
        Me.PaintLabelB = New System.Windows.Forms.Label
        Me.PaintLabelC = New System.Windows.Forms.Label
        Me.PaintLabelD = New System.Windows.Forms.Label
        Me.PlainLabel = New System.Windows.Forms.Label
        Me.SecondPanel = New System.Windows.Forms.Panel
        Me.HoverLabelC = New System.Windows.Forms.Label
        Me.HoverLabelA = New System.Windows.Forms.Label
        Me.HoverLabelB = New System.Windows.Forms.Label
        Me.BlinkTimer = New System.Windows.Forms.Timer(Me.components)
        Me.openDialog = New System.Windows.Forms.OpenFileDialog
        Me.ContentPanel.SuspendLayout()
        Me.SecondPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolBarImages
        '
        Me.ToolBarImages.ImageStream = CType(resources.GetObject("wvwvvvvwvwwvvwv.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ToolBarImages.TransparentColor = System.Drawing.Color.Silver
        Me.ToolBarImages.Images.SetKeyName(0, "")
        Me.ToolBarImages.Images.SetKeyName(1, "")
        Me.ToolBarImages.Images.SetKeyName(2, "")
        Me.ToolBarImages.Images.SetKeyName(3, "")
        Me.ToolBarImages.Images.SetKeyName(4, "")
        Me.ToolBarImages.Images.SetKeyName(5, "")
        Me.ToolBarImages.Images.SetKeyName(6, "")
        Me.ToolBarImages.Images.SetKeyName(7, "")
        Me.ToolBarImages.Images.SetKeyName(8, "")
        Me.ToolBarImages.Images.SetKeyName(9, "")
        Me.ToolBarImages.Images.SetKeyName(10, "")
        Me.ToolBarImages.Images.SetKeyName(11, "")
        Me.ToolBarImages.Images.SetKeyName(12, "")
        '
        'FourthCaptionLabel
        '
        Me.FourthCaptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FourthCaptionLabel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FourthCaptionLabel.Location = New System.Drawing.Point(228, 60)
        Me.FourthCaptionLabel.Name = "FourthCaptionLabel"
        Me.FourthCaptionLabel.Size = New System.Drawing.Size(60, RowStep)
        Me.FourthCaptionLabel.TabIndex = 99
        Me.FourthCaptionLabel.Text = ""
        Me.FourthCaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ThirdCaptionLabel
        '
        Me.ThirdCaptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ThirdCaptionLabel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThirdCaptionLabel.Location = New System.Drawing.Point(156, 60)
        Me.ThirdCaptionLabel.Name = "ThirdCaptionLabel"
        Me.ThirdCaptionLabel.Size = New System.Drawing.Size(60, RowStep)
        Me.ThirdCaptionLabel.TabIndex = 99
        Me.ThirdCaptionLabel.Text = ""
        Me.ThirdCaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SecondCaptionLabel
        '
        Me.SecondCaptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SecondCaptionLabel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SecondCaptionLabel.Location = New System.Drawing.Point(84, 60)
        Me.SecondCaptionLabel.Name = "SecondCaptionLabel"
        Me.SecondCaptionLabel.Size = New System.Drawing.Size(60, RowStep)
        Me.SecondCaptionLabel.TabIndex = 99
        Me.SecondCaptionLabel.Text = ""
        Me.SecondCaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FirstCaptionLabel
        '
        Me.FirstCaptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FirstCaptionLabel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FirstCaptionLabel.Location = New System.Drawing.Point(12, 60)
        Me.FirstCaptionLabel.Name = "FirstCaptionLabel"
        Me.FirstCaptionLabel.Size = New System.Drawing.Size(60, RowStep)
        Me.FirstCaptionLabel.TabIndex = 99
        Me.FirstCaptionLabel.Text = ""
        Me.FirstCaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FourthToolBar
        '
        Me.FourthToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.FourthToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FourthToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.FourthToolBarButton})
        Me.FourthToolBar.Divider = False
        Me.FourthToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.FourthToolBar.DropDownArrows = True
        Me.FourthToolBar.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FourthToolBar.ImageList = Me.ToolBarImages
        Me.FourthToolBar.Location = New System.Drawing.Point(228, 6)
        Me.FourthToolBar.Name = "FourthToolBar"
        Me.FourthToolBar.ShowToolTips = True
        Me.FourthToolBar.Size = New System.Drawing.Size(60, 54)
        Me.FourthToolBar.TabIndex = 3
        '
        'FourthToolBarButton
        '
        Me.FourthToolBarButton.ImageIndex = 9
        Me.FourthToolBarButton.Name = "FourthToolBarButton"
        Me.FourthToolBarButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.FourthToolBarButton.Text = ""
        '
        'ThirdToolBar
        '
        Me.ThirdToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ThirdToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ThirdToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ThirdToolBarButton})
        Me.ThirdToolBar.Divider = False
        Me.ThirdToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.ThirdToolBar.DropDownArrows = True
        Me.ThirdToolBar.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThirdToolBar.ImageList = Me.ToolBarImages
        Me.ThirdToolBar.Location = New System.Drawing.Point(156, 6)
        Me.ThirdToolBar.Name = "ThirdToolBar"
        Me.ThirdToolBar.ShowToolTips = True
        Me.ThirdToolBar.Size = New System.Drawing.Size(60, 54)
        Me.ThirdToolBar.TabIndex = 2
        '
        'ThirdToolBarButton
        '
        Me.ThirdToolBarButton.ImageIndex = 6
        Me.ThirdToolBarButton.Name = "ThirdToolBarButton"
        Me.ThirdToolBarButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ThirdToolBarButton.Text = ""
        '
        'MainToolBar
        '
        Me.MainToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.MainToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MainToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.MainToolBarButton})
        Me.MainToolBar.Divider = False
        Me.MainToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.MainToolBar.DropDownArrows = True
        Me.MainToolBar.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainToolBar.ImageList = Me.ToolBarImages
        Me.MainToolBar.Location = New System.Drawing.Point(84, 6)
        Me.MainToolBar.Name = "MainToolBar"
        Me.MainToolBar.ShowToolTips = True
        Me.MainToolBar.Size = New System.Drawing.Size(60, 54)
        Me.MainToolBar.TabIndex = 1
        '
        'MainToolBarButton
        '
        Me.MainToolBarButton.ImageIndex = 3
        Me.MainToolBarButton.Name = "MainToolBarButton"
        Me.MainToolBarButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.MainToolBarButton.Text = ""
        '
        'SecondaryToolBar
        '
        Me.SecondaryToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.SecondaryToolBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SecondaryToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.SecondaryToolBarButton})
        Me.SecondaryToolBar.Divider = False
        Me.SecondaryToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.SecondaryToolBar.DropDownArrows = True
        Me.SecondaryToolBar.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SecondaryToolBar.ImageList = Me.ToolBarImages
        Me.SecondaryToolBar.Location = New System.Drawing.Point(12, 6)
        Me.SecondaryToolBar.Name = "SecondaryToolBar"
        Me.SecondaryToolBar.ShowToolTips = True
        Me.SecondaryToolBar.Size = New System.Drawing.Size(60, 54)
        Me.SecondaryToolBar.TabIndex = 0
        '
        'SecondaryToolBarButton
        '
        Me.SecondaryToolBarButton.ImageIndex = 0
        Me.SecondaryToolBarButton.Name = "SecondaryToolBarButton"
        Me.SecondaryToolBarButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.SecondaryToolBarButton.Text = ""
        '
        'ThirdButton
        '
        Me.ThirdButton.Location = New System.Drawing.Point(48, 474)
        Me.ThirdButton.Name = "ThirdButton"
        Me.ThirdButton.Size = New System.Drawing.Size(204, BottomButtonHeight)
        Me.ThirdButton.TabIndex = 6
        Me.ThirdButton.Text = ""
        '
        'ContentPanel
        '
        Me.ContentPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ContentPanel.Controls.Add(Me.StatusLabel)
        Me.ContentPanel.Controls.Add(Me.PrimaryScrollBar)
        Me.ContentPanel.Controls.Add(Me.SecondaryScrollBar)
        Me.ContentPanel.Location = New System.Drawing.Point(6, 240)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentPanel.Size = New System.Drawing.Size(288, 228)
        Me.ContentPanel.TabIndex = 5
        '
        'StatusLabel
        '
        Me.StatusLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(264, 168)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(StatusLabelSize, StatusLabelSize)
        Me.StatusLabel.TabIndex = 2
        Me.StatusLabel.Text = "88"
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PrimaryScrollBar
        '
        Me.PrimaryScrollBar.Location = New System.Drawing.Point(264, 6)
        Me.PrimaryScrollBar.Name = "PrimaryScrollBar"
        Me.PrimaryScrollBar.Size = New System.Drawing.Size(SmallExtent, 84)
        Me.PrimaryScrollBar.TabIndex = 0
        '
        'SecondaryScrollBar
        '
        Me.SecondaryScrollBar.Location = New System.Drawing.Point(264, 102)
        Me.SecondaryScrollBar.Name = "SecondaryScrollBar"
        Me.SecondaryScrollBar.Size = New System.Drawing.Size(SmallExtent, 54)
        Me.SecondaryScrollBar.TabIndex = 1
        '
        'PrimaryButton
        '
        Me.PrimaryButton.Location = New System.Drawing.Point(6, 492)
        Me.PrimaryButton.Name = "PrimaryButton"
        Me.PrimaryButton.Size = New System.Drawing.Size(72, SmallExtent)
        Me.PrimaryButton.TabIndex = 7
        Me.PrimaryButton.Text = ""
        '
        'SecondaryButton
        '
        Me.SecondaryButton.Location = New System.Drawing.Point(222, 492)
        Me.SecondaryButton.Name = "SecondaryButton"
        Me.SecondaryButton.Size = New System.Drawing.Size(72, SmallExtent)
        Me.SecondaryButton.TabIndex = 8
        Me.SecondaryButton.Text = ""
        '
        'InfoLabel
        '
        Me.InfoLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InfoLabel.Location = New System.Drawing.Point(6, 102)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(276, SmallExtent)
        Me.InfoLabel.TabIndex = 99
        Me.InfoLabel.Text = ""
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'FourthButton
        '
        Me.FourthButton.Location = New System.Drawing.Point(48, 204)
        Me.FourthButton.Name = "FourthButton"
        Me.FourthButton.Size = New System.Drawing.Size(204, MiddleButtonHeight)
        Me.FourthButton.TabIndex = 4
        Me.FourthButton.Text = ""
        '
        'PaintLabelA
        '
        Me.PaintLabelA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PaintLabelA.Location = New System.Drawing.Point(12, 84)
        Me.PaintLabelA.Name = "PaintLabelA"
        Me.PaintLabelA.Size = New System.Drawing.Size(60, 12)
        Me.PaintLabelA.TabIndex = 99
        '
        'PaintLabelB
        '
        Me.PaintLabelB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PaintLabelB.Location = New System.Drawing.Point(84, 84)
        Me.PaintLabelB.Name = "PaintLabelB"
        Me.PaintLabelB.Size = New System.Drawing.Size(60, 12)
        Me.PaintLabelB.TabIndex = 99
        '
        'PaintLabelC
        '
        Me.PaintLabelC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PaintLabelC.Location = New System.Drawing.Point(156, 84)
        Me.PaintLabelC.Name = "PaintLabelC"
        Me.PaintLabelC.Size = New System.Drawing.Size(60, 12)
        Me.PaintLabelC.TabIndex = 99
        '
        'PaintLabelD
        '
        Me.PaintLabelD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PaintLabelD.Location = New System.Drawing.Point(228, 84)
        Me.PaintLabelD.Name = "PaintLabelD"
        Me.PaintLabelD.Size = New System.Drawing.Size(60, 12)
        Me.PaintLabelD.TabIndex = 99
        '
        'PlainLabel
        '
        Me.PlainLabel.BackColor = System.Drawing.Color.OldLace
        Me.PlainLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PlainLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PlainLabel.ForeColor = System.Drawing.Color.Maroon
        Me.PlainLabel.Location = New System.Drawing.Point(168, 0)
        Me.PlainLabel.Name = "PlainLabel"
        Me.PlainLabel.Size = New System.Drawing.Size(114, 66)
        Me.PlainLabel.TabIndex = 99
        Me.PlainLabel.Text = ""
        Me.PlainLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.PlainLabel.Visible = False
        '
        'SecondPanel
        '
        Me.SecondPanel.BackColor = System.Drawing.Color.White
        Me.SecondPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SecondPanel.Controls.Add(Me.HoverLabelC)
        Me.SecondPanel.Controls.Add(Me.HoverLabelA)
        Me.SecondPanel.Controls.Add(Me.HoverLabelB)
        Me.SecondPanel.Controls.Add(Me.PlainLabel)
        Me.SecondPanel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SecondPanel.Location = New System.Drawing.Point(6, 120)
        Me.SecondPanel.Name = "SecondPanel"
        Me.SecondPanel.Size = New System.Drawing.Size(288, 78)
        Me.SecondPanel.TabIndex = 99
        '
        'HoverLabelC
        '
        Me.HoverLabelC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HoverLabelC.Location = New System.Drawing.Point(6, 0)
        Me.HoverLabelC.Name = "HoverLabelC"
        Me.HoverLabelC.Size = New System.Drawing.Size(156, SmallExtent)
        Me.HoverLabelC.TabIndex = 102
        Me.HoverLabelC.Text = ""
        '
        'HoverLabelA
        '
        Me.HoverLabelA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HoverLabelA.Location = New System.Drawing.Point(6, 48)
        Me.HoverLabelA.Name = "HoverLabelA"
        Me.HoverLabelA.Size = New System.Drawing.Size(156, SmallExtent)
        Me.HoverLabelA.TabIndex = 101
        Me.HoverLabelA.Text = ""
        '
        'HoverLabelB
        '
        Me.HoverLabelB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HoverLabelB.Location = New System.Drawing.Point(6, RowStep)
        Me.HoverLabelB.Name = "HoverLabelB"
        Me.HoverLabelB.Size = New System.Drawing.Size(156, SmallExtent)
        Me.HoverLabelB.TabIndex = 100
        Me.HoverLabelB.Text = ""
        '
        'PagedToolbarForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(298, 519)
        Me.ControlBox = False
        Me.Controls.Add(Me.SecondPanel)
        Me.Controls.Add(Me.PaintLabelD)
        Me.Controls.Add(Me.PaintLabelC)
        Me.Controls.Add(Me.PaintLabelB)
        Me.Controls.Add(Me.PaintLabelA)
        Me.Controls.Add(Me.SecondaryButton)
        Me.Controls.Add(Me.PrimaryButton)
        Me.Controls.Add(Me.MainToolBar)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.ThirdButton)
        Me.Controls.Add(Me.FourthCaptionLabel)
        Me.Controls.Add(Me.ThirdCaptionLabel)
        Me.Controls.Add(Me.SecondCaptionLabel)
        Me.Controls.Add(Me.FirstCaptionLabel)
        Me.Controls.Add(Me.FourthToolBar)
        Me.Controls.Add(Me.ThirdToolBar)
        Me.Controls.Add(Me.SecondaryToolBar)
        Me.Controls.Add(Me.ContentPanel)
        Me.Controls.Add(Me.FourthButton)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(0, -10000)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PagedToolbarForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = ""
        AddHandler Me.Load, AddressOf Me.PrepareForm
        AddHandler Me.Resize, AddressOf Me.HandleResize
        AddHandler Me.KeyDown, AddressOf Me.ProcessFormKeyDown
        AddHandler Me.HoverLabelC.Paint, AddressOf Me.DrawPreviewImage
        Me.ContentPanel.ResumeLayout(False)
        Me.SecondPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

#Region " Code "

    ''' <summary>
    ''' WithEvents lets Handles clauses bind Tick, and reassigning it moves those handlers.
    ''' </summary>
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
#End Region

End Class
