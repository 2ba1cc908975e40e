Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbbPast As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCut As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSeperator3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents tbbSeperator2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbInfo As System.Windows.Forms.ToolBarButton
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents tbbSeperator1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbColor As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbFont As System.Windows.Forms.ToolBarButton
    Friend WithEvents ctxMenu1_AddLine As System.Windows.Forms.MenuItem
    Friend WithEvents tbbBold As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbUnderline As System.Windows.Forms.ToolBarButton
    Friend WithEvents ctxMenu1_DeleteLine As System.Windows.Forms.MenuItem
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents tbbItalic As System.Windows.Forms.ToolBarButton
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar

    'De overschrijving van Dispose wordt gebruikt om de onderdeellijst te verwijderen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Vereist door de Windows Form-ontwerper
    Private components As System.ComponentModel.IContainer

    'OPMERKING: De volgende procedure is vereist voor de Windows Form-ontwerper
    'Deze kan worden gewijzigd met de Windows Form-ontwerper.
    'Gebruik de code-editor niet om de procedure te wijzigen.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.ctxMenu1_AddLine = New System.Windows.Forms.MenuItem
        Me.ctxMenu1_DeleteLine = New System.Windows.Forms.MenuItem
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.tbbBold = New System.Windows.Forms.ToolBarButton
        Me.tbbItalic = New System.Windows.Forms.ToolBarButton
        Me.tbbUnderline = New System.Windows.Forms.ToolBarButton
        Me.tbbSeperator1 = New System.Windows.Forms.ToolBarButton
        Me.tbbFont = New System.Windows.Forms.ToolBarButton
        Me.tbbColor = New System.Windows.Forms.ToolBarButton
        Me.tbbSeperator2 = New System.Windows.Forms.ToolBarButton
        Me.tbbInfo = New System.Windows.Forms.ToolBarButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tbbCut = New System.Windows.Forms.ToolBarButton
        Me.tbbCopy = New System.Windows.Forms.ToolBarButton
        Me.tbbPast = New System.Windows.Forms.ToolBarButton
        Me.tbbSeperator3 = New System.Windows.Forms.ToolBarButton
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.ContextMenu = Me.ContextMenu1
        Me.TreeView1.ImageIndex = -1
        Me.TreeView1.LabelEdit = True
        Me.TreeView1.Location = New System.Drawing.Point(0, 32)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = -1
        Me.TreeView1.Size = New System.Drawing.Size(272, 552)
        Me.TreeView1.Sorted = True
        Me.TreeView1.TabIndex = 0
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ctxMenu1_AddLine, Me.ctxMenu1_DeleteLine})
        '
        'ctxMenu1_AddLine
        '
        Me.ctxMenu1_AddLine.Index = 0
        Me.ctxMenu1_AddLine.Text = "Regel toevoegen"
        '
        'ctxMenu1_DeleteLine
        '
        Me.ctxMenu1_DeleteLine.Index = 1
        Me.ctxMenu1_DeleteLine.Text = "Regel verwijderen"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(272, 32)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(464, 552)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.Text = ""
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbBold, Me.tbbItalic, Me.tbbUnderline, Me.tbbSeperator1, Me.tbbFont, Me.tbbColor, Me.tbbSeperator2, Me.tbbInfo, Me.tbbSeperator3, Me.tbbCut, Me.tbbCopy, Me.tbbPast})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(736, 28)
        Me.ToolBar1.TabIndex = 8
        '
        'tbbBold
        '
        Me.tbbBold.ImageIndex = 0
        Me.tbbBold.ToolTipText = "Bold"
        '
        'tbbItalic
        '
        Me.tbbItalic.ImageIndex = 1
        Me.tbbItalic.ToolTipText = "Italic"
        '
        'tbbUnderline
        '
        Me.tbbUnderline.ImageIndex = 2
        Me.tbbUnderline.ToolTipText = "Onderstrepen"
        '
        'tbbSeperator1
        '
        Me.tbbSeperator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbFont
        '
        Me.tbbFont.ImageIndex = 3
        Me.tbbFont.ToolTipText = "Lettertype"
        '
        'tbbColor
        '
        Me.tbbColor.ImageIndex = 4
        Me.tbbColor.ToolTipText = "Letterkleur"
        '
        'tbbSeperator2
        '
        Me.tbbSeperator2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbInfo
        '
        Me.tbbInfo.ImageIndex = 5
        Me.tbbInfo.ToolTipText = "Info www.softwarehouse.example"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'tbbCut
        '
        Me.tbbCut.ImageIndex = 6
        Me.tbbCut.ToolTipText = "Knippen"
        '
        'tbbCopy
        '
        Me.tbbCopy.ImageIndex = 7
        Me.tbbCopy.ToolTipText = "Kopie"
        '
        'tbbPast
        '
        Me.tbbPast.ImageIndex = 8
        Me.tbbPast.ToolTipText = "Plakken"
        '
        'tbbSeperator3
        '
        Me.tbbSeperator3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(736, 589)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.TreeView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Library - www.softwarehouse.example"
        Me.ResumeLayout(False)

    End Sub

End Class
