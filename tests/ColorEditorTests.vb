Imports System.IO
Imports System.Reflection

''' <summary>One test a job of the editor, each through a real ColorEditor form as the program shows it.</summary>
Public Module ColorEditorTests
    ''' <summary>
    ''' Nine entries, read as rows 0 to 8 in this order, one for each form of value the tests need:
    ''' full ARGB, a reference to another entry, six digits without alpha, the four-digit short
    ''' form, a framework reference, and a name with an apostrophe.
    ''' </summary>
    Private Const Sample As String = "<?xml version=""1.0"" encoding=""utf-8""?>
<resources>
    <color name=""primary"">#ff3f51b5</color>
    <color name=""accent"">#80ffff00</color>
    <color name=""link"">@color/accent</color>
    <color name=""navy"">#ff000080</color>
    <color name=""red"">#ff112233</color>
    <color name=""it's"">#ff010203</color>
    <color name=""plain"">#123456</color>
    <color name=""short"">#8fc0</color>
    <color name=""framework"">@android:color/darker_gray</color>
</resources>"

    ''' <summary>Writes the scratch file, then shows the editor, whose Load opens it.</summary>
    Private Function Start(xml As String) As ColorEditor
        ' The file is written before the form is built because the editor's Load opens the
        ' command-line path, which is Scratch.
        File.WriteAllText(Scratch, xml)
        Dim editor As New ColorEditor
        editor.Show()
        ' Pumps pending messages so that the shown form has finished loading and filling the grid
        ' before any test reads it.
        Application.DoEvents()
        Return editor
    End Function

    ''' <summary>Clicks a cell as the grid does for a mouse click: the cell becomes current, then CellClick is raised.</summary>
    Private Sub ClickCell(editor As ColorEditor, row As Integer, column As Integer)
        editor.dgColors.CurrentCell = editor.dgColors.Rows(row).Cells(column)
        ' OnCellClick is protected, so reflection is the only way to raise CellClick here.
        ' CurrentCell is set first so that the handler sees the clicked cell as current, as it
        ' would after a mouse click.
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(editor.dgColors, {New DataGridViewCellEventArgs(column, row)})
    End Sub

    ''' <summary>
    ''' The answer is queued before the click because the click opens a modal colour dialog and
    ''' blocks. Runner's timer then answers the dialog while it is open.
    ''' </summary>
    Private Sub Edit(editor As ColorEditor, row As Integer, picked As Color)
        Answer(PickColor(picked))
        ClickCell(editor, row, 1)
    End Sub

    Private Function Cell(editor As ColorEditor, row As Integer) As String
        ' Column 1 holds the colour value and column 0 holds the name.
        Return editor.dgColors.Rows(row).Cells(1).Value
    End Function

    Private Function Grid(editor As ColorEditor) As String
        ' Turns every row into a name=value pair, so one string comparison checks both the order
        ' and the content of the grid.
        Return String.Join(" ", editor.dgColors.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & "=" & r.Cells(1).Value))
    End Function

    Private Function BesideScratch(name As String) As String
        ' GetFullPath comes first so that a bare scratch file name still yields a directory.
        Return Path.Combine(Path.GetDirectoryName(Path.GetFullPath(Scratch)), name)
    End Function

    Private Function Title(path As String) As String
        Return "Color Editor [" & path & "]"
    End Function

    ''' <summary>
    ''' Nine records match the nine entries of Sample, and a fresh load leaves both stacks empty.
    ''' </summary>
    Public Sub StartsOnTheFileGivenOnTheCommandLine()
        Dim editor = Start(Sample)
        Same(Title(Scratch), editor.Text, "title")
        Same("primary=#ff3f51b5 accent=#80ffff00 link=@color/accent navy=#ff000080 red=#ff112233 it's=#ff010203 plain=#123456 short=#8fc0 framework=@android:color/darker_gray", Grid(editor), "grid")
        Same("Name", editor.dgColors.Columns(0).HeaderText, "first header")
        Same("Color", editor.dgColors.Columns(1).HeaderText, "second header")
        Same("9 record(s) loaded", editor.tsStatus.Text, "status")
        Check(editor.UndoStack.Count = 0 AndAlso editor.RedoStack.Count = 0, "undo and redo start empty")
    End Sub

    Public Sub OpenAsksBeforeDroppingChangesAndReportsBadFiles()
        Dim editor = Start(Sample)
        Edit(editor, 0, Color.Red)
        File.WriteAllText(Scratch, "<resources><color name=""only"">#ff000000</color></resources>")
        ' The edit above makes the data changed, so Open asks first. No must keep row 0 as red.
        Answer(Reply(DialogResult.No))
        editor.MenuOpen.PerformClick()
        Same("#ffff0000", Cell(editor, 0), "No keeps the data shown")
        Answer(Reply(DialogResult.Yes))
        editor.MenuOpen.PerformClick()
        Same("only=#ff000000", Grid(editor), "Yes reloads")
        Check(Not editor.DataChanged AndAlso editor.UndoStack.Count = 0, "a reload starts unchanged")
        ' Both an empty resources element and one with only non-colour elements count as having no
        ' colours.
        For Each noColors In {"<resources/>", "<resources><dimen name=""gap"">4dp</dimen></resources>"}
            File.WriteAllText(Scratch, noColors)
            ' The reload left the data unchanged, so Open asks nothing and the only dialog is the
            ' message box. Runner records any extra dialog as unexpected.
            Answer(Reply(DialogResult.OK))
            editor.MenuOpen.PerformClick()
            Same("No colors found", Shown.Last, noColors)
            Same("#ff000000", editor.LookupColor("@color/only"), "the data shown stays loaded after " & noColors)
        Next
        File.WriteAllText(Scratch, "not xml")
        Answer(Reply(DialogResult.OK))
        editor.MenuOpen.PerformClick()
        Same("Sorry, something went wrong!", Shown.Last, "a file that is not XML")
        Same("only=#ff000000", Grid(editor), "the program goes on with the data shown")
        Same("#ff000000", editor.LookupColor("@color/only"), "and with it loaded")
    End Sub

    Public Sub ClickingAColourCellPicksANewColourAndKeepsTheAlpha()
        Dim editor = Start(Sample)
        ' Clicking the name column must open no dialog. No answer is queued, so a dialog here
        ' would fail the run.
        ClickCell(editor, 2, 0)
        Edit(editor, 2, Color.FromArgb(&H12, &HAB, &HCD))
        ' Row 2 resolves to accent, #80ffff00, so the picked #12abcd takes alpha 80. The undo
        ' entry keeps the reference text, not a colour.
        Same("#8012abcd", Cell(editor, 2), "a reference takes the alpha of the colour it resolves to")
        Same("@color/accent", DirectCast(editor.UndoStack.Peek(), ColorEditor.StackObject).value, "the undo entry")
        Edit(editor, 6, Color.Red)
        Same("#ffff0000", Cell(editor, 6), "a colour without alpha stays opaque")
        Edit(editor, 7, Color.Red)
        ' The alpha digit 8 of #8fc0 becomes 88 in the eight-digit result.
        Same("#88ff0000", Cell(editor, 7), "a short colour keeps its alpha")
        Edit(editor, 8, Color.Red)
        Same("#ffff0000", Cell(editor, 8), "a framework reference takes the alpha of its palette colour")
        Same(Title(Scratch) & " *", editor.Text, "one marker in the title")
        ' The four picks on rows 2, 6, 7 and 8 give four undo entries. Clicking the name cell
        ' added none.
        Check(editor.DataChanged AndAlso editor.UndoStack.Count = 4, "changed, four undo entries")
    End Sub

    Public Sub UndoAndRedoPutValuesBackAndForth()
        Dim editor = Start(Sample)
        Edit(editor, 0, Color.Red)
        Edit(editor, 3, Color.Lime)
        editor.mnuUndo.PerformClick()
        Same("#ff000080", Cell(editor, 3), "first undo")
        Check(editor.DataChanged AndAlso editor.Text.EndsWith(" *"), "still changed while undo entries are left")
        editor.mnuUndo.PerformClick()
        Same("#ff3f51b5", Cell(editor, 0), "second undo")
        Same(Title(Scratch), editor.Text, "title once the undo stack is empty")
        ' Once both undos have emptied the stack, the data counts as unchanged again.
        Check(Not editor.DataChanged, "unchanged once the undo stack is empty")
        editor.mnuRedo.PerformClick()
        Same("#ffff0000", Cell(editor, 0), "redo")
        Same(Title(Scratch) & " *", editor.Text, "title after redo")
        Check(editor.DataChanged, "changed after redo")
        editor.mnuUndo.PerformClick()
        Same("#ff3f51b5", Cell(editor, 0), "undo after redo")
        Edit(editor, 0, Color.Red)
        editor.MenuSave.PerformClick()
        ' Undoing to the original colour differs from the red that was saved, so the data is
        ' changed once more.
        editor.mnuUndo.PerformClick()
        Check(editor.DataChanged AndAlso editor.Text.EndsWith(" *"), "undo past a save leaves changes to save")
        Edit(editor, 3, Color.Lime)
        Edit(editor, 3, Color.Blue)
        ' This leaves row 3 as lime and row 0 as the original, which still differs from the saved
        ' file.
        editor.mnuUndo.PerformClick()
        Check(editor.DataChanged, "the saved data is not back after undoing other edits")
    End Sub

    Public Sub SaveWritesTheFileAndAsksForANameWhenNoneIsKnown()
        Dim editor = Start(Sample)
        Edit(editor, 0, Color.Red)
        editor.MenuSave.PerformClick()
        Dim saved = File.ReadAllText(Scratch)
        ' The declaration reads UTF-8 in capitals, though Sample has it in lower case, so the file
        ' is written anew rather than copied. The declaration is followed by CRLF.
        Check(saved.StartsWith("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & "<resources>"), "header: " & saved)
        Check(saved.Contains(vbLf & "    <color name=""primary"">#ffff0000</color>"), "four-space indent: " & saved)
        Check(Not saved.Contains("xmlns:xsi"), "no xsi declaration: " & saved)
        Same(Title(Scratch), editor.Text, "title after save")
        Check(Not editor.DataChanged, "unchanged after save")
        Dim chosen = BesideScratch("saved.xml")
        File.Delete(chosen)
        ' With no file name known, Save opens the save dialog and then a second dialog answered
        ' Yes. Runner fails the test if either queued answer goes unused.
        editor.sFileName = Nothing
        Answer(SaveTo(chosen), Reply(DialogResult.Yes))
        editor.MenuSave.PerformClick()
        ' Nothing changed since the first save, so both files must be identical.
        Check(File.ReadAllText(chosen) = saved, "saved to the name asked for")
    End Sub

    Public Sub SaveAsWritesToTheChosenPath()
        Dim editor = Start(Sample)
        Dim chosen = BesideScratch("saved-as.xml")
        File.Delete(chosen)
        Answer(SaveTo(chosen), Reply(DialogResult.Yes))
        editor.MenuSaveas.PerformClick()
        Check(File.ReadAllText(chosen).Contains("<color name=""link"">@color/accent</color>"), "written there")
        ' After Save As, the title takes the chosen path.
        Same(Title(chosen), editor.Text, "title")
    End Sub

    Public Sub ExitAndClosingAskOnlyWithUnsavedChanges()
        Dim editor = Start(Sample)
        Edit(editor, 0, Color.Red)
        Answer(Reply(DialogResult.No))
        editor.MenuExit.PerformClick()
        Check(editor.Visible, "No to Exit keeps the window open")
        Answer(Reply(DialogResult.No))
        editor.Close()
        Check(editor.Visible, "No to closing keeps the window open")
        ' Undoing the only edit leaves the data unchanged, so Exit must close without a dialog.
        editor.mnuUndo.PerformClick()
        editor.MenuExit.PerformClick()
        Check(editor.IsDisposed, "with no changes Exit closes without asking")
        ' The first editor was disposed by Exit, so a new one is started.
        editor = Start(Sample)
        editor.dgColors.CurrentCell = editor.dgColors.Rows(0).Cells(0)
        editor.dgColors.BeginEdit(True)
        Dim key = Keys.Control Or Keys.X
        ' This sends a key-down message for Ctrl+X to the cell's editing text box, as typing
        ' would.
        GetType(Control).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(editor.dgColors.EditingControl, {Message.Create(editor.dgColors.EditingControl.Handle, &H100, New IntPtr(Keys.X), IntPtr.Zero), key})
        Check(Not editor.IsDisposed, "the cut key in a cell being edited does not exit")
        editor.dgColors.EditingControl.Text = "renamed"
        editor.dgColors.EndEdit()
        Answer(Reply(DialogResult.No))
        editor.MenuExit.PerformClick()
        ' A rename puts nothing on the undo stack but still counts as a change.
        Check(editor.Visible, "a typed name is a change that Exit asks about")
        Edit(editor, 3, Color.Red)
        ' The undo empties the stack, yet the rename keeps the data changed. So "changed" is not
        ' the same as "undo stack empty".
        editor.mnuUndo.PerformClick()
        Answer(Reply(DialogResult.No))
        editor.MenuExit.PerformClick()
        Check(editor.Visible, "and stays one after a pick is undone")
    End Sub

    Public Sub AboutNamesTheProgram()
        Dim editor = Start(Sample)
        Answer(Reply(DialogResult.OK))
        editor.MenuAbout.PerformClick()
        ' Shown.Last is the text of the message box that opened last.
        Check(Shown.Last.StartsWith("Color Configuration Editor 1.0"), "about box: " & Shown.Last)
    End Sub

    Public Sub ColourCellsArePaintedInTheirColour()
        Dim editor = Start(Sample)
        ' Refresh forces painting, which is when the cell styles read below are set.
        editor.dgColors.Refresh()
        Dim rows = editor.dgColors.Rows
        Same(&HFF3F51B5, rows(0).Cells(1).Style.BackColor.ToArgb(), "a colour")
        ' Accent has alpha 80, yet the cell is opaque yellow, so painting drops the alpha. The
        ' text colour is picked for contrast: black on yellow and white on navy.
        Same(Color.Yellow.ToArgb(), rows(2).Cells(1).Style.BackColor.ToArgb(), "a reference")
        Same(Color.Black, rows(2).Cells(1).Style.ForeColor, "text on yellow")
        Same(Color.White, rows(3).Cells(1).Style.ForeColor, "text on navy")
        ' The short form fc0 expands to ffcc00 and is painted opaque.
        Same(&HFFFFCC00, rows(7).Cells(1).Style.BackColor.ToArgb(), "a short colour")
        Same(&HFFAAAAAA, rows(8).Cells(1).Style.BackColor.ToArgb(), "a framework reference")
    End Sub

    Public Sub LookupColorPrefersTheFileThenThePalette()
        Dim editor = Start(Sample)
        Same("#ff112233", editor.LookupColor("@color/red"), "a name in the file")
        ' Palette names match in any case.
        Same("#ffffffff", editor.LookupColor("@color/White"), "a palette name in another case")
        ' A framework reference skips the file's own "red" entry.
        Same("#ffff0000", editor.LookupColor("@android:color/red"), "a framework reference reads the palette, not the file")
        ' An unknown name gives fully transparent black.
        Same("#00000000", editor.LookupColor("@color/nosuch"), "an unknown name")
        Same("#ff010203", editor.LookupColor("@color/it's"), "a name with a quote")
    End Sub
End Module
