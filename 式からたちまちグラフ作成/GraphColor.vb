''' <summary>
''' Holds three settable colors: jiku and Graph default to black, and grid defaults to light gray.
''' </summary>
Public Class GraphColor
    Public Property jiku As Color = Color.Black
    Public Property Graph As Color = Color.Black
    Public Property grid As Color = Color.LightGray
End Class
