' Loads a zip archive into the shared ZipArchive and extracts all of it into the archive's own
' folder, once for each entry in the loop. At the first encrypted entry it asks for a password and
' stores it in p. A wrong or blank password ends the function early. Otherwise STWipe runs on the
' archive path, and any other exception is shown in a message box.
Imports System.IO
Imports EACompression

Module ModZipExtract

    Dim oZip As ZipArchive = New ZipArchive("YOUR-EACOMPRESSION-LICENSE-KEY")
    Public Function ExtractZip(strPath As String)
        Try
            Dim oFile As System.IO.FileInfo = New System.IO.FileInfo(strPath)
            oZip.FileNameCharset = "utf-8"
            oZip.Load(oFile.FullName)
            Dim oFiles() As ZipFile = oZip.Files()
            Dim nFileCount As Integer = oFiles.Length
            Dim zf As ZipFile
            Dim strPassword As String = ""
            Dim bFirstTry As Boolean = True
            Dim n As Integer = 0
            ' Index 0 of p is never filled, so stored passwords sit at 1 to n.
            Dim p(n) As String
            For i As Integer = 0 To nFileCount - 1
                zf = oFiles(i)

                If zf.Encrypted Then
                    If n = 0 Then
                        strPassword = InputBoxPassword(oFile.Name)
                        If strPassword <> "" Then
                            n = n + 1
                            ReDim Preserve p(n)
                            p(n) = strPassword
                        End If
                    End If

                    If strPassword <> "" Then
                        Dim bExtracted As Boolean = False
                        ' The first InvalidZipPasswordException exits the whole function, so no
                        ' later stored password is tried.
                        For j As Integer = 1 To n
                            Try
                                oZip.ExtractAll(oFile.DirectoryName, p(j))
                                bExtracted = True
                                Exit For
                            Catch ex As InvalidZipPasswordException
                                MsgBox("Password incorrect!", MsgBoxStyle.Critical, "Error")
                                Exit Function
                            End Try
                        Next
                        If bExtracted = False Then
                            InputBoxPassword(oFile.Name)
                            If strPassword <> "" Then
                                n = n + 1
                                ReDim Preserve p(n)
                                p(n) = strPassword
                                oZip.ExtractAll(oFile.DirectoryName, strPassword)
                            End If
                        End If

                    Else
                        Exit Function
                    End If
                Else
                    ' strPassword is blank here unless an earlier encrypted entry set it.
                    oZip.ExtractAll(oFile.DirectoryName, strPassword)
                End If
            Next
            ' Reached only when the loop ends without an early exit.
            Call STWipe(strPath)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")

        End Try
    End Function


End Module
