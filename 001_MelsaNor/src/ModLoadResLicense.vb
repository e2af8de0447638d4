Imports System.Collections
Imports System.Resources

''' <summary>
''' The two string tables, plain .resx files beside the program: the application's
''' langfile&lt;szLangid&gt;.resx and the licence texts' licfile&lt;szLangid&gt;.resx. An id that
''' is not there gives "", so the designer text stays.
''' </summary>
Module ModLoadResLicense
    Private tableA As New Hashtable
    Private tableLic As New Hashtable

    ''' <summary>
    ''' A missing file gives an empty table.
    ''' </summary>
    Private Function ReadTable(ByVal szFile As String) As Hashtable
        Dim table As New Hashtable
        If FileExists(szFile) Then
            Using reader As New ResXResourceReader(szFile)
                For Each entry As DictionaryEntry In reader
                    table(entry.Key) = entry.Value
                Next
            End Using
        End If
        Return table
    End Function

    Public Sub InitLibraryA()
        tableA = ReadTable(Application.StartupPath & "\langfile" & szLangid & ".resx")
        ll_HandleA = tableA.Count
    End Sub

    Public Sub KillLibraryA()
        tableA.Clear()
        ll_HandleA = 0
    End Sub

    Public Sub InitLicense()
        tableLic = ReadTable(Application.StartupPath & "\licfile" & szLangid & ".resx")
        ll_Handle_Lic = tableLic.Count
    End Sub

    Public Sub KillLicense()
        tableLic.Clear()
        ll_Handle_Lic = 0
    End Sub

    Public Function LoadAString(ByVal ID_In As Integer) As String
        Return If(tableA(CStr(ID_In)), "")
    End Function

    Public Function LoadLicString(ByVal ID_In As Integer) As String
        Return If(tableLic(CStr(ID_In)), "")
    End Function

    ''' <summary>
    ''' The name of one language file (its id 999, e.g. "0409 English").
    ''' </summary>
    Public Function Load999String(ByVal szFile As String) As String
        Return If(ReadTable(szFile)("999"), "")
    End Function
End Module
