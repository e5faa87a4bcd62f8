''' <summary>
''' Shows MBText under the title MBTitle. MBStyle picks the buttons: Yes/No, OK/Cancel, or OK
''' alone. OK and Yes close with DialogResult.OK; No and Cancel with DialogResult.Cancel.
''' </summary>
Public Class MyMsgBox
    Private Sub MyMsgBox_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The default instance is shown again for every message, so each showing reads the
        ' current values.
        If Not Visible Then Return
        Text = MBTitle
        LabelText.Text = MBText
        ButtonCancel.Visible = True
        If MBStyle = MsgBoxStyle.YesNo Then
            ButtonOK.Text = "Yes"
            ButtonCancel.Text = "No"
        ElseIf MBStyle = MsgBoxStyle.OkCancel Then
            ButtonOK.Text = "OK"
            ButtonCancel.Text = "Cancel"
        Else
            ButtonOK.Text = "OK"
            ButtonCancel.Visible = False
        End If
        ButtonOK.Focus()
    End Sub
End Class
