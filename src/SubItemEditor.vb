''' <summary>
''' Lets the user edit a ListView's cells in place, using a TextBox laid over the chosen cell. A
''' double-click, or F2 on the selected row, raises BeforeEditorShow so handlers can veto the edit,
''' then sizes and shows the box over the cell. Enter or Escape hides the box. Losing focus then
''' raises ClosingEditor, where handlers may change the text or cancel it, and the text is written
''' back unless cancelled. The _editorCancel flag carries the outcome between these steps and is
''' reset to False after each cancel.
''' </summary>
Public NotInheritable Class SubItemEditor
    Public Delegate Sub SubItemBeginEditHandler(ByVal item As ListViewItem, ByVal subItemIndex As Integer, ByRef cancel As Boolean)
    Public Delegate Sub SubItemEditingHandler(ByVal item As ListViewItem, ByVal subItemIndex As Integer, ByRef text As String, ByRef cancel As Boolean)

    Public WithEvents _listView As ListView
    Public WithEvents _editor As TextBox
    Public Event BeforeEditorShow As SubItemBeginEditHandler
    Public Event ClosingEditor As SubItemEditingHandler

    ''' <summary>
    ''' Both events take this flag ByRef, so handlers can set it, and Escape sets it too.
    ''' </summary>
    Private _editorCancel As Boolean

    ''' <summary>
    ''' The clicked cell is kept here so the close step knows which cell to write back.
    ''' </summary>
    Private _clickSubItem As ListViewItem.ListViewSubItem

    Private _clickItem As ListViewItem

    Public Sub New(ByVal listView As ListView)
        _listView = listView
        listView.FullRowSelect = True

        _editor = New TextBox
        _editor.Visible = False
        _editor.Font = _listView.Font
        ' The box is placed beside the ListView on the same parent, not inside it, so its position
        ' later adds the ListView's Left and Top to the cell bounds.
        _editor.Parent = _listView.Parent
        _editor.BringToFront()
        _editor.BorderStyle = BorderStyle.FixedSingle

    End Sub

    Private Sub _listView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _listView.KeyDown
        If _listView.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.F2
                e.Handled = True
                ' F2 always edits sub-item 2 of the first selected row, by faking a double-click
                ' on that cell.
                Edit(_listView.SelectedItems(0), 2)


        End Select
    End Sub

    Private Sub _listView_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles _listView.MouseDoubleClick
        _clickItem = _listView.GetItemAt(e.X, e.Y)

        If _clickItem Is Nothing Then
            Exit Sub
        End If

        _clickSubItem = _clickItem.GetSubItemAt(e.X, e.Y)

        ' Right of the last column, full-row selection finds the row but no sub-item.
        If _clickSubItem Is Nothing Then
            Exit Sub
        End If

        Dim subItemIndex As Integer = _clickItem.SubItems.IndexOf(_clickSubItem)
        RaiseEvent BeforeEditorShow(_clickItem, subItemIndex, _editorCancel)

        If _editorCancel Then
            _editorCancel = False
            Exit Sub
        End If

        Dim bounds As Rectangle = _clickSubItem.Bounds
        ' The text starts 2 pixels in from the cell's left edge.
        Dim subItemX As Integer = bounds.Left + 2
        Dim subItemWidth As Integer = _clickSubItem.Bounds.Width

        ' Sub-item 0's Bounds covers the whole row, so its width is taken as the left edge of
        ' sub-item 1. This needs at least two sub-items.
        If subItemIndex = 0 Then
            bounds = _clickItem.SubItems(1).Bounds
            subItemWidth = bounds.Left
        End If

        ' This keeps the box inside the ListView's right edge. For example, a width of 300, a cell
        ' left of 250 and a scroll position of 0 give 50, so a 100-wide cell gets a 48-wide box.
        Dim w As Object = _listView.Width - (_clickSubItem.Bounds.Left) - GetHorizontalScrollBarPosition()
        If w < subItemWidth Then
            subItemWidth = w - 2
        End If

        With _editor
            .SetBounds(subItemX + _listView.Left, _clickSubItem.Bounds.Top + _listView.Top, subItemWidth, _clickSubItem.Bounds.Height)
            .Text = _clickSubItem.Text
            ' This centres the box on the cell when their heights differ. A 20-pixel box over a
            ' 17-pixel cell moves up by half the difference, then down 1.
            _editor.Top = _editor.Top - ((_editor.Height - _clickSubItem.Bounds.Height) / 2) + 1
            .Visible = True
            .Focus()
        End With

    End Sub

    Private Sub _editor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _editor.KeyPress
        Select Case e.KeyChar
            ' Enter accepts and Escape cancels. Both hide the box, which then loses focus, so the
            ' commit or cancel happens in the LostFocus handler.
            Case ChrW(13)
                _editorCancel = False
                e.Handled = True
                _editor.Hide()
            Case ChrW(27)
                _editorCancel = True
                e.Handled = True
                _editor.Hide()
        End Select
    End Sub

    Private Sub _editor_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles _editor.LostFocus
        _editor.Hide()

        ' Handlers get the text and the cancel flag ByRef, so they can rewrite the value or stop
        ' the commit.
        RaiseEvent ClosingEditor(_clickItem, _clickItem.SubItems.IndexOf(_clickSubItem), _editor.Text, _editorCancel)

        If Not _editorCancel Then
            _clickSubItem.Text = _editor.Text
        Else
            ' The flag is reset so the next edit starts uncancelled.
            _editorCancel = False
        End If

        _editor.Focus()

    End Sub

    Private Sub Edit(ByVal item As ListViewItem, ByVal subItemIndex As Integer)
        ' The fake click uses the cell's top-left corner, so GetSubItemAt resolves to this same
        ' cell.
        Dim location As Point = item.SubItems(subItemIndex).Bounds.Location
        Dim e As New MouseEventArgs(MouseButtons.Left, 2, location.X, location.Y, 0)
        _listView_MouseDoubleClick(_listView, e)
    End Sub

    ''' <summary>
    ''' The nBar argument selects the bar: 0 is the horizontal bar and 1 is the vertical one.
    ''' </summary>
    <System.Runtime.InteropServices.DllImportAttribute("user32.dll")> _
      Private Shared Function GetScrollPos(ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
    End Function
    Private Function GetHorizontalScrollBarPosition()
        Return GetScrollPos(_listView.Handle, 0)
    End Function

    Private Function GetVertivalScrollBarPosition()
        Return GetScrollPos(_listView.Handle, 1)
    End Function
End Class
