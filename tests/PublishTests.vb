Imports System.IO
Imports KBQuick
Imports KBQuick.Tests.UI

''' <summary>
''' Checks publishing, which writes a row's boxes as a PNG into the kneeboard folder or one of its
''' subfolders, and which moves, renames or removes that PNG as the row changes. It also checks
''' Copy, Rename, the folder reset and the Snipper and Import paths that feed images through the
''' clipboard. Each test starts from a fresh kneeboard folder, which holds an F18 subfolder, through
''' Run. The reset test runs in a child process because that path ends the program.
''' </summary>
Public Class PublishTests
    Private Shared Sub NewPublished(f As Form1, name As String)
        NewKneeboard(f, name)
        ' The row just created is the selected one, so the publish cell ticked is the new row's.
        ClickCell(f, 2, f.DGV.SelectedRows(0).Index)
    End Sub

    <Fact>
    Public Sub TickingKBWritesThePngInsideTheKneeboardFolderAndUntickingDeletesIt()
        Run(Sub(f)
                NewPublished(f, "Alpha")
                Dim png = Path.Combine(Kneeboard, "Alpha.png")
                Using capture = Image.FromFile(png)
                    ' The PNG is a capture of the layout panel at its own size.
                    Assert.Equal(f.TableLayoutPanel1.Size, capture.Size)
                End Using
                Assert.Equal(True, f.DGV.Rows(0).Cells(2).FormattedValue)
                ClickCell(f, 2, 0)
                Assert.False(File.Exists(png))
                Assert.Equal({"Alpha,,False,1,d"}, Lines("panelindex.kbx"))
            End Sub)
    End Sub

    <Fact>
    Public Sub TargetFolderMovesThePngToTheSubfolderAndBack()
        Run(Sub(f)
                NewPublished(f, "Alpha")
                ' Item 0 is "All Aircraft (Default)" and item 1 is F18, the only subfolder.
                f.DGVFolder.DropDownItems(1).PerformClick()
                Assert.True(File.Exists(Path.Combine(Kneeboard, "F18", "Alpha.png")))
                Assert.False(File.Exists(Path.Combine(Kneeboard, "Alpha.png")))
                Assert.Equal({"Alpha,F18,True,1,d"}, Lines("panelindex.kbx"))
                f.DGVFolder.DropDownItems(0).PerformClick()
                Assert.True(File.Exists(Path.Combine(Kneeboard, "Alpha.png")))
                ' Moving back leaves no copy behind in F18.
                Assert.Empty(Directory.GetFiles(Path.Combine(Kneeboard, "F18")))
            End Sub)
    End Sub

    <Fact>
    Public Sub CopyWritesTheBoxesUnderTheNewName()
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                ' With no row selected, Copy does nothing; the name goes to the copy made once one is.
                f.DGV.ClearSelection()
                ' The queued name stays waiting through the first Copy and is used by the second.
                Answer(UI.Name("Charlie"))
                f.DGVCopy.PerformClick()
                f.DGV.Rows(0).Selected = True
                f.DGVCopy.PerformClick()
                Box(f, 0).SelectedText = "copy me"
                ' The edit is unsaved, so Copy first asks about it, and Yes answers that question;
                ' the name dialog comes next.
                Answer(AddressOf Yes, UI.Name("Bravo"))
                f.DGVCopy.PerformClick()
                Assert.Contains("copy me", File.ReadAllText(Path.Combine(Files, "Bravo_1.rtf")))
                Assert.True(File.Exists(Path.Combine(Files, "Bravo_2.rtf")))
                ' Copies are added after the existing rows in the order they were made, each
                ' unpublished and with one column.
                Assert.Equal({"Alpha,,0,1,d", "Charlie,,0,1,d", "Bravo,,0,1,d"}, Lines("panelindex.kbx"))
            End Sub)
    End Sub

    <Fact>
    Public Sub RenameMovesFilesAndThePublishedPng()
        Run(Sub(f)
                NewPublished(f, "Alpha")
                f.DGVFolder.DropDownItems(1).PerformClick()
                Answer(Sub(d)
                           ' For a rename, the dialog opens showing the current name.
                           Assert.Equal("Alpha", DirectCast(d, NewFileDialog).TextName.Text)
                           UI.Name("Bravo")(d)
                       End Sub)
                f.DGVRename.PerformClick()
                Assert.Equal({"Bravo_1.rtf", "Bravo_2.rtf"}, Directory.GetFiles(Files, "*.rtf").Select(Function(p) Path.GetFileName(p)).OrderBy(Function(p) p))
                Assert.Equal({Path.Combine(Kneeboard, "F18", "Bravo.png")}, Directory.GetFiles(Path.Combine(Kneeboard, "F18")))
                ' The rename keeps the target folder and the published flag.
                Assert.Equal({"Bravo,F18,True,1,d"}, Lines("panelindex.kbx"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ResetKneeboardFolderRemovesImagesWritesSettingsAndEnds()
        Run(Sub(f)
                NewPublished(f, "Alpha")
                f.DGVFolder.DropDownItems(1).PerformClick()
            End Sub)
        ' The folder dialog walks from the parent of the selected kneeboard folder, so the new
        ' folder must exist under Home before the child starts.
        Directory.CreateDirectory(Path.Combine(Home, "sim", "kneeboard"))
        Dim out = RunChild(NameOf(ResetToOtherKneeboard))
        Assert.Contains("Kneeboard folder reset to: " & Path.Combine(Home, "sim", "kneeboard"), out)
        Assert.Empty(Directory.GetFiles(Path.Combine(Kneeboard, "F18")))
        Assert.Equal(Path.Combine(Home, "sim", "kneeboard"), Lines("settings.kbs")(0))
        ' The reset removes published images, clears each row's target folder and sets its flag to
        ' False.
        Assert.Equal({"Alpha,,False,1,d"}, Lines("panelindex.kbx"))
    End Sub
    Public Shared Sub ResetToOtherKneeboard()
        Run(Sub(f)
                ' The first OK answers the question before the folder dialog, Folder takes
                ' sim/kneeboard, and the last OK answers the message that follows.
                Answer(AddressOf Ok, Folder("sim", "kneeboard"), AddressOf Ok)
                f.MenuKBFolder.PerformClick()
            End Sub, fresh:=False)
    End Sub

    <Fact>
    Public Sub SnipperPutsTheCaptureOnTheClipboardScaledByItsOption()
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                Box(f, 0).SelectedText = "old"
                f.MenuSave.PerformClick()
                NewKneeboard(f, "Bravo")
                ' Bravo is unmodified, so no question is asked and Alpha's "old" text loads.
                ClickCell(f, 0, 0)
                ' A click below the loaded text puts the caret at its end.
                Mouse(Box(f, 0), "OnMouseDown", 5, 100)
                Dim sizes As New List(Of Size)
                Dim expected As New List(Of Size)
                Answer(Sub(d)
                           Dim s = DirectCast(d, Snipper)
                           Dim loaded = s.ClientSize
                           ' MenuOptions steps through the options in this order, and each Snip
                           ' waits for snipCaptured to clear before the next.
                           For Each opt In {"Normal", "Fit Kneeboard", "Fit Horizontal"}
                               Assert.Equal(opt, s.MenuOptions.Text)
                               s.MenuSnip.PerformClick()
                               sizes.Add(ClipboardImage.Size)
                               WaitFor(Function() Not snipCaptured)
                               ' "Fit Kneeboard" clears the box that the row's files had filled.
                               If opt = "Fit Kneeboard" Then Assert.Equal("", Box(f, 0).Text)
                               s.MenuOptions.PerformClick()
                           Next
                           ' Normal keeps the capture's size and Fit Kneeboard takes the panel
                           ' size. Fit Horizontal takes the panel width and the capture's height.
                           expected.AddRange({s.Pic1.Size, F1PanelSize, New Size(F1PanelSize.Width, s.Pic1.Height)})
                           s.MenuUndo.PerformClick()
                           WaitFor(Function() Not snipUndo)
                           s.ClientSize = New Size(s.ClientSize.Width, 400)
                           s.MenuARatio.PerformClick()
                           ' MenuARatio restores the loaded shape from the new height; a 600 by
                           ' 300 client area at height 400 gets width 800.
                           Assert.Equal(CInt(400 * loaded.Width / loaded.Height), s.ClientSize.Width)
                           s.Close()
                       End Sub)
                f.MenuSnipper.PerformClick()
                ' The size passed to the Snipper is box 0 less 3 pixels each way.
                Assert.Equal(New Size(Box(f, 0).Width - 3, Box(f, 0).Height - 3), F1PanelSize)
                Assert.Equal(expected, sizes)
                ' After the Snipper's Undo and close, box 0 holds its loaded text again.
                Assert.Equal("old", Box(f, 0).Text.Trim)
                Assert.True(f.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub ImportScalesThePngToTheBoxAndIsRefusedInTwoColumns()
        Dim png = Path.Combine(Home, "page.png")
        Call New Bitmap(50, 40).Save(png)
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                f.Menu2Cols.PerformClick()
                Answer(AddressOf Ok)
                f.MenuImport.PerformClick()
                ' Importing is refused while two columns are shown.
                Assert.Equal("no can do: Can't import a kneeboard image into a 2 column kneeboard", Messages.Last)
                f.Menu2Cols.PerformClick()
                Box(f, 0).SelectedText = "old"
                ' Plain text replaces any image on the clipboard, so a null image afterwards shows
                ' that the No answer imported nothing.
                Clipboard.SetText("none")
                Answer(AddressOf No)
                f.MenuImport.PerformClick()
                Assert.Null(ClipboardImage)
                Answer(AddressOf Yes, Sub(d)
                                          ' Only a ComboBox of exactly that type is taken, so
                                          ' derived types are left out; the topmost one receives
                                          ' the file path.
                                          d.Controls.OfType(Of ComboBox).Where(Function(c) c.GetType Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First.Text = png
                                          Click(d, "Open")
                                      End Sub)
                f.MenuImport.PerformClick()
                ' The imported PNG is scaled to the box's size, whatever its own 50 by 40.
                Assert.Equal(Box(f, 0).Size, ClipboardImage.Size)
            End Sub)
    End Sub
End Class
