' Entry point. It starts the main form only when "/autorun" appears among the command-line
' arguments, matched in any letter case.
Imports System.Windows.Forms
Imports System.Environment


Namespace LogViewer
Module modStartup
    Sub main(ByVal cmdArgs() As String)
        Dim AutoLogin As Boolean = False
        Dim i As Integer

        For i = 0 To UBound(cmdArgs)
            If UCase(cmdArgs(i).ToString) = UCase("/autorun") Then AutoLogin = True
        Next
        ' Without the flag, a message says the program must be started by a launcher, and it exits
        ' before any form is created.
        If Not (AutoLogin) Then
            MessageBox.Show("직접 실행되지 않습니다...!!" & vbNewLine & vbNewLine &
                       "Launch 프로그램을 통해 실행됩니다.", "직접실행 제한",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Application.EnableVisualStyles()
        Application.Run(fmMain) ' 스타트 시작화면 설정
    End Sub

End Module
End Namespace
