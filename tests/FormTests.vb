Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' Each test starts the form on a folder of its own, as the program itself starts it. Dialogs that
' the form opens are answered by a timer, as a person at the screen would answer them.
Public Class FormTests

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ' Runs action, closes every dialog it opens with result, and returns the dialogs' captions.
    Private Shared Function Answering(ByVal result As DialogResult, ByVal action As Action) As List(Of String)
        ' Captions are collected in the order the timer finds the dialogs, so a caller can count
        ' them or compare them as a list.
        Dim seen As New List(Of String)
        ' This Windows Forms timer ticks on the UI thread, so it fires only while the action is
        ' pumping messages, as a modal dialog's loop does; leaving the Using block disposes it,
        ' and no later dialog is answered.
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                       ' Checking DialogResult = None counts each dialog once,
                                       ' even if it is still open on the next 50 ms tick; skipping
                                       ' Form1 leaves the form under test alone.
                                       If Not TypeOf f Is Form1 AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                                           seen.Add(f.Text)
                                           ' Setting DialogResult on a modal form ends its
                                           ' ShowDialog with that result, as the matching button
                                           ' would.
                                           f.DialogResult = result
                                       End If
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>
    ''' Any dialog shown while the form loads is answered OK and not counted; the first test counts
    ''' them itself.
    ''' </summary>
    Private Function Start() As Form1
        Dim f As New Form1 With {.FilePath = Folder}
        Answering(DialogResult.OK, AddressOf f.Show)
        Return f
    End Function

    Private Shared Sub Raise(ByVal target As Control, ByVal name As String, ByVal args As EventArgs)
        ' The protected On... handlers cannot be called from outside, so they are found on the
        ' control's runtime type and invoked by reflection, which raises the same events that real
        ' input raises.
        target.GetType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    Private Shared Sub Click(ByVal f As Form1, ByVal button As ToolBarButton)
        ' OnButtonClick raises the toolbar's ButtonClick event for the given button, so the form's
        ' own handler decides what the button does.
        Raise(f.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(button))
    End Sub

    Private Function NoteFile(ByVal node As TreeNode) As String
        ' Notes live under Data, named by the line's Tag; for example, a Tag of 5L gives
        ' Data/5.rtf in the test folder.
        Return Path.Combine(Folder, "Data", node.Tag & ".rtf")
    End Function

    <Fact>
    Public Sub FirstStartShowsTheLoadErrorOnceAndBeginsWithIndex()
        Dim f As New Form1 With {.FilePath = Folder}
        ' On an empty folder exactly one dialog is expected while loading, and the Data folder
        ' must exist afterwards.
        Assert.Equal(1, Answering(DialogResult.OK, AddressOf f.Show).Count)
        Assert.Equal({"Index"}, f.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.True(Directory.Exists(Path.Combine(Folder, "Data")))
        f.Close()
    End Sub

    <Fact>
    Public Sub ClosingKeepsTheTreeForTheNextStart()
        Dim f = Start()
        Dim a = f.TreeView1.Nodes(0).Nodes.Add("A")
        a.Tag = 5L
        a.Nodes.Add("B").Tag = 6L
        a.Expand()
        ' Closing must save the tree, so the second form on the same folder reads it back.
        f.Close()

        Dim g As New Form1 With {.FilePath = Folder}
        ' Now the saved tree loads, so no dialog may appear at all.
        Assert.Empty(Answering(DialogResult.OK, AddressOf g.Show))
        Dim index = g.TreeView1.Nodes(0)
        Assert.Equal(1, g.TreeView1.Nodes.Count)
        ' Text, Tag and expanded state must all survive; B has no sub-lines and was never
        ' expanded, so it must come back collapsed.
        Assert.Equal({"A", "5", "True"}, {index.Nodes(0).Text, CStr(index.Nodes(0).Tag), CStr(index.Nodes(0).IsExpanded)})
        Assert.Equal({"B", "6", "False"}, {index.Nodes(0).Nodes(0).Text, CStr(index.Nodes(0).Nodes(0).Tag), CStr(index.Nodes(0).Nodes(0).IsExpanded)})
        g.Close()
    End Sub

    <Fact>
    Public Sub AddLinePutsANewTaggedLineUnderTheSelectedOneAndSelectsIt()
        Dim f = Start()
        Dim before = DateTime.Now.ToFileTimeUtc()
        f.ctxMenu1_AddLine.PerformClick()
        Dim line = f.TreeView1.Nodes(0).Nodes(0)
        Assert.Equal("Nieuwe regel", line.Text)
        ' The Tag is expected to be the creation time as a UTC file time, so it must fall between
        ' the readings taken before and after the click.
        Assert.InRange(CLng(line.Tag), before, DateTime.Now.ToFileTimeUtc())
        Assert.Same(line, f.TreeView1.SelectedNode)
        f.Close()
    End Sub

    <Fact>
    Public Sub NotesAreSavedWhenTheBoxLosesFocusAndShownForTheirLine()
        Dim f = Start()
        f.ctxMenu1_AddLine.PerformClick()
        Dim line = f.TreeView1.SelectedNode
        ' Focus has to be in the box first so that moving it to the tree counts as the box losing
        ' focus.
        f.RichTextBox1.Focus()
        f.RichTextBox1.Text = "Een notitie"
        f.TreeView1.Focus()
        ' DoEvents lets the focus messages run, and the note is written only then.
        Application.DoEvents()
        Assert.True(File.Exists(NoteFile(line)))

        f.TreeView1.SelectedNode = f.TreeView1.Nodes(0)
        ' Selecting a line without a note file leaves the box empty.
        Assert.Equal("", f.RichTextBox1.Text)
        f.TreeView1.SelectedNode = line
        ' TrimEnd allows for a trailing line break that the saved RTF can add when it is loaded
        ' again.
        Assert.Equal("Een notitie", f.RichTextBox1.Text.TrimEnd())
        f.Close()
    End Sub

    ' Enters the tree with dragged, hovers it over the point where, drops it there if drop and the
    ' hover allowed it, and returns the effect that the hover allowed.
    Private Shared Function Drag(ByVal tree As TreeView, ByVal dragged As TreeNode, ByVal where As Point, ByVal drop As Boolean) As DragDropEffects
        Dim p = tree.PointToScreen(where)
        ' Move is the only effect allowed, and Effect starts at None, so the result shows what the
        ' form's DragOver handler decided.
        Dim args As New DragEventArgs(New DataObject(dragged), 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.None)
        Raise(tree, "OnDragEnter", args)
        Raise(tree, "OnDragOver", args)
        ' A real drop does not happen when the effect is None, so the drop is raised only when the
        ' hover allowed it.
        If drop AndAlso args.Effect <> DragDropEffects.None Then Raise(tree, "OnDragDrop", args)
        Return args.Effect
    End Function

    <Fact>
    Public Sub DraggingMovesALineOntoAnotherOrToTheRootButNeverIntoItself()
        Dim f = Start()
        Dim tree = f.TreeView1
        Dim index = tree.Nodes(0)
        Dim a = index.Nodes.Add("A")
        Dim b = index.Nodes.Add("B")
        Dim c = a.Nodes.Add("C")
        index.ExpandAll()

        ' The offset of 2 pixels puts the point inside the node's bounds rather than on its edge.
        Assert.Equal(DragDropEffects.Move, Drag(tree, b, a.Bounds.Location + New Size(2, 2), True))
        Assert.Same(a, b.Parent)

        Assert.Equal(DragDropEffects.None, Drag(tree, b, b.Bounds.Location + New Size(2, 2), False))
        ' Dropping a onto its own child c must also be refused, because it would move a line into
        ' itself.
        Assert.Equal(DragDropEffects.None, Drag(tree, a, c.Bounds.Location + New Size(2, 2), False))

        ' A point near the bottom of the client area, below every node, drops c at the root, where
        ' TreeNode.Parent is Nothing.
        Drag(tree, c, New Point(5, tree.ClientSize.Height - 5), True)
        Assert.Null(c.Parent)
        Assert.Same(c, tree.SelectedNode)
        f.Close()
    End Sub

    ' Selects the text from one character to another as a mouse drag over the box does.
    Private Shared Sub MouseSelect(ByVal box As RichTextBox, ByVal first As Integer, ByVal last As Integer)
        For Each m In {&H201, &H200, &H202}
            ' The press goes to the first character and the other two messages go to the last; the
            ' 1 and 3 pixel offset lands inside the character cell.
            Dim p = box.GetPositionFromCharIndex(If(m = &H201, first, last)) + New Size(1, 3)
            ' The last parameter packs Y into the high 16 bits and X into the low bits, so (9, 4)
            ' gives 4 << 16 Or 9 = 262153; the middle parameter is 1 except on the final message.
            Dim msg = Message.Create(box.Handle, m, New IntPtr(If(m = &H202, 0, 1)), New IntPtr(p.Y << 16 Or p.X))
            GetType(RichTextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {msg})
        Next
    End Sub

    <Fact>
    Public Sub StyleButtonsToggleOneStyleKeepingTheOthersAndFollowTheSelection()
        Dim f = Start()
        Dim box = f.RichTextBox1
        box.Text = "vet schuin"
        MouseSelect(box, 0, 3)
        Assert.Equal(3, box.SelectionLength)
        Click(f, f.tbbItalic)
        ' Bold is added while italic stays set; the next clicks add underline, then bold is turned
        ' off again without losing italic or underline.
        Click(f, f.tbbBold)
        Assert.Equal(FontStyle.Bold Or FontStyle.Italic, box.SelectionFont.Style)
        Click(f, f.tbbUnderline)
        Click(f, f.tbbBold)
        Assert.Equal(FontStyle.Italic Or FontStyle.Underline, box.SelectionFont.Style)

        box.Select(4, 3)
        ' "sch" was never styled, so moving the selection there must release the italic button,
        ' and moving back must press the buttons again.
        Assert.False(f.tbbItalic.Pushed)
        box.Select(0, 3)
        Assert.True(f.tbbItalic.Pushed)
        Assert.True(f.tbbUnderline.Pushed)
        Assert.False(f.tbbBold.Pushed)
        f.Close()
    End Sub

    <Fact>
    Public Sub FontAndColourDialogsGiveTheSelectionWhatIsChosen()
        Dim f = Start()
        Dim box = f.RichTextBox1
        box.Text = "kleur"
        box.Select(0, 5)
        ' Presetting the dialogs' values means answering OK hands exactly these values to the
        ' selection.
        f.FontDialog1.Font = New Font(FontFamily.GenericSerif, 20)
        f.ColorDialog1.Color = Color.Red
        Assert.Single(Answering(DialogResult.OK, Sub() Click(f, f.tbbFont)))
        Assert.Single(Answering(DialogResult.OK, Sub() Click(f, f.tbbColor)))
        ' The text is selected again so the size and colour checks read the range that was styled.
        box.Select(0, 5)
        Assert.Equal(20, box.SelectionFont.Size)
        Assert.Equal(Color.Red.ToArgb, box.SelectionColor.ToArgb)
        f.Close()
    End Sub

    <Fact>
    Public Sub CutCopyAndPasteWorkOnTheNote()
        Dim f = Start()
        Dim box = f.RichTextBox1
        box.Text = "knip plak"
        box.Select(0, 5)
        ' Cutting "knip " (five characters with the space) leaves "plak"; pasting at position 4
        ' appends it again.
        Click(f, f.tbbCut)
        Assert.Equal("plak", box.Text)
        box.Select(4, 0)
        Click(f, f.tbbPast)
        ' Line feeds are removed because pasted rich text can bring a line break with it.
        Assert.Equal("plakknip ", box.Text.Replace(vbLf, ""))
        box.Select(0, 4)
        Click(f, f.tbbCopy)
        box.Select(0, 0)
        Click(f, f.tbbPast)
        Assert.Equal("plakplakknip ", box.Text.Replace(vbLf, ""))
        f.Close()
    End Sub

    <Fact>
    Public Sub InfoAndALinkOpenTheAddressInTheBrowser()
        Dim browser = Path.Combine(Folder, "bin")
        Directory.CreateDirectory(browser)
        ' A shell script named IExplore.exe is put first on PATH; it appends each address it is
        ' started with to the file opened, so the test needs a Unix-like system with sh and chmod.
        File.WriteAllText(Path.Combine(browser, "IExplore.exe"), "#!/bin/sh" & vbLf & "echo ""$@"" >> """ & Folder & "/opened""" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & Path.Combine(browser, "IExplore.exe")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", browser & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim f = Start()
        Click(f, f.tbbInfo)
        Raise(f.RichTextBox1, "OnLinkClicked", New LinkClickedEventArgs("http://www.example.org/"))
        Dim opened = Path.Combine(Folder, "opened")
        ' Both addresses are opened by other processes, so the file is polled for up to 50 times
        ' 100 ms until it has two lines.
        For i = 1 To 50
            If File.Exists(opened) AndAlso File.ReadAllLines(opened).Length = 2 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Sorting on StartsWith("www") in descending order puts the Info address (True) before the
        ' link (False), whatever order the processes wrote them in.
        Assert.Equal({"www.softwarehouse.example", "http://www.example.org/"}, File.ReadAllLines(opened).OrderByDescending(Function(l) l.StartsWith("www")))
        f.Close()
    End Sub

    <Fact>
    Public Sub DeleteRemovesALeafAndItsNoteAfterYesOnly()
        Dim f = Start()
        Dim index = f.TreeView1.Nodes(0)
        f.ctxMenu1_AddLine.PerformClick()
        Dim line = f.TreeView1.SelectedNode
        File.WriteAllText(NoteFile(line), "")

        Answering(DialogResult.No, AddressOf f.ctxMenu1_DeleteLine.PerformClick)
        Assert.Same(index, line.Parent)
        Assert.True(File.Exists(NoteFile(line)))

        ' The line is selected again so that the second delete acts on it.
        f.TreeView1.SelectedNode = line
        ' Only after Yes are both the line and its note file gone, with exactly one question
        ' asked.
        Assert.Single(Answering(DialogResult.Yes, AddressOf f.ctxMenu1_DeleteLine.PerformClick))
        Assert.Empty(index.Nodes)
        Assert.False(File.Exists(NoteFile(line)))

        ' With no line selected, adding or deleting does nothing.
        f.TreeView1.SelectedNode = Nothing
        f.ctxMenu1_AddLine.PerformClick()
        f.ctxMenu1_DeleteLine.PerformClick()
        Assert.Empty(index.Nodes)
        f.Close()
    End Sub

    <Fact>
    Public Sub DeleteLeavesALineWithSubLinesAndWarns()
        Dim f = Start()
        f.ctxMenu1_AddLine.PerformClick()
        Dim line = f.TreeView1.SelectedNode
        File.WriteAllText(NoteFile(line), "")
        ' This second line goes under the selected first line, so the first line now has a
        ' sub-line.
        f.ctxMenu1_AddLine.PerformClick()
        f.TreeView1.SelectedNode = line

        ' Deleting a line with sub-lines shows only this one message and removes neither the line
        ' nor its note.
        Assert.Equal({"Node niet leeg"}, Answering(DialogResult.OK, AddressOf f.ctxMenu1_DeleteLine.PerformClick))
        Assert.Same(f.TreeView1.Nodes(0), line.Parent)
        Assert.True(File.Exists(NoteFile(line)))
        f.Close()
    End Sub
End Class
