Imports System.Reflection

''' <summary>
''' Runs every public Sub of ColorEditorTests as a console program under Mono:
''' mono ColorEdit.Tests.exe &lt;scratch colors.xml&gt;. The editor's Open reads that same first
''' argument, so each test writes the scratch file before it starts the editor.
''' </summary>
Module Runner
    Public Scratch As String
    ''' <summary>The text of every modal dialog seen in the current test, message boxes by their message.</summary>
    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly Unexpected As New List(Of String)
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Handled As New HashSet(Of Form)
    Private WithEvents Ticker As New Timer With {.Interval = 50}
    Private Const Hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    <STAThread>
    Function Main(args() As String) As Integer
        Scratch = args(0)
        Ticker.Start()
        Dim passed = 0, failed = 0
        For Each test In GetType(ColorEditorTests).GetMethods(BindingFlags.Public Or BindingFlags.Static).OrderBy(Function(m) m.MetadataToken)
            Shown.Clear() : Unexpected.Clear() : Answers.Clear()
            Try
                test.Invoke(Nothing, Nothing)
                Check(Unexpected.Count = 0, "unexpected dialog: " & String.Join(" / ", Unexpected))
                Check(Answers.Count = 0, "a dialog that was to be answered did not open")
                passed += 1
                Console.WriteLine("PASS " & test.Name)
            Catch ex As TargetInvocationException
                failed += 1
                Console.WriteLine("FAIL " & test.Name & ": " & ex.InnerException.Message)
            Catch ex As Exception
                failed += 1
                Console.WriteLine("FAIL " & test.Name & ": " & ex.Message)
            End Try
            For Each f In Application.OpenForms.Cast(Of Form).ToList()
                f.Dispose()
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function

    Sub Check(condition As Boolean, what As String)
        If Not condition Then Throw New Exception(what)
    End Sub

    Sub Same(expected As Object, actual As Object, what As String)
        Check(Equals(expected, actual), $"{what}: expected «{expected}», got «{actual}»")
    End Sub

    ''' <summary>Queues the answers for the next modal dialogs, in the order they open.</summary>
    Sub Answer(ParamArray actions() As Action(Of Form))
        For Each a In actions
            Answers.Enqueue(a)
        Next
    End Sub

    Function Reply(result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>Sets the colour dialog's colour and presses its OK button.</summary>
    Function PickColor(picked As Color) As Action(Of Form)
        Return Sub(f)
                   DirectCast(Owner(f), ColorDialog).Color = picked
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>Types a path into the save dialog's file name box and presses Save.</summary>
    Function SaveTo(path As String) As Action(Of Form)
        Return Sub(f)
                   Dim dialog = Owner(f)
                   DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(dialog), ComboBox).Text = path
                   DirectCast(GetType(FileDialog).GetField("openSaveButton", Hidden).GetValue(dialog), Button).PerformClick()
               End Sub
    End Function

    ' owner, msgbox_text, fileNameComboBox and openSaveButton are private members of Mono's
    ' Windows Forms, on which these tests run.
    Private Function Owner(dialogForm As Form) As Object
        Return dialogForm.GetType().GetField("owner", Hidden).GetValue(dialogForm)
    End Function

    ' Every modal dialog takes the next queued answer while its own message loop runs. One with no
    ' answer left is noted and cancelled, so that no run hangs.
    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal AndAlso Handled.Add(f) Then
                Dim text = If(CStr(f.GetType().GetField("msgbox_text", Hidden)?.GetValue(f)), f.Text)
                Shown.Add(text)
                If Answers.Count > 0 Then
                    ' Answered once this tick is over, so that the timer can answer a dialog that
                    ' the answer itself opens.
                    Dim answerIt = Answers.Dequeue()
                    f.BeginInvoke(New MethodInvoker(
                        Sub()
                            Try
                                answerIt(f)
                            Catch ex As Exception
                                Unexpected.Add(text & ": " & ex.Message)
                                f.DialogResult = DialogResult.Cancel
                            End Try
                        End Sub))
                Else
                    Unexpected.Add(text)
                    If Unexpected.Count > 20 Then
                        Console.WriteLine("FAIL: a dialog keeps opening: " & text)
                        Environment.Exit(1)
                    End If
                    ' Cancelled once this tick is over, so that a dialog that the cancel itself
                    ' opens is seen too.
                    f.BeginInvoke(New MethodInvoker(Sub() f.DialogResult = DialogResult.Cancel))
                    Handled.Clear() ' a dialog left open behind this one is cancelled next
                End If
            End If
        Next
    End Sub
End Module
