' Lets the user browse a RAR archive's entries and extract either all of them or a selection, to
' the path getSourcePath gives for the archive or to a folder picked in a dialog. The caller sets
' strRarFile. On first activation the form opens it through a Decompressor, fills the list view,
' and hooks OnUnpacked so the status bar names each extracted entry. Each extract handler starts
' ShowNoticeExtract on its own thread, unpacks, optionally deletes the archive, refreshes the main
' form, sets boolExtractProgress and closes. Clicking a column header sorts the list and marks the
' direction in that header's text.
Imports System.ComponentModel
Imports System.IO
Imports RARNET
Imports System.Resources


Partial Class frmRarExtract

    ''' <summary>
    ''' Activated is wired here rather than with Handles; the handler itself guards against running
    ''' more than once.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        AddHandler Me.Activated, AddressOf frmRarExtract_Activated
    End Sub

    ''' <summary>
    ''' Path of the archive; it must be set before the form is first activated, since the Activated
    ''' handler opens it and the extract and delete steps reuse it.
    ''' </summary>
    Public strRarFile As String
    ''' <summary>
    ''' Stays Nothing until DecompressSuccess builds it, so the extract handlers depend on the
    ''' Activated handler having opened the archive.
    ''' </summary>
    Dim rarDecompressor As Decompressor
    ''' <summary>
    ''' The column whose header currently carries the "&gt; " or "&lt; " direction prefix; Nothing
    ''' until the first header click.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same flow as cmdExtract_Click but with no folder dialog: the target is whatever
    ''' getSourcePath returns for strRarFile.
    ''' </summary>
    Private Sub cmdExtractSame_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExtractSame.Click
        Dim iItemCount As Short
        Dim progressThread As Threading.Thread
        Try

            If chkAll.Checked Then
                progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                progressThread.Start()
                ' UnPackAll then runs on this UI thread and blocks it, so DoEvents lets queued
                ' window messages be handled first.
                Application.DoEvents()
                rarDecompressor.UnPackAll(getSourcePath(strRarFile))

                '161783
                If chkDelete.Checked Then
                    ' With all entries chosen, the archive is deleted only after UnPackAll returns
                    ' without throwing; a throw jumps to the Catch and the file is kept.
                    Dim fi As New FileInfo(strRarFile)
                    fi.Delete()
                End If
                mainFrmTarget.refreshApplication()
                boolExtractProgress = True
                Me.Close()
                Exit Sub
            End If

            ' CShort throws OverflowException above 32767 selected items, and the Catch then shows
            ' that message.
            iItemCount = CShort(Me.lv.SelectedItems.Count)

            Select Case Me.lv.SelectedItems.Count
                Case 0
                    ' Every "%username" in message 524 is replaced, matched case-insensitively.
                    MsgBox(Replace(LoadAString(524), "%username", szUserName, 1, -1, CompareMethod.Text), MsgBoxStyle.Exclamation, LoadAString(300))
                    Exit Sub
                Case Else
                    ' Upper bound Count - 1 gives exactly one slot per selected item; each Text is
                    ' the entry name taken from FileName when the list was filled.
                    Dim sArray(lv.SelectedItems.Count - 1) As String
                    Dim L As Integer
                    For L = 0 To Me.lv.SelectedItems.Count - 1
                        sArray(L) = Me.lv.SelectedItems.Item(L).Text
                    Next

                    progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                    progressThread.Start()
                    Application.DoEvents()
                    rarDecompressor.UnPack(sArray, getSourcePath(strRarFile))

                    '161783
                    If chkDelete.Checked Then
                        ' Compares all listed items with the number selected, so the archive is
                        ' deleted only when every entry was selected: with 5 entries, selecting 5
                        ' deletes it, while selecting 3 shows message 561 and keeps it.
                        If Me.lv.Items.Count = iItemCount Then ' no item extraction failure 
                            Dim fi As New FileInfo(strRarFile)
                            fi.Delete()
                        Else
                            MsgBox(LoadAString(561), MsgBoxStyle.Exclamation, LoadAString(300))
                        End If
                    End If
                    mainFrmTarget.refreshApplication()
                    boolExtractProgress = True
                    Me.Close()
                    Exit Sub
            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Here the progress form is closed directly instead of through boolExtractProgress.
            frmProgressExtract1.Close()
        End Try
    End Sub

    Private Sub cmdExtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExtract.Click
        Dim iItemCount As Short
        Dim progressThread As Threading.Thread
        Try
            If chkAll.Checked Then

                ' Asked before the progress thread starts, so cancelling the dialog leaves nothing
                ' started or extracted.
                Dim szPath As String = GetPath()
                If szPath = "" Then Exit Sub

                progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                progressThread.Start()
                Application.DoEvents()

                rarDecompressor.UnPackAll(szPath)

                '161783
                If chkDelete.Checked Then
                    Dim fi As New FileInfo(strRarFile)
                    fi.Delete()
                End If
                mainFrmTarget.refreshApplication()
                boolExtractProgress = True
                Me.Close()
                Exit Sub
            End If

            iItemCount = CShort(Me.lv.SelectedItems.Count)

            Select Case Me.lv.SelectedItems.Count
                Case 0
                    MsgBox(Replace(LoadAString(524), "%username", szUserName, 1, -1, CompareMethod.Text), MsgBoxStyle.Exclamation, LoadAString(300))
                    Exit Sub
                Case Else
                    Dim sArray(lv.SelectedItems.Count - 1) As String
                    Dim L As Integer
                    For L = 0 To Me.lv.SelectedItems.Count - 1
                        sArray(L) = Me.lv.SelectedItems.Item(L).Text
                    Next

                    ' The selection is captured first, then the folder; an empty return means the
                    ' dialog was cancelled.
                    Dim szPath As String = GetPath()
                    If szPath = "" Then Exit Sub

                    progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                    progressThread.Start()
                    Application.DoEvents()

                    rarDecompressor.UnPack(sArray, szPath)

                    '161783
                    If chkDelete.Checked Then
                        If Me.lv.Items.Count = iItemCount Then ' no item extraction failure 
                            Dim fi As New FileInfo(strRarFile)
                            fi.Delete()
                        Else
                            MsgBox(LoadAString(561), MsgBoxStyle.Exclamation, LoadAString(300))
                        End If
                    End If
                    mainFrmTarget.refreshApplication()
                    boolExtractProgress = True
                    Me.Close()
                    Exit Sub
            End Select
        Catch ex As Exception
            ' The flag closes the progress window that the extraction started.
            boolExtractProgress = True
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Hooked to OnUnpacked after the list is filled; puts each entry's name in the first status
    ''' bar panel as it is unpacked.
    ''' </summary>
    Sub Unpacked(ByVal r As Decompressor.RAREntry)
        StatusBar1.Panels(0).Text = r.FileName & " Extracted"
    End Sub

    ''' <summary>
    ''' Returns the chosen folder, or an empty string for any dialog result other than OK, which the
    ''' callers treat as a cancel.
    ''' </summary>
    Private Function GetPath() As String
        Dim dlg As New FolderBrowserDialog
        With dlg
            .Description = "Unpack RAR Archive"
            .ShowNewFolderButton = True
            If .ShowDialog = DialogResult.OK Then Return dlg.SelectedPath
        End With
        Return ""
    End Function

    Private boolEntriesListed As Boolean

    ''' <summary>
    ''' On the first activation only, opens the archive and lists its entries; a file that is not a
    ''' RAR archive is refused and the form closes.
    ''' </summary>
    Private Sub frmRarExtract_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        If boolEntriesListed Then Exit Sub
        ' Set before opening, so a failed open is not retried if the form is activated again while
        ' closing.
        boolEntriesListed = True
        If DecompressSuccess() = False Then
            MsgBox("Sorry! Fail to open " & strRarFile, MsgBoxStyle.Critical, "Error")
            Me.Close()
            Exit Sub
        End If
        ' Sub-items follow the column order: attributes, packed size, unpacked size, then the CRC
        ' as hexadecimal.
        For Each r As Decompressor.RAREntry In rarDecompressor.RARFiles
            Dim lvi As New ListViewItem(r.FileName)
            lvi.SubItems.Add(CStr(r.Attributes))
            lvi.SubItems.Add(CStr(r.PackSize))
            lvi.SubItems.Add(CStr(r.UnPackSize))
            lvi.SubItems.Add(Hex(r.CRC))
            lv.Items.Add(lvi)
        Next
        ' Added only after a successful open and only once per form, so each unpacked entry
        ' updates the status bar once.
        AddHandler rarDecompressor.OnUnpacked, AddressOf Unpacked
    End Sub

    Private Sub frmRarExtract_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
    End Sub
    ''' <summary>
    ''' Each control keeps its designer text when its resource string is blank, so a missing
    ''' translation never leaves an empty caption.
    ''' </summary>
    Private Sub LoadCaption()

        If Trim(LoadAString(307)) <> "" Then Me.Text = LoadAString(307)
        If Trim(LoadAString(513)) <> "" Then Me.cmdExtract.Text = LoadAString(513)
        If Trim(LoadAString(514)) <> "" Then Me.cmdExtractSame.Text = LoadAString(514)
        If Trim(LoadAString(105)) <> "" Then Me.cmdOpen.Text = LoadAString(105)
        If Trim(LoadAString(104)) <> "" Then Me.cmdExit.Text = LoadAString(104)
        If Trim(LoadAString(515)) <> "" Then Me.chkAll.Text = LoadAString(515)
        If Trim(LoadAString(521)) <> "" Then Me.chkDelete.Text = LoadAString(521)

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

    Private Sub lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Clicking "Size" first gives "&gt; Size" ascending; clicking it again strips the prefix, sees
    ''' "&gt; " and sets "&lt; Size" descending; a third click returns to "&gt; Size". A different
    ''' column always starts ascending.
    ''' </summary>
    Private Sub lv_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick
        Dim new_sorting_column As ColumnHeader = lv.Columns(e.Column)
        Dim sort_order As SortOrder
        If m_SortingColumn Is Nothing Then
            sort_order = SortOrder.Ascending
        Else
            If new_sorting_column.Equals(m_SortingColumn) Then
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else
                sort_order = SortOrder.Ascending
            End If
            ' Strips the two-character prefix from the previously marked column, so only one
            ' header carries a marker at a time.
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If

        m_SortingColumn = new_sorting_column
        If sort_order = SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' A fresh comparer with the column index and order is assigned on every click, and Sort
        ' then reorders the items.
        lv.ListViewItemSorter = New ListViewComparer(e.Column, sort_order)
        lv.Sort()
    End Sub

    ''' <summary>
    ''' Returns False if the Decompressor constructor throws, and rarDecompressor then keeps its
    ''' previous value. The extract handlers call rarDecompressor, so this must succeed first.
    ''' </summary>
    Private Function DecompressSuccess() As Boolean
        Dim opened As Boolean = False
        Try
            ' Construction is the only step inside the Try, so any exception from opening
            ' strRarFile is reported as False.
            rarDecompressor = New Decompressor(strRarFile)
            opened = True
        Catch ex As Exception
            opened = False
        End Try
        Return opened
    End Function

End Class
