Imports System.IO
''' <summary>
''' Asks for a kneeboard name. The caller fills namearray with the names in use and, for a
''' rename, passFilename with the current name; newKBName holds the accepted name, or "" after
''' Cancel.
''' </summary>
Public Class NewFileDialog
    ''' <summary>
    ''' The name becomes a file name and a field of the comma-separated, unquoted panelindex.kbx,
    ''' so it may hold no character that either of them refuses on any system.
    ''' </summary>
    Private ReadOnly unusableChars As Char() = (New String(Path.GetInvalidFileNameChars) & "\/:*?""<>|,").ToCharArray

    Private Sub NewFileDialog_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The default instance is shown again and again, so each showing starts afresh.
        If Not Visible Then Return
        newKBName = ""
        TextName.Text = passFilename
        TextName.Focus()
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim name As String = Trim(TextName.Text)
        Dim problem As String = ""
        If name = "" Then
            problem = "Please enter a name"
        ElseIf name.IndexOfAny(unusableChars) >= 0 Then
            problem = "A name may not contain any of these characters:  \ / : * ? "" < > | ,"
        ElseIf namearray.Any(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase)) Then
            problem = "A kneeboard named " & name & " already exists"
        End If
        If problem <> "" Then
            MBText = problem
            MBStyle = MsgBoxStyle.ApplicationModal
            MBTitle = "Kneeboard Name"
            MyMsgBox.TopMost = TopMost
            MyMsgBox.ShowDialog(Me)
            Return
        End If
        newKBName = name
        DialogResult = DialogResult.OK
    End Sub
End Class
