Module MainForms
    Friend Viewer As Form
End Module
