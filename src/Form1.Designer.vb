<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItemAlleSchliessen = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.Label4 = New System.Windows.Forms.Label
        Me.PanelSuche = New System.Windows.Forms.Panel
        Me.TextBoxSuchwort = New System.Windows.Forms.TextBox
        Me.ButtonSuchen = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBoxEintrag = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.BorderPanel1 = New ICD10Browser.BorderPanel
        Me.TreeNodeListBox1 = New ICD10Browser.TreeNodeListBox
        Me.MenuStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.PanelSuche.SuspendLayout()
        Me.BorderPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemAlleSchliessen})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(301, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItemAlleSchliessen
        '
        Me.ToolStripMenuItemAlleSchliessen.Name = "ToolStripMenuItemAlleSchliessen"
        Me.ToolStripMenuItemAlleSchliessen.Size = New System.Drawing.Size(83, 20)
        Me.ToolStripMenuItemAlleSchliessen.Text = "Alle schließen"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 632)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(904, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.BorderPanel1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelSuche)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBoxEintrag)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Size = New System.Drawing.Size(904, 632)
        Me.SplitContainer1.SplitterDistance = 301
        Me.SplitContainer1.TabIndex = 2
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(0, 24)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(301, 608)
        Me.TreeView1.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Location = New System.Drawing.Point(0, 139)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(599, 23)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Suchergebnis"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelSuche
        '
        Me.PanelSuche.Controls.Add(Me.TextBoxSuchwort)
        Me.PanelSuche.Controls.Add(Me.ButtonSuchen)
        Me.PanelSuche.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSuche.Location = New System.Drawing.Point(0, 119)
        Me.PanelSuche.Name = "PanelSuche"
        Me.PanelSuche.Size = New System.Drawing.Size(599, 20)
        Me.PanelSuche.TabIndex = 12
        '
        'TextBoxSuchwort
        '
        Me.TextBoxSuchwort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxSuchwort.Location = New System.Drawing.Point(0, 0)
        Me.TextBoxSuchwort.Name = "TextBoxSuchwort"
        Me.TextBoxSuchwort.Size = New System.Drawing.Size(524, 20)
        Me.TextBoxSuchwort.TabIndex = 1
        '
        'ButtonSuchen
        '
        Me.ButtonSuchen.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonSuchen.Location = New System.Drawing.Point(524, 0)
        Me.ButtonSuchen.Name = "ButtonSuchen"
        Me.ButtonSuchen.Size = New System.Drawing.Size(75, 20)
        Me.ButtonSuchen.TabIndex = 0
        Me.ButtonSuchen.Text = "Suchen"
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(0, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(599, 23)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Suchwort"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxEintrag
        '
        Me.TextBoxEintrag.BackColor = System.Drawing.Color.SeaGreen
        Me.TextBoxEintrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxEintrag.Dock = System.Windows.Forms.DockStyle.Top
        Me.TextBoxEintrag.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxEintrag.ForeColor = System.Drawing.Color.White
        Me.TextBoxEintrag.Location = New System.Drawing.Point(0, 23)
        Me.TextBoxEintrag.Multiline = True
        Me.TextBoxEintrag.Name = "TextBoxEintrag"
        Me.TextBoxEintrag.Size = New System.Drawing.Size(599, 73)
        Me.TextBoxEintrag.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(599, 23)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "ausgewählter Eintrag"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BorderPanel1
        '
        Me.BorderPanel1.Controls.Add(Me.TreeNodeListBox1)
        Me.BorderPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BorderPanel1.Location = New System.Drawing.Point(0, 162)
        Me.BorderPanel1.Name = "BorderPanel1"
        Me.BorderPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.BorderPanel1.Size = New System.Drawing.Size(599, 470)
        Me.BorderPanel1.TabIndex = 15
        '
        'TreeNodeListBox1
        '
        Me.TreeNodeListBox1.BackColor = System.Drawing.Color.White
        Me.TreeNodeListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeNodeListBox1.Location = New System.Drawing.Point(1, 1)
        Me.TreeNodeListBox1.Name = "TreeNodeListBox1"
        Me.TreeNodeListBox1.Size = New System.Drawing.Size(597, 468)
        Me.TreeNodeListBox1.TabIndex = 14
        Me.TreeNodeListBox1.TreeView = Me.TreeView1
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(904, 654)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = Global.ICD10Browser.My.Resources.Resources.ICD10
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "ICD10 Browser"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.PanelSuche.ResumeLayout(False)
        Me.PanelSuche.PerformLayout()
        Me.BorderPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItemAlleSchliessen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents TreeNodeListBox1 As ICD10Browser.TreeNodeListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PanelSuche As System.Windows.Forms.Panel
    Friend WithEvents TextBoxSuchwort As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSuchen As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxEintrag As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BorderPanel1 As ICD10Browser.BorderPanel

End Class
