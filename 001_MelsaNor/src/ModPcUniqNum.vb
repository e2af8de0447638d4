' Builds a hardware fingerprint of the running PC and checks a licence flag file kept in the
' startup folder. GetPcVerNum fills three parallel public arrays. The sources are, in order,
' network adapter MAC addresses, the processor ID, and a combined volume, motherboard and BIOS
' serial string, and the requested level can stop it early. SetFastFullVersionFlag writes an
' encrypted record tied to the current day, the startup drive letter and that drive's volume
' serial. GetFastFullVersionFlag and IsFullVersion rebuild the same record and compare, and
' IsFullVersion may launch an external checker program once and then re-read the file.
Imports System
Imports System.IO
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Management
Imports System.Security.Cryptography
Imports System.Diagnostics

Module ModPcUniqNum
''' <summary>
''' Parallel arrays: one index in all three describes one fingerprint entry. Pid and Vid hold a
''' fixed tag pair naming the source, and SerialNumber holds the normalised value; index 0 is never
''' filled, so an upper bound above zero means at least one entry exists.
''' </summary>
Public PcVer_Pid() As String
Public PcVer_Vid() As String
Public PcVer_SerialNumber() As String

'get a unique PC version number using HD , 5 digit VolumeSerialNumber
Function GetPcVerNum(ByVal LevelGet As Short) As Short
' Returns 1 or 2 when LevelGet is 1 or 2 and an entry already exists at that stage, 3 when any
' entry exists after all sources, and -7 when none was found or an exception occurred. For
' example, LevelGet 1 on a PC with one qualifying Ethernet adapter adds the MAC at index 1 and
' returns 1 without querying the processor.
Dim nxt_arr_indx As Integer
Dim chk_str As String

Try
' Any level except 10 resets Pid and Vid to a single unused slot and collects MACs first. Level 10
' skips both, so new entries are appended after whatever earlier calls left in the arrays.
If LevelGet <> 10 Then
    ReDim PcVer_Pid(0)
    ReDim PcVer_Vid(0)
    'get MacAddress
    GetMacAddress()
End If

'level1
If LevelGet = 1 Then
    If PcVer_Pid.GetUpperBound(0) > 0 Then
        GetPcVerNum = 1
        Exit Function
    End If
End If

chk_str = GetProcessorID()
If chk_str <> "" Then
    'get processorid
    nxt_arr_indx = PcVer_Pid.GetUpperBound(0) + 1
    ReDim Preserve PcVer_Pid(nxt_arr_indx)
    ReDim Preserve PcVer_Vid(nxt_arr_indx)
    ReDim Preserve PcVer_SerialNumber(nxt_arr_indx)
    PcVer_Pid(nxt_arr_indx) = "1b1d"
    PcVer_Vid(nxt_arr_indx) = "2b2d"
    PcVer_SerialNumber(nxt_arr_indx) = chk_str
End If

If LevelGet = 2 Then
    If PcVer_Pid.GetUpperBound(0) > 0 Then
        GetPcVerNum = 2
        Exit Function
    End If
End If
' Any source that fails contributes an empty string, so this entry is dropped only when all three
' come back empty. The result is lower-cased and then cut to 50 characters, as the processor value
' is.
chk_str = GetCurrVolumeSerialNumber() & GetMotherBoardID() & GetBiosID()
chk_str = LCase(chk_str)
If Len(chk_str) > 50 Then
   chk_str = Left(chk_str, 50)
End If
If chk_str <> "" Then
    'get volume, motherboard and bios serials
    nxt_arr_indx = PcVer_Pid.GetUpperBound(0) + 1
    ReDim Preserve PcVer_Pid(nxt_arr_indx)
    ReDim Preserve PcVer_Vid(nxt_arr_indx)
    ReDim Preserve PcVer_SerialNumber(nxt_arr_indx)
    PcVer_Pid(nxt_arr_indx) = "1b1e"
    PcVer_Vid(nxt_arr_indx) = "2b2e"
    PcVer_SerialNumber(nxt_arr_indx) = chk_str
End If

If PcVer_Pid.GetUpperBound(0) > 0 Then
    GetPcVerNum = 3
    Exit Function
End If

GetPcVerNum = -7

Exit Function
Catch ex As Exception
End Try
GetPcVerNum = -7
End Function



'*************************************************************************************************
'Getting Processor ID
'*************************************************************************************************
Function GetProcessorID() As String
' Queries WMI Win32_Processor and keeps the ProcessorID of the last instance enumerated. Results
' of five characters or fewer are treated as missing and give an empty string. Longer ones go
' through the module's character map, are cut to 50 characters and lower-cased; for example,
' AB-CD:12 becomes abdcdc12.
Dim StrProcessorID As String
Dim ObjectSearch As ManagementObjectSearcher
Dim ObjectCollection As ManagementObjectCollection
Dim ManagementObject As ManagementObject

Try
    GetProcessorID = ""
    StrProcessorID = ""
    'Findout Processor ID

    ObjectSearch = New ManagementObjectSearcher("Select * From Win32_Processor")
    ObjectCollection = ObjectSearch.Get

    For Each ManagementObject In ObjectCollection
        ' Overwritten on each instance, so with several processors only the last one enumerated
        ' counts.
        StrProcessorID = ManagementObject.Item("ProcessorID")
    Next

    ObjectSearch.Dispose()
    ObjectSearch = Nothing
    ManagementObject.Dispose()
    ManagementObject = Nothing

    StrProcessorID = Trim(StrProcessorID)

    If Len(StrProcessorID) > 5 Then
        ' Same character map as the MAC, motherboard and BIOS values, so every stored value uses
        ' only the substituted characters: colon to c, dash to d, ampersand and space to
        ' underscore, and so on.
        StrProcessorID = Replace(StrProcessorID, ":", "c")
        StrProcessorID = Replace(StrProcessorID, "-", "d")
        StrProcessorID = Replace(StrProcessorID, "&", "_")
        StrProcessorID = Replace(StrProcessorID, " ", "_")
        StrProcessorID = Replace(StrProcessorID, "@", "a")
        StrProcessorID = Replace(StrProcessorID, "?", "q")
        StrProcessorID = Replace(StrProcessorID, "#", "p")
        StrProcessorID = Replace(StrProcessorID, "$", "m")
        StrProcessorID = Replace(StrProcessorID, "%", "s")
        If Len(StrProcessorID) > 50 Then
           StrProcessorID = Left(StrProcessorID, 50)
        End If
        GetProcessorID = LCase(StrProcessorID)
    End If

Exit Function
Catch ex As Exception
End Try
GetProcessorID = ""
End Function


'*************************************************************************************************
'Getting Network Adapter Card Mac Address
'*************************************************************************************************
Function GetMacAddress() As Boolean
' Adds one entry tagged 1b1c/2b2c for each WMI network adapter that is not made by Microsoft, has
' type Ethernet 802.3, has a PNP device ID not starting with root, and has a non-blank MAC. The
' MAC is normalised with the shared character map, so 00:1A:2B becomes 00c1ac2b. Returns True if
' at least one entry was added.
Dim MacAddress As String
Dim f_index As Integer
Dim ObjectSearch As ManagementObjectSearcher
Dim ObjectCollection As ManagementObjectCollection
Dim ManagementObject As ManagementObject
Try
    GetMacAddress = False
    MacAddress = ""

    ObjectSearch = New ManagementObjectSearcher("Select * From Win32_NetworkAdapter")
    ObjectCollection = ObjectSearch.Get
    ' Entries are appended after the current upper bound; GetPcVerNum resets Pid and Vid just
    ' before calling, so they start at index 1.
    f_index = PcVer_Pid.GetUpperBound(0)
    For Each ManagementObject In ObjectCollection
        If ManagementObject.Item("Manufacturer") <> "Microsoft" And ManagementObject.Item("MacAddress") <> "" And ManagementObject.Item("AdapterType") = "Ethernet 802.3" Then
            MacAddress = LCase(ManagementObject.Item("PNPDeviceID"))
            ' PNP IDs under root denote software-enumerated devices, which are excluded here.
            If Left(MacAddress, 4) <> "root" Then
                MacAddress = Trim(ManagementObject.Item("MacAddress"))
                'if mac address is virtual, it will be a blank string
                If MacAddress <> "" Then
                    MacAddress = Replace(MacAddress, ":", "c")
                    MacAddress = Replace(MacAddress, "-", "d")
                    MacAddress = Replace(MacAddress, "&", "_")
                    MacAddress = Replace(MacAddress, " ", "_")
                    MacAddress = Replace(MacAddress, "@", "a")
                    MacAddress = Replace(MacAddress, "?", "q")
                    MacAddress = Replace(MacAddress, "#", "p")
                    MacAddress = Replace(MacAddress, "$", "m")
                    MacAddress = Replace(MacAddress, "%", "s")
                    f_index = f_index + 1
                    ReDim Preserve PcVer_Pid(f_index)
                    ReDim Preserve PcVer_Vid(f_index)
                    ReDim Preserve PcVer_SerialNumber(f_index)
                    PcVer_Pid(f_index) = "1b1c"
                    PcVer_Vid(f_index) = "2b2c"
                    PcVer_SerialNumber(f_index) = LCase(MacAddress)
                    GetMacAddress = True
                End If
            End If
        End If
    Next

    ObjectSearch.Dispose()
    ObjectSearch = Nothing
    ManagementObject.Dispose()
    ManagementObject = Nothing

Exit Function
Catch ex As Exception
End Try
End Function

Function GetMotherBoardID() As String
' Returns the SerialNumber of the last Win32_BaseBoard instance, trimmed and passed through the
' shared character map. Unlike the processor ID it is not length-checked or lower-cased here;
' GetPcVerNum does that on the combined string. Any exception gives an empty string.
Dim strMotherBoard_ID As String
Dim ObjectSearch As ManagementObjectSearcher
Dim ObjectCollection As ManagementObjectCollection
Dim ManagementObject As ManagementObject

Try
    GetMotherBoardID = ""
    strMotherBoard_ID = ""

    ObjectSearch = New ManagementObjectSearcher("Select * From Win32_BaseBoard")
    ObjectCollection = ObjectSearch.Get
    For Each ManagementObject In ObjectCollection
        strMotherBoard_ID = ManagementObject.Item("SerialNumber")
    Next

    ObjectSearch.Dispose()
    ObjectSearch = Nothing
    ManagementObject.Dispose()
    ManagementObject = Nothing

    strMotherBoard_ID = Trim(strMotherBoard_ID)
    strMotherBoard_ID = Replace(strMotherBoard_ID, ":", "c")
    strMotherBoard_ID = Replace(strMotherBoard_ID, "-", "d")
    strMotherBoard_ID = Replace(strMotherBoard_ID, "&", "_")
    strMotherBoard_ID = Replace(strMotherBoard_ID, " ", "_")
    strMotherBoard_ID = Replace(strMotherBoard_ID, "@", "a")
    strMotherBoard_ID = Replace(strMotherBoard_ID, "?", "q")
    strMotherBoard_ID = Replace(strMotherBoard_ID, "#", "p")
    strMotherBoard_ID = Replace(strMotherBoard_ID, "$", "m")
    strMotherBoard_ID = Replace(strMotherBoard_ID, "%", "s")
    GetMotherBoardID = strMotherBoard_ID
Exit Function
Catch ex As Exception
End Try
GetMotherBoardID = ""
End Function

Function GetBiosID() As String
' Same steps as GetMotherBoardID, applied to the SerialNumber of Win32_BIOS.
Dim strBiosMob_ID As String
Dim ObjectSearch As ManagementObjectSearcher
Dim ObjectCollection As ManagementObjectCollection
Dim ManagementObject As ManagementObject

Try
    GetBiosID = ""
    strBiosMob_ID = ""

    ObjectSearch = New ManagementObjectSearcher("Select * From Win32_BIOS")
    ObjectCollection = ObjectSearch.Get
    For Each ManagementObject In ObjectCollection
        strBiosMob_ID = ManagementObject.Item("SerialNumber")
    Next

    ObjectSearch.Dispose()
    ObjectSearch = Nothing
    ManagementObject.Dispose()
    ManagementObject = Nothing

    strBiosMob_ID = Trim(strBiosMob_ID)
    strBiosMob_ID = Replace(strBiosMob_ID, ":", "c")
    strBiosMob_ID = Replace(strBiosMob_ID, "-", "d")
    strBiosMob_ID = Replace(strBiosMob_ID, "&", "_")
    strBiosMob_ID = Replace(strBiosMob_ID, " ", "_")
    strBiosMob_ID = Replace(strBiosMob_ID, "@", "a")
    strBiosMob_ID = Replace(strBiosMob_ID, "?", "q")
    strBiosMob_ID = Replace(strBiosMob_ID, "#", "p")
    strBiosMob_ID = Replace(strBiosMob_ID, "$", "m")
    strBiosMob_ID = Replace(strBiosMob_ID, "%", "s")
    GetBiosID = strBiosMob_ID
Exit Function
Catch ex As Exception
End Try
GetBiosID = ""
End Function


'*************************************************************************************************
'Getting the volume serial number of the drive the program runs from
'*************************************************************************************************
Function GetCurrVolumeSerialNumber() As String
' Takes the first character of the startup path as the drive letter, so a path such as C:\Apps
' gives C:. It then reads VolumeSerialNumber of that Win32_LogicalDisk, and any exception gives an
' empty string.
Dim hd_windrv As String
Dim hd_drive As ManagementObject
Dim temp_serialnum As String
Try
    GetCurrVolumeSerialNumber = ""
    hd_windrv = Left((Application.StartupPath), 1) & ":"
    hd_drive = New ManagementObject("Win32_LogicalDisk.DeviceID='" & hd_windrv.TrimEnd(CType("\", Char)) & "'")
    temp_serialnum = hd_drive("VolumeSerialNumber")
    hd_drive = Nothing
    GetCurrVolumeSerialNumber = temp_serialnum
    Exit Function
Catch ex As Exception
End Try
GetCurrVolumeSerialNumber = ""
End Function

Function SetFastFullVersionFlag(ByVal FullVersionFlag As Integer)
' Overwrites the flag file with two encrypted lines: the length of the plain record, then the
' record itself. The record is the flag, drive letter, day, month and year without zero padding,
' the literal MZ, and the volume serial. Day 5 and month 3, for instance, contribute 53. Errors
' are shown in a message box.
Dim writer As StreamWriter
Dim tmp_vtspcversn_1 As String
Dim my_hdserialnum As String
Try

    my_hdserialnum = GetCurrVolumeSerialNumber()
    writer = New System.IO.StreamWriter(Application.StartupPath & "\st736kwks.ste", False)
    tmp_vtspcversn_1 = FullVersionFlag & Left(Application.StartupPath, 1) & _
                            Now.Day & Now.Month & Now.Year & "MZ" & my_hdserialnum
    ' The readers require this decrypted length to equal the decrypted record's length before
    ' comparing contents.
    writer.WriteLine(FastEncrypt(Len(tmp_vtspcversn_1), "SJhi*29a"))
    writer.WriteLine(FastEncrypt(tmp_vtspcversn_1, "SJhi*29a"))
    writer.Close()
Catch ex As Exception
    MsgBox(ex.Message)
End Try
End Function

Function GetFastFullVersionFlag() As Boolean
' Returns True only if every check passes. The file must exist and both lines must decrypt. The
' first line must be a positive number equal to the second's length, and the second must equal the
' record SetFastFullVersionFlag would write today with flag 1 for the current drive and serial. A
' record written on an earlier day therefore fails.
Dim reader As System.IO.StreamReader
Dim Filedata As String
Dim Pcidval As String
Dim chkpcidval As String
Dim my_hdserialnum As String

GetFastFullVersionFlag = False
If FileExists(Application.StartupPath & "\st736kwks.ste") = True Then
    Try
        reader = New StreamReader(Application.StartupPath & "\st736kwks.ste")
        Pcidval = Trim$(reader.ReadLine())
        Filedata = Trim$(reader.ReadLine())
        If Filedata <> "" And Pcidval <> "" Then
            Filedata = FastDecrypt$(Filedata, "SJhi*29a")
            Pcidval = Trim$(FastDecrypt$(Pcidval, "SJhi*29a"))

            If Pcidval <> "" And IsDigit(Pcidval) Then
                If CType(Pcidval, Integer) > 0 Then
                    If CType(Pcidval, Integer) = Len(Filedata) Then
                        my_hdserialnum = GetCurrVolumeSerialNumber()
                        ' Rebuilt exactly as SetFastFullVersionFlag builds it, with the flag fixed
                        ' at 1.
                        chkpcidval = "1" & Left(Application.StartupPath, 1) & _
                                     Now.Day & Now.Month & Now.Year & "MZ" & my_hdserialnum
                        If chkpcidval = Filedata Then
                            GetFastFullVersionFlag = True
                        End If
                    End If
                End If
            End If
        End If
    Catch ex As Exception
        MsgBox(ex.Message, MsgBoxStyle.Critical, "GetFastHDSerialNumber")
    End Try
    reader.Close()
End If
End Function

Function IsFullVersion() As Boolean
' Performs the same check as GetFastFullVersionFlag inside a loop that can run the external
' checker once and re-read the file. A missing file runs the checker; if the file is still missing
' on the next pass, the result is False. Exceptions end the loop with the current result.
Dim reader As System.IO.StreamReader
Dim Filedata As String
Dim Pcidval As String
Dim chkpcidval As String
Dim my_hdserialnum As String
Dim tmp_str1 As String
Dim tmp_str2 As String
' Limits the checker to one launch per call, which bounds the loop to two passes.
Dim test_pc_ver_chktimes As Boolean = False

IsFullVersion = False
While True
    If FileExists(Application.StartupPath & "\st736kwks.ste") = True Then
        Try
            reader = New StreamReader(Application.StartupPath & "\st736kwks.ste")
            Pcidval = Trim$(reader.ReadLine())
            Filedata = Trim$(reader.ReadLine())
            ' Closed before the checker may run, so the file is not held open while that program
            ' executes and the next pass reads it afresh.
            reader.Close()
            reader = Nothing
            If Filedata <> "" And Pcidval <> "" Then
                Filedata = FastDecrypt$(Filedata, "SJhi*29a")
                Pcidval = Trim$(FastDecrypt$(Pcidval, "SJhi*29a"))

                If Pcidval <> "" And IsDigit(Pcidval) Then
                    If CType(Pcidval, Integer) > 0 Then
                        If CType(Pcidval, Integer) = Len(Filedata) Then
                            my_hdserialnum = GetCurrVolumeSerialNumber()
                            chkpcidval = "1" & Left(Application.StartupPath, 1) & _
                                         Now.Day & Now.Month & Now.Year & "MZ" & my_hdserialnum
                            If chkpcidval = Filedata Then
                                IsFullVersion = True
                            Else
                                ' Drops the flag digit and drive letter. Only a difference in date
                                ' or volume serial triggers the checker; a record differing just
                                ' in its first two characters returns False at once.
                                tmp_str1 = Right(chkpcidval, chkpcidval.Length - 2)
                                tmp_str2 = Right(Filedata, Filedata.Length - 2)
                                If tmp_str1 <> tmp_str2 And test_pc_ver_chktimes = False Then
                                    CallSTChkLicenseProgram()
                                    test_pc_ver_chktimes = True
                                    Continue While
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Exit While
    Else
        If test_pc_ver_chktimes = True Then
            Exit While
        End If
        CallSTChkLicenseProgram()
        test_pc_ver_chktimes = True
    End If
End While
End Function

Private Sub CallSTChkLicenseProgram()
' Runs the checker executable from the startup folder and waits for it to finish. Does nothing if
' that file is absent, and ignores any error.
Dim stchklicense_filepath As String
Try
    stchklicense_filepath = Application.StartupPath & "\STChkmyzipLic.exe"
    If FileExists(stchklicense_filepath) = True Then
        PcVerFileExecuteTilFinish(stchklicense_filepath)
    End If
Catch ex As Exception
End Try
End Sub

Private Sub PcVerFileExecuteTilFinish(ByVal FilePath As String)
' Blocks the calling thread until the started process exits, then releases the process handle.
Dim myProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(FilePath)
myProcess.WaitForExit()
myProcess.Close()
End Sub
End Module
