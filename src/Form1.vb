Imports Library.Tree_View

Public Class Form1

    Public FilePath As String = Application.StartupPath
    Public DataMap As String = "Data"
    Const FileName As String = "Library.xml"

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for clipboard and drag and drop.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'Deze aanroep is vereist door de Windows Form-ontwerper.
        InitializeComponent()

        'Voeg alle initializaties na de aanroep InitializeComponent toe
    End Sub

    ' Load the TreeView<-------------------------------------------------------------
    Public Shared Sub SaveTreeViewData(ByVal treeView As TreeView, ByVal path As String)
        ' Create an instance of the serializer
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(TreeViewData))

        ' Create an instance of the current TreeView stream to write to
        Dim fs As New System.IO.FileStream(path, System.IO.FileMode.Create)
        Dim writer As System.Xml.XmlTextWriter = _
        New System.Xml.XmlTextWriter(fs, Nothing)

        ' Write the TreeView and close the stream
        serializer.Serialize(writer, New TreeViewData(treeView))
        writer.Close()
        fs.Close()
        fs = Nothing
    End Sub
    Public Shared Function LoadTreeViewData(ByVal treeView As TreeView, ByVal path As String) As Boolean
        Dim fs As System.IO.FileStream = Nothing
        Try
            ' Create an instance of the serializer
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(TreeViewData))

            ' Load the treeView from the location passed in
            fs = New System.IO.FileStream(path, System.IO.FileMode.Open)
            Dim reader As System.Xml.XmlTextReader = _
            New System.Xml.XmlTextReader(fs)
            ' The reader will not fetch external resources referenced by the XML.
            reader.XmlResolver = Nothing

            ' Pass the root of the current treeView to the treeView and close the stream
            Dim tvd As TreeViewData = CType(serializer.Deserialize(reader), TreeViewData)
            tvd.PopulateTree(treeView)
            reader.Close()
            fs.Close()
            fs = Nothing
            Return True
        Catch e As Exception
            ' The file is released, so that closing the form can write it again.
            If Not fs Is Nothing Then fs.Close()
            ' Present error message to the user
            MessageBox.Show(e.Message)
            Return False
        End Try
    End Function
    ' ContextMenu<-------------------------------------------------------------------
    Private Sub ctxMenu1_AddLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu1_AddLine.Click
        ' With no line selected, as after the last one is deleted, there is nothing to add to.
        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        ' Sorting is off while adding, so the new node stays last and LastNode refers to it. With
        ' sorting on, it could be placed elsewhere.
        TreeView1.Sorted = False
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        selectedNode.Nodes.Add("Nieuwe regel")
        ' The creation time as a UTC file time is the node's file name stem. The root "Index" has
        ' no Tag, so no file is loaded for it.
        selectedNode.LastNode.Tag = DateTime.Now.ToFileTimeUtc()
        selectedNode.Expand()
        TreeView1.SelectedNode = selectedNode.LastNode
        TreeView1.Sorted = True
    End Sub
    Private Sub ctxMenu1_DeleteLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxMenu1_DeleteLine.Click
        Dim selectedNode As TreeNode = TreeView1.SelectedNode
        If selectedNode Is Nothing Then Exit Sub
        ' Only leaf nodes may be deleted, so no child's file is left without a node.
        If selectedNode.GetNodeCount(False) = 0 Then
            Dim result As DialogResult
            result = MsgBox("Regel en bestand worden verwijderd. Weet u het zeker!", MsgBoxStyle.YesNo)
            If result = DialogResult.Yes Then
                ' The path is built from the Tag before the node is touched.
                Dim info As New System.IO.FileInfo(FilePath & DataMap & selectedNode.Tag & ".rtf")
                selectedNode.Remove()
                info.Delete()
            End If
        Else
            MessageBox.Show("Deze node is niet leeg. Verwijder eerst alle subNodes!", "Node niet leeg", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
    ' Form <-------------------------------------------------------------------------
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both names must end in a backslash before file paths are built. For example, "C:\App"
        ' becomes "C:\App\", then the folder "C:\App\Data" is made, then DataMap becomes "Data\",
        ' so a note file is "C:\App\Data\<tag>.rtf".
        If FilePath.EndsWith("\") = False Then : FilePath = FilePath & "\" : End If
        CheckOrMakeDataMap(FilePath & DataMap)
        ' This runs after the folder check, so the folder is created as "C:\App\Data" and the
        ' trailing backslash only affects later file paths.
        If DataMap.EndsWith("\") = False Then : DataMap = DataMap & "\" : End If

        ' Any load failure, including a missing file on first run, starts a new tree with one
        ' root.
        If LoadTreeViewData(TreeView1, FilePath & FileName) = False Then
            TreeView1.Nodes.Add("Index")
        End If
    End Sub
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' FileMode.Create overwrites the previous file on every close.
        SaveTreeViewData(TreeView1, FilePath & FileName)
    End Sub
    ' RichTextBox <------------------------------------------------------------------
    Private Sub RichTextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.LostFocus
        Try
            ' Focus leaves the box when the tree is clicked, so the text is saved under the old
            ' node before selection changes.
            RichTextBox1.SaveFile(FilePath & DataMap & TreeView1.SelectedNode.Tag & ".rtf")
        Catch e_error As Exception
            MessageBox.Show(e_error.Message)
        End Try
    End Sub
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Clearing first means a node with no file shows an empty note. A file that cannot be loaded
        ' disables the box, so the empty note is not saved over it when the box loses focus.
        RichTextBox1.Clear()
        RichTextBox1.Enabled = True
        If CStr(TreeView1.SelectedNode.Tag) <> "" AndAlso IO.File.Exists(FilePath & DataMap & TreeView1.SelectedNode.Tag & ".rtf") Then
            Try
                RichTextBox1.LoadFile(FilePath & DataMap & TreeView1.SelectedNode.Tag & ".rtf")
            Catch e_error As Exception
                RichTextBox1.Enabled = False
                MessageBox.Show(e_error.Message)
            End Try
        End If

    End Sub
    ' Drag & Drop <----------------------------------------------------------------------
    Sub TreeView1_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles TreeView1.ItemDrag
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub
    Sub TreeView1_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles TreeView1.DragEnter
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Sub TreeView1_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles TreeView1.DragOver
        If Not e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then  ' Zorg dat het een TreeNode is
            Exit Sub
        End If
        Dim treeView As TreeView = CType(sender, TreeView)
        Dim targetPoint As Point = treeView.PointToClient(New Point(e.X, e.Y))   'x,y coor --> punt
        Dim targetNode As TreeNode = treeView.GetNodeAt(targetPoint) 'Het punt --> Knoop
        ' DragOver fires repeatedly, so the selection only changes when the hovered node changes.
        ' The check below still runs: a drag that starts on the selected node is over it at once.
        If Not treeView.SelectedNode Is targetNode Then      ' Is knoop gelijk? Sla over
            ' The hovered node is selected because DragDrop takes its target from SelectedNode.
            treeView.SelectedNode = targetNode    ' Zet de target node alszijnde betiteld
        End If

        Dim draggedNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode) ' Pak hier de TreeNode aangeleverd op
        ' Walks up from the target. Dropping a node on itself or one of its descendants would cut
        ' the branch out of the tree.
        Do While Not targetNode Is Nothing  ' Uitzoeken of het niet om de zelfde gaat of niet om subs.
            If targetNode Is draggedNode Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            targetNode = targetNode.Parent ' Geef de gebruiker alleen toegang tot onderliggende nodes (Children)
        Loop
        e.Effect = DragDropEffects.Move 'Anders verplaats, niet alleen kopieëren.
    End Sub
    Sub TreeView1_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles TreeView1.DragDrop
        If Not e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            Exit Sub
        End If
        Dim treeView As TreeView = CType(sender, TreeView)
        Dim draggedNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
        Dim targetNode As TreeNode = treeView.SelectedNode     ' Pak als placeholder de selected node
        ' A node can belong to only one collection, so it must be removed before it is added
        ' again.
        draggedNode.Remove()

        ' Dropping on empty space gives no target, so the node becomes a root.
        If targetNode Is Nothing Then
            treeView.Nodes.Add(draggedNode)          'Voeg toe aan de root.
        Else
            targetNode.Nodes.Add(draggedNode) 'Voeg toe aan de geselecteerde node
        End If
        draggedNode.EnsureVisible()             'Zorg dat het zichtbaar is
        treeView.SelectedNode = draggedNode     ' Zet de gesleepte node als geselecteerd.

    End Sub
    ' ToolBar1 <---------------------------------------------------------------------
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Buttons are matched on lower-cased tooltip text. Renaming a tooltip in the designer
        ' disables its action.
        Select Case LCase(e.Button.ToolTipText)
            Case "bold" : ToggleStyle(RichTextBox1, FontStyle.Bold)
            Case "italic" : ToggleStyle(RichTextBox1, FontStyle.Italic)
            Case "onderstrepen" : ToggleStyle(RichTextBox1, FontStyle.Underline)
            Case "lettertype"
                ' Cancel leaves the selection as it was.
                If FontDialog1.ShowDialog() = DialogResult.OK Then RichTextBox1.SelectionFont = FontDialog1.Font
                RichTextBox1.Focus()
            Case "letterkleur"
                If ColorDialog1.ShowDialog() = DialogResult.OK Then RichTextBox1.SelectionColor = ColorDialog1.Color
                RichTextBox1.Focus()
            Case "info www.softwarehouse.example"
                System.Diagnostics.Process.Start("IExplore.exe", "www.softwarehouse.example")
            Case "knippen" : RichTextBox1.Cut()
            Case "kopie" : RichTextBox1.Copy()
            Case "plakken" : RichTextBox1.Paste()
        End Select
        ' Style buttons are re-synced by SelectionChanged, which sets Pushed from the selection's
        ' font.
        e.Button.Pushed = False
    End Sub
    ' Overig <-----------------------------------------------------------------------
    Sub CheckOrMakeDataMap(ByVal Folder As String)
        Dim File As IO.FileInfo = New IO.FileInfo(Folder)
        If File.Exists = False Then
            IO.Directory.CreateDirectory(Folder)
        End If
    End Sub
    Private Sub RichTextBox1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox1.LinkClicked
        System.Diagnostics.Process.Start("IExplore.exe", e.LinkText)
    End Sub
    Private Sub RichTextBox1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.SelectionChanged
        With RichTextBox1
            ' SelectionFont is Nothing when the selection mixes fonts, and the buttons are then
            ' left unchanged.
            If Not .SelectionFont Is Nothing Then
                tbbBold.Pushed = .SelectionFont.Bold
                tbbItalic.Pushed = .SelectionFont.Italic
                tbbUnderline.Pushed = .SelectionFont.Underline
            End If
            ' Keeps the dialogs preset to the current selection when they open.
            ColorDialog1.Color = .SelectionColor
            FontDialog1.Font = .SelectionFont
        End With
    End Sub

End Class
