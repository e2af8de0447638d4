' Stand-in for the CabLib library (Windows' cabinet API, not to be had here), over Debian's
' cabextract: lists and extracts CAB files.
Imports System.IO

Public Class Extract

    Public Class kCabinetFileInfo
        ''' <summary>
        ''' The file's path inside the cabinet.
        ''' </summary>
        Public s_File As String
        ''' <summary>Set by an evBeforeCopyFile handler to decline the file.</summary>
        Public b_Skip As Boolean
    End Class

    Public Event evBeforeCopyFile(ByVal k_Info As kCabinetFileInfo)

    ''' <summary>
    ''' Extracts the files of the cabinet into the folder, raising evBeforeCopyFile first for
    ''' each and leaving out those its handler declines; a file that is not a cabinet throws.
    ''' </summary>
    Public Sub ExtractFile(ByVal cabFile As String, ByVal folder As String)
        Dim listing As String = CabExtract("-l", cabFile)
        Dim kept As New List(Of String)
        Dim declined As Boolean = False
        For Each line As String In listing.Split(ControlChars.Lf)
            Dim columns As String() = line.Split("|"c)
            If columns.Length = 3 AndAlso columns(0).Trim() <> "File size" Then
                Dim info As New kCabinetFileInfo With {.s_File = columns(2).Trim()}
                RaiseEvent evBeforeCopyFile(info)
                If info.b_Skip Then declined = True Else kept.Add(info.s_File)
            End If
        Next
        If Not declined Then
            CabExtract("-q -d """ & UnixPath(folder) & """", cabFile)
        Else
            ' cabextract takes one filter a run.
            For Each name As String In kept
                CabExtract("-q -F """ & name & """ -d """ & UnixPath(folder) & """", cabFile)
            Next
        End If
    End Sub

    ''' <summary>
    ''' cabextract is a program of its own, so backslash paths are turned into this system's.
    ''' </summary>
    Private Shared Function UnixPath(ByVal path As String) As String
        Return path.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
    End Function

    Private Shared Function CabExtract(ByVal options As String, ByVal cabFile As String) As String
        Dim psi As New ProcessStartInfo("cabextract", options & " """ & UnixPath(cabFile) & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Using p As Process = Process.Start(psi)
            Dim output As String = p.StandardOutput.ReadToEnd()
            Dim errors As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New IOException(cabFile & ": " & errors.Trim())
            Return output
        End Using
    End Function
End Class
