''' <summary>
''' Welcome form with no code of its own in this class.
''' </summary>
Public Class WelCome

End Class
