<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 through its real controls, calling protected input handlers by reflection and
''' reading the result list's nonpublic m_Items property. The assembly attribute makes the tests run
''' one at a time, because they share the clipboard and UI message processing.
''' </summary>
Public Class FormTests

    ' Shows Form1 as the program does, so Form1_Load fills the tree.
    Private Shared Function ShowForm() As Form1
        Dim f As New Form1
        f.Show()
        ' Lets pending window messages run, so the form has handled its first messages before any
        ' test reads its controls.
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Find(Of T As Control)(ByVal f As Form, ByVal Name As String) As T
        ' Searches every nested control for the name and takes the first match. An unknown name
        ' gives an empty array, so the indexing throws and the test fails.
        Return DirectCast(f.Controls.Find(Name, True)(0), T)
    End Function

    ' Raises a protected event handler of a control as a user's input would.
    Private Shared Sub Raise(ByVal c As Control, ByVal Name As String, ByVal e As EventArgs)
        ' Looks up the nonpublic Control method whose only parameter is exactly e's runtime type,
        ' for example OnKeyDown(KeyEventArgs). Invoking it dispatches to the control's override.
        ' If no method matches, GetMethod returns Nothing and the call throws.
        GetType(Control).GetMethod(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, New Type() {e.GetType}, Nothing).Invoke(c, New Object() {e})
    End Sub

    Private Shared Function Results(ByVal f As Form1) As TreeNodeListBoxList
        Dim Box As TreeNodeListBox = Find(Of TreeNodeListBox)(f, "TreeNodeListBox1")
        ' The items carry the layout the tests check: each Node, Top and Height, plus the list's
        ' total Height.
        Return DirectCast(GetType(TreeNodeListBox).GetProperty("m_Items", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Box), TreeNodeListBoxList)
    End Function

    ' The code in front of each result's text, in list order.
    Private Shared Function Codes(ByVal f As Form1) As String()
        ' Splits on single spaces and keeps the first part, so an entry starting "A00.1 " yields
        ' "A00.1".
        Return Results(f).Select(Function(Item) Item.Node.Text.Split(" "c)(0)).ToArray()
    End Function

    Private Shared Function AllNodes(ByVal Nodes As TreeNodeCollection) As List(Of TreeNode)
        Dim L As New List(Of TreeNode)
        For Each N As TreeNode In Nodes
            L.Add(N)
            ' Pre-order walk: each node comes before all of its descendants.
            L.AddRange(AllNodes(N.Nodes))
        Next
        Return L
    End Function

    Private Shared Sub Click(ByVal Box As TreeNodeListBox, ByVal Button As MouseButtons, ByVal Y As Integer)
        ' One click at x 30 and the given y, in the box's client coordinates. DoEvents lets the
        ' selection changes the click causes finish before the test checks them.
        Raise(Box, "OnMouseDown", New MouseEventArgs(Button, 1, 30, Y, 0))
        Application.DoEvents()
    End Sub

    Private Shared Sub Search(ByVal f As Form1, ByVal Text As String)
        Find(Of TextBox)(f, "TextBoxSuchwort").Text = Text
        ' Clicking the button is the second way to start a search; the first is pressing Enter in
        ' the text box.
        Find(Of Button)(f, "ButtonSuchen").PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Sub AssertSameTree(ByVal Xml As System.Xml.XmlNode, ByVal Nodes As TreeNodeCollection)
        ' At each level the child counts must match. Each pair must then have equal text
        ' (attribute T), equal image (attribute I) and a selected image equal to the image. The
        ' recursion makes the whole shape match.
        Assert.Equal(Xml.ChildNodes.Count, Nodes.Count)
        For i As Integer = 0 To Nodes.Count - 1
            Dim X As System.Xml.XmlNode = Xml.ChildNodes(i)
            Assert.Equal(X.Attributes("T").Value, Nodes(i).Text)
            Assert.Equal(CInt(X.Attributes("I").Value), Nodes(i).ImageIndex)
            Assert.Equal(Nodes(i).ImageIndex, Nodes(i).SelectedImageIndex)
            AssertSameTree(X, Nodes(i).Nodes)
        Next
    End Sub

    <Fact>
    Public Sub Start_TreeHoldsTheCatalogOfBasisXml()
        Using f As Form1 = ShowForm()
            Assert.Equal("ICD10 Browser", f.Text)
            Dim Doc As New System.Xml.XmlDocument
            Doc.Load(GetType(Form1).Assembly.GetManifestResourceStream("ICD10Browser.Basis.xml"))
            Dim Tree As TreeView = Find(Of TreeView)(f, "TreeView1")
            ' The catalog has three top-level nodes.
            Assert.Equal(3, Tree.Nodes.Count)
            AssertSameTree(Doc.DocumentElement, Tree.Nodes)
        End Using
    End Sub

    <Fact>
    Public Sub SelectEntry_ShowsItsTextAndCopiesIt()
        Using f As Form1 = ShowForm()
            Dim Node As TreeNode = Find(Of TreeView)(f, "TreeView1").Nodes(1).Nodes(0)
            Find(Of TreeView)(f, "TreeView1").SelectedNode = Node
            Assert.Equal(Node.Text, Find(Of TextBox)(f, "TextBoxEintrag").Text)
            ' The clipboard is shared by the whole system, which is one reason the tests must not
            ' run in parallel.
            Assert.Equal(Node.Text, Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub ExpandAndCollapse_SwapOnlyTheBranchImage()
        Using f As Form1 = ShowForm()
            Dim Chapter As TreeNode = Find(Of TreeView)(f, "TreeView1").Nodes(0)
            Chapter.Expand()
            ' An open branch shows image 6 for both its normal and selected image. Closing it
            ' restores 0.
            Assert.Equal({6, 6}, {Chapter.ImageIndex, Chapter.SelectedImageIndex})
            Chapter.Collapse()
            Assert.Equal({0, 0}, {Chapter.ImageIndex, Chapter.SelectedImageIndex})
            ' A node loaded with another image keeps it while open.
            Dim Other As TreeNode = Chapter.Nodes(0).Nodes(2)
            ' Adding an empty child turns the node into a branch that can be expanded.
            Other.Nodes.Add("")
            Other.Expand()
            Assert.Equal(2, Other.ImageIndex)
        End Using
    End Sub

    <Fact>
    Public Sub MenuAlleSchliessen_CollapsesTheWholeTree()
        Using f As Form1 = ShowForm()
            Dim Tree As TreeView = Find(Of TreeView)(f, "TreeView1")
            Tree.ExpandAll()
            ' Checks that something is open first, so the later check cannot pass on a tree that
            ' was never expanded.
            Assert.Contains(AllNodes(Tree.Nodes), Function(N) N.IsExpanded)
            f.MainMenuStrip.Items("ToolStripMenuItemAlleSchliessen").PerformClick()
            ' Leaves are left out; only nodes with children must be closed.
            Assert.DoesNotContain(AllNodes(Tree.Nodes), Function(N) N.Nodes.Count > 0 AndAlso N.IsExpanded)
        End Using
    End Sub

    <Fact>
    Public Sub Search_ListsEntriesHoldingEveryWordInTreeOrder()
        Using f As Form1 = ShowForm()
            Dim Box As TextBox = Find(Of TextBox)(f, "TextBoxSuchwort")
            Box.Text = "CHOLERA"
            ' A key other than Enter starts no search.
            Raise(Box, "OnKeyDown", New KeyEventArgs(Keys.A))
            Assert.Empty(Results(f))
            Raise(Box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            ' Results appear in tree order, not in order of relevance.
            Assert.Equal({"A00", "A00.0", "A00.1", "A00.9"}, Codes(f))
            ' Extra spaces, mixed case and the word fragment "holer" still match. Every word must
            ' occur, which narrows the results to one entry.
            Search(f, " holer  ELTOR ")
            Assert.Equal({"A00.1"}, Codes(f))
            ' A blank search clears the list.
            Search(f, "   ")
            Assert.Empty(Results(f))
        End Using
    End Sub

    <Fact>
    Public Sub ClickResult_SelectsOpensAndShowsTheEntry()
        Using f As Form1 = ShowForm()
            Dim Box As TreeNodeListBox = Find(Of TreeNodeListBox)(f, "TreeNodeListBox1")
            Search(f, "myokardinfarkt")
            Dim Items As TreeNodeListBoxList = Results(f)
            ' A right click on an item and a left click 50 pixels below the last item must both
            ' leave the tree without a selection.
            Click(Box, MouseButtons.Right, Items(1).Top + 2)
            Click(Box, MouseButtons.Left, Items.Height + 50)
            Assert.Null(Find(Of TreeView)(f, "TreeView1").SelectedNode)
            Click(Box, MouseButtons.Left, Items(0).Top + 2)
            Dim Node As TreeNode = Items(0).Node
            Assert.Same(Node, Find(Of TreeView)(f, "TreeView1").SelectedNode)
            ' The chosen entry is opened and scrolled into view.
            Assert.True(Node.IsExpanded AndAlso Node.IsVisible)
            Assert.Equal(Node.Text, Find(Of TextBox)(f, "TextBoxEintrag").Text)
            Using Shot As New Bitmap(Box.Width, Box.Height)
                Box.DrawToBitmap(Shot, New Rectangle(0, 0, Box.Width, Box.Height))
                ' x 18 lies inside the first row. The selected item's row is painted in the
                ' highlight colour and the other rows are not.
                Assert.Equal(SystemColors.Highlight.ToArgb, Shot.GetPixel(18, Items(0).Top + 2).ToArgb)
                Assert.NotEqual(SystemColors.Highlight.ToArgb, Shot.GetPixel(18, Items(1).Top + 2).ToArgb)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ResultList_WrapsStacksAndScrolls()
        Using f As Form1 = ShowForm()
            Dim Box As TreeNodeListBox = Find(Of TreeNodeListBox)(f, "TreeNodeListBox1")
            Dim Bar As VScrollBar = DirectCast(Box.Controls(0), VScrollBar)
            Dim Line As Integer = Box.Font.Height
            Search(f, "e")
            Dim Items As TreeNodeListBoxList = Results(f)
            Dim Long09 As TreeNodeListBoxItem = Items.First(Function(Item) Item.Node.Text.StartsWith("A09 "))
            ' A two-line item is 2 * Line + 3 pixels tall. For example, a 13-pixel font gives 29.
            Assert.Equal(2 * Line + 3, Items.First(Function(Item) Item.Node.Text.StartsWith("J00 ")).Height)
            Assert.True(Long09.Height >= 2 * Line + 3)
            ' With 2000 more pixels of width, the long A09 text fits on one line.
            f.Width += 2000
            Assert.Equal(Line + 3, Long09.Height)
            Dim Top As Integer = 0
            ' Items are stacked without gaps: each Top is the sum of the heights above it, and the
            ' list adds 5 pixels at the end.
            For Each Item As TreeNodeListBoxItem In Items
                Assert.Equal(Top, Item.Top)
                Top += Item.Height
            Next
            Assert.Equal(Top + 5, Items.Height)
            ' Taller than the list: the bar is on, and a click finds the item under it.
            f.Height = 300
            Assert.True(Items.Height > Box.Height)
            Assert.True(Bar.Enabled)
            Bar.Value = Items(20).Top
            ' With the bar at item 20's Top, y 1 maps to Top + 1, which lies inside item 20.
            Click(Box, MouseButtons.Left, 1)
            Assert.Same(Items(20).Node, Find(Of TreeView)(f, "TreeView1").SelectedNode)
            ' A new search scrolls the selected entry to the top, as far as the bar reaches.
            Bar.Value = 0
            Search(f, "e")
            ' For example, with list height 1000, box height 270 and item Top 400, the value is
            ' 400. With item Top 800 it is capped at 730.
            Assert.Equal(Math.Min(Items.Height - Box.Height, Items(20).Top), Bar.Value)
            ' The value stays within range when the list grows.
            Bar.Value = Items.Height - Box.Height
            ' A taller box lowers the bar's maximum, so the value must be clamped to the new
            ' maximum.
            f.Height += 50
            Assert.Equal(Items.Height - Box.Height, Bar.Value)
            f.Height += 2000
            ' Once the whole list fits, the bar is disabled and reset to 0.
            Assert.False(Bar.Enabled)
            Assert.Equal(0, Bar.Value)
        End Using
    End Sub

    <Fact>
    Public Sub TreeSelection_RepaintsTheResultList()
        Using f As Form1 = ShowForm()
            Dim Box As TreeNodeListBox = Find(Of TreeNodeListBox)(f, "TreeNodeListBox1")
            Search(f, "cholera")
            Dim Items As TreeNodeListBoxList = Results(f)
            Click(Box, MouseButtons.Left, Items(1).Top + 2)
            Dim Paints As Integer = 0
            ' The handler is attached after the click, so only repaints caused by the later tree
            ' selection are counted.
            AddHandler Box.Paint, Sub() Paints += 1
            ' The selection is changed in the tree itself, not through the result list.
            Find(Of TreeView)(f, "TreeView1").SelectedNode = Items(2).Node
            Application.DoEvents()
            Assert.True(Paints > 0)
        End Using
    End Sub
End Class
