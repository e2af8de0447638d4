''' <summary>
''' Finds top-level windows by exact title through user32, passing Nothing as the class so any
''' window class matches. One routine asks the launchpad window to close. The other waits for the
''' settings window to go away. Errors in either routine are swallowed.
''' </summary>
Module ModFindWindow
    Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal Hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Const WM_CLOSE As Integer = &H10
    Public Function CloseMelsanor()
        Dim hWin As Integer
        Dim Window_Name As String
        Try
            Window_Name = "MelsaNor Launchpad"
            hWin = FindWindow(Nothing, Window_Name)
            If hWin > 0 Then
                ' WM_CLOSE only asks the window to close, and SendMessage waits until that window
                ' has handled it.
                SendMessage(hWin, WM_CLOSE, 0, 0)
            Else
            End If

        Catch ex As Exception
        End Try

    End Function
    Public Function WaitMelsanorSetting()
        Dim hWin As Integer
        Dim Window_Name As String
        Dim ii As Integer

        Try

            Window_Name = "MelsaNor Settings"
            hWin = FindWindow(Nothing, Window_Name)
            If hWin > 0 Then
                ii = 1
                ' Polls once per second while the window exists: ii runs from 1 to 12, so the wait
                ' lasts about 12 seconds at most. It ends early once FindWindow returns 0, and
                ' DoEvents keeps the caller's UI responsive meanwhile.
                Do
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1000)
                    hWin = FindWindow(Nothing, Window_Name)
                    If hWin > 0 Then
                    Else
                        Exit Do
                    End If
                    ii = ii + 1
                Loop While ii <= 12
            Else
            End If

        Catch ex As Exception
        End Try

    End Function
End Module
