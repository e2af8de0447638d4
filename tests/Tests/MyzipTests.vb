' Drives the installed myzip.exe through its windows with xdotool and checks the files it writes
' and extracts. Each test installs the program into its own work folder and passes it a separate
' home folder, so the trial date that Mono's file-based registry keeps under home starts fresh.
' MainWindow and OpenArchive chain the usual path: start, continue the trial, open an archive
' through the file dialog, then pass the trial dialog. The program field holds the running process
' so that Dispose can kill it when a test fails before the program ends.
Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' myzip.exe as its users run it, each run with a home folder of its own (so a fresh trial and
''' registry).
''' </summary>
Public Class MyzipTests
    Implements IDisposable

    ''' <summary>
    ''' Every path hangs off one scratch folder, which holds the program's files, the test archives
    ''' and the home folder.
    ''' </summary>
    Private ReadOnly work As String = NewFolder()
    Private ReadOnly app As String = Path.Combine(work, "app")
    Private ReadOnly data As String = Path.Combine(work, "data")
    Private ReadOnly home As String = Path.Combine(work, "home")
    Private ReadOnly myzip As String = Path.Combine(app, "myzip.exe")
    ''' <summary>
    ''' Assigned by each test that starts myzip; Dispose kills it if it is still running.
    ''' </summary>
    Private program As Process

    Public Sub New()
        Install("001_MelsaNor", app)
        Directory.CreateDirectory(data)
        Directory.CreateDirectory(home)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If program IsNot Nothing AndAlso Not program.HasExited Then program.Kill()
        Directory.Delete(work, True)
    End Sub

    Private Function IsShown(ByVal title As String) As Boolean
        ' The 1.5-second wait lets a window that is opening or closing settle before the search.
        Thread.Sleep(1500)
        ' Matches only a visible top-level window whose title is exactly title. The pattern is
        ' anchored and escaped, so titles that hold dots or full paths match literally.
        Return Xdotool("search", "--maxdepth", "1", "--onlyvisible", "--name", "^" & Text.RegularExpressions.Regex.Escape(title) & "$").Trim() <> ""
    End Function

    Private Sub Ends()
        ' Fails the test if myzip has not exited within 20 seconds.
        Assert.True(program.WaitForExit(20000), "myzip.exe did not end")
    End Sub

    ''' <summary>
    ''' Starts myzip.exe and continues the trial to the main window.
    ''' </summary>
    Private Sub MainWindow()
        ' home goes in as the third argument, so each start sees this test's home folder.
        program = Start(myzip, "", home)
        Click("&Continue Trial")
        WaitWindow("MelsaNor my.zip", True)
    End Sub

    ''' <summary>
    ''' Opens the archive from the main window, through the trial dialog's OK.
    ''' </summary>
    Private Sub OpenArchive(ByVal archive As String, ByVal ParamArray trialSteps As Action())
        Click("&Open")
        WaitWindow("Open", True)
        TypeText(archive)
        Xdotool("key", "Return")
        WaitWindow("Trial Version", True)
        ' With no steps given, the trial dialog is passed with OK. Otherwise the caller's steps
        ' replace that click, so a test can choose Buy Now or Enter License Key instead. The CType
        ' gives the one-element array the type Action.
        For Each [step] As Action In If(trialSteps.Length = 0, {CType(Sub() Click("&OK"), Action)}, trialSteps)
            [step]()
        Next
    End Sub

    ''' <summary>
    ''' Built with DotNetZip in the data folder. The nested entry makes extraction rebuild sub, and
    ''' each entry's text names the entry, so a test can tell which file went where.
    ''' </summary>
    Private Function MakeZip() As String
        Dim zip As String = Path.Combine(data, "pack.zip")
        Using z As New Ionic.Zip.ZipFile
            For Each name As String In {"one.txt", "two.txt", "sub/three.txt"}
                z.AddEntry(name, "content of " & name)
            Next
            z.Save(zip)
        End Using
        Return zip
    End Function

    <Fact>
    Public Sub Reminder_AFreshTrialShowsThirtyDaysAndContinuesToTheMainWindow()
        program = Start(myzip, "", home)
        ' A fresh home has no trial date, so the reminder shows the full 30 days.
        WaitWindow("You have 30 days remaining in your free trial period.")
        Click("&Continue Trial")
        Assert.True(IsShown("MelsaNor my.zip"))
    End Sub

    <Fact>
    Public Sub Reminder_EnterLicenseKeyOpensSignInAndExitEnds()
        program = Start(myzip, "", home)
        Click("Enter &License Key")
        WaitWindow("Enter License Key", True)
        Click("&Cancel")
        Ends()
        program = Start(myzip, "", home)
        Click("E&xit")
        Ends()
    End Sub

    <Fact>
    Public Sub Reminder_AnExpiredTrialKeepsContinueTrialShut()
        ' Writes the registry store under this test's home directly. An MZFirstUse date 31 days
        ' back puts the trial past its 30 days, which shows as 0 remaining.
        Dim trialKey As String = Path.Combine(home, ".mono", "registry", "CurrentUser", "software", "melsanor")
        Directory.CreateDirectory(trialKey)
        File.WriteAllText(Path.Combine(trialKey, "values.xml"), "<values><value name=""MZFirstUse"" type=""string"">" & Today.AddDays(-31).ToString("yyyy-MM-dd") & "</value></values>")
        program = Start(myzip, "", home)
        WaitWindow("You have 0 days remaining in your free trial period.")
        Click("&Continue Trial")
        ' Continue Trial must not open the main window, so Exit is the only way out.
        Assert.False(IsShown("MelsaNor my.zip"))
        Click("E&xit")
        Ends()
    End Sub

    <Fact>
    Public Sub TrialDialog_OnlyOKOpensTheViewerWhichExtractsBesideTheArchive()
        Dim zip As String = MakeZip()
        MainWindow()
        ' The viewer's window title is the archive path. Buy Now, and Enter License Key followed
        ' by Cancel, must not open it; only OK does.
        OpenArchive(zip, Sub() Click("&Buy Now"))
        Assert.False(IsShown(zip))
        OpenArchive(zip, Sub() Click("Enter &License Key"), Sub() WaitWindow("Enter License Key", True), Sub() Click("&Cancel"))
        Assert.False(IsShown(zip))
        OpenArchive(zip, Sub() WaitWindow("This software is for evaluation purposes only and you have 30 days remaining in your free trial period."), Sub() Click("&OK"))
        WaitWindow(zip, True)
        Click("Extract To Same Folder")
        ' Extraction writes beside pack.zip in data and rebuilds sub. Both this file and the
        ' archive's removal are polled.
        Assert.True(Eventually(Function() File.Exists(Path.Combine(data, "sub", "three.txt"))))
        Assert.Equal("content of one.txt", File.ReadAllText(Path.Combine(data, "one.txt")))
        Assert.True(Eventually(Function() Not File.Exists(zip)))
    End Sub

    <Fact>
    Public Sub ZipViewer_ExtractsTheChosenEntriesAndCloses()
        Dim zip As String = MakeZip()
        MainWindow()
        OpenArchive(zip)
        Dim viewer As String = WaitWindow(zip, True)
        Click("Select All")
        Click("Delete source file upon extraction")
        ' After Select All, a plain click on the row at y 109 leaves only the first row chosen.
        ' The ctrl-click at y 142 then adds the third row, so one.txt and sub/three.txt are
        ' written and two.txt is not.
        Xdotool("mousemove", "--window", viewer, "40", "109", "click", "1")
        Xdotool("keydown", "ctrl", "mousemove", "--window", viewer, "40", "142", "click", "1", "keyup", "ctrl")
        Click("Extract To Same Folder")
        Assert.True(Eventually(Function() File.Exists(Path.Combine(data, "sub", "three.txt"))))
        Assert.True(File.Exists(Path.Combine(data, "one.txt")) And Not File.Exists(Path.Combine(data, "two.txt")))
        ' No progress window stays, and the viewer closes itself.
        Assert.False(IsShown("Extracting") Or IsShown(zip))
        ' Every entry chosen by hand, with Delete ticked, writes every file and removes the archive.
        OpenArchive(zip)
        viewer = WaitWindow(zip, True)
        Click("Select All")
        Xdotool("mousemove", "--window", viewer, "40", "109", "click", "1")
        ' Ctrl-clicks at y 125 and 142 add the second and third rows to the first, so every entry
        ' is chosen by hand.
        Xdotool("keydown", "ctrl", "mousemove", "--window", viewer, "40", "125", "click", "1", "mousemove", "--window", viewer, "40", "142", "click", "1", "keyup", "ctrl")
        Click("Extract To Same Folder")
        Assert.True(Eventually(Function() Not File.Exists(zip)))
        Assert.True(File.Exists(Path.Combine(data, "two.txt")))
    End Sub

    <Fact>
    Public Sub CabViewer_ExtractsTheChosenFilesOrAllToAnotherFolder()
        Directory.CreateDirectory(Path.Combine(work, "src", "sub"))
        For Each name As String In {"a.txt", "b.txt", "sub/c.txt"}
            File.WriteAllText(Path.Combine(work, "src", name), "text of " & name)
        Next
        ' gcab runs inside src, so the cabinet's entries carry relative names, including
        ' sub/c.txt.
        Dim gcab As Process = Process.Start(New ProcessStartInfo("gcab", "-c " & Path.Combine(data, "pack.cab") & " a.txt b.txt sub/c.txt") With {.WorkingDirectory = Path.Combine(work, "src"), .UseShellExecute = False})
        gcab.WaitForExit()
        MainWindow()
        OpenArchive(Path.Combine(data, "pack.cab"))
        Dim viewer As String = WaitWindow("Extract Cab", True)
        Click("Select All")
        Click("Delete source file upon extraction")
        ' After Select All, a plain click on the row at y 126 leaves only b.txt chosen. The files
        ' go into a folder named after the cabinet, data/pack.
        Xdotool("mousemove", "--window", viewer, "40", "126", "click", "1")
        Click("Extract To Same Folder")
        Assert.True(Eventually(Function() File.Exists(Path.Combine(data, "pack", "b.txt"))))
        ' b.txt must be the only entry in data/pack.
        Assert.Equal({"b.txt"}, Directory.GetFileSystemEntries(Path.Combine(data, "pack")).Select(AddressOf Path.GetFileName))
        OpenArchive(Path.Combine(data, "pack.cab"))
        Click("Extract To Another Folder")
        ' The folder dialog's first node is the Desktop.
        Xdotool("mousemove", "--window", WaitWindow("Browse For Folder", True), "100", "70", "click", "1")
        Click("OK")
        ' The second run extracts every file to the Desktop chosen in the dialog, again into a
        ' folder named pack.
        Dim target As String = Path.Combine(home, "Desktop", "pack")
        Assert.True(Eventually(Function() File.Exists(Path.Combine(target, "sub", "c.txt"))))
        Assert.Equal("text of a.txt", File.ReadAllText(Path.Combine(target, "a.txt")))
        Assert.True(File.Exists(Path.Combine(target, "b.txt")))
    End Sub

    <Fact>
    Public Sub Language_ListsTheLanguageFilesAndSavesTheChoice()
        ' Copies the English file and relabels it, so the dialog lists two languages.
        File.WriteAllText(Path.Combine(app, "langfile0411.resx"), File.ReadAllText(Path.Combine(app, "langfile0409.resx")).Replace("0409 English", "0411 Japanese"))
        ' The list follows the folder's order, as the program reads it.
        Dim first As String = Path.GetFileName(Directory.GetFiles(app, "lang*.resx")(0))
        MainWindow()
        Click("&Language")
        ' End or Home picks whichever entry is not English, given the order in which the folder
        ' lists the files.
        Answer("Language Options", If(first = "langfile0409.resx", "End", "Home"))
        Click("&OK")
        Answer("Language", "Return")
        ' The choice is stored as LangID=0411 in Setting.ini.
        Assert.Contains("LangID=0411", File.ReadAllLines(Path.Combine(app, "Setting.ini")))
    End Sub

    <Fact>
    Public Sub Skin_SavesTheChosenSkinOrNone()
        Dim setting As String = Path.Combine(app, "Setting.ini")
        MainWindow()
        Click("&Skin")
        Click("Apply Program skin")
        ' Tab then Down moves into the skin list and picks the entry that the next assertion
        ' expects.
        Answer("Program Skin", "Tab Down")
        Click("&OK")
        Answer("myzip", "Return")
        Assert.Contains("SkinFile=Skins\Blank.skf", File.ReadAllLines(setting))
        Click("&Skin")
        Click("Do not apply program skin")
        Click("&OK")
        Answer("myzip", "Return")
        ' With no skin applied, the value keeps the Skins\ prefix with no file name.
        Assert.Contains("SkinFile=Skins\", File.ReadAllLines(setting))
        ' Apply with no skin picked says so and keeps the dialog open.
        Click("&Skin")
        Click("Apply Program skin")
        Click("&OK")
        Answer("myzip", "Return")
        Assert.True(IsShown("Program Skin"))
    End Sub

    <Fact>
    Public Sub Activation_ARefusedKeyLeavesTheProgramOnTrial()
        ' Binding to port 0 makes the system choose a free port, which is then released for the
        ' activation server.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        Dim server As Process = Process.Start(New ProcessStartInfo("mono", Built("stubs", "ActivationServer.exe") & " " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            ' ReadLine blocks until the server writes its first line, so myzip starts only after
            ' that.
            server.StandardOutput.ReadLine()
            ' The fourth argument of Start points the program at the local server.
            program = Start(myzip, "", home, "http://127.0.0.1:" & port)
            Click("Enter &License Key")
            WaitWindow("Enter License Key", True)
            TypeText("TEST-KEY-1234")
            Click("&OK")
            Answer("MelsaNor", "Return")
            Click("&Cancel")
            Ends()
        Finally
            server.Kill()
        End Try
        ' The server's output holds the posted form, which must carry the typed key and the app id
        ' MZ.
        Assert.Contains("&lic=TEST-KEY-1234&appid=MZ", server.StandardOutput.ReadToEnd())
        Assert.Contains("Activation=", File.ReadAllLines(Path.Combine(app, "MZ.lic")))
        ' After the refusal, MZ.lic keeps the Activation= line empty and has no filled Activation
        ' line.
        Assert.DoesNotContain(File.ReadAllLines(Path.Combine(app, "MZ.lic")), Function(l) l.StartsWith("Activation=") And l <> "Activation=")
    End Sub

    <Fact>
    Public Sub CheckLicense_WritesTheTemplateAndAFlagThatMelsaNorReadsAsTrial()
        program = Start(myzip, "", home)
        Click("E&xit")
        Ends()
        Dim lic As String() = File.ReadAllLines(Path.Combine(app, "MZ.lic"))
        ' Only the lines that start with * or [ or contain = are compared, in order; other lines
        ' in the template are skipped.
        Assert.Equal({"*WARNING*", "[Key]", "License=", "Activation=", "[Owner]", "Name="}, lic.Where(Function(l) l.StartsWith("*") Or l.StartsWith("[") Or l.Contains("=")))
        Assert.True(File.Exists(Path.Combine(app, "st736kwks.ste")))
        Dim report As String = Path.Combine(data, "report.txt")
        File.WriteAllText(report, "text")
        ' MelsaNor.exe gets a quoted file path with a trailing tab. It must show the Trial Version
        ' dialog, whose OK is followed by a Cancel.
        Run(Path.Combine(app, "MelsaNor.exe"), """" & report & vbTab & """", home, Sub() WaitWindow("Trial Version", True), Sub() Click("&OK"), Sub() Click("Cancel"))
    End Sub

End Class
