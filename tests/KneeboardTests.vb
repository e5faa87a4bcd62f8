Imports System.IO
Imports KBQuick
Imports KBQuick.Tests.UI

''' <summary>
''' Drives the whole application through Form1 and its dialogs, one scenario per test, and checks
''' what lands on disk: settings.kbs, panelindex.kbx, each row's two RTF files, and the published
''' PNGs under the kneeboard folder. Each test runs inside Run, which starts a fresh form on its own
''' thread. Dialogs are answered from the Answer queue in the order they open, so the queued answers
''' must match the dialogs the code under test shows. A scenario that ends the program runs in a
''' child process through RunChild, and the test reads that child's printed messages. Each message
''' is recorded as its title, a colon and its text.
''' </summary>
Public Class KneeboardTests
    <Fact>
    Public Sub FirstRunTakesAFolderNamedKneeboardAndWritesSettings()
        Run(Sub(f)
                Dim settings = Lines("settings.kbs")
                Assert.Equal(Kneeboard, settings(0))
                Assert.Equal(Box(f, 0).Font.Name, settings(1))
                ' On a first run the saved height ratio starts equal to the default one.
                Assert.Equal(settings(3), settings(4))
                Assert.EndsWith(Kneeboard, f.Text)
                ' Messages(0) is the first-run notice, which Run answers with OK before the folder
                ' dialog opens.
                Assert.Equal("First usage: First Time Use: You'll now be asked to select a Kneeboard folder." & vbCrLf & "The folder MUST be called 'kneeboard'", Messages(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub FirstRunRefusesAnyOtherFolderAndEnds()
        ' Picking the wrong folder ends the program, so it runs in a child process. An exit code
        ' of 0 shows the program ended itself, because Main would otherwise return 3.
        Dim out = RunChild(NameOf(FirstRunWithSubfolder))
        Assert.Contains("You must select a folder named 'kneeboard'", out)
        Assert.False(File.Exists(Path.Combine(Files, "settings.kbs")))
    End Sub
    Public Shared Sub FirstRunWithSubfolder()
        ' Run's queue already holds OK for the first-run notice, then this answer for the folder
        ' dialog. This answer queues OK for the refusal message that follows, then takes
        ' kneeboard/F18 instead of the kneeboard folder.
        Run(Sub(f)
            End Sub, folderAnswer:=Sub(d)
                                       Answer(AddressOf Ok)
                                       Folder("kneeboard", "F18")(d)
                                   End Sub)
    End Sub

    <Fact>
    Public Sub StartReadsSettingsIndexAndTargetFolders()
        ' This first run only creates the folders and settings. The files are then overwritten and
        ' read back by the second run, which uses fresh:=False.
        Run(Sub(f)
            End Sub)
        File.WriteAllLines(Path.Combine(Files, "settings.kbs"), {Kneeboard, "DejaVu Serif", "12", "0.8", "0.99", ""})
        ' Each index line holds the name, the target subfolder (empty for the kneeboard folder
        ' itself), the published flag, the column count, and n or d.
        File.WriteAllLines(Path.Combine(Files, "panelindex.kbx"), {"Alpha,F18,0,2,n", "Bravo,,1,1,d"})
        Call New Bitmap(10, 10).Save(Path.Combine(Kneeboard, "F18", "Alpha.png"))
        Run(Sub(f)
                Assert.Equal("DejaVu Serif", Box(f, 0).Font.Name)
                Assert.Equal(12.0F, Box(f, 1).Font.Size)
                ' The saved ratio, not the default one, sets the height; at a width of 500 the
                ' height is CInt(500 * 0.99) = 495.
                Assert.Equal(CInt(f.Width * 0.99), f.Height)
                Assert.Equal(2, f.DGV.Rows.Count)
                ' The flag follows the PNG on disk, not the file, and the box shows it.
                Assert.Equal(True, f.DGV.Rows(0).Cells(2).FormattedValue)
                Assert.Equal(False, f.DGV.Rows(1).Cells(2).FormattedValue)
                ' The folder menu lists the default entry, then each subfolder of the kneeboard
                ' folder; here only F18 exists.
                Assert.Equal({"All Aircraft (Default)", "F18"}, f.DGVFolder.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                Assert.False(Box(f, 0).Enabled)
            End Sub, fresh:=False)
    End Sub

    <Fact>
    Public Sub NewKneeboardWritesRowFilesAndIndex()
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                Assert.Equal("Alpha", f.DGV.SelectedRows(0).Cells(0).Value)
                Assert.True(File.Exists(Path.Combine(Files, "Alpha_1.rtf")))
                Assert.True(File.Exists(Path.Combine(Files, "Alpha_2.rtf")))
                ' A new row starts with no target folder, unpublished as 0, one column and d.
                Assert.Equal({"Alpha,,0,1,d"}, Lines("panelindex.kbx"))
                Assert.True(Box(f, 0).Enabled)
                Assert.True(f.MenuSave.Enabled)
                Assert.False(f.CMUndo.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub NameDialogRefusesEmptyDuplicateAndUnusableNamesAndCancelCreatesNothing()
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                ' Messages(0) is the first-run notice. " " trims to empty and gives Messages(1).
                ' "ALPHA" matches Alpha regardless of case and gives Messages(2). The comma and
                ' the backslash give Messages(3) and (4). Cancel then closes the dialog without a
                ' name.
                Answer(UI.Name(" "), AddressOf Ok, UI.Name("ALPHA"), AddressOf Ok, UI.Name("A,B"), AddressOf Ok, UI.Name("A\B"), AddressOf Ok, AddressOf Cancel)
                f.MenuNew.PerformClick()
                Assert.Equal(5, Messages.Count)
                Assert.Contains("already exists", Messages(2))
                Assert.Equal(1, f.DGV.Rows.Count)
                Assert.Equal(2, Directory.GetFiles(Files, "*.rtf").Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub SelectingARowLoadsItAndOffersToSaveTheOneLeft()
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                Box(f, 0).SelectedText = "alpha text"
                ' Alpha is saved with two columns and night mode, so that loading it later must
                ' bring both back.
                f.Menu2Cols.PerformClick()
                f.MenuNight.PerformClick()
                f.MenuSave.PerformClick()
                ' The new row is typed into at once, with no click on it.
                NewKneeboard(f, "Bravo")
                Assert.False(f.Menu2Cols.Checked)
                Box(f, 0).SelectedText = "bravo text"
                ' Bravo has unsaved text, so leaving it raises the save question, and Yes writes
                ' Bravo_1.rtf before Alpha loads.
                Answer(AddressOf Yes)
                ClickCell(f, 0, 0)
                Assert.Equal("Changing Kneeboard: Save changes made before changing Kneeboard ?", Messages.Last)
                Assert.Contains("bravo text", File.ReadAllText(Path.Combine(Files, "Bravo_1.rtf")))
                Assert.Equal("alpha text", Box(f, 0).Text.Trim)
                Assert.True(f.Menu2Cols.Checked)
                Assert.NotNull(Box(f, 1).Parent)
                Assert.True(f.MenuNight.Checked)
                Assert.Equal(Color.Black, Box(f, 0).BackColor)
                Assert.False(Box(f, 0).Modified)
                ' No answer is queued, so this click must not raise the save question; Alpha was
                ' just loaded and left unmodified.
                ClickCell(f, 0, 1)
                Assert.Equal("bravo text", Box(f, 0).Text.Trim)
                Assert.False(f.Menu2Cols.Checked)
                Assert.Equal(Color.White, Box(f, 0).BackColor)
                ' The copy becomes the current kneeboard. Its edit is therefore the one offered
                ' for saving when row 1 is clicked, and it lands in Charlie_1.rtf.
                Answer(UI.Name("Charlie"))
                f.DGVCopy.PerformClick()
                Box(f, 0).SelectedText = "charlie"
                Answer(AddressOf Yes)
                ClickCell(f, 0, 1)
                Assert.Contains("charlie", File.ReadAllText(Path.Combine(Files, "Charlie_1.rtf")))
            End Sub)
    End Sub

    <Fact>
    Public Sub ContextMenuFormatsTheSelection()
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                Dim b = Box(f, 0)
                b.SelectedText = "Hello"
                b.SelectAll()
                Dim size = b.SelectionFont.Size
                f.CMBold.PerformClick()
                Assert.True(b.SelectionFont.Bold)
                f.CMBold.PerformClick()
                Assert.False(b.SelectionFont.Bold)
                f.CMRed.PerformClick()
                Assert.Equal(Color.Red, b.SelectionColor)
                f.CMNormal.PerformClick()
                Assert.Equal(Color.Black, b.SelectionColor)
                f.CMCentre.PerformClick()
                Assert.Equal(HorizontalAlignment.Center, b.SelectionAlignment)
                f.CMFontIncrease.PerformClick()
                Assert.Equal(size + 1, b.SelectionFont.Size)
                f.CMFontDecrease.PerformClick()
                Assert.Equal(size, b.SelectionFont.Size)
                ' OK answers the colour dialog. The box takes that colour as its background and
                ' counts as modified.
                Answer(AddressOf Ok)
                f.CMBackground.PerformClick()
                Assert.Equal(f.ColorDialog1.Color, b.BackColor)
                Assert.True(b.Modified)
                f.CMCopy.PerformClick()
                b.Select(b.TextLength, 0)
                f.CMPaste.PerformClick()
                Assert.Equal("HelloHello", b.Text.Trim)
                b.SelectAll()
                f.CMCut.PerformClick()
                Assert.Equal("", b.Text.Trim)
                ' The table reaches the box through the clipboard; Mono's box does not draw tables.
                f.CM3Cols.PerformClick()
                Dim table = CStr(Clipboard.GetData(DataFormats.Rtf))
                Assert.StartsWith("{\rtf1\trowd", table)
                ' Split gives one more piece than there are \cellx markers; four pieces mean three
                ' cells.
                Assert.Equal(3, table.Split({"\cellx"}, StringSplitOptions.None).Length - 1)
            End Sub)
    End Sub

    <Fact>
    Public Sub UndoAndRedoFollowEachBoxAndANewEditDropsRedo()
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                Dim b = Box(f, 0)
                ' Each SelectedText assignment is a separate undo step, so undoing once removes
                ' only "b".
                b.SelectedText = "a"
                b.SelectedText = "b"
                f.CMUndo.PerformClick()
                Assert.Equal("a", b.Text.Trim)
                Assert.True(f.CMRedo.Enabled)
                f.CMRedo.PerformClick()
                Assert.Equal("ab", b.Text.Trim)
                f.CMUndo.PerformClick()
                ' A new edit after an undo drops the redo that was waiting.
                b.SelectedText = "c"
                Assert.False(f.CMRedo.Enabled)
                f.Menu2Cols.PerformClick()
                ' A mouse-down makes box 1 the box that Undo and Redo act on. It has no history
                ' yet, so Undo is disabled.
                Mouse(Box(f, 1), "OnMouseDown", 5, 5)
                Assert.False(f.CMUndo.Enabled)
                Box(f, 1).SelectedText = "z"
                f.CMUndo.PerformClick()
                Assert.Equal("", Box(f, 1).Text.Trim)
                ' Undoing in box 1 leaves box 0 as it was; line feeds are removed before
                ' comparing.
                Assert.Equal("ac", b.Text.Replace(vbLf, ""))
                ' A second undo leaves box 1 empty and does not reach box 0's history.
                f.CMUndo.PerformClick()
                Assert.Equal("", Box(f, 1).Text.Trim)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesFilesFlagsAndThePublishedImage()
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                ' Ticking the publish cell writes the PNG; it is deleted so that Save must write
                ' it again.
                ClickCell(f, 2, 0)
                Dim png = Path.Combine(Kneeboard, "Alpha.png")
                File.Delete(png)
                Box(f, 0).SelectedText = "left"
                f.Menu2Cols.PerformClick()
                Box(f, 1).SelectedText = "right"
                f.MenuNight.PerformClick()
                f.MenuSave.PerformClick()
                Assert.Contains("left", File.ReadAllText(Path.Combine(Files, "Alpha_1.rtf")))
                Assert.Contains("right", File.ReadAllText(Path.Combine(Files, "Alpha_2.rtf")))
                ' After the tick, the flag is written as True rather than 0, and Save records two
                ' columns and n.
                Assert.Equal({"Alpha,,True,2,n"}, Lines("panelindex.kbx"))
                Assert.True(File.Exists(png))
                Assert.False(Box(f, 0).Modified)
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAsksThenRemovesImageFilesAndRow()
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                ClickCell(f, 2, 0)
                ' Cancel on the confirmation keeps the row.
                Answer(AddressOf Cancel)
                f.MenuDelete.PerformClick()
                Assert.Equal(1, f.DGV.Rows.Count)
                Answer(AddressOf Ok)
                f.MenuDelete.PerformClick()
                Assert.Equal("Confirm Delete: Delete Alpha ?", Messages.Last)
                Assert.Equal(0, f.DGV.Rows.Count)
                ' The published PNG goes with the row, leaving the kneeboard folder with no files.
                Assert.Empty(Directory.GetFiles(Kneeboard))
                Assert.Empty(Directory.GetFiles(Files, "*.rtf"))
                Assert.Empty(Lines("panelindex.kbx"))
                Assert.False(Box(f, 0).Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub OptionsToggleColumnsNightAndTopmost()
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                f.Menu2Cols.PerformClick()
                Assert.True(f.Menu2Cols.Checked)
                Assert.Same(f.TableLayoutPanel1, Box(f, 1).Parent)
                f.Menu2Cols.PerformClick()
                Assert.Null(Box(f, 1).Parent)
                f.MenuNight.PerformClick()
                ' Night colours reach box 1 even while it is out of the layout.
                Assert.Equal(Color.White, Box(f, 1).ForeColor)
                Assert.Equal(Color.Black, Box(f, 1).BackColor)
                f.MenuNight.PerformClick()
                Assert.False(f.MenuNight.Checked)
                Assert.Equal(Color.White, Box(f, 0).BackColor)
                f.MenuTopmost.PerformClick()
                Assert.True(f.TopMost)
                f.MenuTopmost.PerformClick()
                Assert.False(f.TopMost)
            End Sub)
    End Sub

    <Fact>
    Public Sub DefaultFontAndHeightsAreKeptInSettings()
        Run(Sub(f)
                Answer(Sub(d)
                           ' The size list is taken as the rightmost ListBox in the font dialog.
                           ' The second OK answers the dialog that follows.
                           Dim sizes = d.Controls.OfType(Of ListBox).OrderBy(Function(l) l.Left).Last
                           sizes.SelectedItem = "12"
                           Ok(d)
                       End Sub, AddressOf Ok)
                f.MenuFont.PerformClick()
                Assert.Equal("12", Lines("settings.kbs")(2))
                Dim defaultRatio = Lines("settings.kbs")(3)
                f.Height = 950
                f.MenuSaveHeight.PerformClick()
                ' The saved ratio is height over width as text; at a width of 500 it is "1.9".
                Assert.Equal(CStr(950 / f.Width), Lines("settings.kbs")(4))
                f.MenuDefHeight.PerformClick()
                Assert.True(f.Height < 950)
                Assert.Equal(defaultRatio, Lines("settings.kbs")(4))
            End Sub)
    End Sub

    <Fact>
    Public Sub ClosingWithUnsavedEditsSavesOnYesOnly()
        Run(Sub(f)
                NewKneeboard(f, "Alpha")
                Box(f, 0).SelectedText = "kept"
                Answer(AddressOf Yes)
                f.Close()
            End Sub)
        Assert.Contains("kept", File.ReadAllText(Path.Combine(Files, "Alpha_1.rtf")))
        Run(Sub(f)
                ' This run keeps the files from the first one, so clicking row 0 loads Alpha with
                ' its saved text.
                ClickCell(f, 0, 0)
                Box(f, 0).SelectedText = "dropped"
                Answer(AddressOf No)
                f.Close()
                Assert.Equal("Closing: Save changes made before exiting ?", Messages.Last)
            End Sub, fresh:=False)
        Assert.DoesNotContain("dropped", File.ReadAllText(Path.Combine(Files, "Alpha_1.rtf")))
    End Sub
End Class
