' Runs a kneeboard editor window: a grid lists named kneeboards, each stored as two RTF files in a
' KBQuickFiles folder under Documents, and selecting a row loads them into two rich text editors
' laid out in one or two columns. Load reads settings.kbs and the comma-separated panel index into
' the grid, or on first run asks for a folder named kneeboard. Row changes pass through RowLeave,
' RowEnter and SelectionChanged, which share ThisRow, newRow, ProcessSelect and firstTime so that
' the previous row is offered a save before the next row's files are loaded. Saving writes the RTF
' files and rewrites the index. When a row's checkbox is set, saving also stores a screen capture
' of the editors as a PNG in the kneeboard folder or an aircraft subfolder. Each editor keeps its
' own snapshot undo history, fed by TextChanged unless NoAdd is set.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Text
Public Class Form1

    ''' <summary>
    ''' Indexes 0 and 1 hold the left and right editors, and context-menu commands act on RTB(RTX).
    ''' RTB(0) stays in TableLayoutPanel1 throughout. RTB(1) is attached only in two-column mode,
    ''' but it keeps its text and is saved either way.
    ''' </summary>
    Dim RTB(2) As RichTextBox
    Dim working_Folder As String
    Dim kneeboardFolder As String
    Dim default_FontName As String
    Dim default_FontSize As Single
    ''' <summary>
    ''' Line buffer for settings.kbs. WriteSettings and ReadSettings use the same order: kneeboard
    ''' folder, font name, font size, default height ratio, current height ratio.
    ''' </summary>
    Dim fileSettings(5) As String
    Dim settingFolder As String
    Dim settingFontname As String
    Dim settingFontSize As String
    ''' <summary>
    ''' Height-to-width ratio, kept as text. Load sets Height = Width * ratio, so a 400-pixel-wide
    ''' window with ratio 1.5 opens 600 high. settingdefaultratio is the ratio captured on first
    ''' run, and MenuDefHeight restores it.
    ''' </summary>
    Dim settingaspectratio As String
    Dim settingdefaultratio As String
    Dim settingDefaultHeight As String
    Dim settingHeight As String
    Dim invalidchars As Char() = System.IO.Path.GetInvalidFileNameChars
    Dim DGVCMCancel As Boolean = False
    Dim DGVCMOpen As Boolean = False
    ''' <summary>
    ''' RowEnter sets this flag and SelectionChanged clears it after loading, so a row's files are
    ''' loaded once per row entry.
    ''' </summary>
    Dim ProcessSelect As Boolean = False
    ''' <summary>
    ''' While True, SelectionChanged loads nothing. It covers Load and the moments when New, Copy
    ''' and Rename change rows in code, including rows whose RTF files are not written yet.
    ''' </summary>
    Dim firstTime As Boolean = True
    ''' <summary>
    ''' Set when New or Copy make a fresh row current. The next RowLeave consumes it instead of
    ''' overwriting ThisRow, so the fresh row's index stored there survives.
    ''' </summary>
    Dim newRow As Boolean = False
    Dim winDR As String
    ''' <summary>
    ''' Index of the editor last pressed with the mouse, or set to 0 by New. It picks both the
    ''' target editor and the undo history, urc0 or urc1, that the menu commands use.
    ''' </summary>
    Dim RTX As Integer = 0
    ''' <summary>
    ''' Index of the row whose content the editors hold. RowEnter saves pending edits to this row
    ''' before replacing it with the entered row's index.
    ''' </summary>
    Dim ThisRow As Integer
    Dim saveRTB As String
    ''' <summary>
    ''' Undo histories of whole-document RTF snapshots: urc0 for RTB(0) and urc1 for RTB(1). Each
    ''' TextChanged adds a snapshot, and Undo or Redo moves CurrentItem, which is then written back
    ''' into the editor.
    ''' </summary>
    Private urc0 As New UndoRedoClass(Of String)
    Private urc1 As New UndoRedoClass(Of String)
    ''' <summary>
    ''' Blocks the TextChanged handlers from adding snapshots while code replaces editor content
    ''' (loading, clearing, undo, redo), so only user edits enter the histories.
    ''' </summary>
    Dim NoAdd As Boolean = False
    ''' <summary>
    ''' Caret position saved before Rtf is assigned, since assigning Rtf replaces the whole text and
    ''' resets the selection, and restored afterwards.
    ''' </summary>
    Dim savePos As Integer

    ''' <summary>
    ''' Builds the two editors in code, then resolves folders. The store folder is created or the
    ''' program ends, settings come from settings.kbs or from a first-run folder choice, and the
    ''' grid is filled from the panel index. The window title, the aircraft-folder menu and the
    ''' disabled editing commands are set last, so nothing can be edited until a row is selected.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both editors share CMStrip, so every context-menu command must look up its editor
        ' through RTX.
        RTB(0) = New RichTextBox() With {.Dock = DockStyle.Fill, .ContextMenuStrip = CMStrip, .ForeColor = Color.Black}
        With RTB(0)
            .BackColor = Color.White
            .ScrollBars = RichTextBoxScrollBars.None
            .AcceptsTab = True
        End With
        RTB(1) = New RichTextBox() With {.Dock = DockStyle.Fill, .ContextMenuStrip = CMStrip, .ForeColor = Color.Black}
        With RTB(1)
            .BackColor = Color.White
            .ScrollBars = RichTextBoxScrollBars.None
            .AcceptsTab = True
        End With
        ' Only RTB(0) starts in the layout, spanning both columns. RTB(1) is attached when
        ' two-column mode is switched on.
        RTB(0).Parent = TableLayoutPanel1
        TableLayoutPanel1.SetColumnSpan(RTB(0), 2)
        ' The handlers are attached here because the editors are created in code rather than
        ' declared with Handles.
        AddHandler RTB(0).KeyDown, AddressOf RTB0_Keydown
        AddHandler RTB(1).KeyDown, AddressOf RTB1_Keydown
        AddHandler RTB(0).MouseDown, AddressOf RTB0_Mousedown
        AddHandler RTB(1).MouseDown, AddressOf RTB1_Mousedown
        AddHandler RTB(0).TextChanged, AddressOf RTB0_TextChanged
        AddHandler RTB(1).TextChanged, AddressOf RTB1_TextChanged
        urc0.Clear()
        urc1.Clear()
        DGV.AutoResizeColumns()
        ' Column 0 gets 59% of the grid width, and column 1 gets the rest after column 2 and a
        ' 3-pixel margin. A 300-pixel grid with a 40-pixel column 2 gives 177 and 80.
        DGV.Columns.Item(0).Width = CInt(DGV.Width * 0.59)
        DGV.Columns.Item(1).Width = DGV.Width - DGV.Columns(0).Width - DGV.Columns(2).Width - 3
        DGV.AutoResizeColumnHeadersHeight()
        working_Folder = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ' KBQuickFiles under Documents holds settings.kbs, the panel index, and every kneeboard's
        ' _1.rtf and _2.rtf files.
        filestore_Folder = working_Folder & "\KBQuickFiles"
        If Not System.IO.Directory.Exists(filestore_Folder) Then
            Try
                My.Computer.FileSystem.CreateDirectory(filestore_Folder)
            Catch ex As Exception
                MyMBox("unable to create KBQuickFiles folder your Documents folder, check you have permission" & filestore_Folder, MsgBoxStyle.ApplicationModal, "Terminating program")
                End
            End Try
        End If
        ' An existing settings file means setup was done. Its font size and ratio are text,
        ' converted implicitly where a Font size and a Height are needed.
        If System.IO.File.Exists(filestore_Folder & "\settings.kbs") Then
            ReadSettings()
            RTB(0).Font = New Font(settingFontname, settingFontSize)
            RTB(1).Font = New Font(settingFontname, settingFontSize)
            Height = CInt(Width * settingaspectratio)
        Else
            MyMBox("First Time Use: You'll now be asked to select a Kneeboard folder." & vbCrLf & "The folder MUST be called 'kneeboard'", MsgBoxStyle.ApplicationModal, "First usage")
            FolderBrowserDialog1.Description = "Please select your Kneeboard folder"
            FolderBrowserDialog1.ShowNewFolderButton = False
            If FolderBrowserDialog1.ShowDialog(Me) Then
            End If
            ' Right(...,10) compares exactly the last ten characters, the platform's separator and
            ' "kneeboard", so the folder itself must be named kneeboard, in any letter case.
            If System.IO.Directory.Exists(FolderBrowserDialog1.SelectedPath) And Microsoft.VisualBasic.Right(LCase(FolderBrowserDialog1.SelectedPath), 10) = Path.DirectorySeparatorChar & "kneeboard" Then
                ' The chosen folder and the current font and window ratio become the first saved
                ' settings. The ratio also becomes the default that MenuDefHeight returns to.
                kneeboardFolder = FolderBrowserDialog1.SelectedPath
                settingFontname = RTB(0).Font.Name
                settingFontSize = CStr(RTB(0).Font.Size)
                settingaspectratio = (Height / Width)
                settingdefaultratio = settingaspectratio
                WriteSettings()
            Else
                MyMBox("You must select a folder named 'kneeboard'", MsgBoxStyle.ApplicationModal, "terminating program")
                End
            End If
        End If
        ' Without an index file the grid stays empty. ReadAllPanelIndex rewrites the file after
        ' reading it.
        If File.Exists(filestore_Folder & "\panelindex.kbx") Then
            ReadAllPanelIndex()
        End If
        Me.Text = "KB Quick   -   Kneeboard Folder is: " & kneeboardFolder
        ' The drop-down offers a default entry plus one entry per immediate subfolder of the
        ' kneeboard folder. x tracks the index of the item just added so each item gets
        ' SelectFolder_Click. A kneeboard folder that no longer exists makes GetDirectories throw
        ' here.
        Dim dirDirectory As New IO.DirectoryInfo(kneeboardFolder)
        Dim dirDirectoriesList As IO.DirectoryInfo() = dirDirectory.GetDirectories()
        DGVFolder.DropDownItems.Add("All Aircraft (Default)")
        AddHandler DGVFolder.DropDownItems(0).Click, AddressOf SelectFolder_Click
        Dim x As Integer = 1
        For Each i As IO.DirectoryInfo In dirDirectoriesList
            DGVFolder.DropDownItems.Add(i.Name)
            AddHandler DGVFolder.DropDownItems(x).Click, AddressOf SelectFolder_Click
            x += 1
        Next
        ' No row starts selected, so the editors and file commands stay disabled until the user
        ' picks a row. ProcessSelect True and firstTime False let that first selection load its
        ' files.
        DGV.ClearSelection()
        MenuSave.Enabled = False
        MenuDelete.Enabled = False
        MenuNight.Enabled = False
        Menu2Cols.Enabled = False
        MenuSnipper.Enabled = False
        MenuImport.Enabled = False
        winDR = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
        RTB(0).Enabled = False
        RTB(1).Enabled = False
        ProcessSelect = True
        firstTime = False
    End Sub

    ''' <summary>
    ''' Offers to save unsaved edits into the selected row. A No answer, or no selected row, lets
    ''' the window close with the edits unsaved. The close is never cancelled here.
    ''' </summary>
    Private Sub Form1_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If RTB(0).Modified Or RTB(1).Modified Then
            If MyMBox("Save changes made before exiting ?", MsgBoxStyle.YesNo, "Closing") Then
                Threading.Thread.Sleep(500)
                If DGV.SelectedRows.Count > 0 Then
                    SaveKneeboard(DGV.SelectedRows(0).Index)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a kneeboard. namearray receives every current name before the name dialog opens, and
    ''' a non-empty newKBName afterwards adds a row with no folder, no image, one column and day
    ''' mode. Empty RTF files are written under the new name, the editors are reset to the stored
    ''' font in one-column day layout, and both undo histories restart from the empty documents.
    ''' </summary>
    Private Sub MenuNew_Click(sender As Object, e As EventArgs) Handles MenuNew.Click
        If RTB(0).Modified Or RTB(1).Modified Then
            If Not MyMBox("Content of kneeboard has changed, ok to clear and continue?", vbYesNo, "New Kneeboard") Then
                Return
            End If
        End If
        ' ReDim uses Rows.Count as the upper bound, so namearray gets one slot per row plus one
        ' spare.
        ReDim namearray(DGV.Rows.Count)
        For Each x In DGV.Rows
            namearray(x.index) = x.cells(0).value
        Next
        If MenuTopmost.Checked Then
            NewFileDialog.TopMost = True
        Else
            NewFileDialog.TopMost = False
        End If
        NewFileDialog.StartPosition = FormStartPosition.CenterParent
        NewFileDialog.ShowDialog()
        ' An empty newKBName after the dialog closes means nothing is created.
        If newKBName <> "" Then
            ' firstTime stops SelectionChanged from loading while the row is added and selected,
            ' because its RTF files are only written further down.
            firstTime = True
            DGV.Rows.Add(newKBName, "", "0", "1", "d")
            For Each row In DGV.Rows
                If row.cells(0).value = newKBName Then
                    row.selected = True
                    DGV.FirstDisplayedScrollingRowIndex = row.Index
                    ThisRow = row.index
                    newRow = True
                    ' The new row becomes the current one, so that leaving it raises RowLeave and
                    ' RowEnter, which offer to save its edits.
                    DGV.CurrentCell = row.cells(0)
                    Exit For
                End If
            Next
            WriteAllPanelIndex()
            ' NoAdd keeps the Clear calls and the font resets from adding undo snapshots. The
            ' histories are rebuilt below from the cleared content.
            NoAdd = True
            RTB(0).Clear()
            RTB(1).Clear()
            RTB(0).SaveFile(filestore_Folder & "\" & newKBName & "_1.rtf")
            RTB(1).SaveFile(filestore_Folder & "\" & newKBName & "_2.rtf")
            ' The font comes from the stored settings, which MenuFont_Click updates as soon as a
            ' new default is chosen.
            RTB(0).Font = New Font(settingFontname, settingFontSize)
            RTB(1).Font = New Font(settingFontname, settingFontSize)
            Menu2Cols.Checked = False
            RTB(1).Parent = Nothing
            TableLayoutPanel1.SetColumnSpan(RTB(0), 2)
            RTB(0).BackColor = Color.White
            RTB(0).ForeColor = Color.Black
            RTB(1).BackColor = Color.White
            RTB(1).ForeColor = Color.Black
            MenuNight.Checked = False
            RTB(0).Enabled = True
            RTB(1).Enabled = True
            MenuSave.Enabled = True
            MenuDelete.Enabled = True
            MenuNight.Enabled = True
            Menu2Cols.Enabled = True
            MenuSnipper.Enabled = True
            MenuImport.Enabled = True
            DGV.SelectedRows.Item(0).cells(0).Selected = True
            ' RTX is set to 0 because RTB(0) receives focus and the layout is back to one column.
            RTX = 0
            RTB(0).Select()
            urc0.Clear()
            urc1.Clear()
            ' Each history starts with the empty document as its first item, so CMUndo and CMRedo
            ' start disabled.
            urc0.AddItem(RTB(0).Rtf)
            urc1.AddItem(RTB(1).Rtf)
            CMUndo.Enabled = False
            CMRedo.Enabled = False
            NoAdd = False
            firstTime = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the editors into the selected row. With no selection nothing happens.
    ''' </summary>
    Private Sub MenuSave_Click(sender As Object, e As EventArgs) Handles MenuSave.Click
        If DGV.SelectedRows.Count = 0 Then Exit Sub
        SaveKneeboard(DGV.SelectedRows(0).Index)
    End Sub

    ''' <summary>
    ''' Deletes the selected kneeboard after confirmation. Its PNG is removed if present, then both
    ''' RTF files and the grid row, and the index is rewritten. When the last row goes, the editors
    ''' are cleared and disabled along with the editing menus.
    ''' </summary>
    Private Sub MenuDelete_Click(sender As Object, e As EventArgs) Handles MenuDelete.Click
        If DGV.SelectedRows.Count = 0 Then Exit Sub
        Dim row As DataGridViewRow = DGV.SelectedRows(0)
        If MyMBox("Delete " & row.Cells(0).Value & " ?", MsgBoxStyle.OkCancel, "Confirm Delete") Then
            Dim delImage As String
            ' A non-empty folder cell means the image lives in that aircraft subfolder of the
            ' kneeboard folder. The same rule builds image paths throughout the class.
            If row.Cells(1).Value > "" Then
                delImage = kneeboardFolder & "\" & row.Cells(1).Value & "\" & row.Cells(0).Value & ".png"
            Else
                delImage = kneeboardFolder & "\" & row.Cells(0).Value & ".png"
            End If
            If System.IO.File.Exists(delImage) Then
                System.IO.File.Delete(delImage)
            End If
            ' File.Delete raises no error for an absent file, so a missing RTF file does not stop
            ' the delete.
            System.IO.File.Delete(filestore_Folder & "\" & row.Cells(0).Value & "_1.rtf")
            System.IO.File.Delete(filestore_Folder & "\" & row.Cells(0).Value & "_2.rtf")
            ' Unsaved edits go with the deleted kneeboard, so the row entered next offers no save.
            RTB(0).Modified = False
            RTB(1).Modified = False
            DGV.Rows.RemoveAt(row.Index)
            WriteAllPanelIndex()
            If DGV.Rows.Count = 0 Then
                MenuNight.Enabled = False
                Menu2Cols.Enabled = False
                MenuSave.Enabled = False
                MenuDelete.Enabled = False
                MenuSnipper.Enabled = False
                MenuImport.Enabled = False
                RTB(0).Clear()
                RTB(1).Clear()
                RTB(0).Enabled = False
                RTB(1).Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The column span of RTB(0) is the layout state: span 2 means one column. A click in that
    ''' state narrows RTB(0) and attaches RTB(1); the reverse detaches RTB(1). The choice reaches
    ''' the grid only through SaveKneeboard.
    ''' </summary>
    Private Sub Menu2Cols_Click(sender As Object, e As EventArgs) Handles Menu2Cols.Click
        If TableLayoutPanel1.GetColumnSpan(RTB(0)) = 2 Then
            Menu2Cols.Checked = True
            TableLayoutPanel1.SetColumnSpan(RTB(0), 1)
            RTB(1).Parent = TableLayoutPanel1
        Else
            Menu2Cols.Checked = False
            RTB(1).Parent = Nothing
            TableLayoutPanel1.SetColumnSpan(RTB(0), 2)
        End If
    End Sub

    ''' <summary>
    ''' Night mode is detected from RTB(0)'s background being white. Any other background, including
    ''' one set by CMBackground, switches both editors to day colours.
    ''' </summary>
    Private Sub MenuNight_Click(sender As Object, e As EventArgs) Handles MenuNight.Click
        If RTB(0).BackColor = Color.White Then
            RTB(0).BackColor = Color.Black
            RTB(0).ForeColor = Color.White
            RTB(1).BackColor = Color.Black
            RTB(1).ForeColor = Color.White
            MenuNight.Checked = True
        Else
            RTB(0).BackColor = Color.White
            RTB(0).ForeColor = Color.Black
            RTB(1).BackColor = Color.White
            RTB(1).ForeColor = Color.Black
            MenuNight.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The form's own TopMost is the state. MenuTopmost.Checked mirrors it, and other handlers read
    ''' it when they lift and restore TopMost around dialogs.
    ''' </summary>
    Private Sub MenuTopmost_Click(sender As Object, e As EventArgs) Handles MenuTopmost.Click
        If Me.TopMost Then
            MenuTopmost.Checked = False
            Me.TopMost = False
        Else
            MenuTopmost.Checked = True
            Me.TopMost = True
        End If
    End Sub

    ''' <summary>
    ''' Changes only the stored default font. The chosen name and size are written to settings when
    ''' either differs, and RTB(0)'s current font only serves as the dialog's starting value.
    ''' </summary>
    Private Sub MenuFont_Click(sender As Object, e As EventArgs) Handles MenuFont.Click
        If MenuTopmost.Checked Then
            Me.TopMost = False
        End If
        FontDialog1.Font = RTB(0).Font
        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' settingFontSize is text, so the size comparison relies on implicit conversion
            ' between String and Single.
            If FontDialog1.Font.Size <> settingFontSize Or FontDialog1.Font.Name <> settingFontname Then
                settingFontname = FontDialog1.Font.Name
                settingFontSize = FontDialog1.Font.Size
                WriteSettings()
                MyMBox("New default font will be effective after app restart", MsgBoxStyle.ApplicationModal, "Information")
            End If
        End If
        If MenuTopmost.Checked Then
            Me.TopMost = True
        End If
    End Sub

    ''' <summary>
    ''' Switches to another kneeboard folder. When the chosen path differs, every exported PNG is
    ''' deleted from the old location, and every row's checkbox and aircraft folder are reset.
    ''' Settings and index are then saved and the program ends. The aircraft-folder menu is built
    ''' only in Load, from the old folder's subfolders, so it would no longer match.
    ''' </summary>
    Private Sub MenuKBFolder_Click(sender As Object, e As EventArgs) Handles MenuKBFolder.Click
        MyMBox("If you change Kneeboard Folder, the target folders will be set to default for all Kneeboards and kneebord images will be removed from the old folder(s). You can then select them again for the new Kneeboard folder(s) as required" & vbCrLf & "Program will then terminate", MsgBoxStyle.ApplicationModal, "Warning!")
        FolderBrowserDialog1.Description = "Please select your Kneeboard folder"
        FolderBrowserDialog1.ShowNewFolderButton = False
        FolderBrowserDialog1.SelectedPath = kneeboardFolder
        If MenuTopmost.Checked Then
            Me.TopMost = False
        End If
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Unlike first-time setup, any path containing the separator and "kneeboard" anywhere is
            ' accepted here.
            If System.IO.Directory.Exists(FolderBrowserDialog1.SelectedPath) And InStrRev(LCase(FolderBrowserDialog1.SelectedPath), Path.DirectorySeparatorChar & "kneeboard") > 0 Then
                ' Choosing the current folder changes nothing, and the program keeps running.
                If kneeboardFolder <> FolderBrowserDialog1.SelectedPath Then
                    For i As Integer = 0 To DGV.Rows.Count - 1
                        ' The checkbox decides whether an image exists to delete. The aircraft
                        ' folder is cleared for every row, exported or not.
                        If DGV.Rows(i).Cells(2).Value Then
                            Dim DelName As String = DGV.Rows(i).Cells(0).Value
                            If DGV.Rows(i).Cells(1).Value > "" Then
                                DelName = DGV.Rows(i).Cells(1).Value & "\" & DGV.Rows(i).Cells(0).Value
                            End If
                            If System.IO.File.Exists(kneeboardFolder & "\" & DelName & ".png") Then
                                System.IO.File.Delete(kneeboardFolder & "\" & DelName & ".png")
                            End If
                            DGV.Rows(i).Cells(2).Value = False
                        End If
                        DGV.Rows(i).Cells(1).Value = ""
                    Next
                    kneeboardFolder = FolderBrowserDialog1.SelectedPath
                    WriteSettings()
                    WriteAllPanelIndex()
                    MyMBox("Kneeboard folder reset to: " & FolderBrowserDialog1.SelectedPath & vbCrLf & vbCrLf & "Program Terminating", MsgBoxStyle.ApplicationModal, "Kneeboard Folder")
                    End
                End If
            Else
                MyMBox("You must select a folder named 'kneeboard'", MsgBoxStyle.ApplicationModal, "Folder not changed")
            End If
        End If
        If MenuTopmost.Checked Then
            Me.TopMost = True
        End If
    End Sub

    ''' <summary>
    ''' Stores the current height-to-width ratio, for example 600 / 400 = 1.5, as the ratio applied
    ''' at the next start.
    ''' </summary>
    Private Sub MenuSaveHeight_Click(sender As Object, e As EventArgs) Handles MenuSaveHeight.Click
        settingaspectratio = (Height / Width)
        WriteSettings()
    End Sub

    ''' <summary>
    ''' Restores the first-run ratio. With width 400 and a default ratio of 1.25, Height becomes
    ''' 500, and that ratio also becomes the saved current one.
    ''' </summary>
    Private Sub MenuDefHeight_Click(sender As Object, e As EventArgs) Handles MenuDefHeight.Click
        Height = CInt(Width * settingdefaultratio)
        settingaspectratio = settingdefaultratio
        WriteSettings()
    End Sub

    ''' <summary>
    ''' Opens the Snipper dialog modally, with F1PanelSize set 3 pixels smaller than the active
    ''' editor in each direction. Timer1 runs only while the dialog is open. A WinForms timer keeps
    ''' ticking during a modal dialog, so Timer1_Tick can paste captures into the editor meanwhile.
    ''' The form is minimised for the duration unless it is topmost.
    ''' </summary>
    Private Sub MenuSnipper_Click(sender As Object, e As EventArgs) Handles MenuSnipper.Click
        F1PanelSize = New Size((RTB(RTX).Width - 3), (RTB(RTX).Height - 3))
        Snipper.StartPosition = FormStartPosition.CenterScreen
        If Not Me.TopMost Then Me.WindowState = FormWindowState.Minimized
        Timer1.Enabled = True
        Timer1.Start()
        Snipper.ShowDialog()
        Timer1.Stop()
        Timer1.Enabled = False
        If Not Me.TopMost Then Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Replaces RTB(0)'s content with a PNG scaled to the editor's size. The image reaches the
    ''' editor through the clipboard and Paste with the Bitmap format, which overwrites whatever the
    ''' clipboard held. The import is refused in two-column mode, and any failure while loading or
    ''' pasting is ignored.
    ''' </summary>
    Private Sub MenuImport_Click(sender As Object, e As EventArgs) Handles MenuImport.Click
        If DGV.SelectedRows.Count = 0 Then Exit Sub
        If Menu2Cols.Checked Then
            MyMBox("Can't import a kneeboard image into a 2 column kneeboard", MsgBoxStyle.ApplicationModal, "no can do")
            Exit Sub
        End If
        If RTB(0).TextLength > 0 Then
            If Not MyMBox("Kneeboard has content, ok to overwrite it?", vbYesNo, "Import Kneeboard image") Then Exit Sub
        End If
        Using OpenFileDialog As OpenFileDialog = New OpenFileDialog
            OpenFileDialog.Filter = "png files only|*.png"
            If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    F1PanelSize = New Size(RTB(0).Width, RTB(0).Height)
                    ' Image.FromFile keeps the file locked until disposed, so the scaled copy is
                    ' made first and the original is disposed straight after.
                    Dim img As Image = Image.FromFile(OpenFileDialog.FileName)
                    ' New Bitmap(img, size) stretches the image to the editor's size without
                    ' keeping its aspect ratio. A 200x100 image in a 400x600 editor becomes
                    ' 400x600.
                    Clipboard.SetImage(New Bitmap(img, F1PanelSize))
                    img.Dispose()
                    RTB(0).SelectedRtf = ""
                    RTB(0).Text = ""
                    RTB(0).Select()
                    Dim myFormat = DataFormats.GetFormat(DataFormats.Bitmap)
                    RTB(0).Paste(myFormat)
                Catch ex As Exception
                End Try
            End If
        End Using
    End Sub

    Private Sub RTB0_Keydown(sender As Object, e As KeyEventArgs)
        Exit Sub
    End Sub
    Private Sub RTB1_Keydown(sender As Object, e As KeyEventArgs)
        Exit Sub
    End Sub

    ''' <summary>
    ''' A mouse press in an editor makes it the context menu's target and shows that editor's own
    ''' undo and redo state. RTB1_Mousedown does the same for index 1.
    ''' </summary>
    Private Sub RTB0_Mousedown(sender As Object, e As MouseEventArgs)
        RTX = 0
        RTB(RTX).Select()
        CMUndo.Enabled = urc0.CanUndo
        CMRedo.Enabled = urc0.CanRedo
    End Sub
    Private Sub RTB1_Mousedown(sender As Object, e As MouseEventArgs)
        RTX = 1
        RTB(RTX).Select()
        CMUndo.Enabled = urc1.CanUndo
        CMRedo.Enabled = urc1.CanRedo
    End Sub

    ''' <summary>
    ''' Every change, even a single keystroke, stores a full RTF snapshot, unless NoAdd marks the
    ''' change as made by code.
    ''' </summary>
    Private Sub RTB0_TextChanged(sender As Object, e As EventArgs)
        If NoAdd Then Return
        urc0.AddItem(RTB(0).Rtf)
        CMUndo.Enabled = urc0.CanUndo
        CMRedo.Enabled = urc0.CanRedo
    End Sub

    Private Sub RTB1_TextChanged(sender As Object, e As EventArgs)
        If NoAdd Then Return
        urc1.AddItem(RTB(1).Rtf)
        CMUndo.Enabled = urc1.CanUndo
        CMRedo.Enabled = urc1.CanRedo
    End Sub

    ''' <summary>
    ''' Copies the selection as RTF, so formatting goes with it. A selection with no text copies
    ''' nothing, and clipboard errors are ignored.
    ''' </summary>
    Private Sub CMCopy_Click(sender As Object, e As EventArgs) Handles CMCopy.Click
        Try
            If RTB(RTX).SelectedText.Length > 0 Then
                Clipboard.SetText(RTB(RTX).SelectedRtf, TextDataFormat.Rtf)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Cut is a copy followed by clearing the selected text. The clearing fires TextChanged and so
    ''' adds an undo snapshot.
    ''' </summary>
    Private Sub CMCut_Click(sender As Object, e As EventArgs) Handles CMCut.Click
        Try
            If RTB(RTX).SelectedText.Length > 0 Then
                Clipboard.SetText(RTB(RTX).SelectedRtf, TextDataFormat.Rtf)
                RTB(RTX).SelectedText = ""
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Paste is offered only when the clipboard holds RTF text or an image, the two formats
    ''' CMPaste_Click tries first.
    ''' </summary>
    Private Sub CMStrip_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMStrip.Opening
        If Clipboard.ContainsText(TextDataFormat.Rtf) Or Clipboard.ContainsImage Then
            CMPaste.Enabled = True
        Else
            CMPaste.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Image is tried before RTF, so clipboard data offering both pastes as a bitmap. The plain
    ''' Paste branch runs only if neither format is present at click time.
    ''' </summary>
    Private Sub CMPaste_Click(sender As Object, e As EventArgs) Handles CMPaste.Click
        If Clipboard.ContainsImage Then
            Dim myFormat = DataFormats.GetFormat(DataFormats.Bitmap)
            RTB(RTX).Paste(myFormat)
        ElseIf Clipboard.ContainsText(TextDataFormat.Rtf) Then
            Dim myFormat = DataFormats.GetFormat(DataFormats.Rtf)
            RTB(RTX).Paste(myFormat)
        Else
            RTB(RTX).Paste
        End If
    End Sub

    ''' <summary>
    ''' Toggles bold by replacing the selection font with a Regular or Bold one. SelectionFont is
    ''' Nothing over mixed fonts; the resulting error is caught and nothing changes.
    ''' </summary>
    Private Sub CMBold_Click(sender As Object, e As EventArgs) Handles CMBold.Click
        Try
            If RTB(RTX).SelectionFont.Bold Then
                RTB(RTX).SelectionFont = New Font(RTB(RTX).SelectionFont.FontFamily, RTB(RTX).SelectionFont.Size, FontStyle.Regular)
            Else
                RTB(RTX).SelectionFont = New Font(RTB(RTX).SelectionFont.FontFamily, RTB(RTX).SelectionFont.Size, FontStyle.Bold)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CMRed_Click(sender As Object, e As EventArgs) Handles CMRed.Click
        RTB(RTX).SelectionColor = Color.Red
    End Sub

    Private Sub CMGreen_Click(sender As Object, e As EventArgs) Handles CMGreen.Click
        RTB(RTX).SelectionColor = Color.Green
    End Sub

    ''' <summary>
    ''' The plain colour follows the mode: white in night mode and black in day, matching the
    ''' editors' ForeColor.
    ''' </summary>
    Private Sub CMNormal_Click(sender As Object, e As EventArgs) Handles CMNormal.Click
        If MenuNight.Checked Then
            RTB(RTX).SelectionColor = Color.White
        Else
            RTB(RTX).SelectionColor = Color.Black
        End If
    End Sub
    ''' <summary>
    ''' Raises the font size by one point per click, with no upper limit. A mixed-font selection
    ''' throws, and the error is ignored.
    ''' </summary>
    Private Sub CMFontIncrease_Click(sender As Object, e As EventArgs) Handles CMFontIncrease.Click
        Try
            RTB(RTX).SelectionFont = New Font(RTB(RTX).SelectionFont.FontFamily, RTB(RTX).SelectionFont.Size + 1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The lower limit is 8: size 9 becomes 8 and size 8 stays. A mixed-font selection has no
    ''' SelectionFont and is skipped.
    ''' </summary>
    Private Sub CMFontDecrease_Click(sender As Object, e As EventArgs) Handles CMFontDecrease.Click
        If RTB(RTX).SelectionFont IsNot Nothing AndAlso RTB(RTX).SelectionFont.Size > 8 Then
            RTB(RTX).SelectionFont = New Font(RTB(RTX).SelectionFont.FontFamily, RTB(RTX).SelectionFont.Size - 1)
        End If
    End Sub

    ''' <summary>
    ''' Uses its own FontDialog, not the form's FontDialog1 used for the default font, and starts
    ''' from the selection font when there is one. TopMost is lifted for the dialog and restored
    ''' after.
    ''' </summary>
    Private Sub CMFontChange_Click(sender As Object, e As EventArgs) Handles CMFontChange.Click
        Dim FontDialog1 As New FontDialog
        If RTB(RTX).SelectionFont IsNot Nothing Then FontDialog1.Font = RTB(RTX).SelectionFont
        If MenuTopmost.Checked Then
            Me.TopMost = False
        End If
        If FontDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then RTB(RTX).SelectionFont = FontDialog1.Font
        If MenuTopmost.Checked Then
            Me.TopMost = True
        End If
    End Sub

    Private Sub CMIndent_Click(sender As Object, e As EventArgs) Handles CMIndent.Click
        RTB(RTX).SelectionIndent += 20
    End Sub

    Private Sub CMOutdent_Click(sender As Object, e As EventArgs) Handles CMOutdent.Click
        ' Indent never goes negative: 40 becomes 20, 20 becomes 0, and 15 stays 15.
        If RTB(RTX).SelectionIndent > 19 Then
            RTB(RTX).SelectionIndent -= 20
        End If
    End Sub

    Private Sub CMBullet_Click(sender As Object, e As EventArgs) Handles CMBullet.Click
        RTB(RTX).SelectionBullet = Not RTB(RTX).SelectionBullet
    End Sub

    Private Sub CMCentre_Click(sender As Object, e As EventArgs) Handles CMCentre.Click
        RTB(RTX).SelectionAlignment = HorizontalAlignment.Center
    End Sub

    Private Sub CMLeft_Click(sender As Object, e As EventArgs) Handles CMLeft.Click
        RTB(RTX).SelectionAlignment = HorizontalAlignment.Left
    End Sub

    Private Sub CMRight_Click(sender As Object, e As EventArgs) Handles CMRight.Click
        RTB(RTX).SelectionAlignment = HorizontalAlignment.Right
    End Sub

    ''' <summary>
    ''' The background applies to both editors. Modified is set so the next row change or close
    ''' offers to save. Picking the colour already shown changes nothing and leaves Modified
    ''' untouched.
    ''' </summary>
    Private Sub CMBackground_Click(sender As Object, e As EventArgs) Handles CMBackground.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            If ColorDialog1.Color <> RTB(0).BackColor Then
                RTB(0).BackColor = ColorDialog1.Color
                RTB(1).BackColor = ColorDialog1.Color
                RTB(RTX).Modified = True
            End If
        End If
    End Sub
    Private Sub CMChooseColour_Click(sender As Object, e As EventArgs) Handles CMChooseColour.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            If ColorDialog1.Color <> RTB(RTX).SelectionColor Then
                RTB(RTX).SelectionColor = ColorDialog1.Color
                RTB(RTX).Modified = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the selection's back colour. As with the text colour command, a colour equal to the
    ''' current one changes nothing.
    ''' </summary>
    Private Sub CMHighlight_Click(sender As Object, e As EventArgs) Handles CMHighlight.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            If ColorDialog1.Color <> RTB(RTX).SelectionBackColor Then
                RTB(RTX).SelectionBackColor = ColorDialog1.Color
                RTB(RTX).Modified = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Steps the active editor's history back and writes CurrentItem over its whole RTF. NoAdd
    ''' stops that write from adding a new snapshot, and the caret is returned to its previous
    ''' offset.
    ''' </summary>
    Private Sub CMUndo_Click(sender As Object, e As EventArgs) Handles CMUndo.Click
        NoAdd = True
        If RTX = 0 Then
            urc0.Undo()
            savePos = RTB(0).SelectionStart
            RTB(0).Rtf = urc0.CurrentItem
            RTB(0).SelectionStart = savePos
            CMUndo.Enabled = urc0.CanUndo
            CMRedo.Enabled = urc0.CanRedo
        Else
            urc1.Undo()
            savePos = RTB(1).SelectionStart
            RTB(1).Rtf = urc1.CurrentItem
            RTB(1).SelectionStart = savePos
            CMUndo.Enabled = urc1.CanUndo
            CMRedo.Enabled = urc1.CanRedo
        End If
        NoAdd = False
    End Sub

    ''' <summary>
    ''' Mirror of CMUndo_Click, moving forward in the active editor's history.
    ''' </summary>
    Private Sub CMRedo_Click(sender As Object, e As EventArgs) Handles CMRedo.Click
        NoAdd = True
        If RTX = 0 Then
            urc0.Redo()
            savePos = RTB(0).SelectionStart
            RTB(0).Rtf = urc0.CurrentItem
            CMUndo.Enabled = urc0.CanUndo
            CMRedo.Enabled = urc0.CanRedo
            RTB(0).SelectionStart = savePos
        Else
            urc1.Redo()
            savePos = RTB(1).SelectionStart
            RTB(1).Rtf = urc1.CurrentItem
            RTB(1).SelectionStart = savePos
            CMUndo.Enabled = urc1.CanUndo
            CMRedo.Enabled = urc1.CanRedo
        End If
        NoAdd = False
    End Sub

    ''' <summary>
    ''' Inserts a one-row table with two bordered cells at the caret. It puts GetRtfTable's RTF on
    ''' the clipboard and pastes, which replaces the clipboard's previous content. CM3Cols to
    ''' CM5Cols differ only in the cell count.
    ''' </summary>
    Private Sub CM2Cols_Click(sender As Object, e As EventArgs) Handles CM2Cols.Click
        'get the RTF
        Dim rtf As String = GetRtfTable(2)
        Clipboard.SetData(DataFormats.Rtf, rtf)
        RTB(RTX).Paste()
    End Sub

    Private Sub CM3Cols_Click(sender As Object, e As EventArgs) Handles CM3Cols.Click
        'get the RTF
        Dim rtf As String = GetRtfTable(3)
        Clipboard.SetData(DataFormats.Rtf, rtf)
        RTB(RTX).Paste()
    End Sub

    Private Sub CM4Cols_Click(sender As Object, e As EventArgs) Handles CM4Cols.Click
        'get the RTF
        Dim rtf As String = GetRtfTable(4)
        Clipboard.SetData(DataFormats.Rtf, rtf)
        RTB(RTX).Paste()
    End Sub

    Private Sub CM5Cols_Click(sender As Object, e As EventArgs) Handles CM5Cols.Click
        'get the RTF
        Dim rtf As String = GetRtfTable(5)
        Clipboard.SetData(DataFormats.Rtf, rtf)
        RTB(RTX).Paste()
    End Sub

    ''' <summary>
    ''' Clicking any cell with a row selected enables the file commands. The night and column
    ''' toggles are enabled by SelectionChanged when the row loads.
    ''' </summary>
    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick
        If DGV.SelectedRows.Count > 0 Then
            MenuSave.Enabled = True
            MenuDelete.Enabled = True
            MenuSnipper.Enabled = True
            MenuImport.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Checking the box exports a screen capture of the editors as a PNG named after the kneeboard,
    ''' in the kneeboard folder or its aircraft subfolder. Clearing the box deletes that PNG. The
    ''' new state is stored by rewriting the index, and any file error shows a message instead.
    ''' </summary>
    Private Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentClick
        ' Only a click on a checkbox cell (not its header) acts. CommitEdit makes Value hold the new state
        ' before it is read; a runtime that has committed the toggle already is left as it is.
        If e.ColumnIndex = 2 And e.RowIndex >= 0 Then
            DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
            Dim row As DataGridViewRow = DGV.Rows(e.RowIndex)
            Dim DesName As String = row.Cells(0).Value
            If row.Cells(1).Value > "" Then
                DesName = row.Cells(1).Value & "\" & row.Cells(0).Value
            End If
            Try
                If row.Cells(2).Value Then
                    Dim a = TakeScreenShot(TableLayoutPanel1)
                    ' Replace turns the backslashes used to build the path into the platform
                    ' separator, so the same path works where the separator is a forward slash.
                    a.Save((kneeboardFolder & "\" & DesName & ".png").Replace("\"c, Path.DirectorySeparatorChar))
                    a.Dispose()
                Else
                    System.IO.File.Delete(kneeboardFolder & "\" & DesName & ".png")
                End If
                WriteAllPanelIndex()
            Catch ex As Exception
                MyMBox("problem writing/deleting kneeboard image, I don't know what's going on here, are you perhaps editing the kneeboard image ???. Suggest you close the app, check and restart it, it should resolve. If not, hit me up on the DCS forums", MsgBoxStyle.ApplicationModal, "WTF")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A right-button press on the current row allows DGVStrip to open. DGVStrip_Opening cancels
    ''' the menu otherwise, and CellMouseUp clears the flag, so the grid menu acts only on the row
    ''' already loaded.
    ''' </summary>
    Private Sub DGV_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.CellMouseDown
        If e.Button = MouseButtons.Right Then
            If DGV.CurrentRow IsNot Nothing AndAlso e.RowIndex = DGV.CurrentRow.Index Then
                DGVCMOpen = True
            End If
        End If
    End Sub

    Private Sub DGVStrip_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles DGVStrip.Opening
        If Not DGVCMOpen Then
            e.Cancel = True
        End If
    End Sub

    Private Sub DGV_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.CellMouseUp
        DGVCMOpen = False
    End Sub

    ''' <summary>
    ''' Records the row being left in ThisRow for RowEnter. Right after New or Copy, ThisRow already
    ''' holds the fresh row, so only newRow is reset.
    ''' </summary>
    Private Sub DGV_RowLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.RowLeave
        If newRow = True Then
            newRow = False
        Else
            ThisRow = e.RowIndex
        End If
    End Sub

    ''' <summary>
    ''' Entering a different row with unsaved edits offers to save them into ThisRow, the row being
    ''' left, while the editors still hold its content. ThisRow then becomes the entered row.
    ''' ProcessSelect is set first so the following SelectionChanged loads the entered row's files.
    ''' </summary>
    Private Sub DGV_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.RowEnter
        ProcessSelect = True
        If DGV.SelectedRows.Count > 0 And e.RowIndex <> ThisRow Then
            If RTB(0).Modified Or RTB(1).Modified Then
                If MyMBox("Save changes made before changing Kneeboard ?", MsgBoxStyle.YesNo, "Changing Kneeboard") Then
                    Threading.Thread.Sleep(500)
                    SaveKneeboard(ThisRow)
                End If
            End If
        End If
        ThisRow = e.RowIndex
    End Sub

    ''' <summary>
    ''' Loads the selected row's two RTF files into the editors, restarts both undo histories from
    ''' them, and applies the row's column count (cell 3) and day/night mode (cell 4). It runs once
    ''' per RowEnter, because ProcessSelect is cleared, and not at all while firstTime is set.
    ''' Modified is reset at the end so the load itself does not count as an edit.
    ''' </summary>
    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged
        If ProcessSelect And Not firstTime Then
            If DGV.SelectedRows.Count = 0 Then Exit Sub
            ProcessSelect = False
            NoAdd = True
            Dim row As DataGridViewRow = DGV.SelectedRows(0)
            ' LoadFile throws if either file is missing, so every row in the grid needs both
            ' _1.rtf and _2.rtf in the store folder.
            RTB(0).LoadFile(filestore_Folder & "\" & row.Cells(0).Value & "_1.rtf")
            RTB(1).LoadFile(filestore_Folder & "\" & row.Cells(0).Value & "_2.rtf")
            urc0.Clear()
            urc1.Clear()
            urc0.AddItem(RTB(0).Rtf)
            urc1.AddItem(RTB(1).Rtf)
            ' Cell 3 holds "1" or "2" as text. VB converts it for the comparison with 2, so only
            ' "2" gives two columns.
            If row.Cells(3).Value = 2 Then
                Menu2Cols.Checked = True
                TableLayoutPanel1.SetColumnSpan(RTB(0), 1)
                RTB(1).Parent = TableLayoutPanel1
            Else
                Menu2Cols.Checked = False
                TableLayoutPanel1.SetColumnSpan(RTB(0), 2)
                RTB(1).Parent = Nothing
            End If

            ' Cell 4 is "n" for night. Anything else, including "d", shows day colours.
            If row.Cells(4).Value = "n" Then
                MenuNight.Checked = True
                RTB(0).BackColor = Color.Black
                RTB(0).ForeColor = Color.White
                RTB(1).BackColor = Color.Black
                RTB(1).ForeColor = Color.White
            Else
                MenuNight.Checked = False
                RTB(0).BackColor = Color.White
                RTB(0).ForeColor = Color.Black
                RTB(1).BackColor = Color.White
                RTB(1).ForeColor = Color.Black
            End If

            RTB(0).Enabled = True
            RTB(1).Enabled = True
            MenuSave.Enabled = True
            MenuDelete.Enabled = True
            MenuNight.Enabled = True
            Menu2Cols.Enabled = True
            MenuSnipper.Enabled = True
            MenuImport.Enabled = True
            RTB(0).Modified = False
            RTB(1).Modified = False
            CMUndo.Enabled = False
            CMRedo.Enabled = False
            NoAdd = False
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected kneeboard to another aircraft subfolder, or back to the kneeboard folder
    ''' itself for the default entry. Choosing its current place does nothing. With an exported
    ''' image, the old PNG is deleted and a fresh capture is saved at the new place. Otherwise only
    ''' the folder cell and the index change.
    ''' </summary>
    Private Sub SelectFolder_Click(sender As Object, e As EventArgs)
        If DGV.SelectedRows.Count = 0 Then Exit Sub
        Dim MI As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim fname As String = MI.Text
        Dim row As DataGridViewRow = DGV.SelectedRows(0)
        ' The default entry matches an empty folder cell, and any other entry matches its exact
        ' subfolder name.
        If (fname = "All Aircraft (Default)" And row.Cells(1).Value = "") Or fname = row.Cells(1).Value Then
            Exit Sub
        End If
        If row.Cells(2).Value Then
            Dim DelName As String = row.Cells(0).Value
            If row.Cells(1).Value > "" Then
                DelName = row.Cells(1).Value & "\" & row.Cells(0).Value
            End If
            If System.IO.File.Exists(kneeboardFolder & "\" & DelName & ".png") Then
                System.IO.File.Delete(kneeboardFolder & "\" & DelName & ".png")
            End If
            If fname = "All Aircraft (Default)" Then
                row.Cells(1).Value = ""
            Else
                row.Cells(1).Value = fname
            End If
            WriteAllPanelIndex()
            Dim shiftName As String = row.Cells(0).Value
            If row.Cells(1).Value > "" Then
                shiftName = row.Cells(1).Value & "\" & row.Cells(0).Value
            End If
            ' The new image is captured from the screen now, so it shows whatever the editors
            ' currently display, saved or not.
            Dim a = TakeScreenShot(TableLayoutPanel1)
            a.Save((kneeboardFolder & "\" & shiftName & ".png").Replace("\"c, Path.DirectorySeparatorChar))
            a.Dispose()
        Else
            If fname = "All Aircraft (Default)" Then
                row.Cells(1).Value = ""
            Else
                row.Cells(1).Value = fname
            End If
            WriteAllPanelIndex()
        End If
    End Sub

    ''' <summary>
    ''' Duplicates the selected kneeboard under a new name. The new row copies the column and night
    ''' settings, and the editors' current content, unsaved edits included, is written to the new
    ''' name's RTF files. The editors are not reloaded and then stand for the new row, which becomes
    ''' current.
    ''' </summary>
    Private Sub DGVCopy_Click(sender As Object, e As EventArgs) Handles DGVCopy.Click
        If DGV.SelectedRows.Count = 0 Then Exit Sub
        If RTB(0).Modified Or RTB(1).Modified Then
            If Not MyMBox("Content of kneeboard has changed, ok to discard and continue?", vbYesNo, "Copy Kneeboard") Then
                Return
            End If
        End If
        ReDim namearray(DGV.Rows.Count)
        For Each x In DGV.Rows
            namearray(x.index) = x.cells(0).value
        Next
        If MenuTopmost.Checked Then
            NewFileDialog.TopMost = True
        Else
            NewFileDialog.TopMost = False
        End If
        NewFileDialog.ShowDialog()
        If newKBName <> "" Then
            firstTime = True
            ' Cells 3 and 4 are read before the row is added, because selecting the new row
            ' changes SelectedRows(0).
            Dim optCols As String = DGV.SelectedRows(0).Cells(3).Value
            Dim optNight As String = DGV.SelectedRows(0).Cells(4).Value
            DGV.Rows.Add(newKBName, "", "0", optCols, optNight)
            For Each row In DGV.Rows
                If row.cells(0).value = newKBName Then
                    row.selected = True
                    DGV.FirstDisplayedScrollingRowIndex = row.Index
                    ThisRow = row.index
                    newRow = True
                    ' As in MenuNew_Click, the new row becomes the current one.
                    DGV.CurrentCell = row.cells(0)
                    Exit For
                End If
            Next
            WriteAllPanelIndex()
            RTB(0).SaveFile(filestore_Folder & "\" & newKBName & "_1.rtf")
            RTB(1).SaveFile(filestore_Folder & "\" & newKBName & "_2.rtf")
            If optCols = 2 Then
                Menu2Cols.Checked = True
                TableLayoutPanel1.SetColumnSpan(RTB(0), 1)
                RTB(1).Parent = TableLayoutPanel1
            Else
                Menu2Cols.Checked = False
                TableLayoutPanel1.SetColumnSpan(RTB(0), 2)
                RTB(1).Parent = Nothing
            End If
            If optNight = "n" Then
                MenuNight.Checked = True
                RTB(0).BackColor = Color.Black
                RTB(0).ForeColor = Color.White
                RTB(1).BackColor = Color.Black
                RTB(1).ForeColor = Color.White
            Else
                MenuNight.Checked = False
                RTB(0).BackColor = Color.White
                RTB(0).ForeColor = Color.Black
                RTB(1).BackColor = Color.White
                RTB(1).ForeColor = Color.Black
            End If
            RTB(0).Enabled = True
            RTB(1).Enabled = True
            MenuSave.Enabled = True
            MenuDelete.Enabled = True
            MenuNight.Enabled = True
            Menu2Cols.Enabled = True
            MenuSnipper.Enabled = True
            MenuImport.Enabled = True
            RTB(0).Select()
            firstTime = False
        End If
    End Sub

    ''' <summary>
    ''' Renames the selected kneeboard. The old RTF files are deleted and the editors' current
    ''' content is saved under the new name. An exported PNG is copied to the new name and the old
    ''' one deleted. passFilename carries the current name while the dialog is open and is cleared
    ''' afterwards.
    ''' </summary>
    Private Sub DGVRename_Click(sender As Object, e As EventArgs) Handles DGVRename.Click
        If DGV.SelectedRows.Count = 0 Then Exit Sub
        passFilename = DGV.SelectedRows(0).Cells(0).Value
        ReDim namearray(DGV.Rows.Count)
        For Each x In DGV.Rows
            namearray(x.index) = x.cells(0).value
        Next
        If MenuTopmost.Checked Then
            NewFileDialog.TopMost = True
        Else
            NewFileDialog.TopMost = False
        End If
        NewFileDialog.StartPosition = FormStartPosition.CenterParent
        NewFileDialog.ShowDialog()
        If newKBName <> "" Then
            ' The files are rewritten from the editors rather than renamed on disk, so unsaved
            ' edits end up in the renamed files.
            System.IO.File.Delete(filestore_Folder & "\" & DGV.SelectedRows(0).Cells(0).Value & "_1.rtf")
            System.IO.File.Delete(filestore_Folder & "\" & DGV.SelectedRows(0).Cells(0).Value & "_2.rtf")
            RTB(0).SaveFile(filestore_Folder & "\" & newKBName & "_1.rtf")
            RTB(1).SaveFile(filestore_Folder & "\" & newKBName & "_2.rtf")
            ' firstTime keeps SelectionChanged from loading files while the name cell changes.
            firstTime = True
            With DGV.SelectedRows(0)
                If .Cells(2).Value Then
                    Dim DelLoc As String
                    If .Cells(1).Value > "" Then
                        DelLoc = kneeboardFolder & "\" & .Cells(1).Value & "\"
                    Else
                        DelLoc = kneeboardFolder & "\"
                    End If
                    ' File.Copy throws if a PNG with the new name already exists in that folder.
                    System.IO.File.Copy(DelLoc & .Cells(0).Value & ".png", DelLoc & newKBName & ".png")
                    System.IO.File.Delete(DelLoc & .Cells(0).Value & ".png")
                End If
                .Cells(0).Value = newKBName
            End With
            WriteAllPanelIndex()
            firstTime = False
        End If
        passFilename = ""
    End Sub

    ''' <summary>
    ''' Copies the screen pixels that cover the control rather than rendering the control itself.
    ''' The control must therefore be visible and unobscured for the image to show its content. The
    ''' caller owns and disposes the returned bitmap.
    ''' </summary>
    Private Function TakeScreenShot(ByVal Control As System.Windows.Forms.Control) As System.Drawing.Bitmap
        Dim Bmp As New System.Drawing.Bitmap(Control.Width, Control.Height)
        Using G As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bmp)
            G.CopyFromScreen(Control.PointToScreen(New Point(0, 0)), New Point(0, 0), New Size(Control.Width, Control.Height))
        End Using
        Return Bmp
    End Function

    ''' <summary>
    ''' Overwrites settings.kbs with the settings fields in fixed line order, which ReadSettings
    ''' reads back by position.
    ''' </summary>
    Public Sub WriteSettings()
        fileSettings(0) = kneeboardFolder
        fileSettings(1) = settingFontname
        fileSettings(2) = settingFontSize
        fileSettings(3) = settingdefaultratio
        fileSettings(4) = settingaspectratio
        System.IO.File.WriteAllLines(filestore_Folder & "\settings.kbs", fileSettings)
    End Sub

    ''' <summary>
    ''' Replaces fileSettings with the file's lines and copies the first five into the fields. A
    ''' file with fewer than five lines throws IndexOutOfRangeException here.
    ''' </summary>
    Public Sub ReadSettings()
        fileSettings.Initialize()
        fileSettings = System.IO.File.ReadAllLines(filestore_Folder & "\settings.kbs")
        kneeboardFolder = fileSettings(0)
        settingFontname = fileSettings(1)
        settingFontSize = fileSettings(2)
        settingdefaultratio = fileSettings(3)
        settingaspectratio = fileSettings(4)
    End Sub

    ''' <summary>
    ''' Refills the grid from the comma-separated index. Each line holds name, aircraft folder,
    ''' image flag, column count and day/night mode. The stored flag is ignored and recomputed from
    ''' whether the PNG exists, so images deleted outside the program uncheck their rows, and the
    ''' corrected index is written back at the end. A malformed line ends the program.
    ''' </summary>
    Public Sub ReadAllPanelIndex()
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(filestore_Folder & "\panelindex.kbx")
            MyReader.TextFieldType = FieldType.Delimited
            MyReader.SetDelimiters(",")
            DGV.Rows.Clear()
            While Not MyReader.EndOfData
                Try
                    Dim currentRow As String() = MyReader.ReadFields()
                    Dim testFile As String
                    If currentRow(1) > "" Then
                        testFile = kneeboardFolder & "\" & currentRow(1) & "\" & currentRow(0) & ".png"
                    Else
                        testFile = kneeboardFolder & "\" & currentRow(0) & ".png"
                    End If
                    If System.IO.File.Exists(testFile) Then
                        currentRow(2) = "1"
                    Else
                        currentRow(2) = "0"
                    End If
                    ' The checkbox column receives a Boolean, True only when the flag set just
                    ' above is "1".
                    DGV.Rows.Add(currentRow(0), currentRow(1), currentRow(2) = "1", currentRow(3), currentRow(4))
                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    MyMBox("Error reading panelindex - file probably corrupt", MsgBoxStyle.ApplicationModal, "Terminating Program")
                    End
                End Try
            End While
        End Using
        WriteAllPanelIndex()
    End Sub
    ''' <summary>
    ''' Keeps one generation of backup: the previous index becomes panelindexold.kbx, then the grid
    ''' is written out one line per row, in the field order ReadAllPanelIndex expects.
    ''' </summary>
    Public Sub WriteAllPanelIndex()
        'backup panelindex
        If System.IO.File.Exists(filestore_Folder & "\panelindexold.kbx") Then
            System.IO.File.Delete(filestore_Folder & "\panelindexold.kbx")
        End If
        If System.IO.File.Exists(filestore_Folder & "\panelindex.kbx") Then
            System.IO.File.Copy(filestore_Folder & "\panelindex.kbx", filestore_Folder & "\panelindexold.kbx")
            System.IO.File.Delete(filestore_Folder & "\panelindex.kbx")
        End If
        Using sw As StreamWriter = New StreamWriter(filestore_Folder & "\panelindex.kbx")
            For x As Integer = 0 To DGV.Rows.Count - 1
                ' Cell 2 may hold a Boolean or a new row's text 0. Either way, ReadAllPanelIndex
                ' recomputes it from whether the PNG exists.
                Dim pi As String = DGV.Rows(x).Cells(0).Value & "," & DGV.Rows(x).Cells(1).Value & "," & DGV.Rows(x).Cells(2).Value & "," & DGV.Rows(x).Cells(3).Value & "," & DGV.Rows(x).Cells(4).Value
                sw.WriteLine(pi)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Saves the editors into row ix. The current column and night menu states go into cells 3 and
    ''' 4, and both editors are written to the row's RTF files even in one-column mode. Modified is
    ''' then cleared, and if the row's image is exported, a fresh screen capture replaces its PNG.
    ''' The index is rewritten last so the new settings persist.
    ''' </summary>
    Public Sub SaveKneeboard(ix As Integer)
        Dim optCols As String
        If Menu2Cols.Checked Then
            optCols = "2"
        Else
            optCols = "1"
        End If
        Dim optNight As String
        If MenuNight.Checked Then
            optNight = "n"
        Else
            optNight = "d"
        End If
        With DGV.Rows(ix)
            .Cells(3).Value = optCols
            .Cells(4).Value = optNight
            RTB(0).SaveFile(filestore_Folder & "\" & .Cells(0).Value & "_1.rtf")
            RTB(1).SaveFile(filestore_Folder & "\" & .Cells(0).Value & "_2.rtf")
            RTB(0).Modified = False
            RTB(1).Modified = False
            If .Cells(2).Value Then
                Dim DesName As String = .Cells(0).Value
                If .Cells(1).Value > "" Then
                    DesName = .Cells(1).Value & "\" & .Cells(0).Value
                End If
                Dim a = TakeScreenShot(TableLayoutPanel1)
                a.Save((kneeboardFolder & "\" & DesName & ".png").Replace("\"c, Path.DirectorySeparatorChar))
                a.Dispose()
            End If
        End With
        WriteAllPanelIndex()
    End Sub

    ''' <summary>
    ''' Shows MyMsgBox modally, passing the text, style and title through the shared MBText, MBStyle
    ''' and MBTitle fields, and keeps it above other windows when the form is topmost. Returns True
    ''' only for an OK result, which callers read as yes or confirm.
    ''' </summary>
    Private Function MyMBox(myText As String, buttons As MsgBoxStyle, myTitle As String) As Boolean
        MBText = myText
        MBStyle = buttons
        MBTitle = myTitle
        MyMsgBox.StartPosition = FormStartPosition.CenterParent
        If MenuTopmost.Checked Then
            MyMsgBox.TopMost = True
        Else
            MyMsgBox.TopMost = False
        End If
        If MyMsgBox.ShowDialog = Windows.Forms.DialogResult.OK Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Polls flags while the Snipper dialog is open. A capture is pasted as a bitmap into the
    ''' active editor, which is cleared first for the Fit Kneeboard option. An undo request reverts
    ''' the active editor by one history step and minimises the form again. Each flag is reset here,
    ''' so one tick handles each request once.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If snipCaptured Then
            snipCaptured = False
            saveRTB = RTB(RTX).Rtf
            ' The form is restored before the paste unless it is topmost.
            If Not Me.TopMost Then Me.WindowState = FormWindowState.Normal
            If snipOption = "Fit Kneeboard" Then
                ' Mono's box can throw on an empty SelectedRtf; the text is cleared below all the same.
                Try
                    RTB(RTX).SelectedRtf = ""
                Catch ex As Exception
                End Try
                RTB(RTX).Text = ""

                Dim myFormat = DataFormats.GetFormat(DataFormats.Bitmap)
                RTB(RTX).Paste(myFormat)
            Else
                Dim myFormat = DataFormats.GetFormat(DataFormats.Bitmap)
                RTB(RTX).Paste(myFormat)
            End If
        ElseIf snipUndo Then
            ' Repeats the undo steps of CMUndo_Click for the active editor, with NoAdd guarding
            ' the Rtf write.
            NoAdd = True
            If RTX = 0 Then
                urc0.Undo()
                savePos = RTB(0).SelectionStart
                RTB(0).Rtf = urc0.CurrentItem
                CMUndo.Enabled = urc0.CanUndo
                CMRedo.Enabled = urc0.CanRedo
                RTB(0).SelectionStart = savePos
            Else
                urc1.Undo()
                savePos = RTB(1).SelectionStart
                RTB(1).Rtf = urc1.CurrentItem
                CMUndo.Enabled = urc1.CanUndo
                CMRedo.Enabled = urc1.CanRedo
                RTB(1).SelectionStart = savePos
            End If
            NoAdd = False
            snipUndo = False
            If Not Me.TopMost Then Me.WindowState = FormWindowState.Minimized
        End If
    End Sub

    ''' <summary>
    ''' Builds a one-row RTF table of equal bordered cells filling the active editor's width less 7
    ''' pixels. Pixels become twips at 72 points per inch and 20 twips per point. Each cellx gives a
    ''' cell's right edge, so the values grow by one cell width. At 96 dpi, a 407-pixel editor with
    ''' two columns gives 200 pixels, 3000 twips, and edges at 3000 and 6000.
    ''' </summary>
    Private Function GetRtfTable(cols As Integer) As String
        Dim sbTable As New StringBuilder()
        Dim cWidth As Integer = CInt((RTB(RTX).Width - 7) / cols)
        Dim g As Graphics = CreateGraphics()
        Dim cellWidth As Single = ((cWidth * 72) / g.DpiX) * 20
        g.Dispose()
        sbTable.Append("{\rtf1")
        sbTable.Append("\trowd")
        For x = 1 To cols
            ' Each cell gets a 20-twip single border on all four sides.
            Dim s As String = "\clbrdrt\brdrw20\brdrs\clbrdrl\brdrw20\brdrs\clbrdrb\brdrw20\brdrs\clbrdrr\brdrw20\brdrs\cellx" & cellWidth * x
            sbTable.Append(s)
        Next
        sbTable.Append("\intbl \cell \row")
        sbTable.Append("\pard")
        sbTable.Append("}")
        Return sbTable.ToString()
    End Function
End Class
