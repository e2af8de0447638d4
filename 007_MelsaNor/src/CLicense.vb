' Checks and activates a software license bound to hardware identifiers (vendor ID, product ID and
' serial number) taken from the PcVer_Vid, PcVer_Pid and PcVer_SerialNumber arrays, which are read
' from index 1. CheckLicense reads an encrypted key from MZ.lic in the startup folder, decrypts it
' and validates it against the stored owner name. It then compares a digest of pid, vid, a salt
' and the serial with the stored activation values, trying the other device entries if the first
' one misses. ActivateLicense posts the identifiers and TempLicenseKey to a server, parses the
' tag-delimited replies into the tmp_* fields, and on a matching digest writes the encrypted key,
' activation and owner back to MZ.lic. Both methods share the cl_* identity fields and
' boolActivated, and on their normal paths hand their result to SetFastFullVersionFlag.
Imports MelsaNor.modWininet
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic

#Region " Object: CLicense "
''' <summary>
''' One instance holds the identity of the device currently being checked and the activation
''' outcome, so the properties only become meaningful after CheckLicense or ActivateLicense has run.
''' </summary>
Public Class CLicense

#Region "Variables"

    '***************Variables -- Licence **********************
    Private cl_vid As String = ""
    ''' <summary>
    ''' cl_vid, cl_pid and cl_Serial always describe the same device entry; both public methods set
    ''' all three together from one PcVer index.
    ''' </summary>
    Private cl_pid As String = ""
    Private cl_Serial As String = ""
    Private cl_MName As String = ""
    Private cl_PName As String = ""
    ''' <summary>
    ''' Holds the decrypted key after CheckLicense, or the activated key after ActivateLicense
    ''' copies it from g_TempLicKey.
    ''' </summary>
    Private g_LicKey As String = ""
    ''' <summary>
    ''' Candidate key supplied through TempLicenseKey; ActivateLicense sends it to the server and,
    ''' on success, encrypts and stores it.
    ''' </summary>
    Private g_TempLicKey As String
    Private g_OwnerName As String
    ''' <summary>
    ''' These three fields are filled by ParseSerial3 from the first server reply in ActivateLicense
    ''' and are cleared at the start of each parse.
    ''' </summary>
    Private tmp_activation As String = ""
    Private tmp_owner As String = ""
    Private tmp_status As String = ""
    ''' <summary>
    ''' Filled by ParseSerialPcVer from the per-device requests, kept separate so parsing those
    ''' replies does not overwrite the primary reply's owner and activation.
    ''' </summary>
    Private tmp_activationPcVer As String
    Private tmp_ownerPcVer As String
    Private tmp_statusPcVer As String
    ''' <summary>
    ''' Set to True only on a matched activation; neither method resets it to False, so it stays
    ''' True on an instance once set.
    ''' </summary>
    Private boolActivated As Boolean = False
#End Region

#Region "Properities"
    Public ReadOnly Property PID() As String
        Get
            On Error Resume Next
            PID = cl_pid
        End Get
    End Property

    Public ReadOnly Property VID() As String
        Get
            On Error Resume Next
            VID = cl_vid
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As String
        Get
            On Error Resume Next
            SerialNumber = cl_Serial
        End Get
    End Property

    Public ReadOnly Property ManufactureName() As String
        Get
            On Error Resume Next
            ManufactureName = cl_MName
        End Get
    End Property

    Public ReadOnly Property ProductName() As String
        Get
            On Error Resume Next
            ProductName = cl_PName
        End Get
    End Property

    Public Property LicenseKey() As String
        Get
            On Error Resume Next
            LicenseKey = g_LicKey
        End Get
        Set(ByVal value As String)
            g_LicKey = value
        End Set
    End Property

    Public Property TempLicenseKey() As String
        Get
            TempLicenseKey = g_TempLicKey
        End Get
        Set(ByVal value As String)
            g_TempLicKey = value
        End Set
    End Property

    Public ReadOnly Property Activated() As Boolean
        Get
            Activated = boolActivated
        End Get
    End Property

    'Read only property
    Public ReadOnly Property NumSerialDetect() As Integer
        Get
            On Error Resume Next
            ' Gives 1 only when all three identifiers are non-blank after trimming, otherwise -1;
            ' for example vid "A", pid "B" and serial "" gives -1.
            If (Trim(cl_vid) <> "") And (Trim(cl_pid) <> "") And (Trim(cl_Serial) <> "") Then
                NumSerialDetect = 1
            Else
                NumSerialDetect = -1
            End If
            Exit Property
        End Get
    End Property

    ''' <summary>
    ''' Default property, so obj(n) reads the current vendor ID.
    ''' </summary>
    Default Public ReadOnly Property GetArrVid(ByVal ArrPos As Integer) As String
        Get
            On Error Resume Next
            GetArrVid = cl_vid
            Exit Property
        End Get
    End Property

    Public ReadOnly Property GetArrPid(ByVal ArrPos As Integer) As String
        Get
            On Error Resume Next
            GetArrPid = cl_pid
            Exit Property
        End Get
    End Property

    Public ReadOnly Property GetArrSerial(ByVal ArrPos As Integer) As String
        Get
            On Error Resume Next
            GetArrSerial = cl_Serial
            Exit Property
        End Get
    End Property

    Public ReadOnly Property GetArrManuName(ByVal ArrPos As Integer) As String
        Get
            On Error Resume Next
            GetArrManuName = cl_MName
            Exit Property
        End Get
    End Property

    Public ReadOnly Property GetArrProdName(ByVal ArrPos As Integer) As String
        Get
            On Error Resume Next
            GetArrProdName = cl_PName
            Exit Property
        End Get
    End Property

    Public ReadOnly Property SetSelectUSB(ByVal ArrPos As Integer) As Boolean
        Get
            On Error Resume Next
            Exit Property
        End Get
    End Property
#End Region

#Region "Class Functions"
    ''' <summary>
    ''' Returns 1 when the license decrypts, validates and matches an activation digest, and -1 when
    ''' a message about the drive or hardware was shown. It returns 0 when there is no license, it
    ''' cannot be decrypted or validated, or no digest matches.
    ''' </summary>
    Public Function CheckLicense() As Integer
        Dim drive As String
        Dim status As Short
        Dim USBDevice As USB_Serial
        Dim i As Integer
        Dim tmp As String
        Dim temp As String
        Dim hlp As String
        Dim strInput As String
        Dim strTempInput As String
        Dim strTmpKeyDec As String
        Dim SerialNumberOther As String
        Dim MaxLoop As Integer
        Dim ee As Exception

        ' Takes the first character of the startup path, for example "C" from "C:\Apps\Tool", for
        ' the USB check and for the error messages.
        drive = Left(Application.StartupPath, 1)


        ' Any exception lands in the empty Catch, so the function returns whatever result was set
        ' before it and skips SetFastFullVersionFlag.
        Try
            ' Cleared first so a failed check does not leave identifiers from an earlier call in
            ' the properties.
            cl_vid = ""
            cl_pid = ""
            cl_Serial = ""
            cl_MName = ""
            cl_PName = ""
            CheckLicense = 0

            '****************************************************
            '*****To Avoid CrackLicense from other USB drive*****
            '****************************************************

            USBDevice = New USB_Serial()
            ' Running from a USB drive is refused before any hardware lookup, returning -1 without
            ' setting the version flag.
            If USBDevice.CheckIsUSB(drive & ":") = True Then
                MsgBox(LoadLicString(595), MsgBoxStyle.Exclamation, LoadLicString(300))
                CheckLicense = -1
                USBDevice = Nothing
                Exit Function
            End If
            USBDevice = Nothing

            ' Statuses 1 to 3 mean the identifier arrays can be used; each negative status maps to
            ' a message in the ElseIf chain below.
            status = GetPcVerNum(1)

            If (status = 1 Or status = 2 Or status = 3) Then
                ' Index 1 is the primary device; activations are first checked against it.
                cl_vid = PcVer_Vid(1)
                cl_pid = PcVer_Pid(1)
                cl_Serial = PcVer_SerialNumber(1)


                '*******To get License Name
                strInput = ReadLicense()
                ' An empty value, or Nothing from ReadLicense's error path, compares equal to ""
                ' in VB, so a blank license skips straight to the check below.
                If strInput <> "" Then
                    ' Must use the same passphrase literal that EncryptLicense receives in
                    ' ActivateLicense, or stored keys would no longer decrypt.
                    strTmpKeyDec = DecryptLicense("<LICENSE_PASSPHRASE>", "", strInput)
                    g_LicKey = strTmpKeyDec
                    ' Leaves with 0 and without calling SetFastFullVersionFlag.
                    If strTmpKeyDec = "" Then Exit Function

                    ' The owner name is validated together with the key, so editing either one in
                    ' MZ.lic makes validation fail.
                    g_OwnerName = ReadINI("Owner", "Name", "", Application.StartupPath & "\MZ.lic")

                    ' A key that fails validation takes the Else branch below, which also exits
                    ' with 0 and no flag update.
                    If ValidateLicense(g_LicKey, g_OwnerName) = True Then
                        ' The digest input order is pid, vid, salt, serial, the same order
                        ' ActivateLicense uses; changing it on either side would make every stored
                        ' activation fail to match.
                        tmp = cl_pid & cl_vid & "<ACTIVATION_SALT>" & cl_Serial
                        temp = DigestStrToHexStr(tmp)

                        hlp = ReadINI("Key", "Activation", "", Application.StartupPath & "\MZ.lic")
                        ' The [Key] Activation value is checked first; the [KeyOther] entries are
                        ' only consulted on a mismatch.
                        If temp = hlp Then
                            boolActivated = True
                            CheckLicense = 1
                        Else
                            'Else search through Licensing until key is scan through or no key is found
                            SerialNumberOther = ""
                            ' NumKey defaults to "0", and IsDigit guards CInt so a non-numeric
                            ' count skips the scan instead of raising; entries are named
                            ' Activation1 up to ActivationN.
                            strTempInput = ReadINI("KeyOther", "NumKey", "0", Application.StartupPath & "\MZ.lic")
                            If IsDigit(strTempInput) Then
                                For i = 1 To CInt(strTempInput)
                                    SerialNumberOther = Trim(ReadINI("KeyOther", "Activation" & i, "", Application.StartupPath & "\MZ.lic"))
                                    ' Blank entries are skipped so an empty stored value can never
                                    ' match.
                                    If SerialNumberOther <> "" Then
                                        If temp = SerialNumberOther Then
                                            boolActivated = True
                                            CheckLicense = 1
                                            Exit For
                                        End If
                                    End If
                                Next i
                            End If
                            If CheckLicense <> 1 Then
                                ' When the first status was 1, GetPcVerNum is called again with 10
                                ' before entries from index 2 are scanned.
                                If status = 1 Then
                                    status = GetPcVerNum(10)
                                End If

                                ' Only runs when there is more than one device entry; each further
                                ' device's digest is tested against the primary activation and
                                ' then every KeyOther entry.
                                If (PcVer_Pid.GetUpperBound(0) > 1) Then
                                    For MaxLoop = 2 To PcVer_Pid.GetUpperBound(0)
                                        cl_vid = PcVer_Vid(MaxLoop)
                                        cl_pid = PcVer_Pid(MaxLoop)
                                        cl_Serial = PcVer_SerialNumber(MaxLoop)
                                        tmp = cl_pid & cl_vid & "<ACTIVATION_SALT>" & cl_Serial
                                        temp = DigestStrToHexStr(tmp)
                                        If temp = hlp Then
                                            boolActivated = True
                                            CheckLicense = 1
                                            Exit For
                                        End If
                                        If IsDigit(strTempInput) Then
                                            For i = 1 To CInt(strTempInput)
                                                SerialNumberOther = Trim(ReadINI("KeyOther", "Activation" & i, "", Application.StartupPath & "\MZ.lic"))
                                                If SerialNumberOther <> "" Then
                                                    If temp = SerialNumberOther Then
                                                        boolActivated = True
                                                        CheckLicense = 1
                                                        ' This Exit For leaves only the inner loop, which is
                                                        ' why the result is checked again below to leave the
                                                        ' device loop.
                                                        Exit For
                                                    End If
                                                End If
                                            Next i
                                            If CheckLicense = 1 Then
                                                Exit For
                                            End If
                                        End If
                                    Next MaxLoop
                                    ' With no match, the identity is put back to the first device
                                    ' so the properties report the primary device.
                                    If CheckLicense <> 1 Then
                                        cl_vid = PcVer_Vid(1)
                                        cl_pid = PcVer_Pid(1)
                                        cl_Serial = PcVer_SerialNumber(1)
                                    End If
                                End If
                            End If
                        End If
                    Else
                        Exit Function
                    End If
                End If

                ' Also reached when the license value was blank; the second lookup only happens if
                ' status is still 1 at this point.
                If CheckLicense <> 1 Then
                    If status = 1 Then
                        status = GetPcVerNum(10)
                    End If
                End If

            ElseIf (status = -1) Then
                ' Statuses -1 and -3 show the same message; -2 and -4 include the drive letter in
                ' theirs.
                MsgBox(LoadLicString(587), MsgBoxStyle.Critical, LoadLicString(301))
                CheckLicense = -1
            ElseIf (status = -2) Then
                MsgBox(LoadLicString(588) & " " & drive & ": " & LoadLicString(589), MsgBoxStyle.Critical, LoadLicString(301))
                CheckLicense = -1
            ElseIf (status = -3) Then
                MsgBox(LoadLicString(587), MsgBoxStyle.Critical, LoadLicString(301))
                CheckLicense = -1
            ElseIf (status = -4) Then
                MsgBox(LoadLicString(546) & " (" & drive & ":)", MsgBoxStyle.Critical, LoadLicString(301))
                CheckLicense = -1
            ElseIf (status = -5) Then
                MsgBox("Error on verifying harddisk.", MsgBoxStyle.Exclamation, LoadAString(300))
                CheckLicense = -1
            ElseIf (status = -6) Then
                MsgBox("Drive letter " & drive & ": appear to be a USB device.", MsgBoxStyle.Exclamation, LoadLicString(300))
                CheckLicense = -1
            ElseIf (status = -7) Then
                MsgBox("Can't detect the computer.", MsgBoxStyle.Exclamation, LoadAString(300))
                CheckLicense = -1
            Else
                ' Any status outside 1 to 3 and -1 to -7 falls here.
                MsgBox(LoadLicString(519), MsgBoxStyle.Critical, LoadLicString(301))
                CheckLicense = -1
            End If
            ' Receives 1, 0 or -1.
            SetFastFullVersionFlag(CheckLicense)
        Catch ee
        End Try
    End Function

    ''' <summary>
    ''' Creates a template MZ.lic with empty License, Activation and Owner Name keys when the file
    ''' is missing, then returns the [Key] License value. Any error jumps to the label and the
    ''' function returns Nothing.
    ''' </summary>
    Private Function ReadLicense() As String
        '*********************************************************************************************
        '****************Where license key is inside the file MZ.lic*********************************
        '******The file contains nothing but a disclaimer to prevent accidental modification*********
        '*********************************************************************************************
        On Error GoTo errLicInfo

        If FileExists(Application.StartupPath & "\MZ.lic") = False Then
            ' File number 1 is fixed, so this would fail if another caller already holds that
            ' number open.
            FileOpen(1, Application.StartupPath & "\MZ.lic", OpenMode.Output)

            PrintLine(1, "*WARNING*")
            PrintLine(1, "#PLEASE DO NOT TAMPERED WITH THE CONTENT OF THIS FILE OR IT WILL RENDER THE SOFTWARE LICENSE INVALID.#")
            PrintLine(1, "")
            PrintLine(1, "[Key]")
            PrintLine(1, "License=")
            PrintLine(1, "Activation=")
            PrintLine(1, "")
            PrintLine(1, "[Owner]")
            PrintLine(1, "Name=")
            PrintLine(1, "")
            PrintLine(1, "2006 SAMPLE SOFTWORKS. ALL RIGHTS RESERVED.")

            FileClose(1)
        End If

        ' Checked again so that reading only happens once the file exists.
        If FileExists(Application.StartupPath & "\MZ.lic") Then
            ReadLicense = ReadINI("Key", "License", "", Application.StartupPath & "\MZ.lic")
        End If


errLicInfo:
    End Function

    ''' <summary>
    ''' Returns Nothing when decryption throws, which CheckLicense then treats the same as an empty
    ''' key.
    ''' </summary>
    Private Function DecryptLicense(ByVal szPassphrase As String, ByVal szSalt As String, ByVal szLicKey As String) As String
        Try
            Dim szKeyDec As String = NewEncryption.FastDecrypt(szLicKey, szPassphrase)
            DecryptLicense = szKeyDec
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Returns True only when COwnerRegistration.IsKeyOK accepts the key for that owner; on an
    ''' error it shows the description and returns False.
    ''' </summary>
    Private Function ValidateLicense(ByVal szLicKey As String, ByVal szOwner As String) As Boolean
        On Error GoTo ErrorHandler

        Dim objReg As COwnerRegistration
        ValidateLicense = False

        objReg = New COwnerRegistration

        ' The third argument is the activation salt followed by "MZ", so it has to stay in step
        ' with whatever produced the keys.
        If objReg.IsKeyOK(szLicKey, szOwner, "<ACTIVATION_SALT>MZ") = True Then
            ValidateLicense = True
        End If
        objReg = Nothing

        Exit Function
ErrorHandler:
        MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)
    End Function


    ''' <summary>
    ''' Returns 1 when an activation was stored, -1 when the server gave no usable reply, and 0
    ''' otherwise. It returns 0 without setting the version flag when the device arrays are empty or
    ''' the key is rejected. TempLicenseKey must be set first.
    ''' </summary>
    Public Function ActivateLicense() As Integer
        On Error GoTo errActivate
        Dim tmpKeyOther As String
        Dim bolCheckLicOther As Boolean
        Dim i As Integer
        Dim MaxLoop As Integer
        ActivateLicense = 0


        tmp_activation = ""
        tmp_owner = ""
        tmp_status = ""
        ' Index 1 must exist; with an upper bound of 0 the method returns 0 before any request.
        If PcVer_Pid.GetUpperBound(0) < 1 Then Exit Function
        cl_vid = PcVer_Vid(1)
        cl_pid = PcVer_Pid(1)
        cl_Serial = PcVer_SerialNumber(1)
        ' Form-encoded body with vid, pid, sno, lic and appid; the same layout is reused for every
        ' request below, with a status field added when reporting results.
        Dim tmp As String = "vid=" & cl_vid & "&pid=" & cl_pid & "&sno=" & cl_Serial & "&lic=" & g_TempLicKey & "&appid=MZ"
        Dim status As String
        Dim Url As String
        Url = LoadResString(999)
        ' The URL comes from resource 999 and status is filled by UrlPost; the status text is read
        ' below.
        Dim Ret As String = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
        Dim temp As String
        Dim temp2 As String
        Ret = Trim(Ret)
        ParseSerial3(Ret)
        bolCheckLicOther = False
        ' The reply is treated as usable if it carried a status tag, or if the status text from
        ' UrlPost starts with "2".
        If tmp_status <> "" Then
            bolCheckLicOther = True
        End If

        If status.Length > 0 Then
            If status.Substring(0, 1) = "2" Then
                bolCheckLicOther = True
            End If
        End If

        '***************************************************************
        '**       If there key is not in our database                 **
        '***************************************************************
        If (Trim(Ret) <> "") And (bolCheckLicOther = True) Then
            '*************************************************************
            '*    If there is a license and the required check is -1     *
            '*************************************************************


            If ValidateLicense(g_TempLicKey, tmp_owner) = False Then '(i.e. key not binded to any 3rd part key)
                tmp = "vid=" & cl_vid & "&pid=" & cl_pid & "&sno=" & cl_Serial & "&lic=" & g_TempLicKey & "&appid=MZ&status=4"
                Url = LoadResString(1004)
                Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                Ret = Trim(Ret)
                MsgBox(Replace(LoadLicString(509), "<CRLF>", vbCrLf, 1, -1, CompareMethod.Text), MsgBoxStyle.Critical, LoadLicString(300))
                Exit Function
            End If
            ' The local digest of the primary device is compared with the activation the server
            ' returned.
            temp = cl_pid & cl_vid & "<ACTIVATION_SALT>" & cl_Serial
            temp2 = DigestStrToHexStr(temp)
            If temp2 = tmp_activation Then
                ' Stored encrypted with the same passphrase literal CheckLicense decrypts with,
                ' beside the raw activation digest and the owner name.
                tmpKeyOther = EncryptLicense("<LICENSE_PASSPHRASE>", "", g_TempLicKey)
                WriteINI("Key", "License", tmpKeyOther, Application.StartupPath & "\MZ.lic")
                WriteINI("Key", "Activation", tmp_activation, Application.StartupPath & "\MZ.lic") 'tmp_activation=Activation
                WriteINI("Owner", "Name", tmp_owner, Application.StartupPath & "\MZ.lic")
                ' status=3 reports the successful activation to the resource 1004 URL.
                tmp = "vid=" & cl_vid & "&pid=" & cl_pid & "&sno=" & cl_Serial & "&lic=" & g_TempLicKey & "&appid=MZ&status=3"
                Url = LoadResString(1004)
                Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                Ret = Trim(Ret)
                g_LicKey = g_TempLicKey
                boolActivated = True
                ActivateLicense = 1
                ' Counter for the KeyOther entries; NumKey is rewritten after each new entry, so
                ' it always equals the last ActivationN written.
                i = 0
                For b4 As Integer = 1 To PcVer_Pid.GetUpperBound(0)
                    ' The device just activated is skipped, since its digest is already in [Key]
                    ' Activation.
                    If PcVer_Pid(b4) = cl_pid And PcVer_Vid(b4) = cl_vid And PcVer_SerialNumber(b4) = cl_Serial Then GoTo jmp4
                    tmp = "vid=" & PcVer_Vid(b4) & "&pid=" & PcVer_Pid(b4) & "&sno=" & PcVer_SerialNumber(b4) & "&lic=" & g_TempLicKey & "&appid=MZ"
                    Url = "http://activation.example/ost/LicenseActivatePcVer.php"
                    Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                    Ret = Trim(Ret)
                    ParseSerialPcVer(Ret)
                    ' Only devices for which the server returned a non-blank activation are
                    ' recorded, so the numbering stays contiguous.
                    If Trim(tmp_activationPcVer) <> "" Then
                        i += 1
                        WriteINI("KeyOther", "NumKey", i, Application.StartupPath & "\MZ.lic")
                        WriteINI("KeyOther", "Activation" & i, Trim(tmp_activationPcVer), Application.StartupPath & "\MZ.lic")
                    End If
jmp4:
                Next b4
            Else
                ' When the first reply's activation does not match, the PcVerGet endpoint is asked
                ' for this device; a status of "0" with a matching activation is stored the same
                ' way.
                tmp = "vid=" & cl_vid & "&pid=" & cl_pid & "&sno=" & cl_Serial & "&lic=" & g_TempLicKey & "&appid=MZ"
                Url = "http://activation.example/ost/LicenseActivatePcVerGet.php"
                Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                Ret = Trim(Ret)
                ParseSerialPcVer(Ret)
                If Trim(tmp_statusPcVer) <> "" Then
                    If Trim(tmp_statusPcVer) = "0" Then
                        If temp2 = tmp_activationPcVer Then
                            tmpKeyOther = EncryptLicense("<LICENSE_PASSPHRASE>", "", g_TempLicKey)
                            WriteINI("Key", "License", tmpKeyOther, Application.StartupPath & "\MZ.lic")
                            WriteINI("Key", "Activation", tmp_activationPcVer, Application.StartupPath & "\MZ.lic")
                            WriteINI("Owner", "Name", tmp_owner, Application.StartupPath & "\MZ.lic")
                            tmp = "vid=" & cl_vid & "&pid=" & cl_pid & "&sno=" & cl_Serial & "&lic=" & g_TempLicKey & "&appid=MZ&status=3"
                            Url = LoadResString(1004)
                            Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                            Ret = Trim(Ret)
                            g_LicKey = g_TempLicKey
                            boolActivated = True
                            ActivateLicense = 1
                            i = 0
                            For b4 As Integer = 1 To PcVer_Pid.GetUpperBound(0)
                                If PcVer_Pid(b4) = cl_pid And PcVer_Vid(b4) = cl_vid And PcVer_SerialNumber(b4) = cl_Serial Then GoTo jmp6
                                tmp = "vid=" & PcVer_Vid(b4) & "&pid=" & PcVer_Pid(b4) & "&sno=" & PcVer_SerialNumber(b4) & "&lic=" & g_TempLicKey & "&appid=MZ"
                                Url = "http://activation.example/ost/LicenseActivatePcVer.php"
                                Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                                Ret = Trim(Ret)
                                ParseSerialPcVer(Ret)
                                If Trim(tmp_activationPcVer) <> "" Then
                                    i += 1
                                    WriteINI("KeyOther", "NumKey", i, Application.StartupPath & "\MZ.lic")
                                    WriteINI("KeyOther", "Activation" & i, Trim(tmp_activationPcVer), Application.StartupPath & "\MZ.lic")
                                End If
jmp6:
                            Next b4
                        End If
                    End If
                Else
                    ActivateLicense = -1
                    If Trim(status) = "" Then
                        MsgBox(LoadLicString(521) & "(ActivateLicense)", MsgBoxStyle.Critical, LoadLicString(301))
                    Else
                        MsgBox(LoadLicString(521) & status, MsgBoxStyle.Critical, LoadLicString(301)) 'ryptServ no response
                    End If
                End If
                ' Only reached with result 0; each further device is tried with the same two
                ' requests until one activates or one gets no reply.
                If PcVer_Pid.GetUpperBound(0) > 1 And ActivateLicense = 0 Then
                    For MaxLoop = 2 To PcVer_Pid.GetUpperBound(0)
                        cl_vid = PcVer_Vid(MaxLoop)
                        cl_pid = PcVer_Pid(MaxLoop)
                        cl_Serial = PcVer_SerialNumber(MaxLoop)
                        tmp = "vid=" & cl_vid & "&pid=" & cl_pid & "&sno=" & cl_Serial & "&lic=" & g_TempLicKey & "&appid=MZ"
                        Url = LoadResString(999)
                        Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                        Ret = Trim(Ret)
                        ' ParseSerial3 clears its fields first, so a reply without tags leaves
                        ' tmp_activation empty here.
                        ParseSerial3(Ret)
                        temp = cl_pid & cl_vid & "<ACTIVATION_SALT>" & cl_Serial
                        temp2 = DigestStrToHexStr(temp)
                        If temp2 = tmp_activation Then 'tmp_activation=Activation
                            tmpKeyOther = EncryptLicense("<LICENSE_PASSPHRASE>", "", g_TempLicKey)
                            WriteINI("Key", "License", tmpKeyOther, Application.StartupPath & "\MZ.lic")
                            WriteINI("Key", "Activation", tmp_activation, Application.StartupPath & "\MZ.lic")
                            WriteINI("Owner", "Name", tmp_owner, Application.StartupPath & "\MZ.lic")
                            tmp = "vid=" & cl_vid & "&pid=" & cl_pid & "&sno=" & cl_Serial & "&lic=" & g_TempLicKey & "&appid=MZ&status=3"
                            Url = LoadResString(1004)
                            Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                            Ret = Trim(Ret)
                            g_LicKey = g_TempLicKey
                            boolActivated = True
                            ActivateLicense = 1
                            i = 0
                            For b4 As Integer = 1 To PcVer_Pid.GetUpperBound(0)
                                If PcVer_Pid(b4) = cl_pid And PcVer_Vid(b4) = cl_vid And PcVer_SerialNumber(b4) = cl_Serial Then GoTo jmp7
                                tmp = "vid=" & PcVer_Vid(b4) & "&pid=" & PcVer_Pid(b4) & "&sno=" & PcVer_SerialNumber(b4) & "&lic=" & g_TempLicKey & "&appid=MZ"
                                Url = "http://activation.example/ost/LicenseActivatePcVer.php"
                                Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                                Ret = Trim(Ret)
                                ParseSerialPcVer(Ret)
                                If Trim(tmp_activationPcVer) <> "" Then
                                    i += 1
                                    WriteINI("KeyOther", "NumKey", i, Application.StartupPath & "\MZ.lic")
                                    WriteINI("KeyOther", "Activation" & i, Trim(tmp_activationPcVer), Application.StartupPath & "\MZ.lic")
                                End If
jmp7:
                            Next b4
                            ' Stops the device loop after the first successful activation.
                            Exit For
                        End If
                        tmp = "vid=" & cl_vid & "&pid=" & cl_pid & "&sno=" & cl_Serial & "&lic=" & g_TempLicKey & "&appid=MZ"
                        Url = "http://activation.example/ost/LicenseActivatePcVerGet.php"
                        Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                        Ret = Trim(Ret)
                        ParseSerialPcVer(Ret)
                        If Trim(tmp_statusPcVer) <> "" Then
                            If Trim(tmp_statusPcVer) = "0" Then
                                If temp2 = tmp_activationPcVer Then
                                    tmpKeyOther = EncryptLicense("<LICENSE_PASSPHRASE>", "", g_TempLicKey)
                                    WriteINI("Key", "License", tmpKeyOther, Application.StartupPath & "\MZ.lic")
                                    WriteINI("Key", "Activation", tmp_activationPcVer, Application.StartupPath & "\MZ.lic")
                                    WriteINI("Owner", "Name", tmp_owner, Application.StartupPath & "\MZ.lic")
                                    tmp = "vid=" & cl_vid & "&pid=" & cl_pid & "&sno=" & cl_Serial & "&lic=" & g_TempLicKey & "&appid=MZ&status=3"
                                    Url = LoadResString(1004)
                                    Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                                    Ret = Trim(Ret)
                                    g_LicKey = g_TempLicKey
                                    boolActivated = True
                                    ActivateLicense = 1
                                    i = 0
                                    For b4 As Integer = 1 To PcVer_Pid.GetUpperBound(0)
                                        If PcVer_Pid(b4) = cl_pid And PcVer_Vid(b4) = cl_vid And PcVer_SerialNumber(b4) = cl_Serial Then GoTo jmp8
                                        tmp = "vid=" & PcVer_Vid(b4) & "&pid=" & PcVer_Pid(b4) & "&sno=" & PcVer_SerialNumber(b4) & "&lic=" & g_TempLicKey & "&appid=MZ"
                                        Url = "http://activation.example/ost/LicenseActivatePcVer.php"
                                        Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                                        Ret = Trim(Ret)
                                        ParseSerialPcVer(Ret)
                                        If Trim(tmp_activationPcVer) <> "" Then
                                            i += 1
                                            WriteINI("KeyOther", "NumKey", i, Application.StartupPath & "\MZ.lic")
                                            WriteINI("KeyOther", "Activation" & i, Trim(tmp_activationPcVer), Application.StartupPath & "\MZ.lic")
                                        End If
jmp8:
                                    Next b4
                                    Exit For
                                End If
                            End If
                        Else
                            ActivateLicense = -1
                            If Trim(status) = "" Then
                                MsgBox(LoadLicString(521) & "(ActivateLicense)", MsgBoxStyle.Critical, LoadLicString(301))
                            Else
                                MsgBox(LoadLicString(521) & status, MsgBoxStyle.Critical, LoadLicString(301)) 'ryptServ no response
                            End If
                            ' A device with no usable reply ends the search with -1.
                            Exit For
                        End If
                    Next MaxLoop
                    ' No device matched, so status=4 is reported and message 520 shown, leaving
                    ' the result at 0.
                    If ActivateLicense = 0 Then
                        'the get serial license
                        tmp = "vid=" & cl_vid & "&pid=" & cl_pid & "&sno=" & cl_Serial & "&lic=" & g_TempLicKey & "&appid=MZ&status=4"
                        Url = LoadResString(1004)
                        Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                        Ret = Trim(Ret)
                        MsgBox(LoadLicString(520), MsgBoxStyle.Critical, LoadLicString(301))
                    End If
                Else
                    ' Same failure report for a single device entry.
                    If ActivateLicense = 0 Then
                        'the get serial license
                        tmp = "vid=" & cl_vid & "&pid=" & cl_pid & "&sno=" & cl_Serial & "&lic=" & g_TempLicKey & "&appid=MZ&status=4"
                        Url = LoadResString(1004)
                        Ret = UrlPost(Url, tmp, status, "", INTERNET_DEF.INTERNET_DEFAULT_HTTP_PORT, vbNullString, vbNullString)
                        Ret = Trim(Ret)
                        MsgBox(LoadLicString(520), MsgBoxStyle.Critical, LoadLicString(301))
                    End If
                End If
            End If
        Else
            ' Reached when the reply was blank, or when it had no status tag and the status text
            ' did not start with "2".
            ActivateLicense = -1 'ryptServ no response

            If Trim(status) = "" Then
                MsgBox(LoadLicString(521) & "(ActivateLicense)", MsgBoxStyle.Critical, LoadLicString(301))
            Else
                MsgBox(LoadLicString(521) & status, MsgBoxStyle.Critical, LoadLicString(301)) 'ryptServ no response
            End If
        End If
        ' Receives 1, 0 or -1; any runtime error jumps past it to the label.
        SetFastFullVersionFlag(ActivateLicense)
errActivate:
    End Function


    ''' <summary>
    ''' Splits the reply on "&lt;/key&gt;" and reads each block before the last one; a later block
    ''' overwrites values from an earlier one. A reply without "&lt;/key&gt;" gives one block, which
    ''' is not read, so all fields stay empty.
    ''' </summary>
    Private Sub ParseSerial3(ByVal StrIn As String)
        On Error GoTo Errs
        Dim y As Integer
        Dim z As Integer
        Dim x As Integer
        Dim array1() As String
        tmp_status = ""
        tmp_activation = ""
        tmp_owner = ""
        If Trim(StrIn) = "" Then Exit Sub
        array1 = Split(StrIn, "</key>")
        For y = 0 To UBound(array1) - 1
            ' The offsets 8, 12 and 7 are the lengths of the opening tags; for
            ' "<key><status>0</status></key>", z is 6, x is 15, and Mid(s, 14, 1) gives "0".
            z = InStr(array1(y), "<status>")
            x = InStr(array1(y), "</status>")
            ' A value is taken only when both tags exist with the closing tag after the opening
            ' one; otherwise the field keeps its earlier value or stays empty.
            If z > 0 And x > z Then
                tmp_status = Mid(array1(y), z + 8, x - z - 8)
            End If
            z = InStr(array1(y), "<activation>")
            x = InStr(array1(y), "</activation>")
            If z > 0 And x > z Then
                tmp_activation = Mid(array1(y), z + 12, x - z - 12)
            End If
            z = InStr(array1(y), "<owner>")
            x = InStr(array1(y), "</owner>")
            If z > 0 And x > z Then
                tmp_owner = Mid(array1(y), z + 7, x - z - 7)
            End If
        Next y
Errs:

    End Sub

    ''' <summary>
    ''' Same parsing as ParseSerial3, but into the PcVer fields so the primary reply's values are
    ''' kept.
    ''' </summary>
    Private Sub ParseSerialPcVer(ByVal StrIn As String)
        On Error GoTo Errs
        Dim y As Integer
        Dim z As Integer
        Dim x As Integer
        Dim array1() As String
        tmp_statusPcVer = ""
        tmp_activationPcVer = ""
        tmp_ownerPcVer = ""
        If Trim(StrIn) = "" Then Exit Sub
        array1 = Split(StrIn, "</key>")
        For y = 0 To UBound(array1) - 1
            z = InStr(array1(y), "<status>")
            x = InStr(array1(y), "</status>")
            If z > 0 And x > z Then
                tmp_statusPcVer = Mid(array1(y), z + 8, x - z - 8)
            End If
            z = InStr(array1(y), "<activation>")
            x = InStr(array1(y), "</activation>")
            If z > 0 And x > z Then
                tmp_activationPcVer = Mid(array1(y), z + 12, x - z - 12)
            End If
            z = InStr(array1(y), "<owner>")
            x = InStr(array1(y), "</owner>")
            If z > 0 And x > z Then
                tmp_ownerPcVer = Mid(array1(y), z + 7, x - z - 7)
            End If
        Next y
Errs:

    End Sub

    ''' <summary>
    ''' Returns Nothing when encryption throws; the caller writes whatever comes back to MZ.lic.
    ''' </summary>
    Private Function EncryptLicense(ByVal szPassphrase As String, ByVal szSalt As String, ByVal szLicKey As String) As String
        Try
            Dim szKeyEnc As String = NewEncryption.FastEncrypt(szLicKey, szPassphrase)
            EncryptLicense = szKeyEnc
        Catch ex As Exception

        End Try
    End Function

#End Region
End Class
#End Region
