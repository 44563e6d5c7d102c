Module MainForms
    Friend Viewer As MainForm
End Module
