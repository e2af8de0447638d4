' Stand-in for the EACompression component (a commercial zip library, not to be had here), over
' the NuGet package DotNetZip: zip archives with passwords, and single-file gzip archives.
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports Ionic.Zip

Public Enum CompressionFormat
    Zip
    Gzip
End Enum

''' <summary>
''' Thrown when an encrypted entry is extracted with a wrong or missing password.
''' </summary>
Public Class InvalidZipPasswordException
    Inherits Exception
    Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
    End Sub
End Class

Public Class ZipFile
    Public Name As String
    Public FullName As String
    Public Encrypted As Boolean
    Public CompressedSize As Long
    Public Length As Long
    Public LastWriteTime As DateTime
    Public IsDirectory As Boolean
End Class

''' <summary>
''' One archive on disk at a time; every call leaves the archive saved.
''' </summary>
Public Class ZipArchive
    Public FileNameCharset As String = ""
    Public Format As CompressionFormat = CompressionFormat.Zip
    Private m_Path As String

    ''' <summary>
    ''' The component's licence key is taken as given.
    ''' </summary>
    Public Sub New(ByVal licenseKey As String)
    End Sub

    Private Function Open() As Ionic.Zip.ZipFile
        Dim options As New ReadOptions
        If FileNameCharset <> "" Then options.Encoding = Encoding.GetEncoding(FileNameCharset)
        Return Ionic.Zip.ZipFile.Read(m_Path, options)
    End Function

    Private Sub Save(ByVal zip As Ionic.Zip.ZipFile)
        If FileNameCharset <> "" Then
            zip.AlternateEncoding = Encoding.GetEncoding(FileNameCharset)
            zip.AlternateEncodingUsage = ZipOption.AsNecessary
        End If
        zip.Save(m_Path)
    End Sub

    Public Sub Create(ByVal path As String, ByVal overwrite As Boolean)
        If File.Exists(path) And Not overwrite Then Throw New IOException(path & " exists")
        m_Path = path
        Format = CompressionFormat.Zip
        File.Delete(path)
        Using zip As New Ionic.Zip.ZipFile
            Save(zip)
        End Using
    End Sub

    Public Sub AddFile(ByVal path As String, ByVal name As String, ByVal password As String)
        Using zip As Ionic.Zip.ZipFile = Open()
            If password <> "" Then zip.Password = password
            zip.AddFile(path, "").FileName = name
            Save(zip)
        End Using
    End Sub

    ''' <summary>
    ''' The entries go under the folder's own name, so extracting beside the archive rebuilds it.
    ''' </summary>
    Public Sub AddDirectory(ByVal folder As String, ByVal password As String)
        Using zip As Ionic.Zip.ZipFile = Open()
            If password <> "" Then zip.Password = password
            zip.AddDirectory(folder, New DirectoryInfo(folder).Name)
            Save(zip)
        End Using
    End Sub

    Public Sub Load(ByVal path As String)
        If Format = CompressionFormat.Zip And Not Ionic.Zip.ZipFile.IsZipFile(path) Then Throw New InvalidDataException(path & " is not a zip archive")
        m_Path = path
    End Sub

    ''' <summary>
    ''' A gzip archive holds one entry, named as the file less ".gz".
    ''' </summary>
    Private ReadOnly Property GzipName As String
        Get
            Dim name As String = System.IO.Path.GetFileName(m_Path)
            If name.ToLower().EndsWith(".gz") Then name = name.Substring(0, name.Length - 3)
            Return name
        End Get
    End Property

    Public Function Files() As ZipFile()
        Dim list As New List(Of ZipFile)
        If Format = CompressionFormat.Gzip Then
            Dim length As Long
            Using gz As New GZipStream(File.OpenRead(m_Path), CompressionMode.Decompress)
                length = CopyAll(gz, Stream.Null)
            End Using
            list.Add(New ZipFile With {.Name = GzipName, .FullName = GzipName, .CompressedSize = New FileInfo(m_Path).Length, .Length = length, .LastWriteTime = File.GetLastWriteTime(m_Path)})
        Else
            Using zip As Ionic.Zip.ZipFile = Open()
                For Each e As ZipEntry In zip.Entries
                    Dim fullName As String = e.FileName.TrimEnd("/"c)
                    list.Add(New ZipFile With {.Name = fullName.Substring(fullName.LastIndexOf("/"c) + 1), .FullName = e.FileName, .Encrypted = e.UsesEncryption, .CompressedSize = e.CompressedSize, .Length = e.UncompressedSize, .LastWriteTime = e.LastModified, .IsDirectory = e.IsDirectory})
                Next
            End Using
        End If
        Return list.ToArray()
    End Function

    Private Shared Function CopyAll(ByVal source As Stream, ByVal target As Stream) As Long
        Dim buffer(65535) As Byte
        Dim total As Long = 0
        Dim n As Integer = source.Read(buffer, 0, buffer.Length)
        While n > 0
            target.Write(buffer, 0, n)
            total += n
            n = source.Read(buffer, 0, buffer.Length)
        End While
        Return total
    End Function

    ''' <summary>
    ''' Extracts every entry into the folder, overwriting what is there, from one opening of the
    ''' archive.
    ''' </summary>
    Public Sub ExtractAll(ByVal folder As String, ByVal password As String)
        If Format = CompressionFormat.Gzip Then
            ExtractTo(Nothing, password, folder, True)
            Return
        End If
        Directory.CreateDirectory(folder)
        Using zip As Ionic.Zip.ZipFile = Open()
            For Each e As ZipEntry In zip.Entries
                Extract(e, password, folder, True)
            Next
        End Using
    End Sub

    Public Sub ExtractTo(ByVal entry As ZipFile, ByVal password As String, ByVal folder As String, ByVal overwrite As Boolean)
        Directory.CreateDirectory(folder)
        If Format = CompressionFormat.Gzip Then
            Dim target As String = System.IO.Path.Combine(folder, GzipName)
            If File.Exists(target) And Not overwrite Then Return
            Using gz As New GZipStream(File.OpenRead(m_Path), CompressionMode.Decompress), output As FileStream = File.Create(target)
                CopyAll(gz, output)
            End Using
            Return
        End If
        Using zip As Ionic.Zip.ZipFile = Open()
            Extract(zip(entry.FullName), password, folder, overwrite)
        End Using
    End Sub

    Private Shared Sub Extract(ByVal entry As ZipEntry, ByVal password As String, ByVal folder As String, ByVal overwrite As Boolean)
        Dim action As ExtractExistingFileAction = If(overwrite, ExtractExistingFileAction.OverwriteSilently, ExtractExistingFileAction.DoNotOverwrite)
        Try
            entry.ExtractWithPassword(folder, action, password)
        Catch ex As BadPasswordException
            Throw New InvalidZipPasswordException("Password incorrect", ex)
        End Try
    End Sub
End Class
