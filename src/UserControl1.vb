''' <summary>
''' Buttons edit a shared text buffer: one appends its own caption, one deletes the last character,
''' and one shows the buffer, then raises OnPressEnter with it.
''' </summary>
Public Class UserControl1
    Public Text_KeyBoard As String = "" 'Временно записанный текст


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Text_KeyBoard += Button1.Text
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Len(Text_KeyBoard) > 0 Then
            ' Keeps all but the last character, so "abc" becomes "ab"; the length check avoids a
            ' negative length on an empty buffer.
            Text_KeyBoard = Mid(Text_KeyBoard, 1, Len(Text_KeyBoard) - 1)
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        MsgBox(Text_KeyBoard)
        RaiseEvent OnPressEnter(Text_KeyBoard)
    End Sub

    Public Event OnPressEnter(ByVal value As String)

End Class
