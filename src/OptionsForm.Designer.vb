Partial Class OptionsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ShowAllCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CollapseCheck As System.Windows.Forms.CheckBox
    Friend WithEvents InterpolationGroup As System.Windows.Forms.GroupBox
    Friend WithEvents NearestNeighborOption As System.Windows.Forms.RadioButton
    Friend WithEvents LowOption As System.Windows.Forms.RadioButton
    Friend WithEvents HighOption As System.Windows.Forms.RadioButton
    Friend WithEvents BilinearOption As System.Windows.Forms.RadioButton
    Friend WithEvents BicubicOption As System.Windows.Forms.RadioButton
    Friend WithEvents HighQualityBilinearOption As System.Windows.Forms.RadioButton
    Friend WithEvents HighQualityBicubicOption As System.Windows.Forms.RadioButton
    Friend WithEvents DefaultInterpolationOption As System.Windows.Forms.RadioButton
    Friend WithEvents OffsetGroup As System.Windows.Forms.GroupBox
    Friend WithEvents NoOffsetOption As System.Windows.Forms.RadioButton
    Friend WithEvents HalfOffsetOption As System.Windows.Forms.RadioButton
    Friend WithEvents HighSpeedOffsetOption As System.Windows.Forms.RadioButton
    Friend WithEvents HighQualityOffsetOption As System.Windows.Forms.RadioButton
    Friend WithEvents DefaultOffsetOption As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ShowAllCheckBox = New System.Windows.Forms.CheckBox
        Me.CollapseCheck = New System.Windows.Forms.CheckBox
        Me.InterpolationGroup = New System.Windows.Forms.GroupBox
        Me.NearestNeighborOption = New System.Windows.Forms.RadioButton
        Me.LowOption = New System.Windows.Forms.RadioButton
        Me.HighOption = New System.Windows.Forms.RadioButton
        Me.BilinearOption = New System.Windows.Forms.RadioButton
        Me.BicubicOption = New System.Windows.Forms.RadioButton
        Me.HighQualityBilinearOption = New System.Windows.Forms.RadioButton
        Me.HighQualityBicubicOption = New System.Windows.Forms.RadioButton
        Me.DefaultInterpolationOption = New System.Windows.Forms.RadioButton
        Me.OffsetGroup = New System.Windows.Forms.GroupBox
        Me.NoOffsetOption = New System.Windows.Forms.RadioButton
        Me.HalfOffsetOption = New System.Windows.Forms.RadioButton
        Me.HighSpeedOffsetOption = New System.Windows.Forms.RadioButton
        Me.HighQualityOffsetOption = New System.Windows.Forms.RadioButton
        Me.DefaultOffsetOption = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'ShowAllCheckBox
        '
        Me.ShowAllCheckBox.Location = New System.Drawing.Point(12, 12)
        Me.ShowAllCheckBox.Name = "ShowAllCheckBox"
        Me.ShowAllCheckBox.Size = New System.Drawing.Size(276, 24)
        Me.ShowAllCheckBox.TabIndex = 0
        Me.ShowAllCheckBox.Text = ""
        '
        'CollapseCheck
        '
        Me.CollapseCheck.Location = New System.Drawing.Point(12, 40)
        Me.CollapseCheck.Name = "CollapseCheck"
        Me.CollapseCheck.Size = New System.Drawing.Size(276, 24)
        Me.CollapseCheck.TabIndex = 1
        Me.CollapseCheck.Text = ""
        '
        'InterpolationGroup
        '
        Me.InterpolationGroup.Location = New System.Drawing.Point(12, 70)
        Me.InterpolationGroup.Name = "InterpolationGroup"
        Me.InterpolationGroup.Size = New System.Drawing.Size(276, 216)
        Me.InterpolationGroup.TabIndex = 2
        Me.InterpolationGroup.Text = ""
        Me.InterpolationGroup.Controls.AddRange(New System.Windows.Forms.Control() {Me.NearestNeighborOption, Me.LowOption, Me.HighOption, Me.BilinearOption, Me.BicubicOption, Me.HighQualityBilinearOption, Me.HighQualityBicubicOption, Me.DefaultInterpolationOption})
        '
        'NearestNeighborOption
        '
        Me.NearestNeighborOption.Location = New System.Drawing.Point(8, 18)
        Me.NearestNeighborOption.Name = "NearestNeighborOption"
        Me.NearestNeighborOption.Size = New System.Drawing.Size(260, 24)
        Me.NearestNeighborOption.TabIndex = 0
        Me.NearestNeighborOption.Text = ""
        '
        'LowOption
        '
        Me.LowOption.Location = New System.Drawing.Point(8, 42)
        Me.LowOption.Name = "LowOption"
        Me.LowOption.Size = New System.Drawing.Size(260, 24)
        Me.LowOption.TabIndex = 1
        Me.LowOption.Text = ""
        '
        'HighOption
        '
        Me.HighOption.Location = New System.Drawing.Point(8, 66)
        Me.HighOption.Name = "HighOption"
        Me.HighOption.Size = New System.Drawing.Size(260, 24)
        Me.HighOption.TabIndex = 2
        Me.HighOption.Text = ""
        '
        'BilinearOption
        '
        Me.BilinearOption.Location = New System.Drawing.Point(8, 90)
        Me.BilinearOption.Name = "BilinearOption"
        Me.BilinearOption.Size = New System.Drawing.Size(260, 24)
        Me.BilinearOption.TabIndex = 3
        Me.BilinearOption.Text = ""
        '
        'BicubicOption
        '
        Me.BicubicOption.Location = New System.Drawing.Point(8, 114)
        Me.BicubicOption.Name = "BicubicOption"
        Me.BicubicOption.Size = New System.Drawing.Size(260, 24)
        Me.BicubicOption.TabIndex = 4
        Me.BicubicOption.Text = ""
        '
        'HighQualityBilinearOption
        '
        Me.HighQualityBilinearOption.Location = New System.Drawing.Point(8, 138)
        Me.HighQualityBilinearOption.Name = "HighQualityBilinearOption"
        Me.HighQualityBilinearOption.Size = New System.Drawing.Size(260, 24)
        Me.HighQualityBilinearOption.TabIndex = 5
        Me.HighQualityBilinearOption.Text = ""
        '
        'HighQualityBicubicOption
        '
        Me.HighQualityBicubicOption.Location = New System.Drawing.Point(8, 162)
        Me.HighQualityBicubicOption.Name = "HighQualityBicubicOption"
        Me.HighQualityBicubicOption.Size = New System.Drawing.Size(260, 24)
        Me.HighQualityBicubicOption.TabIndex = 6
        Me.HighQualityBicubicOption.Text = ""
        '
        'DefaultInterpolationOption
        '
        Me.DefaultInterpolationOption.Location = New System.Drawing.Point(8, 186)
        Me.DefaultInterpolationOption.Name = "DefaultInterpolationOption"
        Me.DefaultInterpolationOption.Size = New System.Drawing.Size(260, 24)
        Me.DefaultInterpolationOption.TabIndex = 7
        Me.DefaultInterpolationOption.Text = ""
        '
        'OffsetGroup
        '
        Me.OffsetGroup.Location = New System.Drawing.Point(12, 292)
        Me.OffsetGroup.Name = "OffsetGroup"
        Me.OffsetGroup.Size = New System.Drawing.Size(276, 144)
        Me.OffsetGroup.TabIndex = 3
        Me.OffsetGroup.Text = ""
        Me.OffsetGroup.Controls.AddRange(New System.Windows.Forms.Control() {Me.NoOffsetOption, Me.HalfOffsetOption, Me.HighSpeedOffsetOption, Me.HighQualityOffsetOption, Me.DefaultOffsetOption})
        '
        'NoOffsetOption
        '
        Me.NoOffsetOption.Location = New System.Drawing.Point(8, 18)
        Me.NoOffsetOption.Name = "NoOffsetOption"
        Me.NoOffsetOption.Size = New System.Drawing.Size(260, 24)
        Me.NoOffsetOption.TabIndex = 0
        Me.NoOffsetOption.Text = ""
        '
        'HalfOffsetOption
        '
        Me.HalfOffsetOption.Location = New System.Drawing.Point(8, 42)
        Me.HalfOffsetOption.Name = "HalfOffsetOption"
        Me.HalfOffsetOption.Size = New System.Drawing.Size(260, 24)
        Me.HalfOffsetOption.TabIndex = 1
        Me.HalfOffsetOption.Text = ""
        '
        'HighSpeedOffsetOption
        '
        Me.HighSpeedOffsetOption.Location = New System.Drawing.Point(8, 66)
        Me.HighSpeedOffsetOption.Name = "HighSpeedOffsetOption"
        Me.HighSpeedOffsetOption.Size = New System.Drawing.Size(260, 24)
        Me.HighSpeedOffsetOption.TabIndex = 2
        Me.HighSpeedOffsetOption.Text = ""
        '
        'HighQualityOffsetOption
        '
        Me.HighQualityOffsetOption.Location = New System.Drawing.Point(8, 90)
        Me.HighQualityOffsetOption.Name = "HighQualityOffsetOption"
        Me.HighQualityOffsetOption.Size = New System.Drawing.Size(260, 24)
        Me.HighQualityOffsetOption.TabIndex = 3
        Me.HighQualityOffsetOption.Text = ""
        '
        'DefaultOffsetOption
        '
        Me.DefaultOffsetOption.Location = New System.Drawing.Point(8, 114)
        Me.DefaultOffsetOption.Name = "DefaultOffsetOption"
        Me.DefaultOffsetOption.Size = New System.Drawing.Size(260, 24)
        Me.DefaultOffsetOption.TabIndex = 4
        Me.DefaultOffsetOption.Text = ""
        '
        'OptionsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(300, 448)
        Me.Controls.Add(Me.ShowAllCheckBox)
        Me.Controls.Add(Me.CollapseCheck)
        Me.Controls.Add(Me.InterpolationGroup)
        Me.Controls.Add(Me.OffsetGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "OptionsForm"
        Me.Text = ""
        Me.ResumeLayout(False)

    End Sub

End Class
