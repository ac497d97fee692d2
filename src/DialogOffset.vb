''' <summary>
''' Edits an integer offset in a dialog: on Shown the current offsetTime is copied into the text
''' box, OK parses the text back into offsetTime and closes with OK, and Cancel closes without
''' touching it.
''' </summary>
Public Class DialogOffset

    Public offsetTime As Integer = 0
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'TextBoxOffset.Text が 数値なら, publicメンバー offsetTime へ代入
        '非数なら 例外を無視し offsetTime は変更しない
        Try
            ' The conversion rounds fractional text, so "1.6" gives 2.
            offsetTime = CType(TextBoxOffset.Text, Integer)
        Catch ex As Exception
        End Try
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogOffset_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Set offsetTime before showing the dialog, because it seeds the box.
        TextBoxOffset.Text = offsetTime.ToString()
        OK_Button.Focus()
        TextBoxOffset.Focus()
    End Sub
End Class
