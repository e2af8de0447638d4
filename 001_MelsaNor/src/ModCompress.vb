Imports System.IO
Imports EACompression
''' <summary>
''' Packs one file or folder into a zip archive beside it, optionally with a password, then destroys
''' the original once the archive is found on disk. Both public functions take the same path. They
''' first send shortcuts, .enc and .enx files, Windows and program folders, and empty inputs to
''' frm_report.ListView1 and stop. Otherwise they derive the archive name, ask before replacing an
''' existing archive, build it with the shared oZip, and pass the source to STWipe or RecurseDir.
''' They differ only in the password given to AddFile and AddDirectory: strPassword or an empty
''' string.
''' </summary>
Module ModCompress
    ''' <summary>
    ''' Created once for the module and reused by every call of both functions, so each call sets
    ''' the charset and calls Create again before adding content.
    ''' </summary>
    Private oZip As New ZipArchive("YOUR-LICENSE-KEY")

    ''' <summary>
    ''' Returns no value, so callers learn of skipped paths only through the report list and of
    ''' failures only through the message box.
    ''' </summary>
    Public Function CompressWithPassword(ByVal strPath As String)
        Try

            ' Set on every call because oZip is shared, so entry names are stored as UTF-8
            ' whatever an earlier call left.
            oZip.FileNameCharset = "utf-8"

            Dim fi As New FileInfo(strPath)

            Dim fiExt As String = System.IO.Path.GetExtension(fi.FullName)

            ' The extension is lowered before comparing, so "NOTE.LNK" is skipped the same as
            ' "note.lnk"; a skipped path is listed in the report and nothing is archived or wiped.
            If LCase(fiExt) = ".lnk" Or LCase(fiExt) = ".enc" Or LCase(fiExt) = ".enx" Then
                frm_report.ListView1.Items.Add(fi.FullName)
                Exit Function
            End If

            ' Or does not short-circuit, so both folder checks run for every path before either
            ' result is used.
            If IsWindowFolder(fi.FullName) Or IsProgramFolder(fi.FullName) Then
                frm_report.ListView1.Items.Add(fi.FullName)
                Exit Function
            End If

            ' FileExists tells a file from a folder here and in every branch below; a zero-byte
            ' file or a folder whose total size is zero is reported and left untouched, so an
            ' empty source is never wiped.
            If FileExists(fi.FullName) Then
                If FileLen(fi.FullName) = 0 Then
                    frm_report.ListView1.Items.Add(fi.FullName)
                    Exit Function
                End If
            Else
                If GetFolderSize(fi.FullName, True) = 0 Then
                    frm_report.ListView1.Items.Add(fi.FullName)
                    Exit Function
                End If
            End If

            If FileExists(fi.FullName) Then
                ' For a file the archive takes the file's name without its extension, e.g.
                ' C:\docs\a.txt gives C:\docs\a.zip, so a.txt and a.doc in one folder map to the
                ' same archive and the second of them reaches this prompt.
                If FileExists(fi.DirectoryName & "\" & System.IO.Path.GetFileNameWithoutExtension(fi.FullName) & ".zip") Then

                    ' The second button (No) is the default, so pressing Enter leaves the existing
                    ' archive alone. Only Yes goes on to pack and wipe.
                    Dim ioresult As Integer = MsgBox("File Exists. Do you want to overwrite it?", vbYesNo + vbDefaultButton2 + vbQuestion, "Confirm Overwrite")

                    ' Answering No ends the call with nothing created, wiped or added to the
                    ' report.
                    If ioresult = vbYes Then

                        oZip.Create(fi.DirectoryName & "\" & System.IO.Path.GetFileNameWithoutExtension(fi.FullName) & ".zip", True)

                        oZip.AddFile(fi.FullName, fi.Name, strPassword)

                        ' The source is destroyed only when the archive is found afterward; the
                        ' inner test sends a file to STWipe and anything else to RecurseDir.
                        If FileExists(fi.DirectoryName & "\" & System.IO.Path.GetFileNameWithoutExtension(fi.FullName) & ".zip") Then
                            If FileExists(fi.FullName) Then
                                STWipe(fi.FullName)
                            Else
                                RecurseDir(fi.FullName)
                            End If
                        End If

                    End If
                Else

                    oZip.Create(fi.DirectoryName & "\" & System.IO.Path.GetFileNameWithoutExtension(fi.FullName) & ".zip", True)

                    oZip.AddFile(fi.FullName, fi.Name, strPassword)

                    If FileExists(fi.DirectoryName & "\" & System.IO.Path.GetFileNameWithoutExtension(fi.FullName) & ".zip") Then
                        If FileExists(fi.FullName) Then
                            STWipe(fi.FullName)
                        Else
                            RecurseDir(fi.FullName)
                        End If
                    End If
                End If

            Else

                ' For a folder the whole name is kept and ".zip" appended in its parent,
                ' DirectoryName, so C:\docs\photos becomes C:\docs\photos.zip and a folder named
                ' v1.2 gives v1.2.zip.
                If FileExists(fi.DirectoryName & "\" & fi.Name & ".zip") Then

                    Dim ioresult As Integer = MsgBox("File Exists. Do you want to overwrite it?", vbYesNo + vbDefaultButton2 + vbQuestion, "Confirm Overwrite")

                    If ioresult = vbYes Then


                        oZip.Create(fi.DirectoryName & "\" & fi.Name & ".zip", True)

                        oZip.AddDirectory(fi.FullName, strPassword)

                        ' The source is a folder in this branch, so FileExists is normally false
                        ' and the folder goes to RecurseDir.
                        If FileExists(fi.DirectoryName & "\" & fi.Name & ".zip") Then
                            If FileExists(fi.FullName) Then
                                STWipe(fi.FullName)
                            Else
                                RecurseDir(fi.FullName)
                            End If
                        End If

                    End If
                Else

                    oZip.Create(fi.DirectoryName & "\" & fi.Name & ".zip", True)

                    oZip.AddDirectory(fi.FullName, strPassword)

                    If FileExists(fi.DirectoryName & "\" & fi.Name & ".zip") Then
                        If FileExists(fi.FullName) Then
                            STWipe(fi.FullName)
                        Else
                            RecurseDir(fi.FullName)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception, from the archive library or from the checks, is shown with an "err: "
            ' prefix and not passed on to the caller.
            MsgBox("err: " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same checks, naming, prompts and wipe order as CompressWithPassword; only the
    ''' password given to AddFile and AddDirectory differs.
    ''' </summary>
    Public Function CompressWithoutPassword(ByVal strPath As String)
        Try

            oZip.FileNameCharset = "utf-8"

            Dim fi As New FileInfo(strPath)

            Dim fiExt As String = System.IO.Path.GetExtension(fi.FullName)

            If LCase(fiExt) = ".lnk" Or LCase(fiExt) = ".enc" Or LCase(fiExt) = ".enx" Then
                frm_report.ListView1.Items.Add(fi.FullName)
                Exit Function
            End If

            If IsWindowFolder(fi.FullName) Or IsProgramFolder(fi.FullName) Then
                frm_report.ListView1.Items.Add(fi.FullName)
                Exit Function
            End If

            If FileExists(fi.FullName) Then
                If FileLen(fi.FullName) = 0 Then
                    frm_report.ListView1.Items.Add(fi.FullName)
                    Exit Function
                End If
            Else
                If GetFolderSize(fi.FullName, True) = 0 Then
                    frm_report.ListView1.Items.Add(fi.FullName)
                    Exit Function
                End If
            End If

            If FileExists(fi.FullName) Then
                If FileExists(fi.DirectoryName & "\" & System.IO.Path.GetFileNameWithoutExtension(fi.FullName) & ".zip") Then

                    Dim ioresult As Integer = MsgBox("File Exists. Do you want to overwrite it?", vbYesNo + vbDefaultButton2 + vbQuestion, "Confirm Overwrite")

                    If ioresult = vbYes Then

                        oZip.Create(fi.DirectoryName & "\" & System.IO.Path.GetFileNameWithoutExtension(fi.FullName) & ".zip", True)

                        ' An empty string goes where CompressWithPassword passes strPassword.
                        oZip.AddFile(fi.FullName, fi.Name, "")

                        If FileExists(fi.DirectoryName & "\" & System.IO.Path.GetFileNameWithoutExtension(fi.FullName) & ".zip") Then
                            If FileExists(fi.FullName) Then
                                STWipe(fi.FullName)
                            Else
                                RecurseDir(fi.FullName)
                            End If
                        End If

                    End If
                Else

                    oZip.Create(fi.DirectoryName & "\" & System.IO.Path.GetFileNameWithoutExtension(fi.FullName) & ".zip", True)

                    oZip.AddFile(fi.FullName, fi.Name, "")

                    If FileExists(fi.DirectoryName & "\" & System.IO.Path.GetFileNameWithoutExtension(fi.FullName) & ".zip") Then
                        If FileExists(fi.FullName) Then
                            STWipe(fi.FullName)
                        Else
                            RecurseDir(fi.FullName)
                        End If
                    End If
                End If

            Else

                If FileExists(fi.DirectoryName & "\" & fi.Name & ".zip") Then

                    Dim ioresult As Integer = MsgBox("File Exists. Do you want to overwrite it?", vbYesNo + vbDefaultButton2 + vbQuestion, "Confirm Overwrite")

                    If ioresult = vbYes Then


                        oZip.Create(fi.DirectoryName & "\" & fi.Name & ".zip", True)

                        ' The folder is added with an empty password, matching the file branch.
                        oZip.AddDirectory(fi.FullName, "")

                        If FileExists(fi.DirectoryName & "\" & fi.Name & ".zip") Then
                            If FileExists(fi.FullName) Then
                                STWipe(fi.FullName)
                            Else
                                RecurseDir(fi.FullName)
                            End If
                        End If

                    End If
                Else

                    oZip.Create(fi.DirectoryName & "\" & fi.Name & ".zip", True)

                    oZip.AddDirectory(fi.FullName, "")

                    ' As in the other branches, the folder is removed only if the archive exists
                    ' after AddDirectory returns.
                    If FileExists(fi.DirectoryName & "\" & fi.Name & ".zip") Then
                        If FileExists(fi.FullName) Then
                            STWipe(fi.FullName)
                        Else
                            RecurseDir(fi.FullName)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors are shown and swallowed in the same way as in CompressWithPassword.
            MsgBox("err: " & ex.Message)
        End Try

    End Function
End Module
