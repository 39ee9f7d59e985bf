' Shared helpers for the log viewer's forms: checks whether a form is open, colours a focused
' field, draws on a print page, works out month boundaries, saves and reads clipboard text, stores
' settings in the registry and exports grids to Excel. Settings stay under the current user's key,
' below a subkey named after the application. GetDbPathString reads those settings through
' Reg_Get_Value and feeds funcDataBaseConnect. That call fills the shared SqlConnectString, which
' the rest of the program can use to open connections.
Imports System.Drawing.Brushes
Imports System.Windows.Forms
Imports System.Data
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Microsoft.Win32


Namespace LogViewer
Module modFormFunction
    '------------------------------------------------------------------------------------------
    Public REGKEY_APPNAME As String = Application.ProductName.ToString
    Public REGKEY_APPVER As String = Application.ProductVersion.ToString
    Public REGKEY_APPPATH As String = Application.StartupPath
    Public Const REGKEY_REGISTRYPATH As String = "SOFTWARE"
    Public Const REGKEY_DATABASEPATH As String = "DATABASEPATH"
    Public Const REGKEY_DATABASEPORT As String = "DATABASEPORT"
    Public Const REGKEY_DATABASEBACKUPPATH As String = "DATABASEBACKUPPATH"
    '------------------------------------------------------------------------------------------
    Public SqlConnectString As New SqlConnectionStringBuilder
    Private DbUserId As String, DbUserPassword As String, DbInitialCatalog As String, DbConnectionTimeout As Integer
    Public DbConnectStatus As Boolean

    ''' <summary>
    ''' Compares the Name of each open form in the application with fNm and stops at the first
    ''' match. It returns False when nothing matches or no forms are open.
    ''' </summary>
    Public Function IsOpenedSdiForm(fNm As String) As Boolean
        IsOpenedSdiForm = False
        For Each cHForm In Application.OpenForms
            If cHForm.Name = fNm Then
                IsOpenedSdiForm = True
                Exit For
            Else
                IsOpenedSdiForm = False
            End If
        Next
    End Function

    ''' <summary>
    ''' Like IsOpenedSdiForm, but it searches only the MDI children of ParentsForm. Forms opened
    ''' anywhere else are not found.
    ''' </summary>
    Public Function IsOpenedMdiClientForm(fNm As String, ByRef ParentsForm As Form) As Boolean
        IsOpenedMdiClientForm = False
        Dim mHForm As Form
        For Each mHForm In ParentsForm.MdiChildren
            If mHForm.Name = fNm Then
                IsOpenedMdiClientForm = True
                Exit For
            Else
                IsOpenedMdiClientForm = False
            End If
        Next
    End Function

    ''' <summary>
    ''' The object is late bound, so any control with a BackColor property works. A missing property
    ''' fails at run time, not at compile time.
    ''' </summary>
    Public Sub ColorGotFocus(ByRef obj As Object)
        obj.BackColor = Color.Cyan
    End Sub
    Public Sub ColorLostFocus(ByRef obj As Object)
        obj.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Draws a border that is thick pixels wide by stacking nested rectangles, each inset by one
    ''' pixel and two pixels smaller. With thick=3, i becomes 2 and offsets 0, 1 and 2 draw three
    ''' rectangles. A value of 0 or 1 still draws one rectangle.
    ''' </summary>
    Public Sub BoxOut(x1 As Long, y1 As Long, width As Long, height As Long, thick As Long, e As PrintPageEventArgs)
        thick = thick - 1 ' to account for width of line 
        If (thick < 0) Then thick = 0

        Dim offset As Long = 0 ' used to control border width. 
        Dim i As Long = thick
        While (offset <= i)
            e.Graphics.DrawRectangle(System.Drawing.Pens.Black, x1 + offset, y1 + offset, width - offset * 2, height - offset * 2)
            Debug.Print(offset.ToString)
            offset = offset + 1
        End While

    End Sub
    'Simple line 
    Public Sub LineOut(x1 As Long, y1 As Long, x2 As Long, y2 As Long, e As PrintPageEventArgs)
        e.Graphics.DrawLine(System.Drawing.Pens.Black, x1, y1, x2, y2)
    End Sub
    ''' <summary>
    ''' 타이틀 출력 전용 함수...
    ''' </summary>
    Public Sub textOut(str As String, x As Long, y As Long, sz As Long, fnt As Font, e As PrintPageEventArgs)
        e.Graphics.DrawString(str, fnt, Black, x, y)
    End Sub
    Public Function GetPrintStringSize(str As String, fnt As Font, e As PrintPageEventArgs) As SizeF
        Return e.Graphics.MeasureString(str, fnt)
    End Function

    ''' <summary>
    ''' Returns the 1900-01-01 fallback if the date step fails. DateAdd clamps the day to the end of
    ''' a shorter month, so the 31st can become the 28th.
    ''' </summary>
    Public Function MovePrevMonth(ByRef dt As DateTimePicker) As Date
        MovePrevMonth = "1900-01-01"
        Try
            MovePrevMonth = CDate(DateAdd(DateInterval.Month, -1, dt.Value).ToString)
        Catch ex As Exception

        End Try
    End Function
    Public Function MoveNextMonth(ByRef dt As DateTimePicker) As Date
        MoveNextMonth = "1900-01-01"
        Try
            MoveNextMonth = CDate(DateAdd(DateInterval.Month, 1, dt.Value).ToString)
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Keeps the year and month of the picker's value and sets the day to 01. The text is then
    ''' parsed back into a Date.
    ''' </summary>
    Public Function DateFirstDay(ByRef dt As DateTimePicker) As Date
        DateFirstDay = "1900-01-01"
        Try
            DateFirstDay = CDate(Format(dt.Value, "yyyy-MM-01"))
        Catch ex As Exception
            Debug.Print(ex.Message.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Adds one month, moves to the first of that month, then steps back one day. A February value
    ''' becomes the first of March, then the last day of February.
    ''' </summary>
    Public Function DateLastDay(ByRef dt As DateTimePicker) As Date
        DateLastDay = "1900-01-31"
        Try
            DateLastDay = DateAdd(DateInterval.Day, -1, CDate(DateAdd(DateInterval.Month, 1, dt.Value).ToString("yyyy-MM-01")))
        Catch ex As Exception
            Debug.Print(ex.Message.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Assumes the string starts with "yyyy-MM". A string shorter than seven characters is returned
    ''' whole with "-01" added.
    ''' </summary>
    Public Function DateFirstDayOfString(vdt As String) As String
        DateFirstDayOfString = "1900-01-01"
        Try
            DateFirstDayOfString = Microsoft.VisualBasic.Left(vdt, 7) & "-01"
        Catch ex As Exception
            Debug.Print(ex.Message.ToString)
        End Try
    End Function
    Public Function DateLastDayOfString(vdt As String) As String
        ' CDate runs outside the Try, so text that cannot be parsed throws to the caller instead
        ' of returning the fallback.
        Dim TempDt As Date = CDate(vdt)
        DateLastDayOfString = "1900-01-31"
        Try
            ' Same month arithmetic as DateLastDay. The result is text in the current culture's
            ' short date format.
            DateLastDayOfString = DateAdd(DateInterval.Day, -1, CDate(DateAdd(DateInterval.Month, 1, TempDt).ToString("yyyy-MM-01"))).ToShortDateString
        Catch ex As Exception
            Debug.Print(ex.Message.ToString)
        End Try
    End Function

    Public Sub InitSlipGridRow(ByRef grd As C1.Win.C1FlexGrid.C1FlexGrid, r As Integer)
        ' Row 0 and negative indexes are left untouched, so only rows from 1 upward are cleared.
        If r <= 0 Then Exit Sub
        grd.Rows(r).Clear(ClearFlags.All)
    End Sub

    Public Sub ClipboardSet(txt As String)
        ' Trims leading and trailing whitespace before the text is stored.
        My.Computer.Clipboard.SetText(txt.Trim, TextDataFormat.Text)
    End Sub
    Public Function ClipboardGet() As String
        Return My.Computer.Clipboard.GetText(TextDataFormat.Text)
    End Function
    '--------------------------------------------------------------------------------------------------------
    Public Function GetDbPathString() As String
        ' Reading the port also writes its default when the value is missing from an existing key.
        ' A stored empty port gives the server name alone. Otherwise the result is "server,port",
        ' the form SqlClient accepts for a DataSource.
        If Reg_Get_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPORT, "49512") = "" Then
            Return Reg_Get_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPATH, "Localhost")
        Else
            Return Reg_Get_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPATH, "Localhost") & "," &
                   Reg_Get_Value(REGKEY_REGISTRYPATH, REGKEY_APPNAME, REGKEY_DATABASEPORT, "49512")
        End If
    End Function

    Public Function Reg_Get_Value(rKey1 As String, rKey2 As String, sVal As String, dVal As String) As String
        Dim str As String
        Try
            ' If the subkey rKey1\rKey2 doesn't exist, appKey is Nothing and GetValue throws. The
            ' catch then returns dVal without writing anything.
            Using rootKey As RegistryKey = Registry.CurrentUser.OpenSubKey(rKey1), appKey As RegistryKey = rootKey.OpenSubKey(rKey2)
                str = CType(appKey.GetValue(sVal, Nothing), String)
            End Using
            ' The value is missing under an existing key, so the default dVal is written first and
            ' then returned through a second lookup that uses dVal as its fallback.
            If IsNothing(str) Then
                Reg_Set_Value(rKey1, rKey2, sVal, dVal)
                Reg_Get_Value = CType(Registry.CurrentUser.GetValue(rKey1 & "\" & rKey2 & "\" & sVal, dVal), String)
            Else
                Reg_Get_Value = str
            End If

        Catch ex As Exception
            Reg_Get_Value = dVal
        End Try
    End Function
    Public Sub Reg_Set_Value(rKey1 As String, rKey2 As String, sVal As String, dVal As String)
        Try
            ' CreateSubKey opens a key that already exists or creates it, so both levels exist
            ' before the value is written.
            Using rootKey As RegistryKey = Registry.CurrentUser.CreateSubKey(rKey1), regKey As RegistryKey = rootKey.CreateSubKey(rKey2)
                regKey.SetValue(sVal, dVal)
            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message, "레지스트리 오류 / 사용함수:Reg_Set_Value")
        End Try
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------
    Public Function funcDataBaseConnect() As Boolean
        ' The login comes from the application config. The server address comes from the registry
        ' through GetDbPathString.
        DbUserId = Configuration.ConfigurationManager.AppSettings("DbUserId")
        DbUserPassword = Configuration.ConfigurationManager.AppSettings("DbUserPassword")
        DbInitialCatalog = "LIGHTERP"
        DbConnectionTimeout = 5
        Dim TempConnectState As Boolean = False

        Try
            SqlConnectString.DataSource = GetDbPathString()
            SqlConnectString.UserID = DbUserId
            SqlConnectString.Password = DbUserPassword
            SqlConnectString.InitialCatalog = DbInitialCatalog
            ' With this set to True, the password stays readable in the connection string after a
            ' connection opens.
            SqlConnectString.PersistSecurityInfo = True
            SqlConnectString.ConnectTimeout = DbConnectionTimeout
            Cursor.Current = Cursors.Default
        Catch ex As Exception

        End Try
        Cursor.Current = Cursors.Default
        Return TempConnectState
    End Function
    ''' <summary>
    ''' Opens a save dialog and writes the grid to the chosen file, keeping fixed cells and merged
    ''' ranges. If the user cancels, nothing happens.
    ''' </summary>
    Public Sub ExportXLS(formobj As Form, ByRef fGrid As C1.Win.C1FlexGrid.C1FlexGrid, fname As String)
        Dim fd As New SaveFileDialog()

        ' With AddExtension off, the name the user types is used exactly as entered.
        fd.AddExtension = False
        fd.DefaultExt = "xlsx"
        fd.Filter = "xlsx files (*.xlsx)|"
        fd.FilterIndex = 1
        fd.RestoreDirectory = True
        fd.FileName = fname

        Dim dr As DialogResult = fd.ShowDialog()

        If dr = DialogResult.OK Then
            Try
                ' The form is disabled and shows a wait cursor during the save. Finally restores
                ' both whether the save succeeds or fails.
                formobj.Enabled = False
                formobj.Cursor = Cursors.WaitCursor
                fGrid.SaveExcel(fd.FileName, FileFlags.IncludeFixedCells Or FileFlags.ExportMergedRanges)
                MessageBox.Show(fd.FileName & " 파일 저장성공...", "저장성공", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show("파일저장실패 : " & ex.Message)
            Finally
                formobj.Enabled = True
                formobj.Cursor = Cursors.Default
                fd = Nothing
            End Try
        End If
    End Sub

End Module
End Namespace
