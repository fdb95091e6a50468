Imports System.Xml

Public Class Form1
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Eingebettete Ressource (XML Datei) öffnen
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' The name is the default namespace plus the file name; if it does not match, the stream
        ' is Nothing and loading fails.
        Dim XMLStream As System.IO.Stream = asm.GetManifestResourceStream("ICD10Browser.Basis.xml")
        'und Inhalt an einen XMLReader uebergeben
        Dim XMLReader As New XmlTextReader(XMLStream)
        ' External DTDs and entities are not resolved, so parsing needs no file or network access
        ' beyond the embedded resource.
        XMLReader.XmlResolver = Nothing
        Dim XMLDoc As New XmlDocument
        XMLDoc.Load(XMLReader)
        XMLReader.Close()
        'Eigentliches TreeView erzeugen. Daten auswerten und eintragen.
        TreeView1.BeginUpdate()
        For Each XMLNode As XmlNode In XMLDoc.DocumentElement.ChildNodes
            ' Every child must be an element with an integer "I" (0 to 6, the ImageList range) and
            ' a "T"; a comment node has no attributes and throws.
            Dim Bild As Integer = CType(XMLNode.Attributes("I").Value, Integer)
            Dim TN As New TreeNode(XMLNode.Attributes("T").Value, Bild, Bild)
            TreeView1.Nodes.Add(TN)
            Knoten_Hinzufügen(TN, XMLNode)
        Next
        TreeView1.EndUpdate()
    End Sub

    'Rekursive Prozedur: Knoten dem TreeView hinzufügen
    Private Sub Knoten_Hinzufügen(ByVal TN As TreeNode, ByVal Nd As XmlNode)
        For Each XMLNode As XmlNode In Nd.ChildNodes
            Dim Bild As Integer = CType(XMLNode.Attributes("I").Value, Integer)
            Dim TN1 As New TreeNode(XMLNode.Attributes("T").Value, Bild, Bild)
            TN.Nodes.Add(TN1)
            Knoten_Hinzufügen(TN1, XMLNode)
        Next
    End Sub

    'Suche ausführen
    Private Sub Suchen()
        Dim Nodes As New List(Of TreeNode)
        Dim SText As String = TextBoxSuchwort.Text.Trim.ToLower
        ' An empty search still clears the result list below.
        If SText <> "" Then 'Leerstrings ohne Eintrag
            ' Repeated spaces yield empty parts, and IndexOf("") is 0, so they match everything
            ' and change nothing.
            Dim Teile As String() = SText.Split
            'für alle TreeNodes Suche durchführen. Ergebnis in Nodes uebertragen
            For Each TN As TreeNode In TreeView1.Nodes
                NodeDurchsuchen(Teile, TN, Nodes)
            Next

        End If
        'Suchergebnis anzeigen
        TreeNodeListBox1.SetItems(Nodes)
    End Sub

    'Rekursive Hilfsprozedur zur Suche in einem einzelnen TreeNode und allen untergeordneten
    Private Sub NodeDurchsuchen(ByVal Texte As String(), ByVal TN As TreeNode, ByVal Nodes As List(Of TreeNode))
        'Text der Node durchsuchen. es darf kein Such-string fehlen
        Dim AnzTreffer As Boolean = True
        For Each SText As String In Texte
            ' This is a substring test, so "ab" matches "Tabelle".
            If TN.Text.ToLower.IndexOf(SText) = -1 Then 'Such-string nicht enthalten?
                'Suche für diese Node fehlgeschlagen
                AnzTreffer = False
                Exit For
            End If
        Next
        ' A parent and its children can all match; results come in depth-first order.
        If AnzTreffer Then Nodes.Add(TN) 'Alle Such-strings enthalten? Dann ins Ergebnis aufnehmen.

        'Alle Unterknoten durchsuchen
        For Each TN1 As TreeNode In TN.Nodes
            NodeDurchsuchen(Texte, TN1, Nodes)
        Next
    End Sub

    'Such-aktion ausführen: Knopf Suchen
    Private Sub ButtonSuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSuchen.Click
        Suchen()
    End Sub

    'Suche ausführen: Return-taste in Suchwort-Zeile
    Private Sub TextBoxSuchwort_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxSuchwort.KeyDown
        If e.KeyCode = Keys.Enter Then
            Suchen()
        End If
    End Sub

    'Text kopieren wenn im TreeView gewählt
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim TN As TreeNode = e.Node
        TextBoxEintrag.Text = TN.Text
        ' True keeps the text on the clipboard after the program exits.
        Clipboard.SetDataObject(TN.Text, True)
    End Sub

    Private Sub ToolStripMenuItemAlleSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAlleSchliessen.Click
        TreeView1.CollapseAll()
    End Sub

    Private Sub TreeView1_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        ' Only nodes loaded with image 0 swap to image 6 while open; other icons stay fixed.
        If e.Node.ImageIndex = 0 Then
            e.Node.ImageIndex = 6
            e.Node.SelectedImageIndex = 6
        End If
    End Sub

    Private Sub TreeView1_BeforeCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
        If e.Node.ImageIndex = 6 Then
            e.Node.ImageIndex = 0
            e.Node.SelectedImageIndex = 0
        End If
    End Sub
End Class
