' Stand-in for the Windows Scripting Runtime (Scripting.FileSystemObject), which Mono has no COM for.
' CreateObject("Scripting.FileSystemObject") finds this class by its ProgId. It holds only the
' members that ModCommon.CreteDbConnection calls, and reads the real file.

<System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject

    Public Function FileExists(ByVal FileSpec As String) As Boolean
        Return System.IO.File.Exists(FileSpec)
    End Function

    ' Opened for reading only, and shared, so that others may still write or delete the file.
    Public Function OpenTextFile(ByVal FileName As String) As TextStream
        Return New TextStream(New System.IO.StreamReader(New System.IO.FileStream(FileName, System.IO.FileMode.Open,
            System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite Or System.IO.FileShare.Delete)))
    End Function
End Class

' The text stream that OpenTextFile returns: read line by line until AtEndOfStream.
Public Class TextStream
    Private ReadOnly m_Reader As System.IO.StreamReader

    Public Sub New(ByVal Reader As System.IO.StreamReader)
        m_Reader = Reader
    End Sub

    Public ReadOnly Property AtEndOfStream As Boolean
        Get
            Return m_Reader.Peek() < 0
        End Get
    End Property

    Public Function ReadLine() As String
        Return m_Reader.ReadLine()
    End Function

    Public Sub Close()
        m_Reader.Close()
    End Sub
End Class
