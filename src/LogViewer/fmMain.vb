' Implements a log viewer form that lists rows of TBL_EMP_HIS, joined to TBL_EMP for the employee
' name, within a date range picked with dtStart and dtEnd. The period buttons only move the two
' pickers and empty the grid. btnResult then joins MakeSqlSelect and MakeSqlWhere, runs the query
' through GetData with the dates as parameters, and binds the table to grdResult through
' bindingSource1. The server shown in lblDbPath2 comes from GetDbPathString, and changing it
' reconnects and updates DbConnectStatus. Export is refused while the grid holds only its header
' row.
Namespace LogViewer
Public Class fmMain
    ''' <summary>
    ''' Sits between the DataTable from GetData and grdResult; it is set to Nothing before each new
    ''' query or reset so the grid drops the old table.
    ''' </summary>
    Private bindingSource1 As New BindingSource()
    ''' <summary>
    ''' Holds the full text of the last query built in btnResult_Click.
    ''' </summary>
    Private QrySql As String = ""
    '-----------------------------------------------------------------------
    Private Sub SetGridFormat()
        ' Runs after binding, when the columns already exist. Any column whose name contains the
        ' alias given to H.JOB_DT gets the standard .NET full date/time pattern "F". InStr with
        ' CompareMethod.Text ignores case, and a nonzero position counts as True.
        For Each g As C1.Win.C1FlexGrid.Column In grdResult.Cols
            Try
                If InStr(g.Name, "작업일시", CompareMethod.Text) Then
                    g.Format = "F"
                End If
            Catch ex As Exception
                Debug.Print("집계 오류")
            End Try
        Next
    End Sub
    Private Sub fmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The label shows the same server string that lnkSvrconfig_LinkClicked later compares
            ' to detect a change.
            lblDbPath2.Text = GetDbPathString()
            ' The Boolean result is ignored here, unlike in lnkSvrconfig_LinkClicked, which stores
            ' it in DbConnectStatus.
            funcDataBaseConnect()

        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Sub


    Private Sub fmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Disposing the form closes the window.
        Me.Dispose()
    End Sub


    Private Sub btnToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToday.Click
        dtStart.Value = Now()
        dtEnd.Value = Now()
        ' Each period button clears the grid so that it never shows rows from a range other than
        ' the pickers' one.
        InitGrid(grdResult)
    End Sub
    '-----------------------------------------------------------------------
    Private Sub btnPrevDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevDay.Click
        dtStart.Value = dtStart.Value.AddDays(-1)
        ' The end picker is copied from the shifted start, so a multi-day range collapses to one
        ' day. GetData's exclusive end of end+1 day still covers that whole day.
        dtEnd.Value = dtStart.Value
        InitGrid(grdResult)
    End Sub
    '-----------------------------------------------------------------------
    Private Sub btnNextDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextDay.Click
        dtStart.Value = dtStart.Value.AddDays(1)
        dtEnd.Value = dtStart.Value
        InitGrid(grdResult)
    End Sub
    '-----------------------------------------------------------------------
    Private Sub btnNowMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNowMonth.Click
        dtStart.Value = DateFirstDayOfString(Now.ToShortDateString)
        dtEnd.Value = DateLastDayOfString(Now.ToShortDateString)
        InitGrid(grdResult)
    End Sub
    '-----------------------------------------------------------------------
    Private Sub btnPrevMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevMonth.Click
        ' Shifts the start by one month and passes it to DateFirstDayOfString. The end is then
        ' computed from the new start, so both come from the same month string.
        dtStart.Value = DateFirstDayOfString(dtStart.Value.AddMonths(-1).ToShortDateString)
        dtEnd.Value = DateLastDayOfString(dtStart.Value.ToShortDateString)
        InitGrid(grdResult)
    End Sub
    '-----------------------------------------------------------------------
    Private Sub btnNextMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextMonth.Click
        dtStart.Value = DateFirstDayOfString(dtStart.Value.AddMonths(1).ToShortDateString)
        dtEnd.Value = DateLastDayOfString(dtStart.Value.ToShortDateString)
        InitGrid(grdResult)
    End Sub
    '-----------------------------------------------------------------------
    Private Sub btnNowYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNowYear.Click
        ' This takes the first four characters of the short date string as the year, which assumes
        ' the culture's short date starts with a four-digit year. The end passes December of that
        ' year to DateLastDayOfString.
        dtStart.Value = DateFirstDayOfString(Mid(Now.ToShortDateString, 1, 4) & "-01" & "-01")
        dtEnd.Value = DateLastDayOfString(Mid(Now.ToShortDateString, 1, 4) & "-12" & "-01")
        InitGrid(grdResult)
    End Sub
    '-----------------------------------------------------------------------
    Private Sub btnPrevYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevYear.Click
        dtStart.Value = DateFirstDayOfString(Mid(dtStart.Value.AddYears(-1).ToShortDateString, 1, 4) & "-01" & "-01")
        dtEnd.Value = DateLastDayOfString(Mid(dtStart.Value.ToShortDateString, 1, 4) & "-12" & "-01")
        InitGrid(grdResult)
    End Sub
    '-----------------------------------------------------------------------
    Private Sub btnNextYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextYear.Click
        dtStart.Value = DateFirstDayOfString(Mid(dtStart.Value.AddYears(1).ToShortDateString, 1, 4) & "-01" & "-01")
        dtEnd.Value = DateLastDayOfString(Mid(dtStart.Value.ToShortDateString, 1, 4) & "-12" & "-01")
        InitGrid(grdResult)
    End Sub
    '-----------------------------------------------------------------------
    Private Sub InitGrid(ByRef g As C1.Win.C1FlexGrid.C1FlexGrid)
        Try
            bindingSource1.DataSource = Nothing
            g.DataSource = Nothing
            ' Rows.Count = 1 keeps only the fixed header row, and the Clear call then blanks
            ' content from row 1 onward.
            g.Rows.Count = 1
            g.Clear(C1.Win.C1FlexGrid.ClearFlags.Content, 1, 0, g.Rows.Count - 1, g.Cols.Count - 1)
        Catch ex As Exception

        End Try
    End Sub
    Public Function GetDbPathString() As String
        ' The port is appended only when its lookup returns a non-empty string. That gives SQL
        ' Server's "server,port" data source form, for example the path followed by ",49512".
        If Reg_Get_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPORT, "49512") = "" Then
            Return Reg_Get_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPATH, "Localhost")
        Else
            Return Reg_Get_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPATH, "Localhost") & "," & Reg_Get_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPORT, "49512")
        End If
    End Function
    '-----------------------------------------------------------------------
    Private Shared Function GetData(ByVal sqlCommand As String, ByVal startDate As Date, ByVal endDate As Date) As DataTable
        ' ADO.NET's Fill opens the closed connection and closes it again afterwards, so no Open
        ' call is needed.
        Dim connection As New SqlClient.SqlConnection(SqlConnectString.ConnectionString)
        Dim command As New SqlClient.SqlCommand(sqlCommand, connection)
        ' The dates travel as typed DateTime parameters rather than being concatenated into the
        ' SQL text that MakeSqlWhere builds.
        command.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = startDate
        command.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = endDate
        Dim adapter As New SqlClient.SqlDataAdapter
        adapter.SelectCommand = command

        Dim table As New DataTable
        ' The invariant locale keeps the table's sorting and formatting independent of the user's
        ' culture.
        table.Locale = System.Globalization.CultureInfo.InvariantCulture
        adapter.Fill(table)
        Return table
    End Function
    '-----------------------------------------------------------------------
    Private Sub btnResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResult.Click
        Try
            ' MakeSqlSelect ends with a line break and MakeSqlWhere starts with "(", so the joined
            ' text reads "...ON ... Where ( ... )".
            QrySql = Me.MakeSqlSelect() + "Where" & vbCrLf & MakeSqlWhere()
            Debug.Print(QrySql)
            bindingSource1.DataSource = Nothing
            ' The grid is detached before the row reset so the reset does not act on a still-bound
            ' source.
            grdResult.DataSource = Nothing
            grdResult.Rows.Count = 1 '초기화
            ' Columns are generated from the query's column aliases, which SetGridFormat relies on
            ' to find the date column.
            grdResult.AutoGenerateColumns = True
            Cursor.Current = Cursors.WaitCursor
            ' The end date is made exclusive. If dtEnd shows day N at 15:30, @EndDate becomes
            ' midnight of day N+1, so rows up to the end of day N match while the start is
            ' truncated to midnight of its day.
            bindingSource1.DataSource = GetData(QrySql, dtStart.Value.Date, dtEnd.Value.AddDays(1).Date)
            ' Panel1 is disabled while the grid binds and resizes, and is re-enabled after.
            Me.Panel1.Enabled = False
            grdResult.DataSource = bindingSource1
            SetGridFormat()

            grdResult.AutoResize = True
            grdResult.AutoSizeCols()
            Cursor.Current = Cursors.Default
            Me.Panel1.Enabled = True
            grdResult.Focus()
        Catch ex As Exception
            MessageBox.Show("-- 에러 --" & vbCrLf & ex.Message & vbCrLf & "-- 관리자에게 문의하세요. --")
            ' Only the cursor is restored on failure.
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    '-----------------------------------------------------------------------
    Private Function MakeSqlSelect() As String
        Dim strTemp As String = ""
        strTemp += "SELECT                              " & vbCrLf
        strTemp += "    H.EMP_ID      AS 사원ID    ,    " & vbCrLf
        strTemp += "    E.EMP_NAME    AS 사원명    ,    " & vbCrLf
        strTemp += "    H.JOB_DT      AS 작업일시  ,    " & vbCrLf
        strTemp += "    H.JOB_TYPE    AS 작업명    ,    " & vbCrLf
        strTemp += "    H.JOB_TABLE   AS 작업테이블,    " & vbCrLf
        strTemp += "    H.JOB_RESULT  AS 결과           " & vbCrLf
        strTemp += "FROM                                " & vbCrLf
        strTemp += "    TBL_EMP_HIS AS H    LEFT JOIN   " & vbCrLf
        strTemp += "    TBL_EMP     AS E                " & vbCrLf
        strTemp += "    ON H.EMP_ID = E.EMP_ID          " & vbCrLf
        Return strTemp
    End Function
    '---------------------------------------------------------
    Private Function MakeSqlWhere() As String
        Dim strTemp As String = ""
        strTemp += "(                                                            " & vbCrLf
        strTemp += "H.JOB_DT >= @StartDate        " & vbCrLf
        strTemp += " AND                                                         " & vbCrLf
        ' The half-open range, >= start and < end, avoids double counting a row stamped exactly at
        ' midnight between adjacent ranges.
        strTemp += "H.JOB_DT < @EndDate" & vbCrLf
        strTemp += " )                                                           " & vbCrLf
        ' Sorts the result chronologically by JOB_DT.
        strTemp += "ORDER BY JOB_DT                                              " & vbCrLf
        Return strTemp
    End Function

    Private Sub lnkSvrconfig_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSvrconfig.LinkClicked
        Dim defaultPath As String = lblDbPath2.Text
        fmChangeDbPath.ShowDialog()
        lblDbPath2.Text = GetDbPathString()
        ' The server string is compared as text, so a reconnect is attempted only when the dialog
        ' changed the path or the port.
        If defaultPath = lblDbPath2.Text Then
        Else
            ' DbConnectStatus is reset first, so a failed or throwing connect leaves it False.
            DbConnectStatus = False
            If funcDataBaseConnect() Then
                DbConnectStatus = True
            Else
                DbConnectStatus = False
            End If
        End If

    End Sub

    Private Sub btnSaveXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveXls.Click
        ' A count of 1 or less means only the header row exists, so there is nothing to export.
        If grdResult.Rows.Count <= 1 Then
            MessageBox.Show("검색 결과가 없습니다.", "조회결과 없음", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ExportXLS(Me, grdResult, "로그조회 결과")
        End If
    End Sub

End Class
End Namespace
