''' <summary>
''' ListView that lets users reorder rows by dragging them within the control. Dragging selected
''' rows starts a drag that carries a marker string. OnDragEnter and OnDragOver accept only text
''' equal to that marker and refuse drops onto a selected row, and OnDragDrop inserts clones of the
''' selected rows at the target, then removes the originals. Sorting is pinned to None so the list
''' keeps the user's order, and AllowRowReorder switches the feature and AllowDrop together.
''' </summary>
Public Class CustomListView

    Public Sub New()
        ' Set before InitializeComponent; the setter also turns on AllowDrop.
        AllowRowReorder = True
        ' Required by the Windows Form Designer
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Win32 scroll message identifiers checked in WndProc.
    ''' </summary>
    Private Const WM_HSCROLL As Integer = &H114
    Private Const WM_VSCROLL As Integer = &H115

    ' Capture horizontal and vertical scroll events and set focus to the control
    ' This prevents the scrollbars from flickering

    Protected Overrides Sub WndProc(ByRef msg As System.Windows.Forms.Message)
        If msg.Msg = WM_VSCROLL Or msg.Msg = WM_HSCROLL Then Focus()
        MyBase.WndProc(msg)
    End Sub

    ' Add an AllowRowReorder property
    Dim _AllowRowReorder As Boolean = True
    Public Property AllowRowReorder() As Boolean
        Get
            Return _AllowRowReorder
        End Get
        Set(ByVal value As Boolean)
            _AllowRowReorder = value
            ' Keeping AllowDrop in step means the control stops accepting drops entirely when
            ' reordering is off.
            AllowDrop = value
        End Set
    End Property

    ' Disable the Sorting property of the ListView
    Public Overloads Property Sorting() As SortOrder
        Get
            ' Shadows the base property: reads always give None and any assigned value is replaced
            ' by None, so items stay in insertion order.
            Return SortOrder.None
        End Get
        Set(ByVal value As SortOrder)
            MyBase.Sorting = SortOrder.None
        End Set
    End Property

    ''' <summary>
    ''' Drag payload; only a text payload equal to this string is accepted as a row move.
    ''' </summary>
    Const REORDER As String = "Reorder"
    Protected Overrides Sub OnItemDrag(ByVal e As System.Windows.Forms.ItemDragEventArgs)
        MyBase.OnItemDrag(e)
        If Not AllowRowReorder Then Exit Sub
        DoDragDrop(REORDER, DragDropEffects.Move)
    End Sub

    Protected Overrides Sub OnDragDrop(ByVal e As System.Windows.Forms.DragEventArgs)
        MyBase.OnDragDrop(e)
        If Not AllowRowReorder Then Exit Sub
        If SelectedItems.Count = 0 Then Exit Sub

        ' Find the insertion location
        Dim pos As Point = PointToClient(New Point(e.X, e.Y))
        Dim dragToItem As ListViewItem = GetItemAt(pos.X, pos.Y)
        If dragToItem Is Nothing Then Exit Sub
        ' Dropping below the first selected row inserts after the target. With rows A B C D E F, B
        ' selected and dropped on E (index 4), the index becomes 5, the clone goes after E, and
        ' removing B leaves A C D E B F. Dropping above inserts before the target.
        Dim dropIndex As Integer = dragToItem.Index
        If dropIndex > SelectedItems(0).Index Then dropIndex += 1

        ' Insert the items in the new order. The dragged rows are noted first: a clone can take
        ' over the selection (Mono copies Selected), so SelectedItems cannot name them later.
        Dim oldItems As New ArrayList(SelectedItems)
        Dim tempArray As New ArrayList(SelectedItems.Count)
        For Each item As ListViewItem In SelectedItems
            tempArray.Add(item.Clone)
        Next
        ' Inserting in reverse at the same index leaves the clones in their original relative
        ' order.
        For index As Integer = tempArray.Count - 1 To 0 Step -1
            Dim insertitem As ListViewItem = tempArray(index)
            Items.Insert(dropIndex, insertitem)
        Next

        ' Remove the old items
        For Each item As ListViewItem In oldItems
            Items.Remove(item)
        Next
    End Sub

    Protected Overrides Sub OnDragOver(ByVal e As System.Windows.Forms.DragEventArgs)
        If Not AllowRowReorder Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        If Not e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        Dim pos As Point = PointToClient(New Point(e.X, e.Y))
        Dim dragToItem As ListViewItem = GetItemAt(pos.X, pos.Y)
        If dragToItem Is Nothing Then
            e.Effect = DragDropEffects.None
        Else
            ' See if the targeted item is one of the selected items
            For Each item As ListViewItem In SelectedItems
                ' Dropping onto a row that is itself being dragged is refused, though that row is
                ' still scrolled into view.
                If item.Index = dragToItem.Index Then
                    e.Effect = DragDropEffects.None
                    dragToItem.EnsureVisible()
                    Return
                End If
            Next

            MyBase.OnDragOver(e)
            Dim str As String
            ' Reads the payload as String; text from another source that differs from the marker
            ' gets no drop effect.
            str = CType(e.Data.GetData(REORDER.GetType), String)
            If str.CompareTo(REORDER) = 0 Then
                e.Effect = DragDropEffects.Move
                dragToItem.EnsureVisible()
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Protected Overrides Sub OnDragEnter(ByVal e As System.Windows.Forms.DragEventArgs)
        MyBase.OnDragEnter(e)
        If Not AllowRowReorder Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        If Not e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        Dim str As String
        str = CType(e.Data.GetData(REORDER.GetType), String)
        If str.CompareTo(REORDER) = 0 Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
End Class
