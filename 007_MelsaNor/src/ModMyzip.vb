''' <summary>
''' myzip.exe's start: the archive viewer and licence program that MelsaNor.exe's Upgrade runs.
''' </summary>
Module ModMyzip
    Public myLicense As CLicense
    Public mainFrmTarget As frmTarget
    Public RunTrialVersion As Boolean

    ''' <summary>
    ''' Begins as ModGeneral.Main does, checks the licence, then shows the main window when it is
    ''' activated and frmreminder when not. The program runs on while any of its windows is open.
    ''' </summary>
    Public Sub Main()
        Try
            Call CheckINI()
            szLangid = GetLanguage()
            szCharset = GetCharset()
            If szLangid = "" Then
                MsgBox("Fail to determine language id. Setting.ini file may be missing or corrupted. Operation aborted.", MsgBoxStyle.Critical, "Error")
                End
            End If
            InitLicense()
            InitLibraryA()
            szUserName = "User"

            myLicense = New CLicense
            myLicense.CheckLicense()
            If myLicense.Activated Then
                mainFrmTarget = New frmTarget
                mainFrmTarget.Show()
            Else
                Dim reminder As New frmreminder
                reminder.Show()
            End If
            AddHandler Application.Idle, AddressOf EndWithLastWindow
            Application.Run()
        Finally
            KillLicense()
            KillLibraryA()
        End Try
    End Sub

    Private Sub EndWithLastWindow(ByVal sender As Object, ByVal e As EventArgs)
        If Application.OpenForms.Count = 0 Then Application.ExitThread()
    End Sub
End Module
