<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests

    ' Shows Form1 as the program does, so Form1_Load fills the tree.
    Private Shared Function ShowForm() As Form1
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Find(Of T As Control)(ByVal f As Form, ByVal Name As String) As T
        Return DirectCast(f.Controls.Find(Name, True)(0), T)
    End Function

    ' Raises a protected event handler of a control as a user's input would.
    Private Shared Sub Raise(ByVal c As Control, ByVal Name As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, New Type() {e.GetType}, Nothing).Invoke(c, New Object() {e})
    End Sub

    Private Shared Function Results(ByVal f As Form1) As List(Of TreeNodeListBoxItem)
        Dim Box As TreeNodeListBox = Find(Of TreeNodeListBox)(f, "TreeNodeListBox1")
        Return DirectCast(GetType(TreeNodeListBox).GetProperty("m_Items", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Box), List(Of TreeNodeListBoxItem))
    End Function

    Private Shared Sub Search(ByVal f As Form1, ByVal Text As String)
        Find(Of TextBox)(f, "TextBoxSuchwort").Text = Text
        Find(Of Button)(f, "ButtonSuchen").PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Sub AssertSameTree(ByVal Xml As System.Xml.XmlNode, ByVal Nodes As TreeNodeCollection)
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
            Assert.Equal(3, Tree.Nodes.Count)
            AssertSameTree(Doc.DocumentElement, Tree.Nodes)
        End Using
    End Sub

    <Fact>
    Public Sub TreeSelection_RepaintsTheResultList()
        Using f As Form1 = ShowForm()
            Dim Box As TreeNodeListBox = Find(Of TreeNodeListBox)(f, "TreeNodeListBox1")
            Search(f, "cholera")
            Dim Items As List(Of TreeNodeListBoxItem) = Results(f)
            Raise(Box, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 30, Items(1).Top + 2, 0))
            Application.DoEvents()
            Dim Paints As Integer = 0
            AddHandler Box.Paint, Sub() Paints += 1
            Find(Of TreeView)(f, "TreeView1").SelectedNode = Items(2).Node
            Application.DoEvents()
            Assert.True(Paints > 0)
        End Using
    End Sub
End Class
