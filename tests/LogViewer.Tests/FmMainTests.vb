' Tests fmMain of LogViewer: the start gate in modStartup.main, the server setting kept in the
' registry, the period buttons and the exit button. Tests in this assembly run one at a time
' because they share the registry key, the SqlConnectString global and Application.OpenForms.
' SetServer resets the key before a test. Modal answers the windows a step opens, records message
' boxes as caption|text, and hands every other form to the test's callback.
Imports System.Collections.Generic
Imports System.Reflection
Imports Microsoft.Win32
Imports LogViewer

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FmMainTests
    Private Shared Sub SetServer(path As String, port As String)
        ' Passing False to DeleteSubKeyTree means a missing key is not an error; a Nothing path
        ' leaves no values, so the form falls back to its defaults.
        Registry.CurrentUser.CreateSubKey("SOFTWARE").DeleteSubKeyTree(REGKEY_APPNAME, False)
        If path IsNot Nothing Then
            Reg_Set_Value("SOFTWARE", REGKEY_APPNAME, "DATABASEPATH", path)
            Reg_Set_Value("SOFTWARE", REGKEY_APPNAME, "DATABASEPORT", port)
        End If
    End Sub

    Private Shared Function Shown() As fmMain
        Dim f As New fmMain()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub StartGateNeedsAutorun()
        Dim opened As String = Nothing
        Using m As New Modal(Sub(f)
                                 opened = f.Text
                                 f.Close()
                             End Sub)
            modStartup.main(New String() {})
            ' Without /AutoRun, main only shows the message box and opens no form; with it, fmMain
            ' opens and Modal closes it after noting its title.
            Assert.Equal({"직접실행 제한|직접 실행되지 않습니다...!!" & vbNewLine & vbNewLine & "Launch 프로그램을 통해 실행됩니다."}, m.Messages)
            Assert.Null(opened)
            modStartup.main(New String() {"/AutoRun"})
            Assert.Equal("로그뷰어", opened)
        End Using
    End Sub

    <Fact>
    Public Sub LoadShowsServerAndBuildsConnection()
        SetServer(Nothing, Nothing)
        Using f As fmMain = Shown()
            ' With no registry values, the server is Localhost,49512, and the connection uses sa,
            ' LIGHTERP and a 5 second timeout.
            Assert.Equal("Localhost,49512", f.lblDbPath2.Text)
            Assert.Equal("Localhost,49512", SqlConnectString.DataSource)
            Assert.Equal("sa", SqlConnectString.UserID)
            Assert.Equal("LIGHTERP", SqlConnectString.InitialCatalog)
            Assert.Equal(5, SqlConnectString.ConnectTimeout)
        End Using
        SetServer("dbhost", "")
        Using f As fmMain = Shown()
            ' An empty port leaves the bare path with no comma.
            Assert.Equal("dbhost", f.lblDbPath2.Text)
            Assert.Equal("dbhost", SqlConnectString.DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub PeriodShortcutsSetRangeAndClearGrid()
        Dim table As New DataTable()
        table.Columns.Add("작업일시")
        table.Rows.Add("x")
        Using f As fmMain = Shown()
            Dim check = Sub(b As Button, start As String, finish As String)
                            f.grdResult.DataSource = table
                            ' One data row plus the header row gives 2; after each button the grid
                            ' is cleared back to the header alone.
                            Assert.Equal(2, f.grdResult.Rows.Count)
                            b.PerformClick()
                            Assert.Equal(CDate(start), f.dtStart.Value.Date)
                            Assert.Equal(CDate(finish), f.dtEnd.Value.Date)
                            Assert.Equal(1, f.grdResult.Rows.Count)
                        End Sub
            check(f.btnToday, Today.ToString("yyyy-MM-dd"), Today.ToString("yyyy-MM-dd"))
            f.dtStart.Value = #2026-03-01#
            ' The buttons work from dtStart: 2026-03-01 goes back to 02-28, since 2026 is not a
            ' leap year, and then forward to 03-01.
            check(f.btnPrevDay, "2026-02-28", "2026-02-28")
            check(f.btnNextDay, "2026-03-01", "2026-03-01")
            f.dtStart.Value = #2026-03-17#
            check(f.btnPrevMonth, "2026-02-01", "2026-02-28")
            check(f.btnNextMonth, "2026-03-01", "2026-03-31")
            ' Day 0 in DateSerial is the last day of the month before, so this is the last day of
            ' the current month.
            check(f.btnNowMonth, Today.ToString("yyyy-MM-01"), DateSerial(Today.Year, Today.Month + 1, 0).ToString("yyyy-MM-dd"))
            check(f.btnNowYear, Today.Year & "-01-01", Today.Year & "-12-31")
            f.dtStart.Value = #2026-05-05#
            ' From 2026-05-05, the next year is all of 2027; the previous year then counts back
            ' from 2027-01-01 to all of 2026.
            check(f.btnNextYear, "2027-01-01", "2027-12-31")
            check(f.btnPrevYear, "2026-01-01", "2026-12-31")
        End Using
    End Sub

    <Fact>
    Public Sub ServerSettingsSaveAndRebuildConnection()
        SetServer("dbhost", "1433")
        Using f As fmMain = Shown()
            ' The handler is private, so it is invoked by reflection with the label's first link.
            Dim link = Sub() GetType(fmMain).GetMethod("lnkSvrconfig_LinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).
                Invoke(f, {f.lnkSvrconfig, New LinkLabelLinkClickedEventArgs(f.lnkSvrconfig.Links(0))})
            Dim seen As New List(Of String)
            Dim answer As Action(Of fmChangeDbPath) = Nothing
            ' The lambda reads answer when each dialog appears, so reassigning it before each
            ' link() changes how the next dialog is answered.
            Using m As New Modal(Sub(d) If TypeOf d Is fmChangeDbPath Then answer(CType(d, fmChangeDbPath)))
                ' 취소 leaves everything as it was.
                answer = Sub(d)
                             seen.Add(d.lblCurrentDbPath.Text & "/" & d.txtChangeDbPath.Text & "/" & d.txtChangeDbPort.Text)
                             d.txtChangeDbPath.Text = "other"
                             d.btnCancel.PerformClick()
                         End Sub
                link()
                Assert.Equal({"dbhost/dbhost/1433"}, seen)
                Assert.Equal("dbhost,1433", f.lblDbPath2.Text)
                ' An empty path is refused and nothing is saved; the dialog stays open until 취소.
                answer = Sub(d)
                             d.txtChangeDbPath.Text = "  "
                             d.btnSave.PerformClick()
                             d.btnCancel.PerformClick()
                         End Sub
                link()
                Assert.Equal({"필수입력오류|경로를 입력하세요."}, m.Messages)
                Assert.Equal("dbhost", Reg_Get_Value("SOFTWARE", REGKEY_APPNAME, "DATABASEPATH", "None"))
                ' 테스트서버 주소로 fills localhost and clears the port; 저장 writes both.
                answer = Sub(d)
                             ' Labels have no PerformClick, so Modal.Click raises Click on the
                             ' label.
                             Modal.Click(d.lblTestServer)
                             d.btnSave.PerformClick()
                         End Sub
                link()
            End Using
            Assert.Equal("localhost", Reg_Get_Value("SOFTWARE", REGKEY_APPNAME, "DATABASEPATH", "None"))
            Assert.Equal("", Reg_Get_Value("SOFTWARE", REGKEY_APPNAME, "DATABASEPORT", "x"))
            Assert.Equal("localhost", f.lblDbPath2.Text)
            Assert.Equal("localhost", SqlConnectString.DataSource)
            ' The key is reset so later tests start from the default server.
            SetServer(Nothing, Nothing)
        End Using
    End Sub

    <Fact>
    Public Sub CloseEndsTheProgram()
        Dim main As fmMain = Nothing
        Using m As New Modal(Sub(f)
                                 main = CType(f, fmMain)
                                 main.btnExit.PerformClick()
                             End Sub)
            ' The lowercase /autorun still opens the form, so the switch is matched without regard
            ' to case.
            modStartup.main(New String() {"/autorun"})
        End Using
        Assert.True(main.IsDisposed)
        ' Exit disposes fmMain and leaves no form open.
        Assert.Empty(Application.OpenForms)
    End Sub
End Class
