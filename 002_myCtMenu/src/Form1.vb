' Declares a form whose constructor only runs InitializeComponent to build its controls.
Imports System.Runtime.InteropServices, System.Text, System.IO
Imports Microsoft.Win32
Imports System.Windows.Forms

Public Class Form1

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
