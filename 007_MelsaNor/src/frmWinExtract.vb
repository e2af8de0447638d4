' Lists the entries of the archive at strWinFile and extracts either all of them or the selected
' ones, optionally deleting the archive afterwards. On load, captions are localised, _OpenFile
' loads the archive into m_oZipArchive, and _LoadZipFiles fills lv with one row per entry, keeping
' the entry object in the row's Tag. Both extract handlers read entries back from those Tags, so
' the archive must be loaded before either handler runs. Each extract handler starts
' ShowNoticeExtract on a separate thread, refreshes mainFrmTarget, sets boolExtractProgress and
' closes the form. Clicking a column header re-sorts the list.
Imports System.Threading
Imports System.Globalization
Imports EACompression
Imports System.ComponentModel
Imports System.IO

Public Class frmWinExtract
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Must be set before the form loads, because it is the archive that is opened, the name passed
    ''' to the password prompt, and the file deleted when Delete is ticked.
    ''' </summary>
    Public strWinFile As String

    ''' <summary>
    ''' Column that currently carries the two-character sort marker, "&gt; " for ascending or "&lt;
    ''' " for descending, at the front of its header text; Nothing until the first header click.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader
    ''' <summary>
    ''' Stays Nothing when no archive has loaded successfully, and _LoadZipFiles then leaves the
    ''' list empty.
    ''' </summary>
    Dim m_oZipArchive As ZipArchive = Nothing
    Dim fbDlg As FolderBrowserDialog

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A resource string replaces the designer caption only when it is non-blank, so a missing
    ''' string keeps the default text.
    ''' </summary>
    Private Sub LoadCaption()
        If Trim(LoadAString(306)) <> "" Then
            Me.Text = LoadAString(306)
        End If
        If Trim(LoadAString(513)) <> "" Then
            cmdExtract.Text = LoadAString(513)
        End If
        If Trim(LoadAString(514)) <> "" Then
            cmdExtractSame.Text = LoadAString(514)
        End If
        If Trim(LoadAString(105)) <> "" Then
            cmdOpen.Text = LoadAString(105)
        End If

        If Trim(LoadAString(104)) <> "" Then
            cmdExit.Text = LoadAString(104)
        End If
        If Trim(LoadAString(515)) <> "" Then
            chkAll.Text = LoadAString(515)
        End If
        If Trim(LoadAString(521)) <> "" Then
            chkDelete.Text = LoadAString(521)
        End If
        ' These two language ids get the 9-point font on every button and check box, and all other
        ' languages get the 8-point font.
        Select Case szLangid
            Case "0804", "0404"

                cmdExtract.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdExtractSame.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdOpen.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdExit.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                chkAll.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                chkDelete.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)

            Case Else
                cmdExtract.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdExtractSame.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdOpen.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdExit.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                chkAll.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                chkDelete.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)

        End Select

    End Sub

    Private Sub lv_ColumnClick( _
                               ByVal sender As System.Object, _
                               ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick
        ' Example: the first click on Size gives "> Size", ascending. A second click sees "> ", so
        ' it gives "< Size", descending. A third click sees "< ", so it is ascending again.
        ' Clicking a different column strips the marker from the old one and starts the new one
        ' ascending.
        Dim newSortingColumn As ColumnHeader = lv.Columns(e.Column)


        Dim sortOrder As SortOrder
        If m_SortingColumn Is Nothing Then
            sortOrder = SortOrder.Ascending
        Else
            If newSortingColumn.Equals(m_SortingColumn) Then
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sortOrder = SortOrder.Descending
                Else
                    sortOrder = SortOrder.Ascending
                End If
            Else
                sortOrder = SortOrder.Ascending
            End If
            ' The old column's marker is removed before the field moves on, so at most one header
            ' carries a marker. This relies on every marked header having exactly two prefix
            ' characters.
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If

        m_SortingColumn = newSortingColumn

        If sortOrder = SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' The comparer is given the clicked column's index and the chosen order, and setting it
        ' before Sort makes the list re-sort immediately.
        lv.ListViewItemSorter = New ListViewComparer(e.Column, sortOrder)
        lv.Sort()
    End Sub

    ''' <summary>
    ''' Returns an empty string when the dialog is cancelled, and callers treat that as an abort.
    ''' </summary>
    Private Function GetPath() As String
        Dim fbDlg As FolderBrowserDialog
        fbDlg = New FolderBrowserDialog()
        fbDlg.Description = "Unpack ZIP Archive"
        fbDlg.ShowNewFolderButton = True


        If fbDlg.ShowDialog = DialogResult.OK Then
            Return fbDlg.SelectedPath
        Else
            Return ""
        End If
    End Function

    Private Sub _OpenFile(ByVal fileName As String)
        Try
            Dim dotIndex As Integer
            Dim oZipArchive As ZipArchive = New ZipArchive("YOUR-EACOMPRESSION-LICENSE-KEY")
            oZipArchive.FileNameCharset = "utf-8"
            ' Set the proper compression format, zip by default
            dotIndex = fileName.LastIndexOf(".")
            If dotIndex <> -1 Then
                Dim sExtension As String = fileName.Substring(dotIndex)
                If String.Compare(sExtension, ".zip", True) <> 0 Then
                    oZipArchive.Format = CompressionFormat.Gzip
                End If
            End If
            oZipArchive.Load(fileName)
            ' The field is assigned only after Load succeeds, so a failed load leaves no
            ' half-loaded archive behind.
            m_oZipArchive = oZipArchive
            Me.Text = fileName

        Catch ex As Exception
            m_oZipArchive = Nothing
            Me.Text = "No Zip Archive loaded"
            MessageBox.Show(ex.Message)
        End Try

        ' Runs on success and on failure alike, so after a failed load the list is cleared and
        ' stays empty.
        _LoadZipFiles()
    End Sub

    Private Sub _LoadZipFiles()
        lv.Items.Clear()
        If m_oZipArchive Is Nothing Then Return

        Dim cnt As Integer
        Dim oZipFiles() As ZipFile = m_oZipArchive.Files
        cnt = oZipFiles.Length

        For i As Integer = 0 To cnt - 1
            Dim zf As ZipFile = oZipFiles(i)
            Dim name As String = zf.Name

            If zf.Encrypted Then
                ' A trailing "+" marks encrypted entries in the Name column.
                name = String.Format("{0}+", name)
            End If

            Dim lvi As ListViewItem = New ListViewItem(name)
            lvi.SubItems.Add(String.Format("{0}", zf.CompressedSize))
            lvi.SubItems.Add(String.Format("{0}", zf.Length))


            ' The fixed en-US culture and year-first pattern make the date text the same on every
            ' system and put it in date order when compared as text.
            Dim culture As CultureInfo = New CultureInfo("en-US")

            Dim strLastWriteTime As String = zf.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss", culture)
            lvi.SubItems.Add(strLastWriteTime)


            lvi.SubItems.Add(zf.FullName)

            If zf.IsDirectory Then
                lvi.SubItems.Add("Directory")
            Else
                lvi.SubItems.Add("File")
            End If


            ' The extract handlers get the entry back from the Tag, so a row's text can change
            ' without losing the entry it stands for.
            lvi.Tag = zf
            lv.Items.Add(lvi)

            ' Keeps the window responsive while a large archive is being listed.
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub


    Private Sub frmWinExtract_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()

        lv.Items.Clear()
        ' _OpenFile already reports its own load errors, and any other exception from it is
        ' swallowed here so the form still opens.
        Try
            _OpenFile(strWinFile)
        Catch ex As Exception

        End Try

    End Sub


    Private Sub cmdExtractSame_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExtractSame.Click
        ' Extracts into the folder that getSourcePath derives from the archive path, with no
        ' folder prompt.
        Dim strTargetPath As String = getSourcePath(strWinFile)
        Dim cnt As Integer = lv.SelectedItems.Count
        Dim password As String = ""

        ' With Select All ticked, the current selection is ignored and the whole archive is
        ' extracted in one call.
        If chkAll.Checked Then
            ' With Select All, a password is asked when any entry is encrypted, and that one
            ' password is used for the whole archive.
            If lv.Items.Cast(Of ListViewItem).Any(Function(item) CType(item.Tag, ZipFile).Encrypted) Then

                password = InputBoxPassword(strWinFile)
                ' A blank or cancelled password aborts before the notice thread starts or anything
                ' is extracted.
                If password <> "" Then
                Else
                    Exit Sub
                End If
            End If
            Dim thr As New Thread(AddressOf ShowNoticeExtract)
            thr.Start()
            System.Windows.Forms.Application.DoEvents()
            Try

                ' A wrong password is reported as such and any other error with its own message,
                ' and the dialog closes without deleting the source.
                m_oZipArchive.ExtractAll(strTargetPath, password)
            Catch ex As Exception
                ' On failure the main window is still refreshed and the flag still set, just as on
                ' success, before the error is shown and the form closes.
                mainFrmTarget.refreshApplication()
                boolExtractProgress = True
                MsgBox(If(TypeOf ex Is InvalidZipPasswordException, "Password incorrect!", ex.Message), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Error")
                Me.Close()
                Exit Sub
            End Try
            If chkDelete.Checked Then
                Dim fiSourceFile As FileInfo = New FileInfo(strWinFile)
                fiSourceFile.Delete()

            End If
            mainFrmTarget.refreshApplication()
            boolExtractProgress = True
            Me.Close()
            Exit Sub

        End If

        ' Message 524 is shown with %username replaced by szUserName, and nothing happens.
        If lv.SelectedItems.Count = 0 Then

            MsgBox(Replace(LoadAString(524), "%username", szUserName, 1, -1, CompareMethod.Text), MsgBoxStyle.Exclamation, LoadAString(300))
            Exit Sub
        End If

        ' One progress window for all the chosen entries.
        Dim extracted As Integer = 0
        Dim progressThread As New Thread(AddressOf ShowNoticeExtract)
        progressThread.Start()
        System.Windows.Forms.Application.DoEvents()
        For i As Integer = 0 To cnt - 1

            ' cnt was taken before the loop, and each row's Tag holds the entry that _LoadZipFiles
            ' stored there.
            Dim zf As ZipFile = lv.SelectedItems(i).Tag
            ' Directory entries never ask for a password. Each encrypted file asks again, and a
            ' blank answer stops the remaining entries but still runs DeleteSource and closes the
            ' form.
            If Not zf.IsDirectory And zf.Encrypted Then
                password = InputBoxPassword(strWinFile)
                If password <> "" Then
                Else
                    Exit For
                End If
            End If
            Try

                Try
                    m_oZipArchive.ExtractTo(zf, password, strTargetPath, True)
                Catch ex As Exception
                    MsgBox(If(TypeOf ex Is InvalidZipPasswordException, "Password incorrect!", ex.Message), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Error")
                    ' A failed entry is reported and not counted, and the loop goes on with the
                    ' next selected entry.
                    Continue For
                End Try
                extracted += 1

            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit For

            End Try


        Next
        ' Example with 3 listed entries: 3 selected and 3 extracted deletes the archive; 2
        ' selected gives message 561; 3 selected with 1 failure does neither.
        DeleteSource(extracted, cnt)
        mainFrmTarget.refreshApplication()
        boolExtractProgress = True
        Me.Close()


    End Sub

    Private Sub cmdExtract_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExtract.Click
        Dim cnt As Integer = lv.SelectedItems.Count
        Dim password As String = ""
        If chkAll.Checked Then
            If lv.Items.Cast(Of ListViewItem).Any(Function(item) CType(item.Tag, ZipFile).Encrypted) Then

                ' The password is asked before the folder, so cancelling the folder dialog
                ' afterwards still aborts without extracting anything.
                password = InputBoxPassword(strWinFile)
                If password <> "" Then
                Else
                    Exit Sub
                End If
            End If

            Dim strTargetPath As String = GetPath()
            If strTargetPath = "" Then Exit Sub

            Dim thr As New Thread(AddressOf ShowNoticeExtract)
            thr.Start()
            System.Windows.Forms.Application.DoEvents()
            Try

                m_oZipArchive.ExtractAll(strTargetPath, password)
            Catch ex As Exception
                mainFrmTarget.refreshApplication()
                boolExtractProgress = True
                MsgBox(If(TypeOf ex Is InvalidZipPasswordException, "Password incorrect!", ex.Message), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Error")
                Me.Close()
                Exit Sub
            End Try
            If chkDelete.Checked Then
                Dim fiSourceFile As FileInfo = New FileInfo(strWinFile)
                fiSourceFile.Delete()
            End If
            mainFrmTarget.refreshApplication()

            boolExtractProgress = True
            Me.Close()
            Exit Sub

        End If

        If lv.SelectedItems.Count = 0 Then

            MsgBox(Replace(LoadAString(524), "%username", szUserName, 1, -1, CompareMethod.Text), MsgBoxStyle.Exclamation, LoadAString(300))
            Exit Sub
        End If
        Dim j As Integer

        Dim extracted As Integer = 0
        Dim progressThread As New Thread(AddressOf ShowNoticeExtract)
        progressThread.Start()
        System.Windows.Forms.Application.DoEvents()
        For j = 0 To cnt - 1
            Dim zf As ZipFile = lv.SelectedItems(j).Tag

            ' Unlike extraction to the source folder, any encrypted entry asks for a password
            ' here, directories included.
            If zf.Encrypted Then
                password = InputBoxPassword(strWinFile)
                If password <> "" Then
                Else
                    Exit For
                End If
            End If
            Try

                ' Each selected entry gets its own folder prompt, so entries can go to different
                ' places. Cancelling stops the remaining entries, and DeleteSource still runs.
                Dim selectedpath As String = GetPath()
                If selectedpath = "" Then Exit For

                Try
                    m_oZipArchive.ExtractTo(zf, password, selectedpath, True)
                Catch ex As Exception
                    MsgBox(If(TypeOf ex Is InvalidZipPasswordException, "Password incorrect!", ex.Message), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Error")
                    Continue For
                End Try
                extracted += 1
            Catch ex As Exception
                MessageBox.Show(ex.Message)

                Exit For

            End Try


        Next
        DeleteSource(extracted, cnt)
        mainFrmTarget.refreshApplication()
        boolExtractProgress = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' With Delete ticked, deletes the source only when every listed entry was selected and
    ''' extracted. When not every entry was selected, message 561 is shown instead.
    ''' </summary>
    Private Sub DeleteSource(ByVal extracted As Integer, ByVal cnt As Integer)
        If chkDelete.Checked Then
            If extracted = lv.Items.Count Then
                Dim fiSourceFile As FileInfo = New FileInfo(strWinFile)
                fiSourceFile.Delete()
            ElseIf cnt < lv.Items.Count Then
                MsgBox(LoadAString(561), MsgBoxStyle.Exclamation, LoadAString(300))
            End If
        End If
    End Sub

End Class
