' A Windows Forms editor for color resource XML files. Open reads a file into a DataSet, shows its
' "color" table in the dgColors grid, and Save or Save As writes the table back as indented XML.
' Cell painting and value changes tint each color cell with its resolved color. A reference such
' as "@color/name" is followed through LookupColor to a row in the file, or else to the built-in
' palette filled at startup. Clicking a color cell opens a color dialog, and each pick pushes the
' old value so undo and redo can swap it back. DataChanged and SavedUndoCount decide whether the
' title shows " *" and whether Open, Exit and closing ask before discarding edits.
Imports System.Windows.Forms
Imports System.IO

Public Class ColorEditor

    ''' <summary>
    ''' Palette values keyed by name, filled once by LoadStandardColors. Collection keys are
    ''' case-insensitive, and adding an existing key throws, so a second fill would fail.
    ''' </summary>
    Public stdColors As New Collection
    ''' <summary>
    ''' Stays Nothing until an Open finds a "color" table. Save, Save As and LookupColor all read
    ''' it.
    ''' </summary>
    Public dsColors As DataSet
    ''' <summary>
    ''' Nothing makes Save ask for a path. A cancelled Open dialog also resets it to Nothing.
    ''' </summary>
    Public sFileName As String
    Public ColorXML As String = Nothing
    ''' <summary>
    ''' Set by color picks, typed edits and redo, and cleared by load, save, or an undo that returns
    ''' to SavedUndoCount. Exit, Open and closing ask before going on while it is True.
    ''' </summary>
    Public DataChanged As Boolean = False
    ''' <summary>
    ''' The undo stack's depth at the last load or save, or -1 once undo can no longer return there.
    ''' </summary>
    Public SavedUndoCount As Integer = 0
    ''' <summary>
    ''' One cell edit. Undo and redo swap value with the cell's current text, so the same object
    ''' moves between the two stacks and always holds the value that the next move will restore.
    ''' </summary>
    Public Class StackObject
        Public rowIndex As Integer
        Public colIndex As Integer
        Public value As String
    End Class
    Public UndoStack As New Stack
    Public RedoStack As New Stack
    ''' <summary>
    ''' Bound to the loaded table. EndCurrentEdit on it commits a half-typed cell, so DataChanged is
    ''' current before the discard prompts read it.
    ''' </summary>
    Private WithEvents objCurrencyManager As CurrencyManager


    Private Sub ColorEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Must run before Open, because painting the rows that Open binds can fall back to
            ' stdColors.
            LoadStandardColors()
            MenuOpen_Click(sender, e)
        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try

    End Sub

    Private Sub MenuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSave.Click
        Try
            If IsNothing(sFileName) Then
                Dim sf As SaveFileDialog = New SaveFileDialog()
                With sf
                    .AddExtension = True
                    .CheckFileExists = False
                    .CheckPathExists = True
                    .CreatePrompt = True
                    .DefaultExt = "xml"
                    .FileName = "colors.xml"
                    .InitialDirectory = Application.StartupPath
                    .Title = "Save Color Configuration File"
                    .Filter = "Color Configuration Files (*.xml)|*.xml|All Files (*.*)|*.*"
                    If .ShowDialog() <> DialogResult.OK Then
                        Exit Sub
                    End If
                    sFileName = .FileName
                End With
            End If
            ' GetXml gives no declaration, so a UTF-8 one is prepended and the xsi namespace
            ' attribute is dropped. Replacing "  <" adds two spaces to every indented line, not
            ' one level: "  <color" becomes "    <color", and "    <x" becomes "      <x".
            ColorXML = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & Replace(Replace(dsColors.GetXml, " xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", ""), "  <", "    <")
            ' This StreamWriter constructor overwrites the file and writes UTF-8, which matches
            ' the declaration.
            Dim sw As New StreamWriter(sFileName)
            sw.Write(ColorXML)
            sw.Close()
            Text = "Color Editor [" & sFileName & "]"
            DataChanged = False
            ' Recording the undo depth lets mnuUndo clear the " *" marker when it returns to this
            ' state.
            SavedUndoCount = UndoStack.Count
            dgColors.Focus()
        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try
    End Sub

    Private Sub MenuOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuOpen.Click
        Try
            ' A NoNullAllowedException from committing the pending row is ignored, so the
            ' unsaved-changes check still runs.
            If Not IsNothing(objCurrencyManager) Then
                objCurrencyManager.EndCurrentEdit()
            End If
        Catch ex As NoNullAllowedException
        End Try
        Try
            If DataChanged Then
                ' Button2 makes "No" the default, so pressing Enter keeps the current data.
                Dim result As Integer = MessageBox.Show("Data has been changed. Do you want to continue without saving?", _
                Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If result = DialogResult.No Then
                    Exit Sub
                End If
            End If

            Dim args() As String = System.Environment.GetCommandLineArgs()
            Dim newFileName As String
            ' Whenever the program was started with an argument, every Open reads that path again
            ' and shows no dialog.
            If args.Count > 1 Then
                newFileName = args(1)
            Else
                Dim ofd As OpenFileDialog = New OpenFileDialog()
                With ofd
                    .AddExtension = True
                    ' A name that does not exist passes the dialog. The StreamReader then throws,
                    ' and the generic handler reports it without changing the grid.
                    .CheckFileExists = False
                    .CheckPathExists = True
                    .DefaultExt = "xml"
                    .FileName = "colors.xml"
                    .InitialDirectory = Application.StartupPath
                    .Title = "Open Color Configuration File"
                    .Filter = "Color Configuration Files (*.xml)|*.xml|All Files (*.*)|*.*"

                End With
                If ofd.ShowDialog = DialogResult.OK Then
                    newFileName = ofd.FileName
                Else
                    ' The grid keeps the old data, but the next Save will ask for a path.
                    sFileName = Nothing
                    Exit Sub
                End If
            End If

            ' The new data and name replace the ones shown only once the file holds colors, so a
            ' failed Open leaves the editor as it was.
            Dim newColors As New DataSet("Colors")
            Dim sr As New StreamReader(newFileName)
            ColorXML = sr.ReadToEnd
            sr.Close()
            Dim stringReader As New StringReader(ColorXML)
            ' With InferSchema, each repeated element becomes a table. An element with attributes
            ' and text, such as <color name="x">#fff</color>, yields the columns "name" and
            ' "color_Text", which UpdateTableStyle relies on.
            newColors.ReadXml(stringReader, XmlReadMode.InferSchema)

            If newColors.Tables.Count > 0 Then
                If newColors.Tables.Contains("color") Then
                    dsColors = newColors
                    sFileName = newFileName
                    dgColors.DataSource = dsColors.Tables("color")
                    tsStatus.Text = dsColors.Tables("color").Rows.Count & " record(s) loaded"
                Else
                    MsgBox("No colors found")
                    Exit Sub
                End If
            Else
                MsgBox("No colors found")
                Exit Sub
            End If
            ' Taken for the new table, so later commits go to the data now shown.
            objCurrencyManager = CType(Me.BindingContext(dgColors.DataSource), CurrencyManager)
            UpdateTableStyle()
            Text = "Color Editor [" & sFileName & "]"
            DataChanged = False
            ' Undo entries hold row and column positions in the old table, so they are discarded
            ' with it.
            UndoStack.Clear()
            RedoStack.Clear()
            SavedUndoCount = 0
            dgColors.Focus()

        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try


    End Sub

    ''' <summary>
    ''' Commits and prompts in the same way as Open. Choosing "No" returns without closing.
    ''' </summary>
    Private Sub MenuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        Try
            If Not IsNothing(objCurrencyManager) Then
                objCurrencyManager.EndCurrentEdit()
            End If
        Catch ex As NoNullAllowedException
        End Try
        Try
            If DataChanged Then
                Dim result As Integer = MessageBox.Show("Data has been changed. Do you want to exit without saving?", _
                Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If result = DialogResult.No Then
                    Exit Sub
                End If
            End If
            Close()

        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try
   
    End Sub

    Private Sub MenuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuAbout.Click

        MessageBox.Show("Color Configuration Editor 1.0" & vbCrLf & _
        vbCrLf & _
        "Created for the Android Developer's Community by VelvaTro", "Color Configuration Editor 1.0", MessageBoxButtons.OK, _
        MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Always asks for a path. A cancelled dialog keeps the current sFileName, because it is
    ''' assigned only after OK.
    ''' </summary>
    Private Sub MenuSaveas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSaveas.Click
        Try
            Dim sf As SaveFileDialog = New SaveFileDialog()
            With sf
                .AddExtension = True
                .CheckFileExists = False
                .CheckPathExists = True
                .CreatePrompt = True
                .DefaultExt = "xml"
                .FileName = "colors.xml"
                .InitialDirectory = Application.StartupPath
                .Title = "Save Color Configuration File"
                .Filter = "Color Configuration Files (*.xml)|*.xml|All Files (*.*)|*.*"
                If .ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If
                sFileName = .FileName
            End With
            ColorXML = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & Replace(Replace(dsColors.GetXml, " xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", ""), "  <", "    <")

            Dim sw As New StreamWriter(sFileName)
            sw.Write(ColorXML)
            sw.Close()
            Text = "Color Editor [" & sFileName & "]"
            DataChanged = False
            SavedUndoCount = UndoStack.Count
            dgColors.Focus()

        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try

    End Sub

    ''' <summary>
    ''' Also runs when the window is closed by its title bar. Setting Cancel keeps the form open.
    ''' </summary>
    Private Sub ColorEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Try
            If Not IsNothing(objCurrencyManager) Then
                objCurrencyManager.EndCurrentEdit()
            End If
        Catch ex As NoNullAllowedException
        End Try
        Try
            If DataChanged Then
                Dim result As Integer = MessageBox.Show("Data has been changed. Do you want to exit without saving?", _
                Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If result = DialogResult.No Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try

    End Sub

    ''' <summary>
    ''' Column lookups by name fail if the loaded file lacks them. The resulting exception is caught
    ''' here and reported.
    ''' </summary>
    Sub UpdateTableStyle()
        Try
            Dim style As New DataGridViewCellStyle
            style.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)

            dgColors.Columns("name").HeaderText = "Name"
            ' The string width is converted to Integer by implicit late conversion.
            dgColors.Columns("name").Width = "200"
            dgColors.Columns("name").HeaderCell.Style.ApplyStyle(style)


            dgColors.Columns("color_Text").HeaderText = "Color"
            dgColors.Columns("color_Text").Width = "500"
            dgColors.Columns("color_Text").HeaderCell.Style.ApplyStyle(style)
        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try
    End Sub


    ''' <summary>
    ''' Column index 1 is treated as the color column. Clicking any other cell does nothing here.
    ''' </summary>
    Private Sub dgColors_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgColors.CellClick
        Try
            If e.RowIndex <> -1 And e.ColumnIndex = 1 Then
                Dim colorpicker As New ColorDialog()
                colorpicker.FullOpen = True
                colorpicker.AnyColor = True
                ' A blank cell opens the dialog on black, with alpha "00".
                Dim origColor As String = "#00000000"

                If Len(Trim(dgColors.CurrentCell.Value)) > 0 Then
                    ' "color/" matches both "@color/" and "@android:color/". A reference is
                    ' resolved first, so picking over it replaces the reference with a literal
                    ' value.
                    If InStr(dgColors.CurrentCell.Value, "color/") > 0 Then
                        origColor = LookupColor(dgColors.CurrentCell.Value)
                    Else
                        origColor = dgColors.CurrentCell.Value
                    End If
                End If
                origColor = ExpandShortForm(origColor)

                ' Only the last six digits reach the dialog, because ColorDialog has no alpha.
                ' "#80bebebe" is passed as "#bebebe".
                colorpicker.Color = CType(New ColorConverter().ConvertFromString("#" & Microsoft.VisualBasic.Right(origColor, 6)), Color)

                ' Keeps the two digits after "#" as the alpha so that picking a new RGB leaves the
                ' transparency unchanged. "#80bebebe" keeps "80". A six-digit "#rrggbb" has no alpha
                ' and counts as opaque "ff".
                Dim alpha As String = If(Len(origColor) > 7, origColor.Substring(1, 2), "ff")

                If colorpicker.ShowDialog() = DialogResult.OK Then
                    DataChanged = True
                    Dim entry As New StackObject
                    entry.rowIndex = e.RowIndex
                    entry.colIndex = e.ColumnIndex
                    entry.value = dgColors.CurrentCell.Value
                    ' A new push made after undoing below the saved depth can bring the count back
                    ' to that depth with different contents. Saved at 3, undone to 2, then a pick
                    ' gives 3 again. Setting -1 stops undo from later reporting the data as
                    ' unchanged.
                    If UndoStack.Count < SavedUndoCount Then SavedUndoCount = -1
                    UndoStack.Push(entry)
                    mnuUndo.Enabled = True

                    ' ToArgb is a signed Integer, and X8 gives its two's-complement hex. Orange
                    ' (255,128,0) formats as "0xFFFF8000". Its last six digits "FF8000" with a
                    ' kept alpha of "80" become "#80ff8000".
                    Dim convertedColor As String = String.Format("0x{0:X8}", colorpicker.Color.ToArgb)
                    convertedColor = LCase("#" & alpha & convertedColor.Substring(convertedColor.Length - 6, 6))
                    ' This programmatic set raises CellValueChanged outside edit mode, so that
                    ' handler only repaints the cell.
                    dgColors.CurrentCell.Value = convertedColor
                    ' Any existing marker is removed before one is appended, so the title shows at
                    ' most one " *".
                    Text = Replace(Text, " *", "") & " *"
                End If

            End If
        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try
    End Sub

    Private Sub dgColors_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgColors.CellPainting
        Try
            If e.RowIndex <> -1 And e.ColumnIndex = 1 Then
                ' Only "@color/" references are resolved here. "@android:color/" values go through
                ' e.Value, and ApplyColor resolves them by its own "color/" check.
                If InStr(dgColors.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "@color/") > 0 Then
                    ApplyColor(e.RowIndex, e.ColumnIndex, LookupColor(dgColors.Rows(e.RowIndex).Cells(e.ColumnIndex).Value))
                Else
                    ApplyColor(e.RowIndex, e.ColumnIndex, e.Value)
                End If
            End If
        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try
    End Sub

    Private Sub dgColors_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgColors.CellValueChanged
        Try
            ' A value typed into the grid is a change that undo cannot take back.
            If dgColors.IsCurrentCellInEditMode Then
                SavedUndoCount = -1
                DataChanged = True
                Text = Replace(Text, " *", "") & " *"
            End If
            If e.RowIndex <> -1 And e.ColumnIndex = 1 Then
                ApplyColor(e.RowIndex, e.ColumnIndex, dgColors.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                ' After any change to a color cell, the current cell moves to the first column of
                ' that row.
                dgColors.CurrentCell = dgColors.Rows(e.RowIndex).Cells(0)
            End If
        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try
    End Sub

    ''' <summary>
    ''' Only one level of reference is resolved: a row whose own value is another reference is not
    ''' followed. Text that is not a valid hex color throws, and the calling handler reports it.
    ''' </summary>
    Private Sub ApplyColor(ByVal r As Integer, ByVal c As Integer, ByVal clr As String)

        Dim style As New DataGridViewCellStyle

        
        If InStr(clr, "color/") > 0 Then
            clr = LookupColor(clr)
        End If
        clr = ExpandShortForm(clr)
        ' Alpha is ignored for display, so "#00000000" paints as opaque black.
        Dim color As Color = CType(New ColorConverter().ConvertFromString("#" & Microsoft.VisualBasic.Right(clr, 6)), Color)
        ' Black text is used only when brightness is above 0.3 and some channel is above 200.
        ' Yellow "#ffffff00" has brightness 0.5 and R=255, so it gets black text. Gray "#ff808080"
        ' has brightness about 0.502 but no channel above 200, so it gets white text.
        If color.GetBrightness > 0.3 And (color.R > 200 Or color.G > 200 Or color.B > 200) Then
            style.ForeColor = System.Drawing.Color.Black
        Else
            style.ForeColor = System.Drawing.Color.White
        End If

        style.SelectionBackColor = System.Drawing.Color.Transparent
        style.SelectionForeColor = System.Drawing.Color.Transparent
        style.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)
        style.BackColor = color
        dgColors.Rows(r).Cells(c).Style.ApplyStyle(style)
    End Sub

    ''' <summary>
    ''' Android's short forms "#rgb" and "#argb" stand for each digit written twice.
    ''' </summary>
    Private Function ExpandShortForm(ByVal clr As String) As String
        ' "#f0a" becomes "#ff00aa" and "#8f0a" becomes "#88ff00aa". Seven- and nine-character
        ' values pass through unchanged.
        If Len(clr) = 4 Or Len(clr) = 5 Then Return "#" & String.Concat(Mid(clr, 2).Select(Function(d) d & d))
        Return clr
    End Function

    Private Sub mnuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUndo.Click
        Try
            If UndoStack.Count > 0 Then
                Dim entry As StackObject = UndoStack.Pop
                ' The cell's current value is stored in the entry before it is overwritten, so
                ' redo can put it back.
                Dim tmpVal As String = dgColors.Rows(entry.rowIndex).Cells(entry.colIndex).Value
                dgColors.Rows(entry.rowIndex).Cells(entry.colIndex).Value = entry.value
                entry.value = tmpVal
                RedoStack.Push(entry)
                If UndoStack.Count = 0 Then
                    mnuUndo.Enabled = False
                End If
                ' Once undo is back where it was at the last load or save, the data counts as
                ' unchanged and the title marker is removed.
                DataChanged = UndoStack.Count <> SavedUndoCount
                Text = Replace(Text, " *", "") & If(DataChanged, " *", "")
                mnuRedo.Enabled = True
            End If
        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try
    End Sub

    Private Sub mnuRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRedo.Click
        Try
            If RedoStack.Count > 0 Then
                Dim entry As StackObject = RedoStack.Pop
                Dim tmpVal As String = dgColors.Rows(entry.rowIndex).Cells(entry.colIndex).Value
                dgColors.Rows(entry.rowIndex).Cells(entry.colIndex).Value = entry.value
                entry.value = tmpVal
                UndoStack.Push(entry)
                mnuUndo.Enabled = True

                If RedoStack.Count = 0 Then
                    mnuRedo.Enabled = False
                End If
                ' Redo always marks the data as changed, even when it reaches the saved depth
                ' again.
                DataChanged = True
                Text = Replace(Text, " *", "") & " *"
            End If
        Catch ex As Exception
            MsgBox("Sorry, something went wrong!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Oops!")
        End Try
    End Sub

    ''' <summary>
    ''' Values are "#aarrggbb" strings keyed by name. Several names share the same value, but each
    ''' key appears only once, so Collection.Add never sees a duplicate here.
    ''' </summary>
    Private Sub LoadStandardColors()
        stdColors.Add("#ffffffff", "white")
        stdColors.Add("#ff000000", "black")
        stdColors.Add("#ff0000ff", "blue")
        stdColors.Add("#ff00ffff", "cyan")
        stdColors.Add("#ff444444", "dkgray")
        stdColors.Add("#ff888888", "gray")
        stdColors.Add("#ff00ff00", "green")
        stdColors.Add("#ffcccccc", "ltgray")
        stdColors.Add("#ffff00ff", "magenta")
        stdColors.Add("#ffff0000", "red")
        stdColors.Add("#ffffff00", "yellow")
        stdColors.Add("#00000000", "transparent")
        stdColors.Add("#ffaaaaaa", "darker_gray")
        stdColors.Add("#ffdddddd", "lighter_gray")
        stdColors.Add("#ff000000", "background_dark")
        stdColors.Add("#ffffffff", "background_light")
        stdColors.Add("#ffc8c8c8", "bright_foreground_dark")
        stdColors.Add("#80ffffff", "bright_foreground_dark_disabled")
        stdColors.Add("#ff000000", "bright_foreground_dark_inverse")
        stdColors.Add("#ffbebebe", "dim_foreground_dark")
        stdColors.Add("#80bebebe", "dim_foreground_dark_disabled")
        stdColors.Add("#ff323232", "dim_foreground_dark_inverse")
        stdColors.Add("#80323232", "dim_foreground_dark_inverse_disabled")
        stdColors.Add("#ff000000", "bright_foreground_light")
        stdColors.Add("#ffc8c8c8", "bright_foreground_light_inverse")
        stdColors.Add("#80000000", "bright_foreground_light_disabled")
        stdColors.Add("#ff323232", "dim_foreground_light")
        stdColors.Add("#80323232", "dim_foreground_light_disabled")
        stdColors.Add("#ffbebebe", "dim_foreground_light_inverse")
        stdColors.Add("#80bebebe", "dim_foreground_light_inverse_disabled")
        stdColors.Add("#ff808080", "hint_foreground_dark")
        stdColors.Add("#ff808080", "hint_foreground_light")
        stdColors.Add("#80ffffff", "safe_mode_text")
    End Sub

    Public Function LookupColor(ByVal key As String) As String

        ' Strips the "@color/" prefix and doubles any single quote, because the name goes into a
        ' DataTable.Select filter where a quote ends the string literal. The first matching row in
        ' the file wins. Only if no row matches is the standard palette checked, and any name
        ' found in neither resolves to "#00000000". A framework reference "@android:color/name"
        ' matches no row, so it is read from the palette.
        Dim dr As DataRow() = dsColors.Tables("color").Select("name = '" & Replace(Replace(key, "@color/", ""), "'", "''") & "'")

        If dr.Count > 0 Then
            ' DataTable.Select compares strings without regard to case by default, so
            ' "@color/Accent" matches a row named "accent".
            Return dr(0).Item("color_Text").ToString
        Else
            ' Both prefixes are removed, so a local reference to a name missing from the file also
            ' falls back to the palette.
            Dim paletteName As String = Replace(Replace(key, "@android:color/", ""), "@color/", "")
            ' Collection keys ignore case, so "White" finds the "white" entry.
            If stdColors.Contains(paletteName) Then
                Return stdColors.Item(paletteName).ToString
            Else
                Return stdColors.Item("transparent")
            End If
        End If
    End Function


End Class
