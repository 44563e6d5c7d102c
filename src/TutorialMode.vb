Module TutorialMode
    Friend IsAlternate As Boolean
End Module
