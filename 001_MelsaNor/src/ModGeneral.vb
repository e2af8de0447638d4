' Main is the entry point for a tool that either extracts archives or compresses files and
' folders, depending on the tab-separated paths passed on the command line. It refuses to start if
' another copy holds the named mutex, then loads settings, language and licence, and strips the
' executable path from the command line. Full versions go straight to checkStatus; trial versions
' first check the remaining days and the 1 MB size limit. checkStatus sorts the paths into the
' module's zip, cab, rar and plain arrays, then either extracts while a progress form runs on a
' second thread, or shows an options form. The module also holds shared flags, forms and helper
' routines for sizes, processes, hashing, trial dates and wiping files.
Option Explicit On 

Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Management
Imports System.Threading

Module ModGeneral

    ''' <summary>
    ''' Prefix for the registry value names written by trialCheckTrialPeriod, so the first-use value
    ''' is stored as "MZFirstUse".
    ''' </summary>
    Public Const APPID As String = "MZ"
    Public szLangid As String
    Public ll_Handle_Lic As Integer
    Public szCharset As String
    Public szCommandLine As String
    Public ll_HandleA As Integer
    Public szUserName As String
    Public mypass As String
    Public boolTrial As Boolean
    Public boolOK As Boolean
    Public boolIn As Boolean
    Private frmProgress As New frmProgress  'show this while loading License and EncryptedRes
    Public boolOpen As Boolean
    Public boolOpen2 As Boolean
    Public boolGetProcessStatusResult As Boolean
    Public boolCancel As Boolean
    ''' <summary>
    ''' Together with intDisplay, shared state that this module declares but never reads or writes.
    ''' </summary>
    Public displayMsgArr() As String
    Public intDisplay As Integer
    Public frmCompressOption1 As New frmCompressOption
    Public frmOption1 As New frmOption
    ''' <summary>
    ''' Each of these four arrays is rebuilt by checkStatus, and its slot 0 is left empty: items
    ''' start at index 1, and every loop over them runs from 1 to the upper bound.
    ''' </summary>
    Public arrZipPath() As String
    Public arrCabPath() As String
    Public arrRarPath() As String
    Public arrPath() As String
    ''' <summary>
    ''' These list strings are declared here but never assigned or read in this module.
    ''' </summary>
    Public zipPath_List As String
    Public cabPath_List As String
    Public rarPath_List As String
    Public Path_List As String
    ''' <summary>
    ''' Set by checkStatus to a code from 1 to 7 just before frmOption1 is shown, telling which
    ''' archive types were mixed with plain items; 1 means zip only, 7 means zip, cab and rar.
    ''' </summary>
    Public CombineZCRB As Integer
    Public DEFAULT_FONT As String = "Tahoma"
    Public DEFAULT_FONTSIZE_8 As Integer = 8
    Public DEFAULT_FONTSIZE_9 As Integer = 9
    ''' <summary>
    ''' Replaced by a new instance each time ShowNotice runs, so this first instance is only a
    ''' placeholder.
    ''' </summary>
    Public frmProgressCompress1 As New frmProgressCompress
    Public frmProgressExtract1 As New frmProgressExtract
    Public ProgressCompressLoading As Boolean = False
    Public boolCompressProgress As Boolean = False
    Public boolExtractProgress As Boolean = False
    Public frm_report As New frmReport
    Public strPassword As String
    Public szZipPass As String
    ''' <summary>
    ''' Length of the trial in days; Main turns the elapsed days from trialCheckTrialPeriod into the
    ''' days left out of this total.
    ''' </summary>
    Public Const maxTrialDay As Integer = 30
    Public NumDayTrial As Integer
    ''' <summary>
    ''' Kept in a module field so the mutex taken by PrevInstance stays alive, and keeps its claim,
    ''' for as long as the process runs.
    ''' </summary>
    Private m_Mutex As Mutex
    Private m_UniqueIdentifier As String
    ''' <summary>
    ''' The return value is non-zero on success; GetFreeSpace and GetTotalSpace report 0 when it is
    ''' zero.
    ''' </summary>
    Private Declare Function GetDiskFreeSpaceEx Lib "kernel32" Alias "GetDiskFreeSpaceExA" (ByVal lpDirectoryName As String, ByRef lpFreeBytesAvailableToCaller As Long, ByRef lpTotalNumberOfBytes As Long, ByRef lpTotalNumberOfFreeBytes As Long) As Long
    Private Declare Function GetVolumeInformation Lib "kernel32"  _
        Alias "GetVolumeInformationA" _
       (ByVal lpRootPathName As String, _
        ByVal lpVolumeNameBuffer As String, _
        ByVal nVolumeNameSize As Integer, _
        ByRef lpVolumeSerialNumber As Integer, _
        ByRef lpMaximumComponentLength As Integer, _
        ByRef lpFileSystemFlags As Integer, _
        ByVal lpFileSystemNameBuffer As String, _
        ByVal nFileSystemNameSize As Integer) _
    As Integer

    Public Sub Main()

        Try

            ' This runs before anything else, so a second launch exits without touching the
            ' licence or the library handles.
            If PrevInstance() = True Then
                MsgBox("Application already found running on the system. It may be running on the background. Please make sure you close the application before launching another instance again.", MsgBoxStyle.Critical, "Error")
                Exit Sub
            End If

            Call CheckINI()
            szLangid = GetLanguage()
            szCharset = GetCharset()
            ' An empty language id means the settings could not be read, and End stops the process
            ' at once.
            If szLangid = "" Then
                MsgBox("Fail to determine language id. Setting.ini file may be missing or corrupted. Operation aborted.", MsgBoxStyle.Critical, "Error")
                End
            End If
            InitLicense()
            InitLibraryA()


            Dim strAppPath As String = Application.ExecutablePath
            ' Removes the executable path without regard to case, then removes every double quote.
            ' For example, "C:\App\MelsaNor.exe" C:\a.zip becomes a leading space followed by
            ' C:\a.zip; the space is trimmed later, when checkStatus and overLimitSize trim each
            ' tab-separated item.
            szCommandLine = Trim(Replace(System.Environment.CommandLine, strAppPath, "", 1, -1, CompareMethod.Text))
            szCommandLine = Replace(szCommandLine, Chr(34), "", 1, -1, CompareMethod.Text)
            If szCommandLine = "" Then
                MsgBox("No file/folder selected. Operation aborted.", MsgBoxStyle.Critical, "Error")
                Application.Exit()
                Exit Sub
            End If


            szUserName = "User"
            boolTrial = True
            ' The splash stays on top for a fixed two seconds and is then closed, before any
            ' licence branch runs.
            With frmProgress
                .TopMost = True
                .Show()
                .Refresh()
            End With
            Thread.Sleep(2000)
            frmProgress.Close()
            'check if it is full version
            If IsFullVersion() = True Then
                'check if selected item

                checkStatus()
            Else

                NumDayTrial = trialCheckTrialPeriod()
                ' Clamps the result to the days left: 12 days used gives 18, while 30 or more
                ' days, or a negative count from a clock set back, gives 0.
                If NumDayTrial >= maxTrialDay Or NumDayTrial < 0 Then
                    NumDayTrial = 0
                Else
                    NumDayTrial = maxTrialDay - NumDayTrial
                End If

                Dim f As New frmShowTrialRightClick
                ' The dialog sets CloseProgram when the user chooses to quit, so it is reset here
                ' before showing.
                f.CloseProgram = False
                f.ShowDialog()
                If f.CloseProgram = True Then
                    Exit Sub
                Else
                    ' With days left, the selection must also pass the 1 MB trial limit; with none
                    ' left, Main returns without doing anything more.
                    If NumDayTrial > 0 Then
                        If overLimitSize() = True Then
                            Exit Sub
                        Else
                            checkStatus()
                        End If
                    Else
                        Exit Sub
                    End If
                End If

            End If

        Catch ex As Exception
            ' Any unhandled error releases the licence and library handles, closes the splash
            ' form and shows the error.
            KillLicense()
            KillLibraryA()
            frmProgress.Close()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub
    ''' <summary>
    ''' Looks up a string in the embedded resource table. The integer id is converted to a string
    ''' key, so 101 looks up "101". On failure it shows the error and returns Nothing.
    ''' </summary>
    Function LoadResString(ByVal ID_In As Integer) As String
        Try
            Dim resourceManager As New System.Resources.ResourceManager("MelsaNor.MelsaNorResource", System.Reflection.Assembly.GetExecutingAssembly)
            LoadResString = resourceManager.GetString(ID_In)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Function
        End Try
    End Function
    'MD5 Function
    Public Function DigestStrToHexStr(ByVal SourceString As String) As String
        Dim Result As String
        Dim StrArr() As Byte
        Dim OutArr() As Byte
        StrArr = System.Text.Encoding.Default.GetBytes(SourceString)
        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        OutArr = md5.TransformFinalBlock(StrArr, 0, StrArr.Length)
        For Each b As Byte In md5.Hash
            Result = Result + Convert.ToString(b, 16).PadLeft(2, "0")
        Next
        md5.Clear()
        Return Result
    End Function
    ''' <summary>
    ''' Returns True when every character of the trimmed string is 0 to 9. An empty or all-space
    ''' string also returns True, because the loop never runs; "12a" returns False.
    ''' </summary>
    Public Function IsDigit(ByVal sData As String) As Boolean
        On Error Resume Next
        Dim i As Long
        sData = Trim(sData)
        For i = 1 To Len(sData)
            If Not ((Asc(Mid(sData, i, 1)) >= Asc("0")) And (Asc(Mid(sData, i, 1)) <= Asc("9"))) Then
                IsDigit = False
                Exit Function
            End If
        Next i

        IsDigit = True
    End Function

    ''' <summary>
    ''' Both helpers only test whether the path exists, so an unreadable or bad path gives False;
    ''' checkStatus uses the pair to accept either a file or a folder.
    ''' </summary>
    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim f As New System.IO.FileInfo(FileFullPath)
        Return f.Exists
    End Function
    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim f As New System.IO.DirectoryInfo(FolderPath)
        Return f.Exists
    End Function
    'check if file exists
    Public Function verify_file(ByVal i_filename As String) As Boolean
        Dim f As New System.IO.FileInfo(i_filename)
        Return f.Exists
    End Function

    ''' <summary>
    ''' Encodes the string as UTF-16 little-endian and checks the high byte of each character, the
    ''' odd byte indexes. Any non-zero high byte means a character above U+00FF and returns True. An
    ''' empty string, or one like "abc", returns the default False.
    ''' </summary>
    Public Function IsUnicode(ByVal sInput As String) As Boolean
        Dim bytInput() As Byte
        Dim b As Long
        Dim uni As New System.Text.UnicodeEncoding

        'length of zero do not check
        If Len(sInput) = 0 Then Exit Function
        'Put sInput contents into byte array
        bytInput = uni.GetBytes(sInput)
        'check every second byte for zero
        For b = 1 To UBound(bytInput) Step 2
            'If a non zero is found, format is Unicode
            If (bytInput(b) <> 0) Then
                IsUnicode = True
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Adds the lengths of the files in the folder, then recurses into each subfolder. If a folder
    ''' cannot be read, its error is shown and the total gathered up to that point is still
    ''' returned.
    ''' </summary>
    Public Function GetFolderSize(ByVal DirPath As String, Optional ByVal IncludeSubFolders As Boolean = True) As Long
        Try
            Dim objDir As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(DirPath)
            'Get the size of the files
            Dim objFile As System.IO.FileInfo
            For Each objFile In objDir.GetFiles()
                GetFolderSize += objFile.Length
            Next
            'Get the size of the sub folders
            If IncludeSubFolders = True Then
                Dim objSubDir As System.IO.DirectoryInfo
                For Each objSubDir In objDir.GetDirectories()
                    GetFolderSize += GetFolderSize(objSubDir.FullName, True)
                Next
            End If
        Catch ex As Exception 'ignore the directories that cannot be read
            MsgBox(ex.Message)
        End Try
    End Function

    Public Function PrevInstance() As Boolean

        ' Backslash separates the namespace in kernel object names, so it is replaced to make a
        ' valid mutex name that is unique to each install path.
        m_UniqueIdentifier = Application.ExecutablePath.Replace("\", "_")
        m_Mutex = New Mutex(False, m_UniqueIdentifier)

        ' Waits 1 ms for ownership; if another instance already owns the mutex, the wait fails and
        ' this returns True.
        If m_Mutex.WaitOne(1, True) = False Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Kills every process whose name matches filename. Process names are upper-cased before
    ''' comparison and carry no ".exe", so the caller must pass, for example, "NOTEPAD".
    ''' </summary>
    Public Sub Check_Process(ByVal filename As String)
        Dim RunningProcesses As Process()
        Dim processCounter As Integer
        RunningProcesses = Process.GetProcesses(Environment.MachineName)
        For processCounter = 0 To UBound(RunningProcesses)
            If Trim(filename) = Trim(RunningProcesses(processCounter).ProcessName.ToUpper) Then
                RunningProcesses(processCounter).Kill()
            End If
        Next

    End Sub
    ''' <summary>
    ''' Starts the file or program with optional arguments; any failure to start is swallowed, so
    ''' callers get no sign of it.
    ''' </summary>
    Public Sub FileExecute(ByVal FileName As String, Optional ByVal para As String = "")
        Try
            Dim objP As New Process()
            objP.StartInfo.FileName = FileName
            objP.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            If Trim(para) <> "" Then
                objP.StartInfo.Arguments = para
            End If
            objP.Start()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the folder part of a path with a trailing backslash, for example "C:\dir\file.txt"
    ''' gives "C:\dir\". If GetDirectoryName throws, the function returns Nothing.
    ''' </summary>
    Public Function getSourcePath(ByVal szSourcePath As String)
        Try
            Dim szPath As String
            szPath = Path.GetDirectoryName(szSourcePath)
            If Microsoft.VisualBasic.Right(szPath, 1) <> "\" Then
                szPath = szPath & "\"
            End If
            getSourcePath = szPath
        Catch
        Finally

        End Try
    End Function

    Public Function GetFreeSpace(ByVal Drive As String) As Double
        Dim I As Long, Total As Double, Free As Double, FreeAvailable As Double
        I = GetDiskFreeSpaceEx(Drive, FreeAvailable, Total, Free)
        If I > 0 Then GetFreeSpace = Free Else GetFreeSpace = 0
    End Function

    Public Function GetTotalSpace(ByVal Drive As String) As Double
        Dim I As Long, Total As Double, Free As Double, FreeAvailable As Double
        I = GetDiskFreeSpaceEx(Drive, FreeAvailable, Total, Free)
        If I > 0 Then GetTotalSpace = Total Else GetTotalSpace = 0
    End Function

    ''' <summary>
    ''' Chooses the largest unit the value reaches, using 1024 steps: 1536 gives "1.50 KB" and
    ''' 3221225472 gives "3.00 GB". Zero and negative values give "0 Bytes".
    ''' </summary>
    Public Function ConvertBytes(ByVal Bytes As Long) As String

        Select Case True
            Case Bytes >= 1073741824
                Return Format(Bytes / 1024 / 1024 / 1024, "#0.00") & " GB"
            Case Bytes >= 1048576
                Return Format(Bytes / 1024 / 1024, "#0.00") & " MB"
            Case Bytes >= 1024
                Return Format(Bytes / 1024, "#0.00") & " KB"
            Case Bytes > 0 And Bytes < 1024
                Return Fix(Bytes) & " Bytes"
            Case Else
                Return "0 Bytes"
        End Select

    End Function

    ''' <summary>
    ''' Unlike Check_Process, this comparison is case-sensitive and does not upper-case the process
    ''' name. DoEvents keeps the UI responding around the process snapshot.
    ''' </summary>
    Public Function GetProcessStatus(ByVal EXEName As String) As Boolean
        GetProcessStatus = False
        Dim RunningProcesses As Process()
        Dim processCounter As Integer
        System.Windows.Forms.Application.DoEvents()
        RunningProcesses = Process.GetProcesses(Environment.MachineName)
        System.Windows.Forms.Application.DoEvents()
        For processCounter = 0 To UBound(RunningProcesses)
            If Trim(EXEName) = Trim(RunningProcesses(processCounter).ProcessName) Then
                GetProcessStatus = True
                Exit For
            End If
        Next
    End Function
    'Determine flow of how to process files
    Public Function checkStatus() As String

        ' The command line holds one path per tab-separated item.
        Dim tabs_path() As String = szCommandLine.Split(New [Char]() {Chr(9)})
        Dim upperBound As Long
        Dim index_arrZipPath, index_arrCabPath, index_arrRarPath, index_arrPath As Integer
        Dim strTemp As String
        If UBound(tabs_path) = 0 Then
            upperBound = 0
        Else
            upperBound = UBound(tabs_path)
        End If
        index_arrZipPath = 0
        index_arrCabPath = 0
        index_arrRarPath = 0
        index_arrPath = 0
        ReDim arrZipPath(index_arrZipPath)
        ReDim arrCabPath(index_arrCabPath)
        ReDim arrRarPath(index_arrRarPath)
        ReDim arrPath(index_arrPath)
        Dim L As Long
        Dim strItem As String
        ' Paths that are blank or do not exist are dropped without notice. If no item is left, no
        ' branch below matches and the function returns without doing anything.
        For L = 0 To upperBound
            strItem = Trim(tabs_path(L))
            ' read each file/folder path
            If Trim(strItem) <> "" Then
                If FileExists(strItem) = True Or FolderExists(strItem) = True Then
                    ' The extension tests are case-sensitive, so "A.ZIP" is sorted into arrPath
                    ' and treated as an item to compress.
                    If Path.GetExtension(strItem) = ".zip" Then 'treat as zip for zip
                        index_arrZipPath += 1
                        ReDim Preserve arrZipPath(index_arrZipPath)
                        arrZipPath(index_arrZipPath) = strItem
                    ElseIf Path.GetExtension(strItem) = ".cab" Then
                        index_arrCabPath += 1
                        ReDim Preserve arrCabPath(index_arrCabPath)
                        arrCabPath(index_arrCabPath) = strItem
                    ElseIf Path.GetExtension(strItem) = ".rar" Then
                        index_arrRarPath += 1
                        ReDim Preserve arrRarPath(index_arrRarPath)
                        arrRarPath(index_arrRarPath) = strItem
                    Else
                        index_arrPath += 1
                        ReDim Preserve arrPath(index_arrPath)
                        arrPath(index_arrPath) = strItem
                    End If
                End If
            End If

        Next

        ' The branch is chosen from which of the four counts are non-zero. For example, "C:\a.zip"
        ' and "C:\docs" together give zip 1 and plain 1, which sets CombineZCRB to 1 and opens
        ' frmOption1; two zip files alone go to the first extraction branch.
        If index_arrZipPath > 0 And index_arrCabPath = 0 And index_arrRarPath = 0 And index_arrPath = 0 Then
            ' The progress window runs on its own thread while extraction runs on this one. This
            ' branch sets boolExtractProgress to True after the last archive, and that thread sets
            ' it back to False once its window has closed.
            Dim progressThread As New Threading.Thread(AddressOf ShowNoticeExtract)
            progressThread.Start()
            System.Windows.Forms.Application.DoEvents()
            '"Zip file(s)" to extract zip
            For T As Integer = 1 To arrZipPath.GetUpperBound(0)
                ModZipExtract.ExtractZip(arrZipPath(T))
            Next
            boolExtractProgress = True
        ElseIf index_arrZipPath = 0 And index_arrCabPath > 0 And index_arrRarPath = 0 And index_arrPath = 0 Then
            'Cab file(s) to extract cab
            Dim progressThread As New Threading.Thread(AddressOf ShowNoticeExtract)
            progressThread.Start()
            System.Windows.Forms.Application.DoEvents()
            For T As Integer = 1 To arrCabPath.GetUpperBound(0)
                ModCabExtract.ExtractCab(arrCabPath(T))
            Next
            boolExtractProgress = True
        ElseIf index_arrZipPath = 0 And index_arrCabPath = 0 And index_arrRarPath > 0 And index_arrPath = 0 Then
            'Rar file(s) to extract rar
            Dim progressThread As New Threading.Thread(AddressOf ShowNoticeExtract)
            progressThread.Start()
            System.Windows.Forms.Application.DoEvents()
            For T As Integer = 1 To arrRarPath.GetUpperBound(0)
                ModRarExtract.ExtractRar(arrRarPath(T))
            Next
            boolExtractProgress = True
        ElseIf index_arrZipPath = 0 And index_arrCabPath = 0 And index_arrRarPath = 0 And index_arrPath > 0 Then
            'File(s)/folder(s) to compress
            System.Windows.Forms.Application.DoEvents()
            frmCompressOption1.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
        ElseIf index_arrZipPath >= 0 And index_arrCabPath > 0 And index_arrRarPath > 0 And index_arrPath = 0 Then
            'Zip and Cab and Rar file(s)
            Dim progressThread As New Threading.Thread(AddressOf ShowNoticeExtract)
            progressThread.Start()
            System.Windows.Forms.Application.DoEvents()
            For T As Integer = 1 To arrZipPath.GetUpperBound(0)
                ModZipExtract.ExtractZip(arrZipPath(T))
            Next
            For T2 As Integer = 1 To arrCabPath.GetUpperBound(0)
                ModCabExtract.ExtractCab(arrCabPath(T2))
            Next
            For Y2 As Integer = 1 To arrRarPath.GetUpperBound(0)
                ModRarExtract.ExtractRar(arrRarPath(Y2))
            Next
            boolExtractProgress = True
        ElseIf index_arrZipPath > 0 And index_arrCabPath > 0 And index_arrRarPath = 0 And index_arrPath = 0 Then
            'Zip and Cab file(s)
            Dim progressThread As New Threading.Thread(AddressOf ShowNoticeExtract)
            progressThread.Start()
            System.Windows.Forms.Application.DoEvents()
            For T As Integer = 1 To arrZipPath.GetUpperBound(0)
                ModZipExtract.ExtractZip(arrZipPath(T))
            Next
            For T2 As Integer = 1 To arrCabPath.GetUpperBound(0)
                ModCabExtract.ExtractCab(arrCabPath(T2))
            Next
            boolExtractProgress = True
        ElseIf index_arrZipPath > 0 And index_arrCabPath = 0 And index_arrRarPath > 0 And index_arrPath = 0 Then
            'Zip and Rar file(s)
            Dim progressThread As New Threading.Thread(AddressOf ShowNoticeExtract)
            progressThread.Start()
            System.Windows.Forms.Application.DoEvents()
            For T As Integer = 1 To arrZipPath.GetUpperBound(0)
                ModZipExtract.ExtractZip(arrZipPath(T))
            Next
            For T2 As Integer = 1 To arrRarPath.GetUpperBound(0)
                ModRarExtract.ExtractRar(arrRarPath(T2))
            Next
            boolExtractProgress = True
        ElseIf index_arrZipPath = 0 And index_arrCabPath > 0 And index_arrRarPath > 0 And index_arrPath = 0 Then
            'Cab and Rar file(s)
            Dim progressThread As New Threading.Thread(AddressOf ShowNoticeExtract)
            progressThread.Start()
            System.Windows.Forms.Application.DoEvents()
            For T2 As Integer = 1 To arrCabPath.GetUpperBound(0)
                ModCabExtract.ExtractCab(arrCabPath(T2))
            Next
            For Y2 As Integer = 1 To arrRarPath.GetUpperBound(0)
                ModRarExtract.ExtractRar(arrRarPath(Y2))
            Next
            boolExtractProgress = True

        ElseIf index_arrZipPath > 0 And index_arrCabPath = 0 And index_arrRarPath = 0 And index_arrPath > 0 Then
            'Zip file(s) and Folder to combine
            CombineZCRB = 1
            System.Windows.Forms.Application.DoEvents()
            frmOption1.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
        ElseIf index_arrZipPath = 0 And index_arrCabPath > 0 And index_arrRarPath = 0 And index_arrPath > 0 Then
            'Cab file(s) and Folder to combine
            CombineZCRB = 2
            System.Windows.Forms.Application.DoEvents()
            frmOption1.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
        ElseIf index_arrZipPath = 0 And index_arrCabPath = 0 And index_arrRarPath > 0 And index_arrPath > 0 Then
            'Rar file(s) and Folder to combine
            CombineZCRB = 3
            System.Windows.Forms.Application.DoEvents()
            frmOption1.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
        ElseIf index_arrZipPath > 0 And index_arrCabPath > 0 And index_arrRarPath = 0 And index_arrPath > 0 Then
            'Zip file(s) and Cab file(s) and Folder to combine
            CombineZCRB = 4
            System.Windows.Forms.Application.DoEvents()
            frmOption1.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
        ElseIf index_arrZipPath > 0 And index_arrCabPath = 0 And index_arrRarPath > 0 And index_arrPath > 0 Then
            'Zip file(s) and Rar file(s) and Folder to combine
            CombineZCRB = 5
            System.Windows.Forms.Application.DoEvents()
            frmOption1.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
        ElseIf index_arrZipPath = 0 And index_arrCabPath > 0 And index_arrRarPath > 0 And index_arrPath > 0 Then
            'Cab file(s) and Rar file(s) and Folder to combine
            CombineZCRB = 6
            System.Windows.Forms.Application.DoEvents()
            frmOption1.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
        ElseIf index_arrZipPath > 0 And index_arrCabPath > 0 And index_arrRarPath > 0 And index_arrPath > 0 Then
            'Zip file(s) and Cab file(s) and Rar file(s) and Folder to combine
            CombineZCRB = 7
            System.Windows.Forms.Application.DoEvents()
            frmOption1.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
        End If

        Return strTemp
    End Function

    ''' <summary>
    ''' Creates a fresh form each call, because a closed form cannot be shown again, and runs it on
    ''' this thread until it closes (under Mono a dialog would take the mouse from the job's message
    ''' boxes). The flags are cleared then: the caller may set them before this thread runs.
    ''' </summary>
    Sub ShowNotice()
        Try
            frmProgressCompress1 = New frmProgressCompress()
            Application.Run(frmProgressCompress1)
            frmProgressCompress1.Refresh()
        Catch ex As Exception
        Finally
            ProgressCompressLoading = False
            boolCompressProgress = False
        End Try
    End Sub
    ''' <summary>
    ''' Creates a fresh form each call, run on this thread as in ShowNotice; once it has closed,
    ''' the flag is cleared for the next extraction.
    ''' </summary>
    Sub ShowNoticeExtract()
        frmProgressExtract1 = New frmProgressExtract()
        Application.Run(frmProgressExtract1)
        frmProgressExtract1.Refresh()
        boolExtractProgress = False
    End Sub

    'function to check folder of drive c:\windows
    Public Function IsWindowFolder(ByVal FileName As String) As Boolean
        ' Compares, ignoring case, whether the path starts with the WINDIR value. If WINDIR is
        ' unset, its length is 0 and the function returns False.
        Dim Y As Integer
        Y = Len(UCase(System.Environment.GetEnvironmentVariable("WINDIR")))
        If Y > 0 And UCase(System.Environment.GetEnvironmentVariable("WINDIR")) = Left(UCase(FileName), Y) Then
            Return True
        Else
            Return False
        End If
    End Function

    'function to check folder of drive C:\Program Files
    Public Function IsProgramFolder(ByVal FileName As String) As Boolean
        ' Uses the same prefix rule as IsWindowFolder, applied to the Program Files folder path.
        Dim Y As Integer
        Y = Len(UCase(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)))
        If Y > 0 And UCase(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)) = Left(UCase(FileName), Y) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shows the password dialog modally and then returns szZipPass as it stands; this function
    ''' never sets that variable itself.
    ''' </summary>
    Public Function InputBoxPassword(ByVal szFileName As String)
        Dim strPass As New frmPassword
        strPass.Label1.Text = "Password to unzip " & szFileName
        strPass.ShowDialog()
        Return szZipPass
    End Function
    ''' <summary>
    ''' Adds up the sizes of the command-line items, skipping anything under the Windows or Program
    ''' Files folders, and compares the sum to 1048576 bytes. For example, 600 KB plus 500 KB is
    ''' 1126400, which is over the limit, so the message is shown and True is returned.
    ''' </summary>
    Public Function overLimitSize() As Boolean
        Dim CL As Long
        Dim U As Long
        Dim MyHUGEFileSizeIs As Long
        Dim sizeOfHUGEfile As Long

        Dim Bl1 As Boolean
        Bl1 = False
        Dim retFileName As String
        Dim tabs_path() As String = szCommandLine.Split(New [Char]() {Chr(9)})
        If UBound(tabs_path) = 0 Then
            CL = 0
        Else
            CL = UBound(tabs_path) - 1
        End If

        For U = 0 To CL
            retFileName = Trim(tabs_path(U))
            If IsProgramFolder(retFileName) = False And IsWindowFolder(retFileName) = False Then

                MyHUGEFileSizeIs = 0
                ' A path that is neither an existing file nor an existing folder adds 0.
                If FileExists(retFileName) = True Then
                    MyHUGEFileSizeIs = FileLen(retFileName)
                ElseIf FolderExists(retFileName) = True Then
                    MyHUGEFileSizeIs = GetFolderSize(retFileName)
                End If
                sizeOfHUGEfile += MyHUGEFileSizeIs

            End If
        Next

        If sizeOfHUGEfile > 1048576 Then
            MsgBox("This trial version has a limitation of file(s)/folder(s) size under 1MB.", MsgBoxStyle.Information, "Info")
            Bl1 = True
            Return Bl1
        Else

            Return Bl1
        End If

    End Function

    ''' <summary>
    ''' Whole days since the first use, which the first call records in the registry for
    ''' MelsaNor.exe and myzip.exe alike; a clock set before that day gives a negative count.
    ''' </summary>
    Public Function trialCheckTrialPeriod() As Integer
        ' CreateSubKey opens the key if it exists and creates it if it does not, so the first run
        ' needs no separate check.
        Dim trialKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\MelsaNor")
        Dim szFirstUse As String = trialKey.GetValue(APPID & "FirstUse", "")
        If szFirstUse = "" Then
            ' The date is stored and parsed in an invariant yyyy-MM-dd form, so changing the
            ' culture settings does not break ParseExact.
            szFirstUse = Today.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
            trialKey.SetValue(APPID & "FirstUse", szFirstUse)
        End If
        trialKey.Close()
        Return DateDiff(DateInterval.Day, Date.ParseExact(szFirstUse, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), Today)
    End Function

    ''' <summary>
    ''' Overwrites the file's bytes with zeros, then deletes it.
    ''' </summary>
    Public Sub STWipe(ByVal szFile As String)
        ' Writes zeros in 65536-byte blocks, with the last block cut to the bytes that remain. For
        ' example, 150000 bytes are written as 65536, 65536 and 18928.
        Dim zeros(65535) As Byte
        Dim remaining As Long = FileLen(szFile)
        Using fs As New FileStream(szFile, FileMode.Open, FileAccess.Write)
            ' After the last short block, remaining drops to zero or below, which ends the loop;
            ' an empty file writes nothing and is then deleted.
            While remaining > 0
                fs.Write(zeros, 0, CInt(Math.Min(zeros.Length, remaining)))
                remaining -= zeros.Length
            End While
        End Using
        File.Delete(szFile)
    End Sub

    ''' <summary>
    ''' Wipes every file under the folder, then deletes the folder and its subfolders.
    ''' </summary>
    Public Sub RecurseDir(ByVal szFolder As String)
        ' Every file in every subfolder is wiped before any folder is deleted, so the recursive
        ' delete below finds only empty folders.
        For Each szFile As String In Directory.GetFiles(szFolder, "*", SearchOption.AllDirectories)
            STWipe(szFile)
        Next
        Directory.Delete(szFolder, True)
    End Sub
End Module
