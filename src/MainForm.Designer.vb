Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrimaryButton As System.Windows.Forms.Button
    Friend WithEvents PauseRepeatButton As System.Windows.Forms.Button
    Friend WithEvents PrintPauseButton As System.Windows.Forms.Button
    Friend WithEvents IconList As System.Windows.Forms.ImageList
    Friend WithEvents PageScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents ContentPanel2 As System.Windows.Forms.Panel
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents ContentPanel4 As System.Windows.Forms.Panel
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents ContentPanel3 As System.Windows.Forms.Panel
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EmailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PhoneTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CityTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SubmitButton2 As System.Windows.Forms.Button
    Friend WithEvents ZipTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CommentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SearchTextBox2 As System.Windows.Forms.TextBox
End Class
