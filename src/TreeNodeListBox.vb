' Shows a chosen set of TreeView nodes as a vertically scrolling list in which each node's text
' word-wraps beside its icon, and clicking an entry selects, expands and reveals that node in its
' tree. Each item measures its own wrapped height, the list stacks items by giving each a Top
' equal to the sum of the heights above it, and the control paints only items inside the scrolled
' window and maps clicks back through the same offsets. SetItems fills the list, and layout is
' recomputed whenever the usable width changes, so heights, tops and the scrollbar range stay
' consistent.
Imports System.Text
Imports System.Drawing.Text
Imports System.ComponentModel


''' <summary>
''' Wraps one node together with its measured pixel height and its Top within the whole list; both
''' values are set by layout code.
''' </summary>
Public Class TreeNodeListBoxItem
    Private m_Node As TreeNode
    ''' <summary>
    ''' Horizontal room reserved at the left of each row for the node icon; text starts this many
    ''' pixels in and wraps within the remaining width.
    ''' </summary>
    Private Shared IconWidth As Integer = 19
    Private m_Height As Integer = 0
    Private m_Top As Integer = 0

    Public Sub New(ByVal Node As TreeNode)
        m_Node = Node
    End Sub

    Public Property Height() As Integer
        Get
            Return m_Height
        End Get
        Set(ByVal value As Integer)
            m_Height = value
        End Set
    End Property

    Public Property Top() As Integer
        Get
            Return m_Top
        End Get
        Set(ByVal value As Integer)
            m_Top = value
        End Set
    End Property

    Public ReadOnly Property Node() As TreeNode
        Get
            Return m_Node
        End Get
    End Property

    ''' <summary>
    ''' Splits the text at line feeds, then lets MeasureString, given a layout box one font height
    ''' tall, report how many characters fit on a line. A segment that does not fit is cut back to
    ''' its last space, or mid-word if there is none, and the consumed prefix is removed before
    ''' looping. Example with a 13-pixel font and the short text "abc", line feed, "def": two passes
    ''' of one line each give 2*13+3 = 29.
    ''' </summary>
    Public Function CalculateHeight(ByVal g As Graphics, ByVal Ft As Font, ByVal Width As Integer) As Integer

        Dim sf As New SizeF(Width - IconWidth, Ft.Height)

        Dim str As New StringBuilder(m_Node.Text)
        Dim start As Integer = 0
        Dim EndIndex As Integer
        Dim NextStart As Integer
        Dim Lines As Integer
        Dim CharsFitted As Integer
        Dim h As Integer = 0
        Dim Temp As String

        While str.Length > 0
            EndIndex = str.ToString.IndexOf(vbLf)
            ' Index 0 is handled like no line feed, so the whole remaining text is measured.
            If EndIndex > 0 Then
                Temp = str.ToString(start, EndIndex - start)
                NextStart = EndIndex + 1
            Else
                EndIndex = str.Length
                NextStart = EndIndex
                Temp = str.ToString
            End If
            g.MeasureString(Temp, Ft, sf, StringFormat.GenericDefault, CharsFitted, Lines)
            If CharsFitted < EndIndex Then
                ' Searches backward over the whole fitted prefix for a space so the break lands
                ' between words.
                Dim pos As Integer = Temp.LastIndexOf(" "c, CharsFitted - 1, CharsFitted)
                If pos <> -1 Then
                    NextStart = pos + 1
                Else
                    NextStart = CharsFitted
                End If
            End If
            h += Lines
            ' start stays 0, so this drops everything consumed so far and the next pass begins at
            ' the new front.
            str.Remove(start, NextStart)
        End While

        m_Height = h * Ft.Height + 3
        Return m_Height
    End Function

    ''' <summary>
    ''' Repeats CalculateHeight's wrapping step for step so the lines drawn match the height
    ''' reserved for this item; keep both loops in step when changing either.
    ''' </summary>
    Public Sub Draw(ByVal g As Graphics, ByVal IL As ImageList, ByVal Bounds As Rectangle, ByVal Ft As Font)
        Dim Br As Brush
        If m_Node.IsSelected Then
            Br = SystemBrushes.HighlightText
            ' The highlight spans from x 0 across the bounds width and down this item's stored
            ' height, so CalculateHeight must have run first.
            g.FillRectangle(SystemBrushes.Highlight, New Rectangle(0, Bounds.Top, Bounds.Width, m_Height))
        Else
            Br = Brushes.Black
        End If
        If IL IsNot Nothing Then
            IL.Draw(g, Bounds.Left + 1, Bounds.Top, m_Node.ImageIndex)
        End If
        Dim Lines As Integer = 0
        Dim CharsFitted As Integer = 0
        Dim sf As New SizeF(Bounds.Width - IconWidth, Ft.Height)
        Dim str As New StringBuilder(m_Node.Text)
        Dim start As Integer = 0
        Dim EndIndex As Integer
        Dim NextStart As Integer
        Dim Temp As String
        Dim v As Integer = Bounds.Top + 1
        While str.Length > 0
            EndIndex = str.ToString.IndexOf(vbLf)
            If EndIndex > 0 Then
                Temp = str.ToString(start, EndIndex - start)
                NextStart = EndIndex + 1
            Else
                EndIndex = str.Length
                NextStart = EndIndex
                Temp = str.ToString
            End If

            g.MeasureString(Temp, Ft, sf, StringFormat.GenericDefault, CharsFitted, Lines)
            If CharsFitted < EndIndex Then
                Dim pos As Integer = Temp.LastIndexOf(" "c, CharsFitted - 1, CharsFitted)
                If pos <> -1 Then
                    NextStart = pos + 1
                Else
                    NextStart = CharsFitted
                End If
                ' Trims to the wrapped portion, trailing space included, so only the text that
                ' fits on this line is drawn.
                Temp = str.ToString(start, NextStart - start)
            End If
            g.DrawString(Temp, Ft, Br, Bounds.Left + IconWidth, v)
            v += Ft.Height
            str.Remove(start, NextStart)
        End While
    End Sub
End Class

''' <summary>
''' Holds the items in display order and their laid-out total height; the owning control supplies
''' the font and a Graphics for measuring.
''' </summary>
Public Class TreeNodeListBoxList
    Inherits List(Of TreeNodeListBoxItem)

    Private m_Height As Integer = 0
    Private m_Box As TreeNodeListBox
    Private m_Width As Integer

    Public Sub New(ByVal Box As TreeNodeListBox, ByVal Width As Integer)
        m_Box = Box
        m_Width = Width
    End Sub

    Public ReadOnly Property Height() As Integer
        Get
            Return m_Height
        End Get
    End Property

    Public WriteOnly Property Width() As Integer
        Set(ByVal value As Integer)
            ' Layout is redone only when the width really changes, so resizes that alter height
            ' alone skip remeasuring.
            If m_Width = value Then Exit Property
            m_Width = value
            Dim G As Graphics = m_Box.CreateGraphics
            Me.Recalculate(G)
            G.Dispose()
        End Set
    End Property

    ''' <summary>
    ''' Gives each item a Top equal to the running sum of heights before it: heights 29 and 42 give
    ''' tops 0 and 29 and a total of 29+42+5 = 76.
    ''' </summary>
    Public Sub Recalculate(ByVal g As Graphics)
        Dim h As Integer = 0
        For Each Item As TreeNodeListBoxItem In Me
            Item.Top = h
            h += Item.CalculateHeight(g, m_Box.Font, m_Width)
        Next
        m_Height = h + 5
    End Sub
End Class

''' <summary>
''' Hosts the list, a docked scrollbar and an optional TreeView; two flags mark scroll and selection
''' changes made by this control itself so their event handlers skip an extra repaint.
''' </summary>
Public Class TreeNodeListBox

    Private WithEvents m_Items As TreeNodeListBoxList

    Private WithEvents m_TreeView As TreeView

    Private WithEvents m_VBar As VScrollBar
    Private m_InternScrolling As Boolean = False
    Private m_InternSelection As Boolean = False

    ''' <summary>
    ''' Replaces the list, lays it out and updates the scrollbar, then, if scrolling is possible and
    ''' the tree's selected node is among the new ones, scrolls its item to the top, clamped to the
    ''' last page: total 500, height 200, item top 450 gives value 300.
    ''' </summary>
    Public Sub SetItems(ByVal NodesToDisplay As List(Of TreeNode))
        m_Items.Clear()
        For Each Node As TreeNode In NodesToDisplay
            m_Items.Add(New TreeNodeListBoxItem(Node))
        Next
        Dim G As Graphics = CreateGraphics()
        m_Items.Recalculate(G)
        G.Dispose()
        SetScrollBar()
        If m_VBar.Enabled AndAlso m_TreeView IsNot Nothing AndAlso m_TreeView.SelectedNode IsNot Nothing AndAlso NodesToDisplay.Contains(m_TreeView.SelectedNode) Then
            For Each Item As TreeNodeListBoxItem In m_Items
                If Item.Node.IsSelected Then
                    m_InternScrolling = True
                    m_VBar.Value = Math.Min(m_Items.Height - Height, Item.Top)
                    m_InternScrolling = False
                    Exit For
                End If
            Next
        End If
        Invalidate()
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()
        m_VBar = New VScrollBar()
        m_VBar.Dock = DockStyle.Right
        m_VBar.Enabled = False
        Controls.Add(m_VBar)
        ' The list width excludes the scrollbar, the same width used on resize and paint.
        m_Items = New TreeNodeListBoxList(Me, Width - m_VBar.Width)
        ' User painting with double buffering avoids flicker, since OnPaint clears and redraws the
        ' whole surface.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
        'Add any initialization after the InitializeComponent Call

    End Sub

    Public Property TreeView() As TreeView
        Get
            Return m_TreeView
        End Get
        Set(ByVal value As TreeView)
            m_TreeView = value
        End Set
    End Property

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        Me.Focus()
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        Dim i As Integer = ItemHitTest(e.X, e.Y)
        If i < 0 Then Exit Sub
        Dim Item As TreeNodeListBoxItem = m_Items(i)
        If Not IsNothing(Item.Node.TreeView) Then
            ' The flag makes the AfterSelect handler skip its repaint because this method
            ' invalidates once after the tree is updated.
            m_InternSelection = True
            Item.Node.TreeView.SelectedNode = Item.Node
            Item.Node.Expand()
            Item.Node.EnsureVisible()
            m_InternSelection = False
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Returns the index of the first item whose bottom edge, shifted up by the scroll value, lies
    ''' below Y; X is ignored. Example: scroll 30 and heights 29 and 29 give bottoms -1 and 28, so Y
    ''' = 10 hits item 1; a point below every item gives -1.
    ''' </summary>
    Private Function ItemHitTest(ByVal X As Integer, ByVal Y As Integer) As Integer
        Dim j As Integer = m_VBar.Value * -1
        If m_Items.Count > 0 Then
            For i As Integer = 0 To m_Items.Count - 1
                j += m_Items(i).Height
                If Y < j Then Return i
            Next
        End If
        Return -1
    End Function

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        g.Clear(SystemColors.Window)
        ' The visible window in list coordinates runs from the scroll value to this bottom; only
        ' items overlapping it are drawn.
        Dim bottom As Integer = m_VBar.Value + Height
        Dim Width As Integer = Me.Width - m_VBar.Width
        Dim Images As ImageList = Nothing
        Dim Ft As Font = Font
        If m_TreeView IsNot Nothing Then Images = m_TreeView.ImageList
        'Items Painting
        For Each Itm As TreeNodeListBoxItem In m_Items

            If Itm.Top < bottom AndAlso Itm.Top + Itm.Height > m_VBar.Value Then
                ' Subtracting the scroll value converts an item's list Top to client coordinates.
                Dim r As New Rectangle(0, Itm.Top - m_VBar.Value, Width, Height)
                Itm.Draw(g, Images, r, Ft)
            End If
        Next
    End Sub

    Private Sub TreeNodeListBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The Width setter recalculates layout, which must precede SetScrollBar because the range
        ' depends on the new total height.
        m_Items.Width = Width - m_VBar.Width
        SetScrollBar()
        Invalidate()
    End Sub

    Private Sub m_VBar_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles m_VBar.Scroll
        If m_InternScrolling = False Then
            Invalidate()
        End If
    End Sub

    Private Sub m_TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles m_TreeView.AfterSelect
        If m_InternSelection = False Then
            Invalidate()
        End If
    End Sub

    Private Sub SetScrollBar()
        ' Keeps the caller's flag value so a call made during an internal scroll does not clear it
        ' early.
        Dim wasinternscrolling As Boolean = m_InternScrolling
        m_InternScrolling = True
        ' The bar is enabled only when content is taller than the control, otherwise it returns to
        ' the top; the value is clamped to total minus control height so shrinking content never
        ' leaves the view past its end.
        If m_Items.Height > Height Then
            Dim cmax As Integer = m_Items.Height - Height
            m_VBar.Enabled = True
            m_VBar.LargeChange = Height
            m_VBar.Maximum = m_Items.Height
            m_VBar.Value = Math.Min(m_VBar.Value, cmax)
        Else
            m_VBar.Enabled = False
            m_VBar.Value = 0
        End If
        If Not wasinternscrolling Then m_InternScrolling = False
    End Sub



End Class
