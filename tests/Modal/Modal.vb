Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection

' Test helper: answers the modal windows that a job opens, on the test's own thread. Each message
' box is noted as "caption|text" and closed. Any other form is handed once to onForm, on the tick
' after the one that first sees it (once it has settled), and run after that tick, so that a
' message box it opens is answered in turn.
Public Class Modal
    Implements IDisposable
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly timer As New Timer With {.Interval = 50}
    Private ReadOnly onForm As Action(Of Form)
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly handed As New HashSet(Of Form)

    Public Sub New(Optional onForm As Action(Of Form) = Nothing)
        Me.onForm = onForm
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(f.Text & "|" & CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
            ElseIf onForm IsNot Nothing AndAlso Not seen.Add(f) AndAlso handed.Add(f) Then
                f.BeginInvoke(onForm, f)
            End If
        Next
    End Sub

    ' Raises Click on a control that has no PerformClick, as a mouse click would.
    Public Shared Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' Types a file name into the form of a Mono file dialog and presses its Save (or Open) button.
    Public Shared Sub ChooseFile(f As Form, path As String)
        Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim dialog As Object = f.GetType().GetField("owner", Hidden).GetValue(f)
        ' The dialog opens in the last folder it showed; a folder since deleted leaves it unable to
        ' open anything, so it is first taken to the file's own folder.
        Dim view As Object = GetType(FileDialog).GetField("mwfFileView", Hidden).GetValue(dialog)
        view.GetType().GetMethod("ChangeDirectory", {GetType(Object), GetType(String), GetType(String)}).
            Invoke(view, {Nothing, IO.Path.GetDirectoryName(path), GetType(FileDialog).GetProperty("CustomFilter", Hidden).GetValue(dialog)})
        CType(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(dialog), ComboBox).Text = path
        CType(GetType(FileDialog).GetField("openSaveButton", Hidden).GetValue(dialog), Button).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
