' Stand-in for the COM class Scripting.FileSystemObject of the Windows scripting runtime, which
' does not exist off Windows. It holds only the members that WordReplacer calls and hands the work
' on to System.IO.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Scripting

    <ProgId("Scripting.FileSystemObject")> _
    Public Class FileSystemObject
        ' UTF-8, the system encoding here, stands for the ANSI code page, and, as there, no byte
        ' order mark is written.
        Private Shared ReadOnly enc As Encoding = New UTF8Encoding(False)

        ' IOMode 1 opens for reading, 2 for writing; Create makes a missing file when writing. A
        ' missing file throws.
        Public Function OpenTextFile(ByVal FileName As String, Optional ByVal IOMode As Integer = 1, _
                                     Optional ByVal Create As Boolean = False) As TextStream
            If IOMode = 1 Then
                Return New TextStream(New StreamReader(FileName, enc), Nothing)
            End If
            ' As on Windows, a read-only file is refused to every user, root included.
            If System.IO.File.Exists(FileName) AndAlso New FileInfo(FileName).IsReadOnly Then
                Throw New UnauthorizedAccessException("書き込みできません。")
            End If
            Dim fs As New FileStream(FileName, If(Create, FileMode.Create, FileMode.Truncate))
            Return New TextStream(Nothing, New StreamWriter(fs, enc))
        End Function

        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return System.IO.File.Exists(FileSpec)
        End Function

        Public Function GetFile(ByVal FilePath As String) As File
            If Not System.IO.File.Exists(FilePath) Then
                Throw New FileNotFoundException("ファイルが見つかりません。", FilePath)
            End If
            Return New File(FilePath)
        End Function
    End Class

    Public Class File
        Private ReadOnly strPath As String

        Friend Sub New(ByVal path As String)
            strPath = path
        End Sub

        Public ReadOnly Property Size As Long
            Get
                Return New FileInfo(strPath).Length
            End Get
        End Property

        Public Sub Move(ByVal Destination As String)
            System.IO.File.Move(strPath, Destination)
        End Sub

        Public Sub Delete()
            System.IO.File.Delete(strPath)
        End Sub
    End Class

    Public Class TextStream
        Private ReadOnly reader As StreamReader
        Private ReadOnly writer As StreamWriter

        Friend Sub New(ByVal reader As StreamReader, ByVal writer As StreamWriter)
            Me.reader = reader
            Me.writer = writer
        End Sub

        Public ReadOnly Property AtEndOfStream As Boolean
            Get
                Return reader.EndOfStream
            End Get
        End Property

        Public Function ReadAll() As String
            Return reader.ReadToEnd()
        End Function

        ' Ends at CR LF, LF or CR, and returns the line without it.
        Public Function ReadLine() As String
            Return reader.ReadLine()
        End Function

        Public Sub Write(ByVal Text As String)
            writer.Write(Text)
        End Sub

        Public Sub WriteLine(ByVal Text As String)
            writer.Write(Text & vbCrLf)
        End Sub

        Public Sub Close()
            If reader IsNot Nothing Then reader.Close()
            If writer IsNot Nothing Then writer.Close()
        End Sub
    End Class

End Namespace
