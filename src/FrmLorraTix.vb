''' <summary>
''' Lets the user pick a result Id and shows that result's program, unit, torque and angle readings,
''' with their limits and pass state, in a one-row grid. On load the form opens the database
''' connection, fills the combo with every Id from the Result table, and builds the grid columns
''' plus row 0. FillGrid has to have run before LoadGrid, which writes only into row 0 and finds
''' each cell by column name. Choosing an item in the combo runs LoadGrid, which queries the result,
''' decides which returned row holds the torque limits and which the angle limits, and grades each
''' reading with OkNtOk. The button reloads the Id list without touching the grid.
''' </summary>
Public Class FrmLorraTix

    Private Sub FrmLorraTix_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' If the connection fails, End stops the whole application at once, so the combo and grid
        ' are never built and no handler below runs.
        If CreteDbConnection() = False Then
            End
        End If
        ' FillGrid must come before any LoadGrid call, since LoadGrid writes into row 0 by column
        ' name; filling the combo first selects no item, so nothing loads yet.
        FillCombo()
        FillGrid()
    End Sub

    ''' <summary>
    ''' Restricts typing in the combo to digits, matching the Integer that LoadGrid takes.
    ''' </summary>
    Private Sub CboResultID_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CboResultID.KeyPress

        ' Asc gives the character's code, for example 55 for the digit 7, which the range test
        ' below compares.
        Dim m_KeyCode As Integer = Asc(e.KeyChar)

        ' Only key codes 48 to 57, the digits 0 to 9, and Backspace (8) get through. Every other
        ' key is marked handled and dropped.
        If (m_KeyCode < 48 Or m_KeyCode > 57) And m_KeyCode <> 8 Then

            e.Handled = True

        End If


    End Sub

    Private Sub CboResultID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboResultID.SelectedIndexChanged
        ' The wait cursor covers the synchronous query and grid update and is set back afterwards.
        Cursor.Current = Cursors.WaitCursor
        ' SelectedIndex is -1 when nothing is picked, for instance after FillCombo clears the
        ' items, so no query runs then.
        If CboResultID.SelectedIndex >= 0 Then
            ' The item text is converted implicitly to LoadGrid's Integer parameter, so an item
            ' such as "42" loads result 42.
            LoadGrid(CboResultID.SelectedItem.ToString)
        End If
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub FillCombo()
        Dim m_Dataset As DataSet
        Dim m_Index As Integer
        Dim m_String As String

        Try

            m_Index = 0

            ' The query has no ORDER BY, so the Ids appear in whatever order the database returns
            ' them.
            m_String = " Select Id from Result"

            m_Dataset = ModCommon.DataSetReturn(m_String) 'pass as sql string

            ' Clear runs only after the query has returned, so a query that throws leaves the
            ' previous list in place.
            CboResultID.Items.Clear()

            For m_Index = 0 To m_Dataset.Tables(0).Rows.Count - 1

                ' Each Id is stored as text; the selection handler turns it back into a number.
                CboResultID.Items.Add(m_Dataset.Tables(0).Rows(m_Index)("Id").ToString)

            Next

            m_Dataset.Dispose()

        Catch ex As Exception
            ' Errors are shown with the method name appended rather than rethrown; LoadGrid and
            ' FillGrid follow the same pattern.
            MessageBox.Show(ex.Message & "  FillCombo()")

        End Try

    End Sub

    ''' <summary>
    ''' Queries one result by Id and overwrites the cells of grid row 0; cells are addressed by the
    ''' column names FillGrid creates, so renaming a column there means changing it here too.
    ''' </summary>
    Private Sub LoadGrid(ByVal s_ResultId As Integer)
        Dim m_Dataset As DataSet
        Dim m_index_Torque As Integer
        Dim m_index_angle As Integer
        Dim m_String As String
        Dim m_ParameterType As String


        Try

            m_ParameterType = ""
            m_index_Torque = 0
            m_index_angle = 0
            ' The query is three SELECTs joined by UNION that differ only in which ResultValue
            ' table is left-joined as rv. No rv or rvt column is selected and left joins remove no
            ' rows, so each SELECT yields the same set and UNION collapses them into distinct
            ' rows. The rows that remain differ by program parameter, one per ProgramParameter of
            ' the result's program, or by tool.
            m_String = "select distinct  r.ID ,r.ProgramID,P.Name,r.ResultDateTime,u.ID UnitId,u.Name 'Unit',RT.FinalAngle,"
            m_String = m_String & " RT.FinalTorque, PP.ParameterValue, PP.LimitHigh, PP.LimitLow, st.ShortDescription ,"
            m_String = m_String & " PPT.ShortDescription,RTL.ToolId, TL.Identifier,RST.LanguageConstant "
            m_String = m_String & " from Result r"
            m_String = m_String & " left outer join Unit u on r.UnitID = u.ID"
            m_String = m_String & " left outer join Program P on r.ProgramID = P.ID"
            m_String = m_String & " left outer join ProgramParameter PP on r.ProgramID = PP.ProgramID"
            m_String = m_String & " left outer join ProgramParameterType PPT on PP.ProgramParameterTypeID = PPT.ID"
            m_String = m_String & " left outer join ResultStatusType RST on r.ResultStatusTypeID = RST.ID"
            m_String = m_String & " left outer join ResultTightening RT on r.ID = RT.ResultID"
            ' These inner joins drop any result without a ResultToTool link to an existing Tool,
            ' so such an Id returns no rows and the "Select Result id" message shows.
            m_String = m_String & " inner join ResultToTool RTL on  RTL.ResultID = r.ID "
            m_String = m_String & " inner join Tool TL on RTL.ToolID = TL.ID"
            m_String = m_String & " left outer join SystemType st on u.SystemTypeID = st.ID"
            m_String = m_String & " left join ResultValueInteger rv on rv.ResultID = r.ID"
            m_String = m_String & " left join ResultValueType rvt on rvt.ID = rv.ResultValueTypeID"
            ' The Integer Id is written into the SQL text as digits; the trailing empty string
            ' adds nothing.
            m_String = m_String & " where r.id = " & s_ResultId & ""
            ' This condition drops rows where the Unit join found no match, so a result with no
            ' matching unit also returns nothing despite the outer join.
            m_String = m_String & " and r.UnitID = u.ID"
            m_String = m_String & " union"
            m_String = m_String & " select r.ID ,r.ProgramID,P.Name,r.ResultDateTime,u.ID,u.Name,RT.FinalAngle,"
            m_String = m_String & " RT.FinalTorque, PP.ParameterValue, PP.LimitHigh, PP.LimitLow, st.ShortDescription,"
            m_String = m_String & " PPT.ShortDescription,RTL.ToolId, TL.Identifier,RST.LanguageConstant"
            m_String = m_String & "  from Result r"
            m_String = m_String & " left outer join Unit u on r.UnitID = u.ID"
            m_String = m_String & " left outer join Program P on r.ProgramID = P.ID"
            m_String = m_String & " left outer join ProgramParameter PP on r.ProgramID = PP.ProgramID"
            m_String = m_String & " left outer join ProgramParameterType PPT on PP.ProgramParameterTypeID = PPT.ID"
            m_String = m_String & " left outer join ResultStatusType RST on r.ResultStatusTypeID = RST.ID"
            m_String = m_String & " left outer join ResultTightening RT on r.ID = RT.ResultID"
            m_String = m_String & " inner join ResultToTool RTL on  RTL.ResultID = r.ID "
            m_String = m_String & " inner join Tool TL on RTL.ToolID = TL.ID"
            m_String = m_String & " left outer join SystemType st on u.SystemTypeID = st.ID"
            m_String = m_String & " left outer join ResultValueString rv on rv.ResultID = r.ID"
            m_String = m_String & " left outer join ResultValueType rvt on rvt.ID = rv.ResultValueTypeID"
            m_String = m_String & " where r.id = " & s_ResultId & " And r.UnitID = u.ID"
            m_String = m_String & " union"
            m_String = m_String & " select r.ID ,r.ProgramID,P.Name,r.ResultDateTime,u.ID,u.Name,RT.FinalAngle,RT.FinalTorque,"
            m_String = m_String & " PP.ParameterValue,PP.LimitHigh,PP.LimitLow,st.ShortDescription,"
            m_String = m_String & " PPT.ShortDescription,RTL.ToolId,TL.Identifier,RST.LanguageConstant"
            m_String = m_String & " from Result r"
            m_String = m_String & " left outer join Unit u on r.UnitID = u.ID"
            m_String = m_String & " left outer join Program P on r.ProgramID = P.ID"
            m_String = m_String & " left outer join ProgramParameter PP on r.ProgramID = PP.ProgramID"
            m_String = m_String & " left outer join ProgramParameterType PPT on PP.ProgramParameterTypeID = PPT.ID"
            m_String = m_String & " left outer join ResultStatusType RST on r.ResultStatusTypeID = RST.ID"
            m_String = m_String & " left outer join ResultTightening RT on r.ID = RT.ResultID"
            m_String = m_String & " inner join ResultToTool RTL on  RTL.ResultID = r.ID "
            m_String = m_String & " inner join Tool TL on RTL.ToolID = TL.ID"
            m_String = m_String & " left outer join SystemType st on u.SystemTypeID = st.ID"
            m_String = m_String & " left outer join ResultValueFloat rv on rv.ResultID = r.ID"
            m_String = m_String & " left outer join ResultValueType rvt on rvt.ID = rv.ResultValueTypeID"
            m_String = m_String & " where r.id = " & s_ResultId & " and r.UnitID = u.ID "

            ' The query result is read from Tables(0) of the returned DataSet.
            m_Dataset = ModCommon.DataSetReturn(m_String)

            If m_Dataset.Tables(0).Rows.Count > 0 Then
                With DgvDisplay
                    ' ToString turns a NULL column into empty text, so a missing value shows as a
                    ' blank cell; the general columns are all read from row 0.
                    .Rows(0).Cells("ProgramId").Value = Trim(m_Dataset.Tables(0).Rows(0)("ProgramID").ToString)
                    .Rows(0).Cells("Program").Value = Trim(m_Dataset.Tables(0).Rows(0)("Name").ToString)
                    .Rows(0).Cells("ResultTime").Value = Trim(m_Dataset.Tables(0).Rows(0)("ResultDateTime").ToString)
                    .Rows(0).Cells("UnitId").Value = Trim(m_Dataset.Tables(0).Rows(0)("UnitId").ToString)
                    .Rows(0).Cells("Unit").Value = Trim(m_Dataset.Tables(0).Rows(0)("Unit").ToString)
                    ' ShortDescription1 is the parameter type's; ShortDescription is SystemType's.
                    m_ParameterType = Trim(m_Dataset.Tables(0).Rows(0)("ShortDescription1").ToString)
                    ' Row 0 is taken as the angle parameter when its type description contains
                    ' "Ang", and then row 1 holds the torque limits; otherwise row 0 is torque and
                    ' row 1 is angle. For example, a type of "Angle" in row 0 sends the torque
                    ' limits to row 1.
                    If m_ParameterType Like "*Ang*" Then

                        m_index_Torque = 1
                        m_index_angle = 0
                    Else
                        m_index_Torque = 0
                        m_index_angle = 1
                    End If
                    ' Reading row 1 needs at least two rows; with a single row this throws, the
                    ' catch shows its message, and cells already written keep their new values.
                    .Rows(0).Cells("TorqueUSL").Value = Trim(m_Dataset.Tables(0).Rows(m_index_Torque)("LimitHigh").ToString)
                    .Rows(0).Cells("TorqueLSL").Value = Trim(m_Dataset.Tables(0).Rows(m_index_Torque)("LimitLow").ToString)
                    .Rows(0).Cells("Torque").Value = Trim(m_Dataset.Tables(0).Rows(0)("FinalTorque").ToString)
                    ' Val reads the leading number and gives 0 for empty text, which is what a
                    ' NULL column becomes as text. A missing limit or value therefore counts as 0.
                    ' Val takes only "." as the decimal point, so numbers become text in the
                    ' invariant culture, whatever the machine's culture.
                    .Rows(0).Cells("TorqueStatus").Value = OkNtOk(Val(Convert.ToString(m_Dataset.Tables(0).Rows(m_index_Torque)("LimitHigh"), Globalization.CultureInfo.InvariantCulture)), _
                                                                  Val(Convert.ToString(m_Dataset.Tables(0).Rows(m_index_Torque)("LimitLow"), Globalization.CultureInfo.InvariantCulture)), _
                                                                  Val(Convert.ToString(m_Dataset.Tables(0).Rows(m_index_Torque)("FinalTorque"), Globalization.CultureInfo.InvariantCulture)))




                    ' Angle limits come from whichever row was not chosen for torque, and the
                    ' angle status is graded the same way as torque.
                    .Rows(0).Cells("AngleUSL").Value = Trim(m_Dataset.Tables(0).Rows(m_index_angle)("LimitHigh").ToString)
                    .Rows(0).Cells("AngleLSL").Value = Trim(m_Dataset.Tables(0).Rows(m_index_angle)("LimitLow").ToString)
                    .Rows(0).Cells("Angle").Value = Trim(m_Dataset.Tables(0).Rows(0)("FinalAngle").ToString)
                    .Rows(0).Cells("AngleStatus").Value = OkNtOk(Val(Convert.ToString(m_Dataset.Tables(0).Rows(m_index_angle)("LimitHigh"), Globalization.CultureInfo.InvariantCulture)), _
                                                                  Val(Convert.ToString(m_Dataset.Tables(0).Rows(m_index_angle)("LimitLow"), Globalization.CultureInfo.InvariantCulture)), _
                                                                  Val(Convert.ToString(m_Dataset.Tables(0).Rows(m_index_angle).Item("FinalAngle"), Globalization.CultureInfo.InvariantCulture)))

                    ' Status shows the LanguageConstant text of the result's status type as
                    ' stored, and the Tool Serial No. cell gets the Tool's Identifier.
                    .Rows(0).Cells("Status").Value = Trim(m_Dataset.Tables(0).Rows(0)("LanguageConstant").ToString)
                    .Rows(0).Cells("ToolSerialNo").Value = Trim(m_Dataset.Tables(0).Rows(0)("Identifier").ToString)


                End With

                m_Dataset.Dispose()
            Else

                ' With no rows the grid keeps the previous result's values.
                MessageBox.Show("Select Result id from list")

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & " LoadGrid()")

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds all columns from scratch, so calling it again gives the same layout. The first
    ''' argument to Columns.Add is the key LoadGrid uses, and the second is only the header text.
    ''' </summary>
    Private Sub FillGrid()
        Try
            With DgvDisplay
                .Columns.Clear()
                ' ReadOnly stops users from editing the cells, so only code sets them.
                .ReadOnly = True
                .RowHeadersVisible = False
                .Columns.Add("ProgramId", "ProgramId")
                ' DisplayedCells sizes each column to the content of its visible cells, so widths
                ' follow the loaded values.
                .Columns("ProgramId").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Columns.Add("Program", "Program")
                .Columns("Program").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Columns.Add("ResultTime", "Result Time")
                .Columns("ResultTime").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

                .Columns.Add("UnitId", "Unit Id")
                .Columns("UnitId").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Columns.Add("Unit", "Unit")
                .Columns("Unit").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Columns.Add("TorqueUSL", "Torque USL")
                .Columns("TorqueUSL").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

                .Columns.Add("TorqueLSL", "Torque LSL")
                .Columns("TorqueLSL").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Columns.Add("Torque", "Torque")
                .Columns("Torque").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

                .Columns.Add("TorqueStatus", "Torque Status")
                .Columns("TorqueStatus").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Columns.Add("AngleUSL", "Angle USL")
                .Columns("AngleUSL").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

                .Columns.Add("AngleLSL", "Angle LSL")
                .Columns("AngleLSL").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Columns.Add("Angle", "Angle")
                .Columns("Angle").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

                .Columns.Add("AngleStatus", "Angle Status")
                .Columns("AngleStatus").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Columns.Add("Status", "Status")
                .Columns("Status").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

                .Columns.Add("ToolSerialNo", "Tool Serial No.")
                .Columns("ToolSerialNo").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Columns.Add("Identifier", "Identifier")
                .Columns("Identifier").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                ' Row 0, the one LoadGrid writes into; the new-row placeholder keeps no values.
                .Rows.Add()
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message & " FillGrid()")
        End Try
    End Sub

    ''' <summary>
    ''' Grades a value against its limits: above USL gives HIGH, below LSL gives LOW, and anything
    ''' else, including a value equal to either limit, gives OK. With USL 12 and LSL 8, 12 gives OK
    ''' and 12.5 gives HIGH; with both limits missing and read as 0, a value of 5 gives HIGH. The
    ''' high test runs first, so it wins when the limits are inverted.
    ''' </summary>
    Private Function OkNtOk(ByVal i_USL As Double, ByVal i_LSL As Double, ByVal i_Value As Double) As String
        If i_Value > i_USL Then Return "HIGH"
        If i_Value < i_LSL Then Return "LOW"
        Return "OK"

    End Function

    ''' <summary>
    ''' Reloads the Id list from the Result table, so results added since the form opened appear;
    ''' the grid keeps its current values.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Cursor.Current = Cursors.WaitCursor
        FillCombo()
        Cursor.Current = Cursors.Default
    End Sub


End Class
