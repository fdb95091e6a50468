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
End Class
