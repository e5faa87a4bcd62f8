Imports System.IO
Imports System.Reflection
''' <summary>
''' Runs a test on its own STA thread, with its own default form instances, over a kneeboard
''' folder under HOME. Modal dialogs are answered in turn by the queued answers. Main runs one
''' scenario that ends the program (End) in a child process.
''' </summary>
Public Module UI
    Public ReadOnly Home As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    Public ReadOnly Files As String = Path.Combine(Home, "KBQuickFiles")
    Public ReadOnly Kneeboard As String = Path.Combine(Home, "kneeboard")
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private child As Boolean
    Private answered As Form
    Private answerFailure As Exception

    Public Function Main(args As String()) As Integer
        child = True
        GetType(UI).Assembly.GetTypes.Select(Function(t) t.GetMethod(args(0))).First(Function(m) m IsNot Nothing).Invoke(Nothing, Nothing)
        Return 3
    End Function

    ''' <summary>
    ''' A fresh run starts with no KBQuickFiles: the first-run message is answered, then the folder
    ''' dialog by folderAnswer, or with OK on the kneeboard folder.
    ''' </summary>
    Public Sub Run(body As Action(Of KBQuick.Form1), Optional fresh As Boolean = True, Optional folderAnswer As Action(Of Form) = Nothing)
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Try
                    answers.Clear()
                    answerFailure = Nothing
                    Messages.Clear()
                    If fresh Then
                        If Directory.Exists(Files) Then Directory.Delete(Files, True)
                        If Directory.Exists(Kneeboard) Then Directory.Delete(Kneeboard, True)
                        Directory.CreateDirectory(Path.Combine(Kneeboard, "F18"))
                        Answer(AddressOf Ok, If(folderAnswer, AddressOf Ok))
                    End If
                    Using timer As New Windows.Forms.Timer With {.Interval = 40}
                        AddHandler timer.Tick, AddressOf Tick
                        timer.Start()
                        Using f As New KBQuick.Form1
                            f.FolderBrowserDialog1.SelectedPath = Kneeboard
                            f.Show()
                            Application.DoEvents()
                            body(f)
                            If answerFailure IsNot Nothing Then Throw answerFailure
                            Assert.Empty(answers)
                        End Using
                    End Using
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString)
    End Sub

    ''' <summary>Queues answers for the next modal dialogs, in order.</summary>
    Public Sub Answer(ParamArray steps() As Action(Of Form))
        For Each s In steps
            answers.Enqueue(s)
        Next
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        If answers.Count = 0 Then Return
        ' The newest open dialog gets the next answer; one that an answer closes is left alone
        ' until it hides.
        Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso x IsNot answered)
        If f Is Nothing Then Return
        If TypeOf f Is KBQuick.MyMsgBox Then
            Messages.Add(f.Text & ": " & DirectCast(f, KBQuick.MyMsgBox).LabelText.Text)
            If child Then Console.WriteLine(Messages.Last)
        End If
        answered = f
        AddHandler f.VisibleChanged, AddressOf Hidden
        ' The answer runs from the dialog's own loop, so that a dialog it opens is answered too.
        Dim act = answers.Dequeue()
        f.BeginInvoke(Sub()
                          Try
                              act(f)
                          Catch ex As Exception
                              ' A failed answer closes its dialog, so that the test ends and reports it.
                              answerFailure = ex
                              answers.Clear()
                              f.Close()
                          End Try
                      End Sub)
    End Sub

    Private Sub Hidden(sender As Object, e As EventArgs)
        If DirectCast(sender, Form).Visible Then Return
        RemoveHandler DirectCast(sender, Form).VisibleChanged, AddressOf Hidden
        If sender Is answered Then answered = Nothing
    End Sub

    ''' <summary>Lets queued answers and timers run until the condition holds.</summary>
    Public Sub WaitFor(condition As Func(Of Boolean))
        Dim limit = Date.Now.AddSeconds(10)
        While Not condition() AndAlso Date.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(condition())
    End Sub

    Public Sub Click(f As Form, text As String)
        f.Controls.OfType(Of Button).First(Function(b) b.Text = text AndAlso b.Visible).PerformClick()
    End Sub
    Public Sub Ok(f As Form)
        Click(f, "OK")
    End Sub
    Public Sub Yes(f As Form)
        Click(f, "Yes")
    End Sub
    Public Sub No(f As Form)
        Click(f, "No")
    End Sub
    Public Sub Cancel(f As Form)
        Click(f, "Cancel")
    End Sub
    Public Function Name(text As String) As Action(Of Form)
        Return Sub(f)
                   DirectCast(f, KBQuick.NewFileDialog).TextName.Text = text
                   Ok(f)
                   ' A refused name leaves the dialog open for the next answer.
                   If KBQuick.newKBName = "" Then answered = Nothing
               End Sub
    End Function
    Public Sub NewKneeboard(f As KBQuick.Form1, kneeboardName As String)
        Answer(Name(kneeboardName))
        f.MenuNew.PerformClick()
    End Sub
    ''' <summary>Opens the folder path under Personal in the folder dialog and takes it.</summary>
    Public Function Folder(ParamArray names() As String) As Action(Of Form)
        Return Sub(f)
                   Dim tv = f.Controls.OfType(Of TreeView).First
                   Dim n = tv.SelectedNode.Parent
                   For Each part In names
                       n.Expand()
                       n = n.Nodes.Cast(Of TreeNode).First(Function(c) c.Text = part)
                   Next
                   tv.SelectedNode = n
                   Ok(f)
               End Sub
    End Function

    Public Function Box(f As KBQuick.Form1, i As Integer) As RichTextBox
        Return DirectCast(GetType(KBQuick.Form1).GetField("RTB", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), RichTextBox())(i)
    End Function
    ''' <summary>A left click at the centre of a grid cell, as the mouse gives it.</summary>
    Public Sub ClickCell(f As KBQuick.Form1, col As Integer, row As Integer)
        Dim r = f.DGV.GetCellDisplayRectangle(col, row, False)
        Mouse(f.DGV, "OnMouseDown", r.X + r.Width \ 2, r.Y + r.Height \ 2)
        Mouse(f.DGV, "OnMouseClick", r.X + r.Width \ 2, r.Y + r.Height \ 2)
        Mouse(f.DGV, "OnMouseUp", r.X + r.Width \ 2, r.Y + r.Height \ 2)
        Application.DoEvents()
    End Sub
    Public Sub Mouse(c As Control, handler As String, x As Integer, y As Integer)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub
    ''' <summary>Runs a scenario that ends the program in a child process; returns its messages.</summary>
    Public Function RunChild(scenario As String) As String
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & GetType(UI).Assembly.Location & """ " & scenario) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim out = p.StandardOutput.ReadToEnd()
        Assert.True(p.WaitForExit(60000))
        Assert.Equal(0, p.ExitCode)
        Return out
    End Function
    ''' <summary>
    ''' The image this process put on the clipboard. Mono's clipboard hands no image back to its
    ''' own process, so it is read from Mono's X11 clipboard store.
    ''' </summary>
    Public Function ClipboardImage() As Image
        Dim x11 = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim store = x11.GetField("Clipboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return DirectCast(store.GetType.GetField("image_source", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(store), Image)
    End Function
    Public Function Lines(file As String) As String()
        Return IO.File.ReadAllLines(Path.Combine(Files, file))
    End Function
End Module
