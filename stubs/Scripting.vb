' Stand-in for the Scripting runtime (scrrun.dll, Scripting.FileSystemObject): no registry serves its interop
' assembly, so this holds plain classes with only the members the program names, doing the real file-system work.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.Scripting

    Public Class FileSystemObject
        ''' <summary>パスのドライブ名("C:"、ルートが"/"ならそのまま)</summary>
        Public Function GetDriveName(Path As String) As String
            Dim root As String = IO.Path.GetPathRoot(Path)
            Return If(root.Length > 1, root.TrimEnd("\"c, "/"c), root)
        End Function
        Public Function GetDrive(DriveSpec As String) As Drive
            Return New Drive(DriveSpec)
        End Function
        Public Function FileExists(FileSpec As String) As Boolean
            Return IO.File.Exists(FileSpec)
        End Function
        Public Function GetFolder(FolderPath As String) As Folder
            If Not Directory.Exists(FolderPath) Then Throw New DirectoryNotFoundException(FolderPath)
            Return New Folder(FolderPath)
        End Function
        ''' <summary>ファイルを開く(Format: TristateTrueでUnicode、ほかはANSI)</summary>
        Public Function OpenTextFile(FileName As String, Optional IOMode As IOMode = IOMode.ForReading, Optional Create As Boolean = False,
                                     Optional Format As Tristate = Tristate.TristateFalse) As TextStream
            If Not Create AndAlso Not IO.File.Exists(FileName) Then Throw New FileNotFoundException(FileName)
            Dim mode As FileMode = If(IOMode = IOMode.ForReading, FileMode.Open, If(IOMode = IOMode.ForWriting, FileMode.Create, FileMode.Append))
            ' ANSI has no byte-order mark; where the default code page is UTF-8 (Mono) the mark is left out as well.
            Dim enc As Text.Encoding = If(Format = Tristate.TristateTrue, Text.Encoding.Unicode,
                If(Text.Encoding.Default.CodePage = 65001, New Text.UTF8Encoding(False), Text.Encoding.Default))
            Return New TextStream(New FileStream(FileName, mode, If(IOMode = IOMode.ForReading, FileAccess.Read, FileAccess.Write)), enc)
        End Function
        ''' <summary>
        ''' フォルダをコピーする。Destinationが区切り文字で終わればその中に同じ名前で、そうでなければDestinationとして
        ''' コピーする(あるファイルはOverWriteFilesがTrueなら上書き、Falseなら例外)
        ''' </summary>
        Public Sub CopyFolder(Source As String, Destination As String, Optional OverWriteFiles As Boolean = True)
            ' Unlike the real CopyFolder, this stub does not expand wildcards in the last
            ' component of Source: a path with wildcards fails Directory.Exists and throws
            ' DirectoryNotFoundException.
            If Not Directory.Exists(Source) Then Throw New DirectoryNotFoundException(Source)
            If Destination.EndsWith("\") OrElse Destination.EndsWith("/") Then Destination = Path.Combine(Destination, Path.GetFileName(Source))
            Directory.CreateDirectory(Destination)
            For Each f As String In Directory.GetFiles(Source)
                IO.File.Copy(f, Path.Combine(Destination, Path.GetFileName(f)), OverWriteFiles)
            Next
            For Each d As String In Directory.GetDirectories(Source)
                CopyFolder(d, Path.Combine(Destination, Path.GetFileName(d)), OverWriteFiles)
            Next
        End Sub
    End Class

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObjectClass
        Inherits FileSystemObject
    End Class

    Public Class Drive
        Private ReadOnly _Info As DriveInfo
        Friend Sub New(driveSpec As String)
            _Info = New DriveInfo(driveSpec)
        End Sub
        ''' <summary>ファイルシステムの種類("NTFS"など)</summary>
        Public ReadOnly Property FileSystem As String
            Get
                Return _Info.DriveFormat
            End Get
        End Property
    End Class

    Public Class Folder
        Private ReadOnly _Path As String
        Friend Sub New(folderPath As String)
            _Path = folderPath
        End Sub
        ''' <summary>フォルダ直下のファイル(読んだときの一覧)</summary>
        Public ReadOnly Property Files As List(Of File)
            Get
                ' The real Folder.Files is a collection that can be looked up by file name. This
                ' stub returns a List indexed by position, so only enumeration and Count behave
                ' the same.
                Return Directory.GetFiles(_Path).Select(Function(f) New File(f)).ToList()
            End Get
        End Property
    End Class

    Public Class File
        Private ReadOnly _Path As String
        Friend Sub New(filePath As String)
            _Path = filePath
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(_Path)
            End Get
        End Property
    End Class

    Public Class TextStream
        Private ReadOnly _Stream As FileStream
        Private ReadOnly _Writer As StreamWriter
        Friend Sub New(stream As FileStream, encoding As Text.Encoding)
            _Stream = stream
            If stream.CanWrite Then _Writer = New StreamWriter(stream, encoding)
        End Sub
        Public Sub Write(Text As String)
            _Writer.Write(Text)
        End Sub
        Public Sub Close()
            If _Writer IsNot Nothing Then _Writer.Close()
            _Stream.Close()
        End Sub
    End Class

    Public Enum IOMode
        ForReading = 1
        ForWriting = 2
        ForAppending = 8
    End Enum

    Public Enum Tristate
        TristateTrue = -1
        TristateFalse = 0
    End Enum

End Namespace
