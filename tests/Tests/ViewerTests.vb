' Opens the archive viewer forms inside this process, on the thread that calls Show, and checks
' what they list and extract. Dialogs those forms raise are answered from a second thread, because
' PerformClick keeps the test thread inside the handler until they close. The constructor gives
' the viewers a main window to update. Dispose waits until no extraction progress is flagged, then
' disposes that window and deletes the folder. Progress windows are looked for through xdotool, by
' title.
Imports System.IO
Imports System.IO.Compression
Imports System.Threading
Imports System.Windows.Forms
Imports MelsaNor
Imports Xunit

''' <summary>
''' The archive viewers, shown in this process as frmTarget shows them, and the rules myzip.exe's
''' jobs rest on.
''' </summary>
Public Class ViewerTests
    Implements IDisposable

    Private ReadOnly work As String = NewFolder()

    Public Sub New()
        ' Extraction with deletion removes the archive from this window's lstArchives, so it has
        ' to exist before any viewer opens.
        ModMyzip.mainFrmTarget = New frmTarget
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Fails the test if the shared progress flag never clears, which would otherwise leak into
        ' the next test.
        Assert.True(Eventually(Function() Not ModGeneral.boolExtractProgress), "a progress window stayed open")
        ModMyzip.mainFrmTarget.Dispose()
        Directory.Delete(work, True)
    End Sub

    Private Function MakeZip(ByVal password As String) As String
        Dim zip As String = Path.Combine(work, "pack.zip")
        Using z As New Ionic.Zip.ZipFile
            ' With a password, a plain folder entry comes first.
            If password IsNot Nothing Then z.AddDirectoryByName("docs")
            z.Password = password
            For Each name As String In {"one.txt", "two.txt", "sub/three.txt"}
                ' A fixed timestamp makes the date column predictable: 2021-03-09 08:00:00.
                z.AddEntry(name, System.Text.Encoding.ASCII.GetBytes("content of " & name)).LastModified = New DateTime(2021, 3, 9, 8, 0, 0)
            Next
            z.Save(zip)
        End Using
        Return zip
    End Function

    Private Function ShowViewer(ByVal zip As String) As frmWinExtract
        Dim viewer As New frmWinExtract
        viewer.strWinFile = zip
        viewer.Show()
        ' Lets the form's queued messages run so the list is filled before the test reads it.
        Application.DoEvents()
        Return viewer
    End Function

    Private Function Column(ByVal lv As ListView, ByVal index As Integer) As String()
        ' One subitem's text from each row, in display order.
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(index).Text).ToArray()
    End Function

    <Fact>
    Public Sub ZipViewer_ListsEveryEntryWithItsSizesAndDate()
        Dim viewer As frmWinExtract = ShowViewer(MakeZip(Nothing))
        ' Column 0 holds only the file name, while column 4 keeps the path inside the archive.
        Assert.Equal({"one.txt", "two.txt", "three.txt"}, Column(viewer.lv, 0))
        ' The sizes are the text lengths: "content of one.txt" is 11 + 7 = 18 bytes, and "content
        ' of sub/three.txt" is 11 + 13 = 24.
        Assert.Equal({"18", "18", "24"}, Column(viewer.lv, 2))
        Assert.Equal("2021-03-09 08:00:00", viewer.lv.Items(2).SubItems(3).Text)
        Assert.Equal("sub/three.txt", viewer.lv.Items(2).SubItems(4).Text)
        viewer.Close()
    End Sub

    <Fact>
    Public Sub ZipViewer_DeletesTheSourceAndDropsItFromTheMainWindow()
        Dim zip As String = MakeZip(Nothing)
        ModMyzip.mainFrmTarget.lstArchives.Items.Add(zip)
        ' Extracting next to the archive with the default options writes the files, deletes the
        ' zip and clears its entry from the main window.
        ShowViewer(zip).cmdExtractSame.PerformClick()
        Assert.True(File.Exists(Path.Combine(work, "two.txt")))
        Assert.False(File.Exists(zip))
        Assert.Empty(ModMyzip.mainFrmTarget.lstArchives.Items)
    End Sub

    <Fact>
    Public Sub ZipViewer_AsksForThePasswordAndAWrongOneKeepsTheArchive()
        Dim zip As String = MakeZip("pw123")
        ' Both prompts of the first attempt are answered on one thread, in the order they appear.
        Dim answers As New Thread(Sub()
                                      Answer("Password", "x Return")
                                      Answer("Error", "Return")
                                  End Sub)
        answers.Start()
        ShowViewer(zip).cmdExtractSame.PerformClick()
        answers.Join()
        Assert.True(File.Exists(zip))
        Assert.False(File.Exists(Path.Combine(work, "one.txt")))
        ' A new thread and a new viewer are needed for the second attempt, with the right password
        ' this time.
        answers = New Thread(Sub() Answer("Password", "p w 1 2 3 Return"))
        answers.Start()
        ShowViewer(zip).cmdExtractSame.PerformClick()
        answers.Join()
        Assert.Equal("content of one.txt", File.ReadAllText(Path.Combine(work, "one.txt")))
    End Sub

    <Fact>
    Public Sub ZipViewer_SelectAllOnAnEmptyArchiveClosesTheViewer()
        Dim zip As String = Path.Combine(work, "empty.zip")
        Using z As New Ionic.Zip.ZipFile
            z.Save(zip)
        End Using
        Dim viewer As frmWinExtract = ShowViewer(zip)
        ' Deletion is turned off so the empty archive's file stays. The viewer must still close
        ' itself after extracting nothing.
        viewer.chkDelete.Checked = False
        viewer.cmdExtractSame.PerformClick()
        Assert.True(viewer.IsDisposed)
        ' The progress window, loaded after the extraction ended, leaves the open forms.
        Assert.True(Eventually(Function() Not Application.OpenForms.OfType(Of frmProgressExtract).Any()))
    End Sub

    <Fact>
    Public Sub ZipViewer_OpensAGzipFileAsOneEntry()
        Dim gz As String = Path.Combine(work, "notes.txt.gz")
        Using output As FileStream = File.Create(gz), zipper As New GZipStream(output, CompressionMode.Compress)
            Dim plain As Byte() = System.Text.Encoding.UTF8.GetBytes("gzip text")
            zipper.Write(plain, 0, plain.Length)
        End Using
        Dim viewer As frmWinExtract = ShowViewer(gz)
        ' A gzip file is listed as one entry named after the file without its .gz suffix.
        Assert.Equal({"notes.txt"}, Column(viewer.lv, 0))
        viewer.cmdExtractSame.PerformClick()
        Assert.Equal("gzip text", File.ReadAllText(Path.Combine(work, "notes.txt")))
    End Sub

    <Fact>
    Public Sub ColumnClick_SortsAscendingThenDescending()
        Dim viewer As frmWinExtract = ShowViewer(MakeZip(Nothing))
        ' The private header-click handler is called by reflection with the list and a column-0
        ' event.
        Dim click As Reflection.MethodInfo = GetType(frmWinExtract).GetMethod("lv_ColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        click.Invoke(viewer, {viewer.lv, New ColumnClickEventArgs(0)})
        ' The first click sorts ascending: one, three, two. The second click reverses that, and
        ' the header text gains a "< " prefix.
        Assert.Equal({"one.txt", "three.txt", "two.txt"}, Column(viewer.lv, 0))
        click.Invoke(viewer, {viewer.lv, New ColumnClickEventArgs(0)})
        Assert.Equal({"two.txt", "three.txt", "one.txt"}, Column(viewer.lv, 0))
        Assert.Equal("< File", viewer.lv.Columns(0).Text)
        viewer.Close()
    End Sub

    Private Function NoProgressWindow() As Boolean
        ' Keeps polling until xdotool finds no visible window titled exactly "Extracting", shown
        ' by empty output.
        Return Eventually(Function() Xdotool("search", "--onlyvisible", "--name", "^Extracting$").Trim() = "")
    End Function

    <Fact>
    Public Sub CabViewer_KeepsTheArchiveWhenTheFolderIsCancelledOrTheExtractionFails()
        File.WriteAllText(Path.Combine(work, "a.txt"), "alpha")
        Process.Start(New ProcessStartInfo("gcab", "-c pack.cab a.txt") With {.WorkingDirectory = work, .UseShellExecute = False}).WaitForExit()
        Dim cab As String = Path.Combine(work, "pack.cab")
        Dim viewer As New frmExtract With {.strCabFile = cab}
        viewer.Show()
        Dim cancel As New Thread(Sub() Click("Cancel"))
        cancel.Start()
        ' Cancelling the folder dialog must leave the cabinet in place.
        viewer.cmdExtract.PerformClick()
        cancel.Join()
        Assert.True(File.Exists(cab))
        ' A file where the archive's folder would go makes the extraction fail.
        File.WriteAllText(Path.Combine(work, "pack"), "")
        Dim failure As New Thread(Sub() Answer("myzip", "Return"))
        failure.Start()
        ' The failure message is answered on another thread. After it, the cabinet stays and no
        ' progress window may remain.
        viewer.cmdExtractSame.PerformClick()
        failure.Join()
        Assert.True(File.Exists(cab))
        Assert.True(NoProgressWindow())
        viewer.Close()
    End Sub

    Private Function ShowRarViewer(ByVal rar As String) As frmRarExtract
        Dim viewer As New frmRarExtract
        viewer.strRarFile = rar
        viewer.Show()
        ' Mono raises Activated only through a window manager, which the tests run without.
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(viewer, {EventArgs.Empty})
        ' Polls up to 50 times, 100 ms apart, which is about five seconds. It stops once the list
        ' has rows or the viewer has closed itself, as it does for a file it refuses.
        For i As Integer = 1 To 50
            Application.DoEvents()
            If viewer.lv.Items.Count > 0 Or viewer.IsDisposed Then Exit For
            Thread.Sleep(100)
        Next
        Return viewer
    End Function

    <Fact>
    Public Sub RarViewer_ListsTheEntriesAndExtractsTheChosenOnes()
        Dim rar As String = Path.Combine(work, "sample.rar")
        File.Copy(Path.Combine(Root, "out", "tests", "data", "sample.rar"), rar)
        Dim viewer As frmRarExtract = ShowRarViewer(rar)
        ' Backslashes are turned into slashes so the names compare alike whichever separator the
        ' list uses.
        Assert.Equal({"a.txt", "c.txt", "sub/b.txt"}, Column(viewer.lv, 0).Select(Function(n) n.Replace("\", "/")))
        Assert.Equal({"6", "8", "6"}, Column(viewer.lv, 3))
        ' With "all" and deletion unchecked, only the selected third row, sub/b.txt, is extracted,
        ' and a.txt must not appear.
        viewer.chkAll.Checked = False
        viewer.chkDelete.Checked = False
        viewer.lv.Items(2).Selected = True
        viewer.cmdExtractSame.PerformClick()
        Assert.Equal("bravo" & vbLf, File.ReadAllText(Path.Combine(work, "sub", "b.txt")))
        Assert.False(File.Exists(Path.Combine(work, "a.txt")))
    End Sub

    <Fact>
    Public Sub RarViewer_AFailedExtractionToAnotherFolderClosesTheProgress()
        Dim rar As String = Path.Combine(work, "sample.rar")
        File.Copy(Path.Combine(Root, "out", "tests", "data", "sample.rar"), rar)
        ' The folder dialog's first node, the Desktop, is the work folder, where a file "sub"
        ' stands in the way of the archive's folder.
        File.WriteAllText(Path.Combine(work, "sub"), "")
        ' Points the folder dialog's Desktop node at the work folder. The click at 100,70 inside
        ' the dialog then picks that node.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", work)
        Dim viewer As frmRarExtract = ShowRarViewer(rar)
        Try
            Dim steps As New Thread(Sub()
                                        Xdotool("mousemove", "--window", WaitWindow("Browse For Folder", True), "100", "70", "click", "1")
                                        Click("OK")
                                        Answer("myzip", "Return")
                                    End Sub)
            steps.Start()
            viewer.cmdExtract.PerformClick()
            steps.Join()
        Finally
            ' Reset in Finally so later tests get the usual Desktop.
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Nothing)
            viewer.Close()
        End Try
        Assert.True(File.Exists(rar))
        Assert.True(NoProgressWindow())
    End Sub

    <Fact>
    Public Sub RarViewer_RefusesAFileThatIsNotARar()
        Dim fake As String = Path.Combine(work, "fake.rar")
        File.WriteAllText(fake, "not a rar")
        ' The refusal is answered on a thread started before the viewer opens, since opening
        ' already raises the Error. The viewer must then be disposed.
        Dim refusal As New Thread(Sub() Answer("Error", "Return"))
        refusal.Start()
        Dim viewer As frmRarExtract = ShowRarViewer(fake)
        refusal.Join()
        Assert.True(viewer.IsDisposed)
    End Sub

End Class
