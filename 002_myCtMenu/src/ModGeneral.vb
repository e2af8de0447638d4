Imports System.IO

Module ModGeneral
    <STAThread()> _
    Sub main()
        Try
            Dim uacCheck As New VistaElevate.Class1
            Dim strKSregSvrPath As String = System.Windows.Forms.Application.StartupPath & "\myzipReg.exe"
            Dim appPath As DirectoryInfo = New DirectoryInfo(System.Windows.Forms.Application.StartupPath)
            Dim myPath As DirectoryInfo = New DirectoryInfo(appPath.Parent.FullName)
            Dim kspath As String = ""
            ' For a startup path X\P\Q, myPath is X\P and kspath is X\Bin.
            kspath = myPath.Parent.FullName + "\Bin"
            Dim strRegRootPath As String = kspath & "\createRegRoot.exe"
            Dim MelsaNorDllPath As String = kspath & "\MelsaNorRC.dll"

            ' Any exception here, such as a missing parent folder, ends Main silently.
            If CInt(uacCheck.GetVistaUAC) = 1 Then
                If File.Exists(strKSregSvrPath) Then
                    StartElevate(strKSregSvrPath)
                End If
                If File.Exists(strRegRootPath) Then
                    StartElevate(strRegRootPath)
                End If

                If (File.Exists(MelsaNorDllPath)) Then
                    ' False overwrites any earlier batch file; Chr(34) quotes the DLL path so
                    ' paths with spaces survive.
                    Dim regBat As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\regsvrBat.bat", False)
                    regBat.WriteLine("regsvr32 /s " & Chr(34) & MelsaNorDllPath & Chr(34))
                    regBat.Close()
                    regBat = Nothing
                    StartElevate(System.Windows.Forms.Application.StartupPath & "\regsvrBat.bat")

                End If
            Else
                If File.Exists(strKSregSvrPath) Then
                    FileExecute(strKSregSvrPath)
                End If
                If File.Exists(strRegRootPath) Then
                    FileExecute(strRegRootPath)
                End If

                If (File.Exists(MelsaNorDllPath)) Then
                    Dim regBat As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\regsvrBat.bat", False)
                    regBat.WriteLine("regsvr32 /s " & Chr(34) & MelsaNorDllPath & Chr(34))
                    ' Closing before launch flushes the command into the file.
                    regBat.Close()
                    regBat = Nothing
                    FileExecute(System.Windows.Forms.Application.StartupPath & "\regsvrBat.bat")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Function StartElevate(ByVal FileName As String)

        Dim run As New ProcessStartInfo
        run.UseShellExecute = True
        run.WorkingDirectory = Environment.CurrentDirectory
        run.FileName = FileName
        ' The runas verb needs UseShellExecute True; a refused or failed elevation throws, and its
        ' message is shown.
        run.Verb = "runas"
        run.ErrorDialog = False

        Try
            Process.Start(run)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Function
    Sub FileExecute(ByVal FileName As String, Optional ByVal para As String = "")
        Try
            Dim oProcess As New Process
            oProcess.StartInfo.FileName = FileName
            oProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal

            ' Arguments stay unset when para is blank; Main passes none.
            If Trim(para) <> "" Then
                oProcess.StartInfo.Arguments = para
            End If

            ' Start failures are swallowed without any message.
            oProcess.Start()

        Catch ex As Exception

        End Try
    End Sub
End Module
