Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the built programs under Mono as their users do, and answers their windows with xdotool.
''' </summary>
Public Module Helpers

    Public ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", ".."))

    Public Function Built(ByVal part As String, ByVal file As String) As String
        Return Path.Combine(Root, "out", part, file)
    End Function

    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "melsanor-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Copies the built files of a part, with their subfolders, into a folder.
    ''' </summary>
    Public Sub Install(ByVal part As String, ByVal folder As String)
        Dim built As String = Path.Combine(Root, "out", part)
        For Each f As String In Directory.GetFiles(built, "*", SearchOption.AllDirectories)
            Dim target As String = Path.Combine(folder, f.Substring(built.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target, True)
        Next
    End Sub

    ''' <summary>
    ''' Starts the program as the README does (MONO_IOMAP=all, MONO_PATH its folder), takes the
    ''' steps that answer its windows in turn, and waits for it to end. home, when given, stands
    ''' for the user's home folder.
    ''' </summary>
    Public Function Run(ByVal exe As String, ByVal args As String, ByVal home As String, ByVal ParamArray steps As Action()) As Integer
        Dim p As Process = Start(exe, args, home)
        Try
            For Each [step] As Action In steps
                [step]()
            Next
            Assert.True(p.WaitForExit(60000), exe & " did not end")
            Return p.ExitCode
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Function

    ''' <summary>
    ''' Starts the program as Run does, without waiting; proxy, when given, is its http_proxy.
    ''' </summary>
    Public Function Start(ByVal exe As String, ByVal args As String, ByVal home As String, Optional ByVal proxy As String = Nothing) As Process
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & args)
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("MONO_PATH") = Path.GetDirectoryName(exe)
        If home IsNot Nothing Then psi.EnvironmentVariables("HOME") = home
        If proxy IsNot Nothing Then psi.EnvironmentVariables("http_proxy") = proxy
        Return Process.Start(psi)
    End Function

    ''' <summary>
    ''' Waits for a shown window with exactly this name: a form's title, or a control's text (Mono
    ''' gives each control a window of its own); only forms when topLevel is set.
    ''' </summary>
    Public Function WaitWindow(ByVal name As String, Optional ByVal topLevel As Boolean = False) As String
        Dim pattern As String = "^" & Text.RegularExpressions.Regex.Escape(name) & "$"
        For i As Integer = 1 To 300
            Dim ids As String = Xdotool("search", "--maxdepth", If(topLevel, "1", "99"), "--onlyvisible", "--name", pattern).Trim()
            If ids <> "" Then Thread.Sleep(300) : Return ids.Split(ControlChars.Lf)(0)
            Thread.Sleep(100)
        Next
        Throw New Exception("no window " & name)
    End Function

    ''' <summary>
    ''' Types keys (xdotool key names) into the form with this title.
    ''' </summary>
    Public Sub Answer(ByVal title As String, ByVal keys As String)
        Xdotool({"windowfocus", "--sync", WaitWindow(title, True), "key", "--delay", "100"}.Concat(keys.Split(" "c)).ToArray())
    End Sub

    ''' <summary>
    ''' Clicks the shown control with this text.
    ''' </summary>
    Public Sub Click(ByVal text As String)
        Xdotool("mousemove", "--window", WaitWindow(text), "5", "5", "click", "1")
        Thread.Sleep(300)
    End Sub

    Public Sub TypeText(ByVal text As String)
        Xdotool("type", "--delay", "50", text)
    End Sub

    ''' <summary>
    ''' Runs xdotool; an argument with spaces is quoted.
    ''' </summary>
    Public Function Xdotool(ByVal ParamArray args As String()) As String
        Dim psi As New ProcessStartInfo("xdotool", String.Join(" ", args.Select(Function(a) If(a.Contains(" "), """" & a & """", a))))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Dim p As Process = Process.Start(psi)
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return text
    End Function

    ''' <summary>
    ''' Waits until the condition holds, for programs that start others without waiting for them.
    ''' </summary>
    Public Function Eventually(ByVal condition As Func(Of Boolean)) As Boolean
        For i As Integer = 1 To 150
            If condition() Then Return True
            Thread.Sleep(100)
        Next
        Return False
    End Function

    ''' <summary>
    ''' Reads a registry value afresh (Mono keeps the registry in files that other processes
    ''' change); Nothing when the key or value is missing.
    ''' </summary>
    Public Function RegValue(ByVal hive As RegistryKey, ByVal key As String, ByVal name As String) As Object
        Using k As RegistryKey = hive.OpenSubKey(key)
            If k Is Nothing Then Return Nothing
            Return k.GetValue(name)
        End Using
    End Function

    Public Sub SetRegValue(ByVal hive As RegistryKey, ByVal key As String, ByVal name As String, ByVal value As String)
        Using k As RegistryKey = hive.CreateSubKey(key)
            If value Is Nothing Then k.DeleteValue(name, False) Else k.SetValue(name, value)
        End Using
    End Sub

    Public Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Public Const FileHandler As String = "*\shellex\ContextMenuHandlers\MelsaNorRC"
    Public Const FolderHandler As String = "Directory\shellex\ContextMenuHandlers\MelsaNorRC"
    Public Const HandlerId As String = "{CC37296A-C80E-4743-8565-2610FD77A045}"

    Public Sub RemoveHandlerKeys()
        Registry.ClassesRoot.DeleteSubKeyTree(FileHandler, False)
        Registry.ClassesRoot.DeleteSubKeyTree(FolderHandler, False)
        Registry.LocalMachine.DeleteSubKeyTree("Software\MelsaNorRC", False)
    End Sub

End Module
