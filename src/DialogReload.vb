''' <summary>
''' Modal dialog that asks whether to download and, if so, collects an eight-digit event code,
''' returning it through eventCode. Shown loads the checkbox from settings and fills the two boxes
''' from any existing code. OK checks the code with cd8 before closing with an OK result.
''' </summary>
Public Class DialogReload
    Public eventCode As String  'イベントコード

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        If CheckBoxDownLoad.Checked Then
            Dim wellFormed As Boolean = TextBoxCode1.Text Like "####" AndAlso TextBoxCode2.Text Like "####"
            ' The fourth digit of the second box must equal cd8 of the seven digits before it.
            ' wellFormed is tested first, so Substring never runs on short text.
            If wellFormed AndAlso cd8(TextBoxCode1.Text & TextBoxCode2.Text.Substring(0, 3)) = TextBoxCode2.Text.Substring(3, 1) Then
                eventCode = TextBoxCode1.Text & "-" & TextBoxCode2.Text
            Else
                MsgBox("イベントコードが間違っています。", MsgBoxStyle.Information)
                Return
            End If
        Else
            ' An empty code means no download, which Shown also reads as no existing code.
            eventCode = ""
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CheckBoxDownLoad_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxDownLoad.CheckedChanged
        TextBoxCode1.Enabled = CheckBoxDownLoad.Checked
        TextBoxCode2.Enabled = CheckBoxDownLoad.Checked
    End Sub

    Private Sub DialogReload_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        CheckBoxDownLoad.Checked = My.Settings.DownLoad
        If eventCode = "" Then
            TextBoxCode1.Text = "0000"
            TextBoxCode2.Text = "0000"
        Else
            TextBoxCode1.Text = eventCode.Substring(0, 4)
            ' Expects the NNNN-NNNN form built in OK, so index 4 is the hyphen.
            TextBoxCode2.Text = eventCode.Substring(5, 4)
        End If
        TextBoxCode1.Focus()
    End Sub

    Private Sub TextBoxCode1_Enter(sender As System.Object, e As System.EventArgs) Handles TextBoxCode1.Enter
        TextBoxCode1.SelectAll()
    End Sub

    Private Sub TextBoxCode2_Enter(sender As System.Object, e As System.EventArgs) Handles TextBoxCode2.Enter
        TextBoxCode2.SelectAll()
    End Sub

    ''' <summary>
    ''' Odd-position digits count once and the 2nd, 4th and 6th count three times. For example,
    ''' 1234567 gives 3*12+16=52, remainder 2, so the check digit is 8.
    ''' </summary>
    Function cd8(ByVal s As String) As Integer
        Dim sum As Integer, i As Integer
        For i = 2 To 6 Step 2
            sum += Mid(s, i, 1)
        Next i
        sum = sum * 3
        For i = 1 To 7 Step 2
            sum += Mid(s, i, 1)
        Next i
        sum = sum Mod 10
        sum = 10 - sum
        ' Maps a remainder of 0 to a check digit of 0 instead of 10.
        Return sum Mod 10
    End Function

End Class
