' Scripting runtime replacement: the file system object, file and text stream members that the
' extension calls, doing the real file work over System.IO.
Imports System.IO

Namespace Scripting

Public Enum IOMode
    ForReading = 1
    ForWriting = 2
    ForAppending = 8
End Enum

Public Enum Tristate
    TristateUseDefault = -2
    TristateTrue = -1
    TristateFalse = 0
End Enum

Public Class FileSystemObject
    Public Function FileExists(ByVal FileSpec As String) As Boolean
        Return File.Exists(FileSpec)
    End Function

    Public Function FolderExists(ByVal FolderSpec As String) As Boolean
        Return Directory.Exists(FolderSpec)
    End Function

    Public Function GetFile(ByVal FilePath As String) As IFile
        If Not File.Exists(FilePath) Then Throw New FileNotFoundException("File not found", FilePath)
        Return New IFile(FilePath)
    End Function

    Public Function GetFileName(ByVal Path As String) As String
        Return System.IO.Path.GetFileName(Path.TrimEnd("\"c, "/"c).Replace("\", "/"))
    End Function

    Public Function GetParentFolderName(ByVal Path As String) As String
        Dim intAt As Integer = Path.TrimEnd("\"c, "/"c).LastIndexOfAny(New Char() {"\"c, "/"c})
        If intAt < 0 Then Return ""
        Return Path.Substring(0, intAt)
    End Function
End Class

Public Class IFile
    Private mstrPath As String

    Public Sub New(ByVal strPath As String)
        mstrPath = strPath
    End Sub

    Public Function OpenAsTextStream(Optional ByVal IOMode As IOMode = IOMode.ForReading, Optional ByVal Format As Tristate = Tristate.TristateFalse) As TextStream
        ' IOMode and Format are ignored, so the file is always opened for reading through a
        ' StreamReader, while the Scripting runtime's OpenAsTextStream opens for writing or
        ' appending when IOMode asks for it.
        Return New TextStream(New StreamReader(mstrPath))
    End Function
End Class

Public Class TextStream
    Private mobjReader As StreamReader

    Public Sub New(ByVal objReader As StreamReader)
        mobjReader = objReader
    End Sub

    Public ReadOnly Property AtEndOfStream() As Boolean
        Get
            Return mobjReader.Peek() < 0
        End Get
    End Property

    Public Function ReadLine() As String
        If AtEndOfStream Then Throw New EndOfStreamException("Input past end of file")
        Return mobjReader.ReadLine()
    End Function

    Public Sub Close()
        mobjReader.Close()
    End Sub
End Class

End Namespace
