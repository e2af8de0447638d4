' Runs each built install and uninstall helper as a program of its own inside a scratch folder,
' then checks what it leaves behind: files it writes, registry values it adds or removes, and
' shortcuts it creates or deletes. Each test gets a fresh folder through the work field. Dispose
' clears the state that outlives that folder, which is the handler keys and the four Run values
' under the current user. Where one helper starts another, the helpers are installed side by side,
' and the effect of the started one is polled with Eventually because it ends after the program
' the test waited for.
Imports System.IO
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The install and uninstall helpers (002-006, 008, 009), each run as its users run it.
''' </summary>
Public Class HelperProgramTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test starts from an empty folder of its
    ''' own, and Dispose deletes that folder recursively.
    ''' </summary>
    Private ReadOnly work As String = NewFolder()

    ''' <summary>
    ''' Runs after every test, including failed ones, so registry values set by one test cannot
    ''' reach the next. DeleteValue with False passes over values that are absent.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandlerKeys()
        Using run As RegistryKey = Registry.CurrentUser.CreateSubKey(RunKey)
            For Each name As String In New String() {"RemSTPrograms", "STChkMyEncoderLic", "STChkMyShredderLic", "STChkmyzipLic"}
                run.DeleteValue(name, False)
            Next
        End Using
        Directory.Delete(work, True)
    End Sub

    <Fact>
    Public Sub CreateRegRoot_AddsTheFileAndFolderHandlerKeys()
        ' createRegRoot is run straight from its build output. The whole check is an exit code of
        ' 0 and both handler keys' default values equal to HandlerId.
        Assert.Equal(0, Run(Built("004_createRegRoot", "createRegRoot.exe"), "", Nothing))
        Assert.Equal(HandlerId, RegValue(Registry.ClassesRoot, FileHandler, ""))
        Assert.Equal(HandlerId, RegValue(Registry.ClassesRoot, FolderHandler, ""))
    End Sub

    <Fact>
    Public Sub Setup_WritesTheRegisterBatchAndStartsCreateRegRoot()
        ' setup lies two levels below work, while Bin sits directly in work; the expected batch
        ' line below builds the dll path from work plus \Bin.
        Dim setup As String = Path.Combine(work, "a", "b")
        Install("002_myCtMenu", setup)
        Install("004_createRegRoot", Path.Combine(work, "Bin"))
        ' The content is empty; only the path is checked below.
        File.WriteAllText(Path.Combine(work, "Bin", "MelsaNorRC.dll"), "")
        Run(Path.Combine(setup, "myCtMenu.exe"), "", Nothing)
        ' The backslash in the expected text is literal: the helper writes a Windows-style
        ' separator after a Unix-style work path.
        Assert.Equal("regsvr32 /s """ & work & "\Bin\MelsaNorRC.dll""", File.ReadAllText(Path.Combine(setup, "regsvrBat.bat")).Trim())
        ' createRegRoot is started by setup rather than waited for, so the folder key is polled
        ' until it appears.
        Assert.True(Eventually(Function() HandlerId.Equals(RegValue(Registry.ClassesRoot, FolderHandler, ""))))
    End Sub

    <Fact>
    Public Sub Uninstall_WritesItsFilesAndStartsStdregAndTheShortcutRemover()
        ' The shortcut is put on the Desktop of the home passed to Run, so the shortcut remover
        ' started by the uninstall has something to delete.
        Dim home As String = Path.Combine(work, "home")
        Dim shortcut As String = Path.Combine(home, "Desktop", "MelsaNor Launchpad.lnk")
        Directory.CreateDirectory(Path.GetDirectoryName(shortcut))
        File.WriteAllText(shortcut, "")
        Dim bin As String = Path.Combine(work, "bin")
        Install("003_myCtMenu", bin)
        Install("009_stdreg", bin)
        Install("005_RemMelsaNorShortcut", bin)
        File.WriteAllText(Path.Combine(bin, "MelsaNorRC.dll"), "")
        ' The unregistering batch file cannot run here, and the uninstall says so.
        Run(Path.Combine(bin, "myCtMenu.exe"), """" & work & """", home, Sub() Answer("myCtMenu", "Return"))
        Assert.Equal("regsvr32 /s /u """ & bin & "\MelsaNorRC.dll""", File.ReadAllText(Path.Combine(bin, "regsvrUBat.bat")).Trim())
        ' The location file holds the folder given on the command line; StdregFolder and
        ' RemoverRun prepare the same file for the later helpers.
        Assert.Equal(work, File.ReadAllText(Path.Combine(bin, "stfileloc.stp")).Trim())
        ' The shortcut remover is a separate process, so its effect is polled.
        Assert.True(Eventually(Function() Not File.Exists(shortcut)))
    End Sub

    <Fact>
    Public Sub Uninstall_WithNoArgumentOrAMissingFolder_WritesAndStartsNothing()
        Install("003_myCtMenu", work)
        File.WriteAllText(Path.Combine(work, "MelsaNorRC.dll"), "")
        ' Two runs, one with no argument and one with a quoted folder that was never created;
        ' neither run may write the location file or the unregistering batch.
        Run(Path.Combine(work, "myCtMenu.exe"), "", Nothing)
        Run(Path.Combine(work, "myCtMenu.exe"), """" & Path.Combine(work, "gone") & """", Nothing)
        Assert.False(File.Exists(Path.Combine(work, "stfileloc.stp")))
        Assert.False(File.Exists(Path.Combine(work, "regsvrUBat.bat")))
    End Sub

    <Fact>
    Public Sub AddShortcut_WritesDesktopAndProgramsShortcutsOnlyWhenTheLauncherIsInstalled()
        Dim home As String = Path.Combine(work, "home")
        Dim desktop As String = Path.Combine(home, "Desktop", "MelsaNor Launchpad.lnk")
        Dim programs As String = Path.Combine(home, ".config", "Microsoft", "Windows", "Start Menu", "Programs", "MelsaNor Launchpad.lnk")
        Dim exe As String = Built("006_AddMelsaNorShortcut", "AddMelsaNorShortcut.exe")
        ' The drive is the first character of the start folder: "/" here.
        Dim drive As String = "/:"
        ' Path.Combine keeps the colon, which gives the folder /:/MelsaNor Programs under the
        ' root. The Assert.False above confirms that no earlier run left it in place.
        Dim programFolder As String = Path.Combine(drive, "MelsaNor Programs")
        Assert.False(Directory.Exists(drive))
        Try
            ' This first run has no launcher in place, and no desktop shortcut may appear.
            Run(exe, "", home)
            Assert.False(File.Exists(desktop))
            Directory.CreateDirectory(Path.Combine(programFolder, "MelsaNorProgram"))
            File.WriteAllText(Path.Combine(programFolder, "MelsaNor Launchpad.exe"), "")
            File.WriteAllText(Path.Combine(programFolder, "MelsaNorProgram", "LaunchpadNet.exe"), "")
            ' This second run has both the launcher and LaunchpadNet.exe present.
            Run(exe, "", home)
        Finally
            ' Removed in Finally because the folder lies outside work, where Dispose does not
            ' reach.
            Directory.Delete(drive, True)
        End Try
        For Each shortcut As String In New String() {desktop, programs}
            ' The shortcut file is read as text. Its target keeps the drive prefix and the
            ' backslashes the helper builds.
            Assert.Contains("TargetPath=/:\MelsaNor Programs\MelsaNor Launchpad.exe", File.ReadAllLines(shortcut))
        Next
    End Sub

    <Fact>
    Public Sub RemoveShortcut_DeletesBothShortcutsAndIsQuietWhenNoneIsThere()
        Dim home As String = Path.Combine(work, "home")
        Dim desktop As String = Path.Combine(home, "Desktop", "MelsaNor Launchpad.lnk")
        Dim programs As String = Path.Combine(home, ".config", "Microsoft", "Windows", "Start Menu", "Programs", "MelsaNor Launchpad.lnk")
        For Each shortcut As String In New String() {desktop, programs}
            Directory.CreateDirectory(Path.GetDirectoryName(shortcut))
            File.WriteAllText(shortcut, "")
        Next
        Dim exe As String = Built("005_RemMelsaNorShortcut", "RemMelsaNorShortcut.exe")
        Assert.Equal(0, Run(exe, "", home))
        Assert.False(File.Exists(desktop))
        Assert.False(File.Exists(programs))
        ' A second run finds no shortcuts and must still exit with 0.
        Assert.Equal(0, Run(exe, "", home))
    End Sub

    ''' <summary>
    ''' Prepares a folder for stdreg to run from. The location file points to a MelsaNor Programs
    ''' folder under work, and the registry holds the handler keys, the LocalMachine key and two of
    ''' the licence-checker Run values, so the tests can see which of them stdreg clears.
    ''' withRemover decides whether RemSTPrograms.exe sits beside stdreg.
    ''' </summary>
    Private Function StdregFolder(ByVal withRemover As Boolean) As String
        Dim bin As String = Path.Combine(work, "bin")
        Install("009_stdreg", bin)
        If withRemover Then Install("008_RemSTPrograms", bin)
        File.WriteAllText(Path.Combine(bin, "MelsaNorRC.dll"), "")
        Directory.CreateDirectory(Path.Combine(work, "MelsaNor Programs"))
        File.WriteAllText(Path.Combine(bin, "stfileloc.stp"), Path.Combine(work, "MelsaNor Programs"))
        SetRegValue(Registry.ClassesRoot, FileHandler, "", HandlerId)
        SetRegValue(Registry.ClassesRoot, FolderHandler, "", HandlerId)
        SetRegValue(Registry.LocalMachine, "Software\MelsaNorRC", "", "x")
        SetRegValue(Registry.CurrentUser, RunKey, "STChkmyzipLic", "x")
        SetRegValue(Registry.CurrentUser, RunKey, "STChkMyEncoderLic", "x")
        Return bin
    End Function

    <Fact>
    Public Sub Stdreg_RemovesTheHandlerKeysAndLicenceCheckersAndSchedulesTheRemover()
        Dim bin As String = StdregFolder(True)
        Dim temp As String = Path.Combine(work, "temp")
        Directory.CreateDirectory(temp)
        ' TMPDIR is pointed into work so that stdreg's copies of the remover and the location file
        ' land where the test can check them; on Unix the runtime's temp path follows TMPDIR.
        Dim savedTemp As String = Environment.GetEnvironmentVariable("TMPDIR")
        Environment.SetEnvironmentVariable("TMPDIR", temp)
        Try
            Run(Path.Combine(bin, "stdreg.exe"), "", Nothing, Sub() Answer("Uninstallation MelsaNor", "Return"))
        Finally
            ' Restored in Finally so that later tests keep the real temp folder.
            Environment.SetEnvironmentVariable("TMPDIR", savedTemp)
        End Try
        Assert.Null(RegValue(Registry.ClassesRoot, FileHandler, ""))
        Assert.Null(RegValue(Registry.ClassesRoot, FolderHandler, ""))
        Assert.Null(RegValue(Registry.LocalMachine, "Software\MelsaNorRC", ""))
        Assert.Null(RegValue(Registry.CurrentUser, RunKey, "STChkmyzipLic"))
        Assert.Null(RegValue(Registry.CurrentUser, RunKey, "STChkMyEncoderLic"))
        ' The Run value starts the remover's copy in the temp folder.
        Assert.True(File.Exists(RegValue(Registry.CurrentUser, RunKey, "RemSTPrograms")))
        ' The location file is copied to the temp folder along with the remover.
        Assert.True(File.Exists(Path.Combine(temp, "stfileloc.stp")))
    End Sub

    <Fact>
    Public Sub Stdreg_WithoutTheRemover_SaysItIsMissingAndChangesNothing()
        Dim bin As String = StdregFolder(False)
        ' Without RemSTPrograms.exe, stdreg shows a box titled stdreg and must leave every value
        ' that StdregFolder set.
        Run(Path.Combine(bin, "stdreg.exe"), "", Nothing, Sub() Answer("stdreg", "Return"))
        Assert.Equal(HandlerId, RegValue(Registry.ClassesRoot, FileHandler, ""))
        Assert.Equal("x", RegValue(Registry.CurrentUser, RunKey, "STChkmyzipLic"))
        Assert.Null(RegValue(Registry.CurrentUser, RunKey, "RemSTPrograms"))
    End Sub

    ''' <summary>
    ''' Installs the remover, points stfileloc.stp at folder and runs it. Whatever the folder is,
    ''' the remover must remove the location file and its own Run value. The folder is returned so
    ''' each caller can check whether it was deleted.
    ''' </summary>
    Private Function RemoverRun(ByVal folder As String) As String
        Install("008_RemSTPrograms", Path.Combine(work, "bin"))
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(work, "bin", "stfileloc.stp"), folder)
        SetRegValue(Registry.CurrentUser, RunKey, "RemSTPrograms", "x")
        Run(Path.Combine(work, "bin", "RemSTPrograms.exe"), "", Nothing)
        Assert.False(File.Exists(Path.Combine(work, "bin", "stfileloc.stp")))
        Assert.Null(RegValue(Registry.CurrentUser, RunKey, "RemSTPrograms"))
        Return folder
    End Function

    <Fact>
    Public Sub RemSTPrograms_DeletesTheInstallFolderAndItsRunValue()
        Assert.False(Directory.Exists(RemoverRun(Path.Combine(work, "MelsaNor Programs"))))
    End Sub

    <Fact>
    Public Sub RemSTPrograms_KeepsAFolderOutsideMelsaNorPrograms()
        ' Only a folder named MelsaNor Programs is deleted; the same run on Other Programs leaves
        ' the folder in place.
        Assert.True(Directory.Exists(RemoverRun(Path.Combine(work, "Other Programs"))))
    End Sub

End Class
