' Reads saved settings, mirrors a source log folder into a local folder, and lets the user filter
' that day's log lines by date, hour and server address, then chart hits per hour. Load and
' Bsave_Click share a key=value settings file in shift_jis. Every copy goes through CopyDirectory
' into "./" plus the save-folder name. Display_Click then reads "<day>.<extension>" from that
' folder and fills three parallel lists. The chart tab later re-parses the hour from the first of
' those lists.
Imports System.IO

Namespace LogViewer
Public Class IPlogViewer
    Private Sub Bfinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bfinish.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Fills the settings boxes, overlays any values from the settings file, copies the source
    ''' folder locally, then fills the year, month and day pickers with today selected.
    ''' </summary>
    Private Sub IPlogViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim filename As String
        Dim temp() As String
        filename = "system.ini"
        Dim BeforeFoleder As String = "C:\Program Files\delegate\log\80"


        ' Built-in defaults, shown when the settings file is absent or lacks a key.
        textBefolder.Text = "C:\Program Files\delegate\log\80"
        TextExt1.Text = "http"
        TextIP1.Text = "192"
        TextIP2.Text = "168"
        TextIP3.Text = "*"
        TextIP4.Text = "*"
        Textsave1.Text = "80"

      
        '１．必要な時に,iniファイルの作成
        If Dir(filename) <> "" Then
            ' Lines whose text before the first "=" matches one of four exact, case-sensitive keys
            ' overwrite the defaults. Other lines are ignored. BeforeFoleder is kept so the copy
            ' below uses the saved source folder.
            Dim reader As New StreamReader(filename, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim row As String = reader.ReadLine
            Dim temp2() As String
            Do Until IsNothing(row)
                temp = row.Split("=")

                If temp(0) = "BeforeFoleder" Then
                    textBefolder.Text = temp(1)
                    BeforeFoleder = temp(1)
                End If
                If temp(0) = "SaveFolderName" Then
                    Textsave1.Text = temp(1)
                End If
                If temp(0) = "SarverAddres" Then
                    ' The address is split on "." into exactly four boxes, so a saved value like
                    ' "192.168.*.*" gives "192", "168", "*", "*".
                    temp2 = temp(1).Split(".")
                    TextIP1.Text = temp2(0)
                    TextIP2.Text = temp2(1)
                    TextIP3.Text = temp2(2)
                    TextIP4.Text = temp2(3)
                End If
                If temp(0) = "Extension" Then
                    TextExt1.Text = temp(1)
                End If
                row = reader.ReadLine
            Loop
            reader.Close()
        Else
            ' With no settings file, an empty one is created, so Dir finds it on the next start
            ' and every default stays in force.
            Using fs As FileStream = File.Create("./system.ini")
            End Using
        End If


        ' Refreshes the local copy with overwrite on, so files already copied are replaced by the
        ' source versions.
        CopyDirectory(BeforeFoleder, "./" & Textsave1.Text, True)
        '現在が属する年を調べる
        Dim i As Integer
        Dim ys As String


        ' One entry per year from 2010 through the current year. In 2015, for example, the items
        ' are 2010 to 2015.
        For i = 2010 To Year(Now)
            ys = i.ToString()
            Combyear.Items.Add(ys)
        Next i
        ' Picks the last item, the current year. In 2015 the index is 2015 - 2010 = 5. The year
        ' must be chosen before the month so the February leap-year check reads it.
        Combyear.SelectedIndex = Year(Now) - 2010

        Dim d As Integer
        Dim ds As String
        ' A provisional 1 to 31 list. Setting the month below clears it and rebuilds it with that
        ' month's length.
        For d = 1 To 31
            ds = d.ToString()
            Combday.Items.Add(ds)
        Next d


        With Combmonth
            .Items.Add("Jan")
            .Items.Add("Feb")
            .Items.Add("Mar")
            .Items.Add("Apr")
            .Items.Add("May")
            .Items.Add("Jun")
            .Items.Add("Jul")
            .Items.Add("Aug")
            .Items.Add("Sep")
            .Items.Add("Oct")
            .Items.Add("Nov")
            .Items.Add("Dec")
            ' Changing the month raises Combmonth_SelectedIndexChanged, which clears and rebuilds
            ' Combday, so today is selected after it. Month order must stay Jan to Dec for this
            ' index to work.
            .SelectedIndex = Now.Month - 1

        End With
        ' Day is selected last because the month change just cleared and refilled Combday.
        Combday.SelectedIndex = Now.Day - 1


    End Sub
    ''' <summary>
    ''' Reads the chosen day's log file, keeps lines that pass every active filter, and adds time,
    ''' client field and URL field to the three lists at the same index.
    ''' </summary>
    Private Sub Display_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Display.Click
        Dim path As String
        Dim flg As Boolean = True
        Dim temp() As String
        Dim temp2() As String
        Dim row As String
        Dim MONTH As String
        Dim YEAR As String
        Listre1.Items.Clear()
        Listip.Items.Clear()
        Listtourl.Items.Clear()
        ' Only the day picks the file. Day 5 with extension "http" and save folder "80" gives
        ' "./80/05.http". Year and month are applied per line below.
        path = "./" & Textsave1.Text & "/" & Combday.Text.PadLeft(2, "0"c) & "." & TextExt1.Text
        '絞り込み機能
        '月を取得
        If Dir(path) <> "" Then
            Using reader As New StreamReader(path)
            Dim row_p As String = reader.ReadLine
            ' Year and month are matched by Like as substrings anywhere in the timestamp field.
            ' "Mar" matches any field containing "Mar".
            MONTH = "*" & Combmonth.Text & "*"
            YEAR = "*" & Combyear.Text & "*"
            Do Until IsNothing(row_p)
                ' Lines are split on single spaces. Field 0 is listed as the client, field 3 is
                ' the timestamp, and field 6 is the URL.
                temp = row_p.Split(" ")

                '同じサーバ限定
                If CheckHSAO.Checked = True Then
                    If temp(6) Like "http://" & TextIP1.Text & "." & TextIP2.Text & "." & TextIP3.Text & "." & TextIP4.Text & "*" Then
                    Else
                        flg = False
                    End If
                End If

                '月表示
                If temp(3) Like MONTH Then
                Else
                    flg = False
                End If
                '年表示
                If temp(3) Like YEAR Then
                Else
                    flg = False
                End If
                '時間表示
                temp2 = time(temp(3))
                ' Splitting the timestamp on ":" puts the hour at index 1. For
                ' "[05/Mar/2015:14:07:09", index 1 is "14", 2 is "07" and 3 is "09". When enabled,
                ' a line is kept only if before <= hour < after, so 9 and 17 keep hours 9 through
                ' 16.
                If CheckBox1.Checked = True Then
                    If Val(temp2(1)) < Val(Textbefore.Text) Or Val(temp2(1)) >= Val(Textafter.Text) Then
                        flg = False
                    End If
                End If


                If flg = True Then
                    ' Stored as hour, minute and second joined by Japanese unit characters. The
                    ' chart tab splits on the hour character to recover the hour.
                    row = temp2(1) & "時" & temp2(2) & "分" & temp2(3) & "秒"
                    Listre1.Items.Add(row)
                    Listip.Items.Add(temp(0))
                    Listtourl.Items.Add(temp(6))
                End If
                ' The keep-flag is reset per line, so one line's rejection does not carry to the
                ' next.
                flg = True
                row_p = reader.ReadLine()

            Loop
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds Combday with the month's length and leaves no day selected. February uses the year
    ''' picker's text, so 2012 gives 29 and 2013 gives 28.
    ''' </summary>
    Private Sub Combmonth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combmonth.SelectedIndexChanged
        Dim i As Integer
        Combday.Items.Clear()
        Dim day As Integer

        ' Feb gets 29 days in a leap year of Combyear.
        day = 31
        Select Case Combmonth.Text
            Case "Feb"
                day = If(Date.IsLeapYear(Val(Combyear.Text)), 29, 28)
            Case "Apr"
                day = 30
            Case "Jun"
                day = 30
            Case "Sep"
                day = 30
            Case "Nov"
                day = 30
            Case Else
                day = 31
        End Select

        For i = 1 To day
            Combday.Items.Add(i.ToString())
        Next
    End Sub

    ''' <summary>
    ''' Splits a timestamp on ":"; Display_Click reads indexes 1 to 3 as hour, minute and second.
    ''' </summary>
    Public Function time(ByRef temp As String) As String()
        time = temp.Split(":")
    End Function

    ''' <summary>
    ''' Type-ahead for years. Enter moves focus to the month picker. Each key's digit value is
    ''' appended to key_year, and the first year starting with the buffer is selected.
    ''' </summary>
    Private Sub Combyear_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Combyear.KeyPress
        Dim flg As Boolean = True
        If e.KeyChar = Chr(13) Then
            Combmonth.Focus()
        End If

        If e.KeyChar < "0"c Or "9"c < e.KeyChar Then
            e.Handled = True
        End If

        ' keynum returns 0 for a non-digit key, so Enter or a letter appends "0" to the buffer.
        key_year = key_year & keynum(e).ToString

        Dim a As Integer
        For a = 0 To Combyear.Items.Count - 1
            If Combyear.Items(a) Like key_year & "*" And flg Then
                Combyear.SelectedIndex = a
                flg = False
            End If
        Next
        ' With no prefix match the buffer empties and the current selection stays. The key is
        ' always marked handled, so the combo's own typing never runs.
        If flg Then
            key_year = ""
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Same type-ahead for days, with Enter moving to the Display button. Typing "1" then "2"
    ''' selects 12. A following "5" builds "125", which matches nothing, so the buffer resets and 12
    ''' stays selected.
    ''' </summary>
    Private Sub Combday_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Combday.KeyPress
        Dim flg As Boolean = True
        If e.KeyChar = Chr(13) Then
            Display.Focus()
        End If
        If e.KeyChar < "0"c Or "9"c < e.KeyChar Then
            e.Handled = True
        End If

        key_day = key_day & keynum(e).ToString

        Dim a As Integer
        For a = 0 To Combday.Items.Count - 1
            If Combday.Items(a) Like key_day & "*" And flg Then
                Combday.SelectedIndex = a
                flg = False
            End If
        Next
        If flg Then
            key_day = ""
        End If
        e.Handled = True

    End Sub
    ''' <summary>
    ''' Per-picker type-ahead buffers that persist between key presses and reset only when a prefix
    ''' finds no item.
    ''' </summary>
    Dim key_year As String
    Dim key_day As String
    Dim key_month As String
    ''' <summary>
    ''' Letter type-ahead for months, matched case-insensitively on prefix. "m" or "ma" selects Mar,
    ''' the first match, and "may" selects May. Enter moves to the day picker. Each selection change
    ''' here also rebuilds Combday.
    ''' </summary>
    Private Sub Combmonth_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Combmonth.KeyPress
        Dim flg As Boolean = True
        If e.KeyChar = Chr(13) Then
            Combday.Focus()
        End If

        If e.KeyChar >= "0"c And e.KeyChar <= "9"c Then
            e.Handled = True
        End If

        key_month = key_month & e.KeyChar.ToString()

        Dim a As Integer
        For a = 0 To Combmonth.Items.Count - 1
            If LCase(Combmonth.Items(a)) Like LCase(key_month) & "*" And flg Then
                Combmonth.SelectedIndex = a
                flg = False
            End If
        Next
        If flg Then
            key_month = ""
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Maps '0' through '9' to their values and any other key to 0.
    ''' </summary>
    Public Function keynum(ByRef test As KeyPressEventArgs) As Integer

        Select Case test.KeyChar
            Case "0"c
                Return 0
            Case "1"c
                Return 1
            Case "2"c
                Return 2
            Case "3"c
                Return 3
            Case "4"c
                Return 4
            Case "5"c
                Return 5
            Case "6"c
                Return 6
            Case "7"c
                Return 7
            Case "8"c
                Return 8
            Case "9"c
                Return 9
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Refreshes the local copy from whatever source folder is currently in the text box, even if
    ''' not yet saved.
    ''' </summary>
    Private Sub Bdetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bdetails.Click
        Dim BeforeFoleder As String = textBefolder.Text
        CopyDirectory(BeforeFoleder, "./" & Textsave1.Text, True)
    End Sub

    ''' <summary>
    ''' Two-argument form; existing destination files are left untouched.
    ''' </summary>
    Public Shared Sub CopyDirectory(stSourcePath As String, stDestPath As String)
        CopyDirectory(stSourcePath, stDestPath, False)
    End Sub

    ''' <summary>
    ''' Recursively copies files and subfolders from source to destination. When the destination
    ''' folder is new, overwrite is forced on, because nothing there can be replaced. With overwrite
    ''' off, only files missing from the destination are copied.
    ''' </summary>
    Public Shared Sub CopyDirectory(stSourcePath As String, stDestPath As String, bOverwrite As Boolean)
        'コピー先のフォルダが存在しないときは作成
        If System.IO.Directory.Exists(stDestPath) = False Then
            System.IO.Directory.CreateDirectory(stDestPath)
            ' A new destination folder takes the source folder's attributes.
            System.IO.File.SetAttributes(stDestPath,
                System.IO.File.GetAttributes(stSourcePath))
            '指定したフォルダが存在しなければ、
            '上書きしても意味がないため
            '引数の値に関係なくコピーする
            bOverwrite = True
        End If

        If bOverwrite = True Then
            'すべてのファイルをコピー
            Dim stFilePath As String
            For Each stFilePath In System.IO.Directory.GetFiles(
                stSourcePath)
                Dim stNewPath As String = System.IO.Path.Combine(
                    stDestPath, System.IO.Path.GetFileName(stFilePath))
                System.IO.File.Copy(stFilePath, stNewPath, True)
            Next
        Else
            '上書きしない時は
            'コピー先に同じファイルがない時のみコピー
            Dim stFilePath As String
            For Each stFilePath In System.IO.Directory.GetFiles(
                stSourcePath)
                Dim stNewPath As String = System.IO.Path.Combine(
                    stDestPath, System.IO.Path.GetFileName(stFilePath))
                If System.IO.File.Exists(stNewPath) = False Then
                    System.IO.File.Copy(stFilePath, stNewPath, False)
                End If
            Next
        End If

        'コピー先のサブフォルダにも、
        '再帰的にすべてコピー
        Dim stFolderPath As String
        ' Each subfolder keeps its name under the destination and recurses with the same, possibly
        ' forced, overwrite flag.
        For Each stFolderPath In System.IO.Directory.GetDirectories(
            stSourcePath)
            Dim stNewPath As String = System.IO.Path.Combine(
                stDestPath, System.IO.Path.GetFileName(stFolderPath))
            CopyDirectory(stFolderPath, stNewPath, bOverwrite)
        Next
    End Sub


    ''' <summary>
    ''' A tab character on the Display button sends focus back to the year picker, closing the
    ''' keyboard cycle.
    ''' </summary>
    Private Sub Display_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Display.KeyPress
        If e.KeyChar = Chr(9) Then
            Combyear.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The three result lists are parallel, filled together row by row, so the same index and
    ''' scroll position select one log line across all of them.
    ''' </summary>
    Private Sub Listre1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Listre1.SelectedIndexChanged
        Listtourl.TopIndex = Listre1.TopIndex
        Listip.TopIndex = Listre1.TopIndex
        Listtourl.SelectedIndex = Listre1.SelectedIndex
        Listip.SelectedIndex = Listre1.SelectedIndex
    End Sub

    Private Sub Listip_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Listip.SelectedIndexChanged
        Listtourl.TopIndex = Listip.TopIndex
        Listre1.TopIndex = Listip.TopIndex
        Listtourl.SelectedIndex = Listip.SelectedIndex
        Listre1.SelectedIndex = Listip.SelectedIndex
    End Sub

    ''' <summary>
    ''' Also shows the selected URL alone in Listcount, replacing any earlier entry.
    ''' </summary>
    Private Sub Listtourl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Listtourl.SelectedIndexChanged

        Listcount.Items.Clear()
        Listip.TopIndex = Listtourl.TopIndex
        Listre1.TopIndex = Listtourl.TopIndex
        Listip.SelectedIndex = Listtourl.SelectedIndex
        Listre1.SelectedIndex = Listtourl.SelectedIndex
        Listcount.Items.Add(Listtourl.SelectedItem)

    End Sub

    ''' <summary>
    ''' Starts browsing at the current source folder. The text box changes only on OK, and the
    ''' dialog is disposed either way.
    ''' </summary>
    Private Sub Bbefolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bbefolder.Click

        Dim fbd As New FolderBrowserDialog
        fbd.Description = "フォルダ選択"
        fbd.RootFolder = Environment.SpecialFolder.MyComputer
        fbd.SelectedPath = textBefolder.Text
        If fbd.ShowDialog() = DialogResult.OK Then
            textBefolder.Text = fbd.SelectedPath
        End If
        fbd.Dispose()

    End Sub

    ''' <summary>
    ''' Writes the four settings the Load handler reads, replacing the whole file, then refreshes
    ''' the local copy from the source folder.
    ''' </summary>
    Private Sub Bsave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bsave.Click
        Dim BeforeFoleder As String
        Dim sw As StreamWriter = New StreamWriter("./system.ini", False, System.Text.Encoding.GetEncoding("shift_jis"))

        ' Empty folder boxes are restored to defaults before saving, so they are never written
        ' blank.
        If textBefolder.Text = "" Then
            textBefolder.Text = "C:\Program Files\delegate\log\80"
        End If
        If Textsave1.Text = "" Then
            Textsave1.Text = "80"
        End If

        ' Key spellings must stay identical to those compared in the Load handler, or saved values
        ' are ignored on the next start.
        sw.WriteLine("BeforeFoleder=" & textBefolder.Text)
        sw.WriteLine("SaveFolderName=" & Textsave1.Text)
        sw.WriteLine("SarverAddres=" & TextIP1.Text & "." & TextIP2.Text & "." & TextIP3.Text & "." & TextIP4.Text)
        sw.WriteLine("Extension=" & TextExt1.Text)
        sw.Close()

        BeforeFoleder = textBefolder.Text
        CopyDirectory(BeforeFoleder, "./" & Textsave1.Text, True)
    End Sub

    

    ''' <summary>
    ''' Enter steps focus along the settings chain: save folder, four address boxes, extension, then
    ''' the Save button. Every key is marked handled, so no typed character reaches the box.
    ''' </summary>
    Private Sub Textsave1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            TextIP1.Focus()
        End If
        e.Handled = True
    End Sub


    Private Sub TextIP1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            TextIP2.Focus()
        End If

        e.Handled = True
    End Sub

    Private Sub TextIP2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            TextIP3.Focus()
        End If
        e.Handled = True
    End Sub

    Private Sub TextIP3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            TextIP4.Focus()
        End If
        e.Handled = True
    End Sub

    Private Sub TextIP4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            TextExt1.Focus()
        End If
        e.Handled = True
    End Sub

    Private Sub TextExt1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            Bsave.Focus()
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Draws hits per hour for the current results whenever the tab named "Graph1" is chosen and
    ''' the result list is not empty.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        If TabControl1.SelectedTab.Name = "Graph1" And Listre1.Items.Count > 0 Then
            ' Chart fills the form width and two thirds of its height; a 600-pixel-high form gives
            ' 400.
            Chartday.SetBounds(0, 0, Me.Width, CInt((Me.Height / 3 * 2)))
            Chartday.Series.Clear()

            ' Holds 25 counters, indexes 0 to 24; only 0 to 23 are plotted.
            Dim dayac(24) As Integer
            Dim day As New DataVisualization.Charting.Series
            Dim temp3() As String
            Dim i As Integer

            day.Name = Combday.Text & "日"
            Chartday.Titles.Clear()
            Chartday.Titles.Add(Combyear.Text & "/" & Combmonth.Text)

            Chartday.ChartAreas(0).AxisX.Interval = 1
            Chartday.ChartAreas(0).AxisX.Maximum = 23.9
            Chartday.ChartAreas(0).AxisX.IsMarginVisible = False
            Chartday.ChartAreas(0).AxisX.Title = "Time(Hour)"
            Chartday.ChartAreas(0).AxisY.Title = "HITs"

            For i = 0 To Listre1.Items.Count - 1

                ' Text before the hour character is the hour. "14時07分09秒" adds one to counter 14.
                temp3 = Listre1.Items(i).split("時")
                dayac(Val(temp3(0))) = dayac(Val(temp3(0))) + 1

            Next
            Chartday.Series.Add(day)
            day.ChartType = DataVisualization.Charting.SeriesChartType.Line

            day.Label = "#VALY"
            day.LabelBackColor = Color.AliceBlue


            ' One point per hour from 0 to 23, labelled with its count. The axis ends at 23.9 so
            ' the last hour sits at the edge without margin.
            For i = 0 To 23
                day.Points.AddXY(i, dayac(i))
            Next
        End If


    End Sub
End Class
End Namespace
