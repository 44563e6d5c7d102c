Module SplashState
    Friend IsVisible As Boolean
End Module
