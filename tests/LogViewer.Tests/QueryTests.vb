' Runs queries through fmMain against the seeded database and reads the result from the
' DataGridView inside grdResult. Shown clears the registry key first, so every query starts on the
' default server at port 49512. The last test points the settings dialog at another port and
' checks that queries follow it.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports Microsoft.Win32
Imports OfficeOpenXml
Imports LogViewer

' Runs against the LIGHTERP stand-in (stubs/sqlserver) on 127.0.0.1:49512 and :49513, seeded with
' sample.sql.
Public Class QueryTests
    Private Shared Function Query(f As fmMain, start As Date, finish As Date) As DataGridView
        f.dtStart.Value = start
        f.dtEnd.Value = finish
        f.btnResult.PerformClick()
        ' The DataGridView is the grid's first child control.
        Return CType(f.grdResult.Controls(0), DataGridView)
    End Function

    Private Shared Function Cells(grid As DataGridView, column As String) As String()
        ' FormattedValue is used so the values are compared as the column's format shows them.
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(column).FormattedValue)).ToArray()
    End Function

    Private Shared Function Shown() As fmMain
        Registry.CurrentUser.CreateSubKey("SOFTWARE").DeleteSubKeyTree(REGKEY_APPNAME, False)
        Dim f As New fmMain()
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub QueryFillsGridWithTheDaysInRange()
        Using f As fmMain = Shown()
            ' A range from mid-afternoon to mid-afternoon still returns whole days: the 13:45:10
            ' entry on the 11th is the third row.
            Dim grid = Query(f, #2026-03-10 15:00:00#, #2026-03-11 15:00:00#)
            Assert.Equal({"사원ID", "사원명", "작업일시", "작업명", "작업테이블", "결과"}, grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name))
            Assert.Equal({"E2", "E1", "E9"}, Cells(grid, "사원ID"))
            ' E9 has no name, so its cell is empty.
            Assert.Equal({"이영희", "김철수", ""}, Cells(grid, "사원명"))
            ' The date column shows in the "F" pattern, the full date and long time.
            Assert.Equal(#2026-03-11 13:45:10#.ToString("F"), Cells(grid, "작업일시")(2))
        End Using
    End Sub

    <Fact>
    Public Sub ExportSavesGridAsXlsx()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".xlsx")
        Using f As fmMain = Shown(), m As New Modal(Sub(d) If d.GetType().Name = "DialogForm" Then Modal.ChooseFile(d, path))
            f.btnSaveXls.PerformClick()
            ' With an empty grid, export only shows this message.
            Assert.Equal({"조회결과 없음|검색 결과가 없습니다."}, m.Messages)
            Query(f, #2026-03-09#, #2026-03-09#)
            f.btnSaveXls.PerformClick()
            Assert.Equal("저장성공|" & path & " 파일 저장성공...", m.Messages(1))
        End Using
        Using package As New ExcelPackage(New FileInfo(path))
            Dim sheet = package.Workbook.Worksheets(1)
            Assert.Equal({"사원ID", "사원명", "작업일시", "작업명", "작업테이블", "결과"}, Enumerable.Range(1, 6).Select(Function(c) sheet.Cells(1, c).Text))
            Assert.Equal({"E1", "김철수", "로그인", "TBL_USER", "OK"}, {1, 2, 4, 5, 6}.Select(Function(c) sheet.Cells(2, c).Text))
            ' The date is stored as a number in the cell, so it is read back through FromOADate;
            ' 23:59:59 on 03-09 shows that the end day is included.
            Assert.Equal(#2026-03-09 23:59:59#, Date.FromOADate(CDbl(sheet.Cells(2, 3).Value)))
            ' Row 3 is empty because the query returned one row.
            Assert.Null(sheet.Cells(3, 1).Value)
        End Using
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub QueryGoesToTheServerSetInSettings()
        Using f As fmMain = Shown()
            Dim server As String = Nothing
            Using m As New Modal(Sub(d)
                                     If TypeOf d IsNot fmChangeDbPath Then Exit Sub
                                     Dim dialog = CType(d, fmChangeDbPath)
                                     dialog.txtChangeDbPath.Text = "127.0.0.1"
                                     dialog.txtChangeDbPort.Text = server
                                     dialog.btnSave.PerformClick()
                                 End Sub)
                Dim link = Sub(port As String)
                               server = port
                               GetType(fmMain).GetMethod("lnkSvrconfig_LinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).
                                   Invoke(f, {f.lnkSvrconfig, New LinkLabelLinkClickedEventArgs(f.lnkSvrconfig.Links(0))})
                           End Sub
                link("49599")
                ' A port with no server gives no rows and an error message box.
                Assert.Equal(0, Query(f, #2026-03-10#, #2026-03-10#).Rows.Count)
                Assert.StartsWith("|-- 에러 --", m.Messages.Single())
                link("49513")
                ' The label shows path and port joined by a comma.
                Assert.Equal("127.0.0.1,49513", f.lblDbPath2.Text)
                Assert.Equal({"E2", "E1"}, Cells(Query(f, #2026-03-10#, #2026-03-10#), "사원ID"))
            End Using
        End Using
        ' The key is removed so later tests get the default server.
        Registry.CurrentUser.CreateSubKey("SOFTWARE").DeleteSubKeyTree(REGKEY_APPNAME, False)
    End Sub
End Class
