'testForm holds one of these WithEvents and calls nothing on it.
Public Class function_class

End Class
