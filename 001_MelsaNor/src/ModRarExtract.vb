' Extracts a RAR archive into the folder that holds it. ExtractRar first has DecompressSuccess
' open the archive into the shared decompressor, then unpacks everything. An archive that cannot
' be opened shows a hint about file names and regional settings.
Imports System
Imports System.IO
Imports RARNET
Module ModRarExtract
Private rarDecompressor As Decompressor

Public Function ExtractRar(ByVal strPath As String)
Try
    Dim fio As New FileInfo(strPath)
    If DecompressSuccess(strPath) Then
        rarDecompressor.UnPackAll(fio.DirectoryName + "\")
    Else
        MsgBox("Sorry! Fail to extract " & fio.FullName & _
               vbNewLine & vbNewLine & _
               "Please rename the filename or the folder name to English word or change the Regional setting at the control panel. ")
    End If
Catch ex As Exception
    MsgBox(ex.ToString)
End Try
End Function

Private Function DecompressSuccess(ByVal strPath As String) As Boolean
Try
    DecompressSuccess = False
    Dim fio As New FileInfo(strPath)
    rarDecompressor = New Decompressor(fio.FullName)
    DecompressSuccess = True
Catch ex As Exception
    DecompressSuccess = False
End Try
End Function
End Module
