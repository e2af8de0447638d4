' Form whose constructor does nothing beyond calling InitializeComponent.
Partial Public Class Form1

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
