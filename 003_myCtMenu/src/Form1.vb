''' <summary>
''' Declares the form class; it adds no members or behavior here.
''' </summary>
Public Class Form1

End Class
