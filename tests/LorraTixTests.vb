' Runs against the results database of stubs/resultsdb (see README.md), through the form and
' module as the program joins them.
Imports System.IO
Imports System.Reflection

Public Class LorraTixTests
    Implements IDisposable

    ''' <summary>
    ''' Dispose writes back the config text read at construction, so each test may overwrite or
    ''' delete the file without affecting the next one.
    ''' </summary>
    Private ReadOnly m_ConfigFile As String = Path.Combine(Application.StartupPath, "DSNConfig.Inf")
    Private ReadOnly m_GoodConfig As String = File.ReadAllText(m_ConfigFile)
    Private m_Form As FrmLorraTix
    ''' <summary>
    ''' The culture is captured before any test changes it, so Dispose can put it back.
    ''' </summary>
    Private ReadOnly m_Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(m_ConfigFile, m_GoodConfig)
        If m_Form IsNot Nothing Then m_Form.Dispose()
        Threading.Thread.CurrentThread.CurrentCulture = m_Culture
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
        ' The timer polls every 50 ms, and its Tick keeps firing while the action's modal box runs
        ' its own message loop, so the box can be found and closed from here.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    ' Any open form that has a non-public instance field named msgbox_text is
                    ' taken as the message box.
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
        ' If the action opened no box, text is still Nothing when it is returned.
        timer.Dispose()
        Return text
    End Function

    <Fact>
    Public Sub StartConnectsAndListsEveryResultId()
        Dim ids As New List(Of String)
        Dim form = ShownForm()
        ' The form must be shown first, because ModCommon.Cnn is opened in its Load; the expected
        ' list is then read straight from the Result table over that same connection.
        Using reader = New Odbc.OdbcCommand("select ID from Result", ModCommon.Cnn).ExecuteReader()
            While reader.Read()
                ids.Add(reader(0).ToString())
            End While
        End Using
        ' Assert.Equal compares the sequences in order, so the combo must keep the query's row
        ' order as well as its contents.
        Assert.Equal(ids, form.CboResultID.Items.Cast(Of String)())
    End Sub

    <Theory>
    <InlineData(Nothing, "Configuration File does not exist.")>
    <InlineData("DSN LorraTix", "Config File is not proper.")>
    <InlineData("DSN: LorraTix" & vbLf & "User: lorratix" & vbLf & "Password: wrong", "Error In Connecting To The Back-End.....Verify DSN Name and Default driver specified")>
    Public Sub ConnectionFailureReturnsFalseWithItsMessage(ByVal config As String, ByVal message As String)
        ' Nothing deletes the file, the second case has no colon after DSN, and the third has a
        ' wrong password.
        If config Is Nothing Then File.Delete(m_ConfigFile) Else File.WriteAllText(m_ConfigFile, config)
        ' The flag starts True, so Assert.False shows that the call really returned False.
        Dim connected As Boolean = True
        Assert.Equal(message, MessageOf(Sub() connected = ModCommon.CreteDbConnection()))
        Assert.False(connected)
    End Sub

    ' Under a culture whose decimal separator is a comma the status must still read 11.4 as
    ' above USL 11.
    <Theory>
    <InlineData("en-US", "11.4")>
    <InlineData("de-DE", "11,4")>
    Public Sub ChoosingAnIdWhoseAngleRowComesFirstShowsItsValues(ByVal culture As String, ByVal torque As String)
        ' The culture is set before the form is built, so its parsing runs under it.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(culture)
        Dim form = ShownForm()
        form.CboResultID.SelectedItem = "1002"
        Dim row = form.DgvDisplay.Rows(0)
        Dim shown = {"TorqueUSL", "TorqueLSL", "Torque", "TorqueStatus", "AngleUSL", "AngleLSL", "Angle",
                     "AngleStatus", "Status", "ToolSerialNo"}.Select(Function(name) CStr(row.Cells(name).Value))
        ' Torque 11.4 is above USL 11, so it is HIGH; angle 60 equals USL 60, so it is OK; the
        ' overall status is RESULT_NOK.
        Assert.Equal({"11", "9", torque, "HIGH", "60", "30", "60", "OK", "RESULT_NOK", "SN-100874"}, shown)
    End Sub

    <Fact>
    Public Sub BothLimitsAreInclusive()
        ' The form is built but not shown, so Load does not run and no database is needed.
        m_Form = New FrmLorraTix()
        Dim okNtOk = GetType(FrmLorraTix).GetMethod("OkNtOk", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The arguments are passed as USL 50, LSL 40, then the value to check.
        Dim status = Function(value As Double) CStr(okNtOk.Invoke(m_Form, New Object() {50.0, 40.0, value}))
        ' Values exactly at 50 and 40 give OK, and 0.1 beyond either limit flips the status to
        ' HIGH or LOW.
        Assert.Equal({"OK", "OK", "HIGH", "LOW"}, {status(50), status(40), status(50.1), status(39.9)})
    End Sub

    <Fact>
    Public Sub AnIdWithNoUnitAsksForAnIdFromTheList()
        Dim form = ShownForm()
        ' 1004 is in the list but has no unit.
        Assert.Equal("Select Result id from list", MessageOf(Sub() form.CboResultID.SelectedItem = "1004"))
    End Sub

    <Fact>
    Public Sub OnlyDigitsAndBackspaceGetIntoTheResultIdBox()
        m_Form = New FrmLorraTix()
        ' Invoking the protected OnKeyPress raises the combo's KeyPress event as typing would,
        ' without needing focus.
        Dim onKeyPress = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim dropped = Function(key As Char)
                          Dim e As New KeyPressEventArgs(key)
                          onKeyPress.Invoke(m_Form.CboResultID, {e})
                          Return e.Handled
                      End Function
        ' A Handled value of True means the key was dropped, so the letter is rejected while the
        ' digit and ChrW(8), backspace, get through.
        Assert.Equal({True, False, False}, {dropped("a"c), dropped("7"c), dropped(ChrW(8))})
    End Sub
End Class
