' Opens a shared ODBC connection using settings from a text file beside the executable, then fills
' DataSets from SQL run over that connection. CreteDbConnection must succeed before DataSetReturn
' is called, because the query uses the module-level Cnn that it assigns. Errors are shown in
' message boxes instead of being thrown to the caller.
Imports System.Data.Odbc
Module ModCommon

    Public Cnn As OdbcConnection
    Function DataSetReturn(ByVal s_Sql As String) As DataSet

        Dim OdbcDa As New OdbcDataAdapter
        Dim ds As New DataSet
        Dim OdbCmd As OdbcCommand
        Try
            OdbCmd = New OdbcCommand(s_Sql, Cnn)
            OdbcDa.SelectCommand = OdbCmd
            ' Fill opens and closes Cnn itself only if it is closed; otherwise it uses the open
            ' connection.
            OdbcDa.Fill(ds)
            OdbcDa.Dispose()
            OdbCmd.Dispose()
            Return ds
        Catch ex As Exception
            ' After the message, the function returns Nothing, so callers must check for it.
            MsgBox(ex.Message)
        End Try
    End Function
    Function CreteDbConnection() As Boolean

        Try
            Dim fs As Object
            Dim File As Object

            Dim szFileName As String
            Dim szStr As String
            Dim I As Integer
            Dim szCnn As String

            Dim sz_DBUser As String
            Dim sz_DbName As String
            Dim sz_DbPassword As String
            szCnn = ""
            szFileName = ""
            sz_DbName = ""
            sz_DBUser = ""
            sz_DbPassword = ""
            fs = CreateObject("Scripting.FileSystemObject")

            szFileName = Application.StartupPath & "\DSNConfig.Inf"

            ' Exit Function here and at the malformed-line check leaves the Boolean result at its
            ' default, False.
            If fs.FileExists(szFileName) = False Then MessageBox.Show("Configuration File does not exist.") : Exit Function
            If fs.FileExists(szFileName) Then
                File = fs.OpenTextFile(szFileName)

                I = 1
                With File

                    While Not .AtEndOfStream
                        szStr = .ReadLine
                        If InStr(1, szStr, ":") = 0 Then MessageBox.Show("Config File is not proper.") : .Close() : Exit Function
                        ' Keeps the text after the first colon; for example "DSN:Sales" yields
                        ' "Sales".
                        szStr = Mid$(szStr, InStr(1, szStr, ":") + 1, Len(szStr))
                        ' The first three lines are taken in order as DSN name, user and password;
                        ' any further lines are read but ignored.
                        If I = 1 Then sz_DbName = Trim(szStr)
                        If I = 2 Then sz_DBUser = Trim(szStr)
                        If I = 3 Then sz_DbPassword = Trim(szStr)
                        I = I + 1

                    End While
                    .Close()
                End With
            End If
            szCnn = "dsn=" & sz_DbName & ";" & "uid=" & sz_DBUser & ";" & "pwd=" & sz_DbPassword & ";"
            Cnn = New OdbcConnection(szCnn)
            Try
                Cnn.Open()
                Return True
            Catch ex As Exception
                MessageBox.Show("Error In Connecting To The Back-End.....Verify DSN Name and Default driver specified")
                Return False
            End Try

        Catch ex As Exception
            MessageBox.Show(ex.Message & " CreteDbConnection()")
        End Try

    End Function


End Module
