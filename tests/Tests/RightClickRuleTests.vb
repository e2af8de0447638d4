' Checks, in this process, the rules the executable's right-click jobs rely on: sorting a
' tab-separated selection into per-type path lists, counting trial days from a registry date,
' editing an INI-style license file, looking up language strings, and string encryption with a
' key. Each test gets its own fresh folder, deleted in Dispose. Tests that change the registry
' value or the language id put the old one back in Finally.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Threading
Imports Microsoft.Win32
Imports MelsaNor
Imports Xunit

''' <summary>
''' The rules MelsaNor.exe's jobs rest on, called in this process.
''' </summary>
Public Class RightClickRuleTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own empty folder.
    ''' </summary>
    Private ReadOnly work As String = NewFolder()

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(work, True)
    End Sub

    Private Function WorkFile(ByVal name As String, Optional ByVal text As String = "some text") As String
        Dim f As String = Path.Combine(work, name)
        File.WriteAllText(f, text)
        Return f
    End Function

    <Fact>
    Public Sub CheckStatus_SortsTheSelectionByExtension()
        Dim zip As String = WorkFile("a.zip")
        Dim cab As String = WorkFile("b.cab")
        Dim rar As String = WorkFile("c.rar")
        Dim upper As String = WorkFile("d.ZIP")
        Directory.CreateDirectory(Path.Combine(work, "folder"))
        ' The tab-joined list is in the shell's format. The folder, the missing zip and the
        ' trailing empty entry show which items get sorted at all; d.ZIP ends up with the folder,
        ' not with the zips.
        ModGeneral.szCommandLine = String.Join(vbTab, {zip, cab, rar, upper, Path.Combine(work, "folder"), Path.Combine(work, "gone.zip"), ""})
        ' The Cancel click runs on a second thread, started before checkStatus and joined after
        ' it, because the call holds this thread.
        Dim cancel As New Thread(Sub() Click("Cancel"))
        cancel.Start()
        ModGeneral.checkStatus()
        cancel.Join()
        ' Skip(1) leaves out each array's first element, so only the collected paths are compared.
        Assert.Equal({zip}, ModGeneral.arrZipPath.Skip(1))
        Assert.Equal({cab}, ModGeneral.arrCabPath.Skip(1))
        Assert.Equal({rar}, ModGeneral.arrRarPath.Skip(1))
        Assert.Equal({upper, Path.Combine(work, "folder")}, ModGeneral.arrPath.Skip(1))
        Assert.Equal(7, ModGeneral.CombineZCRB)
    End Sub

    <Fact>
    Public Sub Trial_CountsWholeDaysSinceTheFirstUse()
        Dim saved As Object = RegValue(Registry.CurrentUser, "Software\MelsaNor", "MZFirstUse")
        Try
            ' With no stored date the count is 0, and today's date is written back as yyyy-MM-dd.
            SetRegValue(Registry.CurrentUser, "Software\MelsaNor", "MZFirstUse", Nothing)
            Assert.Equal(0, ModGeneral.trialCheckTrialPeriod())
            Assert.Equal(Today.ToString("yyyy-MM-dd"), RegValue(Registry.CurrentUser, "Software\MelsaNor", "MZFirstUse"))
            ' Each stored date lies that many days back, so 10 gives 10 and 31 gives 31; a date
            ' two days ahead gives -2.
            For Each daysAgo As Integer In {10, 31, -2}
                SetRegValue(Registry.CurrentUser, "Software\MelsaNor", "MZFirstUse", Today.AddDays(-daysAgo).ToString("yyyy-MM-dd"))
                Assert.Equal(daysAgo, ModGeneral.trialCheckTrialPeriod())
            Next
        Finally
            SetRegValue(Registry.CurrentUser, "Software\MelsaNor", "MZFirstUse", saved)
        End Try
    End Sub

    <Fact>
    Public Sub WriteINI_KeepsTheOtherLines()
        Dim lic As String = WorkFile("MZ.lic", String.Join(vbCrLf, {"*WARNING*", "[Key]", "License=", "Activation=", "", "[Owner]", "Name=", "", "2006 SAMPLE SOFTWORKS."}))
        ' Expected effect: an existing key is filled in place, a new key goes after its section's
        ' last key and before the blank line, and an unknown section is appended at the end of the
        ' file.
        ModINI.WriteINI("Key", "Activation", "abc", lic)
        ModINI.WriteINI("Owner", "Company", "Acme", lic)
        ModINI.WriteINI("KeyOther", "NumKey", "2", lic)
        Assert.Equal({"*WARNING*", "[Key]", "License=", "Activation=abc", "", "[Owner]", "Name=", "Company=Acme", "", "2006 SAMPLE SOFTWORKS.", "[KeyOther]", "NumKey=2"}, File.ReadAllLines(lic))
        ' Section and key match regardless of case, and a missing key returns the default that was
        ' passed.
        Assert.Equal("abc", ModINI.ReadINI("key", "ACTIVATION", "", lic))
        Assert.Equal("none", ModINI.ReadINI("Owner", "License", "none", lic))
    End Sub

    <Fact>
    Public Sub StringTables_GiveEmptyForWhatIsMissing()
        Dim saved As String = ModGeneral.szLangid
        Try
            ' With this language id both table lookups are expected to come back empty.
            ' Load999String instead reads the named language file directly.
            ModGeneral.szLangid = "7777"
            ModLoadResLicense.InitLibraryA()
            ModLoadResLicense.InitLicense()
            Assert.Equal("", ModLoadResLicense.LoadAString(300))
            Assert.Equal("", ModLoadResLicense.LoadLicString(102))
            Assert.Equal("0409 English", ModLoadResLicense.Load999String(Built("001_MelsaNor", "langfile0409.resx")))
        Finally
            ModGeneral.szLangid = saved
            ModLoadResLicense.InitLibraryA()
            ModLoadResLicense.InitLicense()
        End Try
    End Sub

    <Fact>
    Public Sub EncDecString_RoundTripsAccentedTextAndRefusesAWrongKey()
        Dim coder As New clsEncDecString
        ' The accented text checks the round trip through bytes; decrypting with another key must
        ' throw rather than return garbled text.
        Dim cipher As String = coder.EncryptString128Bit("Café déjà vu", "key")
        Assert.Equal("Café déjà vu", coder.DecryptString128Bit(cipher, "key"))
        Assert.ThrowsAny(Of CryptographicException)(Function() coder.DecryptString128Bit(cipher, "other key"))
    End Sub

End Class
