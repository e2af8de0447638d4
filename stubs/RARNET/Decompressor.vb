' Stand-in for the RARNET library (unrar.dll, not to be had here), over the NuGet package
' SharpCompress: lists and extracts RAR archives.
Imports System.IO
Imports SharpCompress.Archives
Imports SharpCompress.Archives.Rar
Imports SharpCompress.Common

Public Class Decompressor

    Public Class RAREntry
        Public FileName As String
        Public Attributes As Integer
        Public PackSize As Long
        Public UnPackSize As Long
        Public CRC As Long
    End Class

    ''' <summary>
    ''' Raised after each entry is written.
    ''' </summary>
    Public Event OnUnpacked(ByVal r As RAREntry)

    Private ReadOnly m_Path As String

    ''' <summary>
    ''' Throws when the file is not a RAR archive.
    ''' </summary>
    Public Sub New(ByVal rarFile As String)
        If Not RarArchive.IsRarFile(rarFile) Then Throw New InvalidDataException(rarFile & " is not a RAR archive")
        m_Path = rarFile
    End Sub

    Private Shared Function ToEntry(ByVal e As RarArchiveEntry) As RAREntry
        Return New RAREntry With {.FileName = e.Key, .Attributes = If(e.Attrib, 0), .PackSize = e.CompressedSize, .UnPackSize = e.Size, .CRC = e.Crc}
    End Function

    Public ReadOnly Property RARFiles As RAREntry()
        Get
            Using archive As RarArchive = RarArchive.Open(m_Path, Nothing)
                Return archive.Entries.Where(Function(e) Not e.IsDirectory).Select(AddressOf ToEntry).ToArray()
            End Using
        End Get
    End Property

    Public Sub UnPackAll(ByVal folder As String)
        UnPack(Nothing, folder)
    End Sub

    ''' <summary>
    ''' Extracts the named entries (all of them when names is Nothing) into the folder, keeping
    ''' their paths and overwriting what is there.
    ''' </summary>
    Public Sub UnPack(ByVal names As String(), ByVal folder As String)
        folder = folder.Replace("\"c, Path.DirectorySeparatorChar)
        Directory.CreateDirectory(folder)
        Using archive As RarArchive = RarArchive.Open(m_Path, Nothing)
            For Each e As RarArchiveEntry In archive.Entries
                If Not e.IsDirectory AndAlso (names Is Nothing OrElse names.Contains(e.Key)) Then
                    e.WriteToDirectory(folder, New ExtractionOptions With {.ExtractFullPath = True, .Overwrite = True})
                    RaiseEvent OnUnpacked(ToEntry(e))
                End If
            Next
        End Using
    End Sub
End Class
