' Runs the installed executable the way the shell's context menu does and checks the files it
' leaves behind. Each job is compressing, compressing with a password, extracting zip, cab or rar
' archives, or handling a mixed selection. The trial screens and the input guards are checked the
' same way. Every test instance installs a fresh copy and a data folder, and stores a first-use
' date of today. Dispose restores the registry value read before the test and deletes the folder.
' A run's steps are answered in order while the process runs.
Imports System.IO
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' MelsaNor.exe as the shell's context menu starts it: the selected paths in one argument, each
''' followed by a tab.
''' </summary>
Public Class RightClickTests
    Implements IDisposable

    Private ReadOnly work As String = NewFolder()
    Private ReadOnly app As String = Path.Combine(work, "app")
    Private ReadOnly data As String = Path.Combine(work, "data")
    ''' <summary>
    ''' Read during construction, before the constructor body overwrites the value. TrialKey is a
    ''' constant, so it is already set here.
    ''' </summary>
    Private ReadOnly savedFirstUse As Object = RegValue(Registry.CurrentUser, TrialKey, "MZFirstUse")
    Private Const TrialKey As String = "Software\MelsaNor"

    Public Sub New()
        Install("001_MelsaNor", app)
        Directory.CreateDirectory(data)
        ' A first use of today leaves all 30 trial days, which is the count the upgrade test waits
        ' for.
        SetFirstUse(0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SetRegValue(Registry.CurrentUser, TrialKey, "MZFirstUse", savedFirstUse)
        Directory.Delete(work, True)
    End Sub

    ''' <summary>
    ''' Records the trial's first use that many days ago.
    ''' </summary>
    Private Sub SetFirstUse(ByVal daysAgo As Integer)
        SetRegValue(Registry.CurrentUser, TrialKey, "MZFirstUse", Today.AddDays(-daysAgo).ToString("yyyy-MM-dd"))
    End Sub

    Private Function DataFile(ByVal name As String, Optional ByVal text As String = "some text") As String
        Dim f As String = Path.Combine(data, name)
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, text)
        Return f
    End Function

    ''' <summary>
    ''' Runs MelsaNor.exe on the paths; the trial dialog's OK comes first.
    ''' </summary>
    Private Sub RightClick(ByVal paths As String(), ByVal ParamArray steps As Action())
        ' Every path, the last one included, ends with a tab, and the whole selection is quoted as
        ' one argument.
        Dim selection As String = String.Concat(paths.Select(Function(p) p & vbTab))
        ' The trial dialog's "&OK" step is put before the caller's steps. The Trial tests call Run
        ' directly because their first step differs.
        Run(Path.Combine(app, "MelsaNor.exe"), """" & selection & """", Nothing, {CType(Sub() Click("&OK"), Action)}.Concat(steps).ToArray())
    End Sub

    Private Function Entries(ByVal zip As String) As String()
        Using z As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(zip)
            ' Sorting makes the comparisons independent of the order in which the archive stores
            ' its entries.
            Return z.EntryFileNames.OrderBy(Function(n) n).ToArray()
        End Using
    End Function

    Private Sub MakeZip(ByVal zip As String, ByVal password As String, ByVal ParamArray files As String())
        Using z As New Ionic.Zip.ZipFile
            ' A Nothing password makes a zip without encryption.
            z.Password = password
            For Each f As String In files
                z.AddEntry(f, "content of " & f)
            Next
            z.Save(zip)
        End Using
    End Sub

    <Fact>
    Public Sub Compress_PacksAFileAndAFolderBesideThemAndWipesThem()
        Dim report As String = DataFile("report.txt")
        DataFile("Photos\a.jpg")
        DataFile("Photos\inner\b.jpg")
        ' Each selected item is packed beside itself under its own name: report.txt becomes
        ' report.zip and Photos becomes Photos.zip. Folder entries end in "/".
        RightClick({report, Path.Combine(data, "Photos")}, Sub() Click("OK"))
        Assert.Equal({"report.txt"}, Entries(Path.Combine(data, "report.zip")))
        Assert.Equal({"Photos/", "Photos/a.jpg", "Photos/inner/", "Photos/inner/b.jpg"}, Entries(Path.Combine(data, "Photos.zip")))
        Assert.False(File.Exists(report))
        Assert.False(Directory.Exists(Path.Combine(data, "Photos")))
    End Sub

    <Fact>
    Public Sub Compress_AsksBeforeOverwritingAZipAndNoKeepsIt()
        Dim report As String = DataFile("report.txt")
        Dim zip As String = DataFile("report.zip", "old zip")
        ' An existing report.zip brings up a Confirm Overwrite window. Answering No must leave
        ' both the old zip and the source untouched.
        RightClick({report}, Sub() Click("OK"), Sub() WaitWindow("Confirm Overwrite", True), Sub() Click("No"))
        Assert.Equal("old zip", File.ReadAllText(zip))
        Assert.True(File.Exists(report))
    End Sub

    <Fact>
    Public Sub Compress_ListsShortcutsEncryptedEmptyFilesAndEmptyFoldersInResults()
        ' The mixed-case extensions show that shortcuts and already-encrypted files are matched
        ' regardless of case. The zero-byte file and the empty folder are also left out of the
        ' packing.
        Dim skipped As String() = {DataFile("a.LNK"), DataFile("b.enc"), DataFile("c.Enx"), DataFile("empty.txt", "")}
        Directory.CreateDirectory(Path.Combine(data, "Empty"))
        ' The skipped items are expected in a Results window, and no zip may be written.
        RightClick(skipped.Concat({Path.Combine(data, "Empty")}).ToArray(), Sub() Click("OK"), Sub() WaitWindow("Results", True), Sub() Click("Close"))
        Assert.Empty(Directory.GetFiles(data, "*.zip"))
        Assert.All(skipped, Sub(f) Assert.True(File.Exists(f)))
    End Sub

    <Fact>
    Public Sub CompressWithPassword_OpensOnlyWithThatPassword()
        Dim report As String = DataFile("report.txt", "secret text")
        RightClick({report}, Sub() Click("Compress with password"), Sub() TypeText("pw123"), Sub() Click("OK"))
        Using z As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(Path.Combine(data, "report.zip"))
            ' A wrong password must throw BadPasswordException. The right one must give back the
            ' original text.
            Assert.Throws(Of Ionic.Zip.BadPasswordException)(Sub() z("report.txt").ExtractWithPassword(New MemoryStream, "wrong"))
            Dim plain As New MemoryStream
            z("report.txt").ExtractWithPassword(plain, "pw123")
            Assert.Equal("secret text", Text.Encoding.UTF8.GetString(plain.ToArray()))
        End Using
    End Sub

    <Fact>
    Public Sub CompressWithPassword_AnEmptyPasswordAlertsAndWritesNothing()
        Dim report As String = DataFile("report.txt")
        ' Pressing OK with the password field left empty raises an Alert. After it is dismissed,
        ' Cancel ends the job without writing anything.
        RightClick({report}, Sub() Click("Compress with password"), Sub() Click("OK"), Sub() Answer("Alert", "Return"), Sub() Click("Cancel"))
        Assert.Empty(Directory.GetFiles(data, "*.zip"))
        Assert.True(File.Exists(report))
    End Sub

    <Fact>
    Public Sub ExtractZip_UnpacksBesideTheArchiveAndWipesIt()
        Dim zip As String = Path.Combine(data, "pack.zip")
        MakeZip(zip, Nothing, "one.txt", "sub/two.txt")
        ' With only a zip selected, no further step follows the trial OK. Entries keep their
        ' subfolders beside the archive, and the archive is deleted.
        RightClick({zip})
        Assert.Equal("content of sub/two.txt", File.ReadAllText(Path.Combine(data, "sub", "two.txt")))
        Assert.True(File.Exists(Path.Combine(data, "one.txt")))
        Assert.False(File.Exists(zip))
    End Sub

    <Fact>
    Public Sub ExtractZip_AsksTheEncryptedZipsPasswordOnce()
        Dim zip As String = Path.Combine(data, "locked.zip")
        MakeZip(zip, "pw123", "one.txt", "two.txt")
        ' A single Password answer covers both encrypted entries, so a second prompt would leave
        ' the run stuck.
        RightClick({zip}, Sub() Answer("Password", "p w 1 2 3 Return"))
        Assert.Equal("content of two.txt", File.ReadAllText(Path.Combine(data, "two.txt")))
        Assert.False(File.Exists(zip))
    End Sub

    <Fact>
    Public Sub ExtractZip_AWrongPasswordSaysSoAndKeepsTheArchive()
        Dim zip As String = Path.Combine(data, "locked.zip")
        MakeZip(zip, "pw123", "one.txt")
        ' After a wrong password and the Error message, the archive stays and nothing is written.
        RightClick({zip}, Sub() Answer("Password", "x Return"), Sub() Answer("Error", "Return"))
        Assert.True(File.Exists(zip))
        Assert.False(File.Exists(Path.Combine(data, "one.txt")))
    End Sub

    <Fact>
    Public Sub ExtractCab_UnpacksIntoAFolderNamedAfterTheArchive()
        DataFile("src\a.txt", "alpha")
        DataFile("src\sub\b.txt", "bravo")
        ' gcab runs in src so the cabinet stores the relative names a.txt and sub/b.txt;
        ' ../pack.cab puts it in the data folder.
        Dim gcab As Process = Process.Start(New ProcessStartInfo("gcab", "-c ../pack.cab a.txt sub/b.txt") With {.WorkingDirectory = Path.Combine(data, "src"), .UseShellExecute = False})
        gcab.WaitForExit()
        RightClick({Path.Combine(data, "pack.cab")})
        ' Unlike zip and rar, a cabinet unpacks into a folder named after it: pack.cab goes to
        ' data\pack.
        Assert.Equal("bravo", File.ReadAllText(Path.Combine(data, "pack", "sub", "b.txt")))
        Assert.Equal("alpha", File.ReadAllText(Path.Combine(data, "pack", "a.txt")))
    End Sub

    <Fact>
    Public Sub ExtractRar_UnpacksBesideTheArchive()
        Dim rar As String = Path.Combine(data, "sample.rar")
        File.Copy(Path.Combine(Root, "out", "tests", "data", "sample.rar"), rar)
        RightClick({rar})
        ' The sample archive's files end with a line feed, so their text is the word plus vbLf.
        Assert.Equal("alpha" & vbLf, File.ReadAllText(Path.Combine(data, "a.txt")))
        Assert.Equal("bravo" & vbLf, File.ReadAllText(Path.Combine(data, "sub", "b.txt")))
    End Sub

    <Fact>
    Public Sub MixedSelection_OptionExtractsTheArchives()
        Dim zip As String = Path.Combine(data, "pack.zip")
        MakeZip(zip, Nothing, "one.txt")
        Dim report As String = DataFile("report.txt")
        ' For a mixed selection, OK on the default option extracts the archive and leaves the
        ' other file in place.
        RightClick({zip, report}, Sub() Click("OK"))
        Assert.True(File.Exists(Path.Combine(data, "one.txt")))
        Assert.True(File.Exists(report))
    End Sub

    <Fact>
    Public Sub MixedSelection_OptionCompressesTheOtherItems()
        Dim zip As String = Path.Combine(data, "pack.zip")
        MakeZip(zip, Nothing, "one.txt")
        Dim report As String = DataFile("report.txt")
        ' Choosing the other option packs report.txt alone. The zip is neither extracted nor
        ' deleted.
        RightClick({zip, report}, Sub() Click("Compress the other file(s)/folder(s)"), Sub() Click("OK"), Sub() WaitWindow("Compress Option", True), Sub() Click("OK"))
        Assert.Equal({"report.txt"}, Entries(Path.Combine(data, "report.zip")))
        Assert.True(File.Exists(zip))
        Assert.False(File.Exists(Path.Combine(data, "one.txt")))
    End Sub

    <Fact>
    Public Sub Trial_ShowsTheDaysLeft()
        SetFirstUse(10)
        Dim report As String = DataFile("report.txt")
        ' A first use 10 days ago leaves 30 - 10 = 20 days.
        Dim days As String = "This software is for evaluation purposes only and you have 20 days remaining in your free trial period."
        Run(Path.Combine(app, "MelsaNor.exe"), """" & report & vbTab & """", Nothing, Sub() WaitWindow(days), Sub() Click("&OK"), Sub() Click("Cancel"))
        Assert.True(File.Exists(report))
    End Sub

    <Fact>
    Public Sub Trial_RefusesASelectionOverOneMegabyte()
        ' 1048577 bytes is one byte over 1,048,576, just past the one-megabyte trial limit.
        Dim big As String = DataFile("big.bin", New String("x"c, 1048577))
        RightClick({big}, Sub() Answer("Info", "Return"))
        Assert.Empty(Directory.GetFiles(data, "*.zip"))
    End Sub

    <Fact>
    Public Sub Trial_ExpiredShowsExitAndDoesNothing()
        ' After 31 days only Exit is offered, and nothing changes.
        SetFirstUse(31)
        Dim report As String = DataFile("report.txt")
        Run(Path.Combine(app, "MelsaNor.exe"), """" & report & vbTab & """", Nothing, Sub() Click("E&xit"))
        Assert.Empty(Directory.GetFiles(data, "*.zip"))
        Assert.True(File.Exists(report))
    End Sub

    <Fact>
    Public Sub Trial_UpgradeStartsMyzip()
        Dim report As String = DataFile("report.txt")
        Run(Path.Combine(app, "MelsaNor.exe"), """" & report & vbTab & """", Nothing, Sub() Click("&Upgrade"))
        ' Run returns after Upgrade, so the window it opens is awaited and closed from the test
        ' thread. It shows the full 30 days because first use is today.
        WaitWindow("You have 30 days remaining in your free trial period.")
        Click("E&xit")
        Assert.True(File.Exists(report))
    End Sub

    <Fact>
    Public Sub Guards_NoPathsSaysNoneIsSelected()
        ' An empty argument means no selection, and only an Error message is expected.
        Run(Path.Combine(app, "MelsaNor.exe"), "", Nothing, Sub() Answer("Error", "Return"))
    End Sub

    <Fact>
    Public Sub Guards_PathsThatDoNotExistChangeNothing()
        RightClick({Path.Combine(data, "gone.txt"), Path.Combine(data, "gone.zip")})
        ' Nothing may be created for paths that do not exist, so the data folder stays empty.
        Assert.Empty(Directory.GetFileSystemEntries(data))
    End Sub

    <Fact>
    Public Sub Guards_ASettingWithoutLanguageAborts()
        ' A Language section with no value makes the run stop at an Error before any packing.
        File.WriteAllText(Path.Combine(app, "Setting.ini"), "[Language]" & vbCrLf)
        Dim report As String = DataFile("report.txt")
        Run(Path.Combine(app, "MelsaNor.exe"), """" & report & vbTab & """", Nothing, Sub() Answer("Error", "Return"))
        Assert.Empty(Directory.GetFiles(data, "*.zip"))
    End Sub

End Class
