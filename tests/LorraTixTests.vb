' Runs against the results database of stubs/resultsdb (see README.md), through the form and
' module as the program joins them.
Imports System.IO
Imports System.Reflection

Public Class LorraTixTests
    Implements IDisposable

    Private ReadOnly m_ConfigFile As String = Path.Combine(Application.StartupPath, "DSNConfig.Inf")
    Private ReadOnly m_GoodConfig As String = File.ReadAllText(m_ConfigFile)
    Private m_Form As FrmLorraTix

    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(m_ConfigFile, m_GoodConfig)
        If m_Form IsNot Nothing Then m_Form.Dispose()
    End Sub

    ' Shows the form, which connects and fills the Result ID list in its Load.
    Private Function ShownForm() As FrmLorraTix
        m_Form = New FrmLorraTix()
        m_Form.Show()
        Return m_Form
    End Function

    ' Runs the action, closes the message box it opens and returns that box's text.
    Private Shared Function MessageOf(ByVal action As Action) As String
        Dim text As String = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    Dim field = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If field IsNot Nothing Then
                        text = CStr(field.GetValue(box))
                        box.Close()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return text
    End Function

    <Fact>
    Public Sub StartConnectsAndListsEveryResultId()
        Dim ids As New List(Of String)
        Dim form = ShownForm()
        Using reader = New Odbc.OdbcCommand("select ID from Result", ModCommon.Cnn).ExecuteReader()
            While reader.Read()
                ids.Add(reader(0).ToString())
            End While
        End Using
        Assert.Equal(ids, form.CboResultID.Items.Cast(Of String)())
    End Sub

    <Theory>
    <InlineData(Nothing, "Configuration File does not exist.")>
    <InlineData("DSN LorraTix", "Config File is not proper.")>
    <InlineData("DSN: LorraTix" & vbLf & "User: lorratix" & vbLf & "Password: wrong", "Error In Connecting To The Back-End.....Verify DSN Name and Default driver specified")>
    Public Sub ConnectionFailureReturnsFalseWithItsMessage(ByVal config As String, ByVal message As String)
        If config Is Nothing Then File.Delete(m_ConfigFile) Else File.WriteAllText(m_ConfigFile, config)
        Dim connected As Boolean = True
        Assert.Equal(message, MessageOf(Sub() connected = ModCommon.CreteDbConnection()))
        Assert.False(connected)
    End Sub
End Class
