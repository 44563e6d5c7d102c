Partial Friend Class ToolBarHostForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrimaryToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents SecondaryToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents TertiaryToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents KeyboardToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents FirstButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents SecondButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ThirdButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents FourthButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents EditToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents FooterButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ViewToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents ViewButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents HelpMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents FormatToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents TableToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents MediaToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents ReportToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents ReportButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ExportButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents PrintButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents SaveButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ActionButton As System.Windows.Forms.Button
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ContentTree As System.Windows.Forms.TreeView
    Friend WithEvents LayoutToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents SwitchToolBar As System.Windows.Forms.ToolBar
End Class
