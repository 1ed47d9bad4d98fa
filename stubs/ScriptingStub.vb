' Stand-in for the Windows scripting runtime's FileSystemObject, which can't be had here: only
' GetFile and the file's DateLastModified, its real last-write time, as frmBackup and frmRestore
' call them.
Imports System.Runtime.InteropServices

Namespace Scripting

    <ProgId("Scripting.FileSystemObject"), ComVisible(True)>
    Public Class FileSystemObject
        Public Function GetFile(FilePath As String) As File
            Return New File(FilePath)
        End Function
    End Class

    Public Class File
        Private ReadOnly FilePath As String

        Friend Sub New(filePath As String)
            If Not IO.File.Exists(filePath) Then Throw New IO.FileNotFoundException("File not found", filePath)
            Me.FilePath = filePath
        End Sub

        Public ReadOnly Property DateLastModified As Date
            Get
                Return IO.File.GetLastWriteTime(FilePath)
            End Get
        End Property
    End Class

End Namespace
