' Shows the contents of a cabinet archive in lv and extracts all entries or only the selected
' ones, either next to the archive or into a folder the user picks, and can then delete the
' archive. The caller must set strCabFile before the form loads. Load runs one pass with isListing
' set, so evBeforeCopyFile fills lv. Each extract branch clears isListing and runs cabFile again,
' so the same handler skips entries that are not selected. When IsUnicode holds, the archive is
' first copied to a fixed name in its own folder and the form works on the copy, which is deleted
' after extraction, on exit and on closing.
Imports System.IO
Imports CabLib
Public Class frmExtract

		''' <summary>
		''' Extract object used for the listing pass and for most extraction passes. The handler
		''' attached in Load stays attached, so later passes on this object are filtered by the
		''' selection in lv.
		''' </summary>
		Dim WithEvents cabFile As Extract
		Dim WithEvents cabFileUnicode As Extract
		''' <summary>
		''' Set by the caller before Load. Load may point it at the temporary copy, and every later
		''' check for "__MelsaNor__" reads this field.
		''' </summary>
		Public strCabFile As String
        ''' <summary>
        ''' Switches evBeforeCopyFile between adding names to lv and deciding which entries to skip.
        ''' It is True only during Load's pass, and each extract branch sets it False before
        ''' extracting.
        ''' </summary>
        Private isListing As Boolean
        Private showUni As Boolean
        ''' <summary>
        ''' Path of the copy in the archive's own folder. It is assigned only when IsUnicode
        ''' returned True, and it is deleted after extraction, on exit and on closing.
        ''' </summary>
        Private tempUnicodePath As String
        ''' <summary>
        ''' Original archive name without its extension, used as the subfolder name because a name
        ''' taken from the copy would give "__MelsaNor__".
        ''' </summary>
        Private strUnicodeFileName As String
        Private strOriginalCabFile As String

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

    ''' <summary>
    ''' Lists the archive's entries into lv. It copies the archive first when needed and applies
    ''' chkAll's current state to the new list.
    ''' </summary>
    Private Sub frmExtract_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim X As Integer
        LoadCaption()

        ' extract files into temp directory
        lv.Items.Clear()
        Try
            If IsUnicode(strCabFile) Then
                strUnicodeFileName = Path.GetFileNameWithoutExtension(strCabFile)
                strOriginalCabFile = strCabFile
                ' The copy goes into the original's folder. File.Copy without an overwrite flag
                ' throws if a file of that name already exists; the Catch then shows the message
                ' and the listing pass never runs.
                tempUnicodePath = Path.GetDirectoryName(strCabFile) & "\__MelsaNor__.cab"
                File.Copy(strCabFile, tempUnicodePath)
                ' From here on, strCabFile points at the copy and strOriginalCabFile keeps the original
                ' path. Every handler relies on this pair.
                strCabFile = tempUnicodePath
            End If

            isListing = True
            cabFile = New Extract
            AddHandler cabFile.evBeforeCopyFile, AddressOf evBeforeCopyFile
            ' Listing pass: with isListing True, evBeforeCopyFile is called for each entry and
            ' adds its name to lv. The target is the STzip folder under the application's startup
            ' path.
            cabFile.ExtractFile((strCabFile), (Application.StartupPath & "\STzip"))

            ' If chkAll is already checked, every listed entry is selected and lv is locked,
            ' matching what chkAll_Click does.
            If chkAll.Checked = True Then
                For X = 1 To lv.Items.Count
                    lv.Items(X - 1).Selected = True
                Next X
                lv.Enabled = False
            End If

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the entry's s_File. The same string becomes the lv item text and is used for
    ''' matching in evBeforeCopyFile, so the two always agree. No return type is declared, so the
    ''' result is an Object.
    ''' </summary>
    Private Function getDetail(ByVal k_Info As Extract.kCabinetFileInfo)
        getDetail = k_Info.s_File
    End Function

    ''' <summary>
    ''' Lists each file of the cabinet during the listing pass in Load; during an extraction pass
    ''' it declines each file that is not selected in lv.
    ''' </summary>
    Private Sub evBeforeCopyFile(ByVal k_Info As Extract.kCabinetFileInfo)
        If isListing Then
            lv.Items.Add(getDetail(k_Info))
        Else
            ' Matching is by item text alone: an entry is kept when any selected item has the same
            ' text. If two entries share a name, selecting either one keeps both.
            k_Info.b_Skip = Not lv.SelectedItems.Cast(Of ListViewItem).Any(Function(item) item.Text = getDetail(k_Info))
        End If
    End Sub

    ''' <summary>
    ''' Extracts next to the archive. It extracts either the whole archive (chkAll) or only the
    ''' selected entries, optionally deletes the archive, then closes the form.
    ''' </summary>
    Private Sub cmdExtractSame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExtractSame.Click
        Dim szArchiveName As String

        Try
            ' For a copied archive this yields "__MelsaNor__", so the copied branches build the
            ' subfolder from strUnicodeFileName instead.
            szArchiveName = Path.GetFileNameWithoutExtension(strCabFile)
            ' extract all objects
            If chkAll.Checked = True Then
                ' The temporary name marks an archive that Load copied because its name was
                ' non-ASCII, so the real file name comes from strOriginalCabFile and not from strCabFile.
                If Path.GetFileNameWithoutExtension(strCabFile) = "__MelsaNor__" Then
                    Dim tmpInfo As FileInfo
                    isListing = False
                    tmpInfo = New FileInfo(strOriginalCabFile)

                    Dim tmpPos As Short
                    ' InStrRev gives the 1-based position of the last dot, or 0 when there is
                    ' none. A name without a dot ends the handler with nothing extracted.
                    tmpPos = InStrRev(tmpInfo.Name, ".")
                    If tmpPos < 1 Then
                        Exit Sub
                    End If
                    Dim MyName As String
                    MyName = Mid(tmpInfo.Name, 1, tmpPos - 1)

                    ' A second dot after position 1 means extraction goes straight into the
                    ' folder. For "data.tar.cab", MyName is "data.tar" and the position is 5, so
                    ' no subfolder is made. For "photos.cab" the position is 0, and for ".x.cab"
                    ' it is 1; both get a subfolder.
                    tmpPos = InStrRev(MyName, ".")
                    Dim progressThread As Threading.Thread
                    ' ShowNoticeExtract runs on its own thread while extraction runs on the UI
                    ' thread. DoEvents lets pending window messages be handled before the blocking
                    ' ExtractFile call.
                    progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                    If tmpPos > 1 Then
                        progressThread.Start()
                        Application.DoEvents()
                        ' The copy sits in the original's folder, so the folder derived from
                        ' strCabFile is the original archive's folder as well.
                        cabFile.ExtractFile((strCabFile), getSourcePath(strCabFile))
                    Else
                        progressThread.Start()
                        Application.DoEvents()
                        ' The subfolder is named from strUnicodeFileName, the original archive
                        ' name, so the output never ends up in a folder called __MelsaNor__.
                        cabFile.ExtractFile((strCabFile), (getSourcePath(strCabFile) & strUnicodeFileName & "\"))
                    End If
                    Dim destInfo As FileInfo
                    destInfo = New FileInfo(tempUnicodePath)
                    ' The copy is removed before any decision about deleting the original archive.
                    destInfo.Delete()

                    If (chkDelete.Checked = True) Then
                        ' With chkAll checked, every item was selected in Load or chkAll_Click, so
                        ' the counts match.
                        If lv.Items.Count = lv.SelectedItems.Count Then
                            Dim destFile As FileInfo
                            destFile = New FileInfo(strOriginalCabFile)
                            destFile.Delete()
                        Else
                            MsgBox(LoadAString(561), MsgBoxStyle.Exclamation, LoadAString(300))
                        End If
                    End If
                    ' boolExtractProgress is set both here and in the Catch, so it is set whether
                    ' extraction succeeds or fails.
                    boolExtractProgress = True
                    Me.Close()
                Else
                    Dim tmpInfo As FileInfo
                    isListing = False
                    tmpInfo = New FileInfo(strCabFile)

                    Dim tmpPos As Short
                    tmpPos = InStrRev(tmpInfo.Name, ".")
                    If tmpPos < 1 Then
                        Exit Sub
                    End If
                    Dim MyName As String
                    MyName = Mid(tmpInfo.Name, 1, tmpPos - 1)

                    tmpPos = InStrRev(MyName, ".")
                    Dim progressThread As Threading.Thread
                    progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                    If tmpPos > 1 Then
                        progressThread.Start()
                        Application.DoEvents()
                        cabFile.ExtractFile((strCabFile), getSourcePath(strCabFile))

                    Else
                        progressThread.Start()
                        Application.DoEvents()
                        cabFile.ExtractFile((strCabFile), (getSourcePath(strCabFile) & szArchiveName & "\"))
                    End If

                    ' This branch deletes without comparing counts. It relies on chkAll having
                    ' selected every item and disabled lv.
                    If (chkDelete.Checked = True) Then
                        Dim destFile As FileInfo
                        destFile = New FileInfo(strCabFile)
                        destFile.Delete()
                    End If
                    boolExtractProgress = True
                    Me.Close()
                End If
                Exit Sub
            End If

            ' Without chkAll, at least one entry must be selected. Replace swaps every "%username"
            ' (start 1, count -1) case-insensitively for szUserName.
            If lv.SelectedItems.Count = 0 Then
                MsgBox(Replace(LoadAString(524), "%username", szUserName, 1, -1, CompareMethod.Text), MsgBoxStyle.Exclamation, LoadAString(300))
                Exit Sub
            End If

            If Path.GetFileNameWithoutExtension(strCabFile) = "__MelsaNor__" Then
                Dim tmpInfo As FileInfo
                isListing = False
                tmpInfo = New FileInfo(strOriginalCabFile)

                Dim tmpPos As Short
                tmpPos = InStrRev(tmpInfo.Name, ".")
                If tmpPos < 1 Then
                    Exit Sub
                End If
                Dim MyName As String
                MyName = Mid(tmpInfo.Name, 1, tmpPos - 1)

                tmpPos = InStrRev(MyName, ".")
                Dim progressThread As Threading.Thread
                progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                If tmpPos > 1 Then
                    progressThread.Start()
                    Application.DoEvents()
                    cabFile.ExtractFile((strCabFile), getSourcePath(strCabFile))
                Else
                    progressThread.Start()
                    Application.DoEvents()
                    cabFile.ExtractFile((strCabFile), (getSourcePath(strCabFile) & strUnicodeFileName & "\"))
                End If
                Dim destInfo As FileInfo
                destInfo = New FileInfo(tempUnicodePath)
                destInfo.Delete()
                If (chkDelete.Checked = True) Then
                    ' The original archive is deleted only when every listed entry was selected.
                    ' Otherwise message 561 is shown and the archive stays, while the temporary
                    ' copy is already gone.
                    If lv.Items.Count = lv.SelectedItems.Count Then
                        Dim destFile As FileInfo
                        destFile = New FileInfo(strOriginalCabFile)
                        destFile.Delete()
                    Else
                        MsgBox(LoadAString(561), MsgBoxStyle.Exclamation, LoadAString(300))
                    End If
                End If
                boolExtractProgress = True
                Me.Close()
            Else
                Dim tmpInfo As FileInfo
                isListing = False
                tmpInfo = New FileInfo(strCabFile)

                Dim tmpPos As Short
                tmpPos = InStrRev(tmpInfo.Name, ".")
                If tmpPos < 1 Then
                    Exit Sub
                End If
                Dim MyName As String
                MyName = Mid(tmpInfo.Name, 1, tmpPos - 1)

                tmpPos = InStrRev(MyName, ".")
                Dim progressThread As Threading.Thread
                progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                If tmpPos > 1 Then
                    progressThread.Start()
                    Application.DoEvents()
                    cabFile.ExtractFile((strCabFile), getSourcePath(strCabFile))
                Else
                    progressThread.Start()
                    Application.DoEvents()
                    cabFile.ExtractFile((strCabFile), (getSourcePath(strCabFile) & szArchiveName & "\"))
                End If
                If (chkDelete.Checked = True) Then
                    If lv.Items.Count = lv.SelectedItems.Count Then
                        Dim destFile As FileInfo
                        destFile = New FileInfo(strCabFile)
                        destFile.Delete()
                    Else
                        MsgBox(LoadAString(561), MsgBoxStyle.Exclamation, LoadAString(300))
                    End If
                End If
                boolExtractProgress = True
                Me.Close()
            End If

        Catch exp As Exception
            ' A failure closes the progress window and shows the error; the viewer stays open.
            boolExtractProgress = True
            MsgBox(exp.Message)
        Finally
            ' The main form is refreshed, also after each Exit Sub.
            mainFrmTarget.refreshApplication()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as cmdExtractSame, but the destination comes from GetPath. For a copied archive
    ''' without a second dot, extraction uses tmpExtract.
    ''' </summary>
    Private Sub cmdExtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExtract.Click
        Dim szArchiveName As String
        Dim tmpExtract As Extract

        Try
            ' A fresh Extract with no handler attached, so evBeforeCopyFile does not run for its
            ' passes.
            tmpExtract = New Extract
            szArchiveName = Path.GetFileNameWithoutExtension(strCabFile)
            ' extract all objects
            If chkAll.Checked = True Then

                If Path.GetFileNameWithoutExtension(strCabFile) = "__MelsaNor__" Then
                    Dim tmpInfo As FileInfo
                    isListing = False
                    tmpInfo = New FileInfo(strOriginalCabFile)

                    Dim tmpPos As Short
                    tmpPos = InStrRev(tmpInfo.Name, ".")
                    If tmpPos < 1 Then
                        Exit Sub
                    End If
                    Dim MyName As String
                    MyName = Mid(tmpInfo.Name, 1, tmpPos - 1)

                    tmpPos = InStrRev(MyName, ".")
                    Dim progressThread As Threading.Thread
                    progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                    Dim strTargetFolder As String
                    Dim tmpSavePath As String
                    If tmpPos > 1 Then
                        ' A cancelled folder dialog gives "", and the handler leaves before
                        ' anything is started, extracted or deleted.
                        strTargetFolder = GetPath()
                        If strTargetFolder = "" Then Exit Sub
                        progressThread.Start()
                        Application.DoEvents()
                        cabFile.ExtractFile((strCabFile), (strTargetFolder))
                    Else
                        strTargetFolder = GetPath()
                        If strTargetFolder = "" Then Exit Sub
                        ' Guarantees a separator before the subfolder name: "D:\out" and "photos"
                        ' give "D:\out\photos".
                        If Strings.Right(strTargetFolder, 1) <> "\" Then
                            strTargetFolder = strTargetFolder & "\"
                        End If
                        ' Folder plus the original archive name, used as the destination passed to
                        ' tmpExtract.
                        tmpSavePath = strTargetFolder & strUnicodeFileName
                        progressThread.Start()
                        Application.DoEvents()
                        tmpExtract.ExtractFile((strCabFile), (tmpSavePath))
                    End If
                    Dim destInfo As FileInfo
                    destInfo = New FileInfo(tempUnicodePath)
                    destInfo.Delete()
                    If (chkDelete.Checked = True) Then
                        If lv.Items.Count = lv.SelectedItems.Count Then
                            Dim destFile As FileInfo
                            destFile = New FileInfo(strOriginalCabFile)
                            destFile.Delete()
                        Else
                            MsgBox(LoadAString(561), MsgBoxStyle.Exclamation, LoadAString(300))
                        End If
                    End If
                    boolExtractProgress = True
                    Me.Close()
                Else
                    isListing = False
                    Dim tmpInfo As FileInfo
                    tmpInfo = New FileInfo(strCabFile)

                    Dim tmpPos As Short
                    tmpPos = InStrRev(tmpInfo.Name, ".")
                    If tmpPos < 1 Then
                        Exit Sub
                    End If
                    Dim MyName As String
                    MyName = Mid(tmpInfo.Name, 1, tmpPos - 1)

                    tmpPos = InStrRev(MyName, ".")
                    Dim progressThread As Threading.Thread
                    progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                    Dim strTargetFolder As String
                    Dim tmpSavePath As String
                    If tmpPos > 1 Then
                        strTargetFolder = GetPath()
                        If strTargetFolder = "" Then Exit Sub
                        progressThread.Start()
                        Application.DoEvents()
                        cabFile.ExtractFile((strCabFile), (strTargetFolder))
                    Else
                        strTargetFolder = GetPath()
                        If strTargetFolder = "" Then Exit Sub
                        If Strings.Right(strTargetFolder, 1) <> "\" Then
                            strTargetFolder = strTargetFolder & "\"
                        End If
                        ' For "photos.cab" picked into "D:\out", this gives "D:\out\photos\".
                        tmpSavePath = strTargetFolder & szArchiveName & "\"
                        progressThread.Start()
                        Application.DoEvents()
                        cabFile.ExtractFile((strCabFile), (tmpSavePath))
                    End If
                    If (chkDelete.Checked = True) Then
                        If lv.Items.Count = lv.SelectedItems.Count Then
                            Dim destFile As FileInfo
                            destFile = New FileInfo(strCabFile)
                            destFile.Delete()
                        Else
                            MsgBox(LoadAString(561), MsgBoxStyle.Exclamation, LoadAString(300))
                        End If
                    End If
                    boolExtractProgress = True
                    Me.Close()
                End If
                Exit Sub
            End If

            If lv.SelectedItems.Count = 0 Then
                MsgBox(Replace(LoadAString(524), "%username", szUserName, 1, -1, CompareMethod.Text), MsgBoxStyle.Exclamation, LoadAString(300))
                Exit Sub
            End If


            ' Selected-entries path for the copied archive. Its output path and deletion rules
            ' match the chkAll branch above.
            If Path.GetFileNameWithoutExtension(strCabFile) = "__MelsaNor__" Then
                Dim tmpInfo As FileInfo
                isListing = False
                tmpInfo = New FileInfo(strOriginalCabFile)

                Dim tmpPos As Short
                tmpPos = InStrRev(tmpInfo.Name, ".")
                If tmpPos < 1 Then
                    Exit Sub
                End If
                Dim MyName As String
                MyName = Mid(tmpInfo.Name, 1, tmpPos - 1)

                tmpPos = InStrRev(MyName, ".")
                Dim progressThread As Threading.Thread
                progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                Dim strTargetFolder As String
                Dim tmpSavePath As String
                If tmpPos > 1 Then
                    strTargetFolder = GetPath()
                    If strTargetFolder = "" Then Exit Sub
                    progressThread.Start()
                    Application.DoEvents()
                    cabFile.ExtractFile((strCabFile), (strTargetFolder))
                Else
                    strTargetFolder = GetPath()
                    If strTargetFolder = "" Then Exit Sub
                    If Strings.Right(strTargetFolder, 1) <> "\" Then
                        strTargetFolder = strTargetFolder & "\"
                    End If
                    tmpSavePath = strTargetFolder & strUnicodeFileName
                    progressThread.Start()
                    Application.DoEvents()
                    tmpExtract.ExtractFile((strCabFile), (tmpSavePath))
                End If
                Dim destInfo As FileInfo
                destInfo = New FileInfo(tempUnicodePath)
                destInfo.Delete()
                If (chkDelete.Checked = True) Then
                    If lv.Items.Count = lv.SelectedItems.Count Then
                        Dim destFile As FileInfo
                        destFile = New FileInfo(strOriginalCabFile)
                        destFile.Delete()
                    Else
                        MsgBox(LoadAString(561), MsgBoxStyle.Exclamation, LoadAString(300))
                    End If
                End If
                boolExtractProgress = True
                Me.Close()
            Else
                isListing = False
                Dim tmpInfo As FileInfo
                tmpInfo = New FileInfo(strCabFile)

                Dim tmpPos As Short
                tmpPos = InStrRev(tmpInfo.Name, ".")
                If tmpPos < 1 Then
                    Exit Sub
                End If
                Dim MyName As String
                MyName = Mid(tmpInfo.Name, 1, tmpPos - 1)

                tmpPos = InStrRev(MyName, ".")
                Dim progressThread As Threading.Thread
                progressThread = New Threading.Thread(AddressOf ShowNoticeExtract)
                Dim strTargetFolder As String
                Dim tmpSavePath As String
                If tmpPos > 1 Then
                    strTargetFolder = GetPath()
                    If strTargetFolder = "" Then Exit Sub
                    progressThread.Start()
                    Application.DoEvents()
                    cabFile.ExtractFile((strCabFile), (strTargetFolder))
                Else
                    strTargetFolder = GetPath()
                    If strTargetFolder = "" Then Exit Sub
                    If Strings.Right(strTargetFolder, 1) <> "\" Then
                        strTargetFolder = strTargetFolder & "\"
                    End If
                    tmpSavePath = strTargetFolder & szArchiveName & "\"
                    progressThread.Start()
                    Application.DoEvents()
                    cabFile.ExtractFile((strCabFile), (tmpSavePath))
                End If
                If (chkDelete.Checked = True) Then
                    If lv.Items.Count = lv.SelectedItems.Count Then
                        Dim destFile As FileInfo
                        destFile = New FileInfo(strCabFile)
                        destFile.Delete()
                    Else
                        MsgBox(LoadAString(561), MsgBoxStyle.Exclamation, LoadAString(300))
                    End If
                End If
                boolExtractProgress = True
                Me.Close()
            End If

        Catch exp As Exception
            boolExtractProgress = True
            MsgBox(exp.Message)
        Finally
            mainFrmTarget.refreshApplication()
        End Try
    End Sub

    Private Sub chkAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.Click
        Dim X As Integer

        Try
            If chkAll.Checked = True Then
                ' Items are indexed X - 1 for X from 1 to Count; an empty list runs no iterations.
                For X = 1 To lv.Items.Count
                    lv.Items(X - 1).Selected = True
                Next X
                ' lv stays disabled while chkAll is checked, so the full selection that the
                ' extract handlers compare against cannot be reduced.
                lv.Enabled = False
            Else
                For X = 1 To lv.Items.Count
                    lv.Items(X - 1).Selected = False
                Next X
                lv.Enabled = True
            End If
        Catch exp As Exception
            MsgBox(exp.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Returns the text up to the last backslash, with a trailing backslash. For "C:\a\b.cab" the
    ''' position is 5, Mid keeps "C:\a" and the result is "C:\a\". With no backslash, Mid gets
    ''' length -1 and throws; the empty Catch then leaves the result as Nothing.
    ''' </summary>
    Private Function getSourcePathtest(ByVal szSourcePath As String)
        Dim lSourcePath As String
        Dim lPosition As Integer
        Dim tmpString As String
        Try
            lSourcePath = szSourcePath
            tmpString = lSourcePath
            lPosition = InStrRev(tmpString, "\")
            tmpString = Mid(tmpString, 1, lPosition - 1)
            If Strings.Right(tmpString, 1) <> "\" Then
                tmpString = tmpString + "\"
            End If
            getSourcePathtest = tmpString
        Catch exp As Exception

        End Try

    End Function

    ''' <summary>
    ''' Returns the chosen folder, or "" for any result other than OK. The extract handlers treat ""
    ''' as a cancel.
    ''' </summary>
    Private Function GetPath() As String
        Dim FBD As New FolderBrowserDialog
        Dim Loc As String
        FBD.Description = "Unpack CAB Archive"
        FBD.ShowNewFolderButton = True
        If FBD.ShowDialog = DialogResult.OK Then
            Loc = FBD.SelectedPath
        Else
            Return ""
        End If
        Return Loc
    End Function
	''' <summary>
	''' Deletes the copy if the form is working on one. FileInfo.Delete does not throw for a missing
	''' file, so this also works after an extraction has already removed the copy. Finally closes
	''' the form even if the delete fails.
	''' </summary>
	Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Try
            If Path.GetFileNameWithoutExtension(strCabFile) = "__MelsaNor__" Then
                Dim tmpInfo As FileInfo
                tmpInfo = New FileInfo(tempUnicodePath)
                tmpInfo.Delete()
            End If

        Catch exp As Exception
            MsgBox(exp.Message)
        Finally
            Me.Close()
        End Try
    End Sub

#Region "load caption & set font"
    ''' <summary>
    ''' Each caption is replaced only when LoadAString returns non-blank text, so designer captions
    ''' stay as the fallback.
    ''' </summary>
    Private Sub LoadCaption()
        If Trim(LoadAString(303)) <> "" Then Me.Text = LoadAString(303)
        If Trim(LoadAString(513)) <> "" Then cmdExtract.Text = LoadAString(513)
        If Trim(LoadAString(514)) <> "" Then cmdExtractSame.Text = LoadAString(514)
        If Trim(LoadAString(105)) <> "" Then cmdOpen.Text = LoadAString(105)
        If Trim(LoadAString(104)) <> "" Then cmdExit.Text = LoadAString(104)
        If Trim(LoadAString(515)) <> "" Then chkAll.Text = LoadAString(515)
        If Trim(LoadAString(521)) <> "" Then chkDelete.Text = LoadAString(521)

        ' Buttons and check boxes get DEFAULT_FONTSIZE_9 for szLangid "0804" or "0404", and
        ' DEFAULT_FONTSIZE_8 otherwise.
        Select Case szLangid
            Case "0804", "0404"
                cmdExtract.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdExtractSame.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdOpen.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdExit.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                chkAll.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                chkDelete.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
            Case Else
                cmdExtract.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdExtractSame.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdOpen.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdExit.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                chkAll.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                chkDelete.Font = New System.Drawing.Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
        End Select

    End Sub
#End Region

    ''' <summary>
    ''' Header of the column lv is currently sorted by. Its text always carries a two-character
    ''' "&gt; " or "&lt; " prefix added by lv_ColumnClick.
    ''' </summary>
    Dim m_SortingColumn As ColumnHeader

    ''' <summary>
    ''' Runs on every close, including Me.Close after extraction and cmdExit, so the copy may be
    ''' deleted again, which raises no error. Errors are shown, but the close is not cancelled.
    ''' </summary>
    Private Sub frmExtract_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            If Path.GetFileNameWithoutExtension(strCabFile) = "__MelsaNor__" Then
                Dim tmpInfo As FileInfo
                tmpInfo = New FileInfo(tempUnicodePath)
                tmpInfo.Delete()
            End If

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The first click, or a click on another column, sorts ascending. Clicking the same column
    ''' flips the order: "Name" becomes "&gt; Name" (ascending), then "&lt; Name" (descending), then
    ''' "&gt; Name" again.
    ''' </summary>
    Private Sub lv_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick
        Dim new_sorting_column As ColumnHeader = lv.Columns(e.Column)
        Dim sort_order As System.Windows.Forms.SortOrder

        If m_SortingColumn Is Nothing Then
            sort_order = Windows.Forms.SortOrder.Ascending
        Else
            If new_sorting_column.Equals(m_SortingColumn) Then
                ' Same column. Switch the sort order.
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = Windows.Forms.SortOrder.Descending
                Else
                    sort_order = Windows.Forms.SortOrder.Ascending
                End If
            Else
                sort_order = Windows.Forms.SortOrder.Ascending
            End If

            ' Strips the previous header's two-character prefix before a new one is added, so
            ' prefixes never pile up.
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If

        m_SortingColumn = new_sorting_column

        If sort_order = Windows.Forms.SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' A new ListViewComparer is built with the clicked column index and the chosen order, then
        ' lv is re-sorted.
        lv.ListViewItemSorter = New ListViewComparer(e.Column, sort_order)

        lv.Sort()
    End Sub

End Class
