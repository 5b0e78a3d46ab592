''' <summary>
''' ListView in Details view with owner-drawn cells, a cell cursor (the current column of the
''' selected row) and one TextBox that edits the current cell in place. Columns flagged in NoEdit,
''' rows set with SetLockedRow and columns of width 0 are not edited. The key presses in the edit
''' box are passed on to the host as events; the host decides where the cursor goes next.
''' </summary>
Public Class cls_ListViewEditable
    Inherits ListView

    Public Enum ENTER_DIRECTION
        None = 0
        Down = 1
        Left = 3
    End Enum

    ' Same numbers as ENTER_DIRECTION, so either can be assigned to EnterDirection.
    Public Enum EnterDirectionOption
        EnterToLeft = 3
    End Enum

    Public Event EditBoxChanged As EventHandler
    Public Event EditBoxUserIsTyping As EventHandler
    Public Event EditBoxRightClick As EventHandler
    Public Event EditBoxRequestedForSave As EventHandler
    Public Event EditBoxRequestedForEscape As EventHandler
    Public Event NextRowRequested As EventHandler
    Public Event PreviousRowRequested As EventHandler
    Public Event NextColRequested As EventHandler
    Public Event PreviousColRequested As EventHandler
    Public Event SelectionCopyRequest As EventHandler
    Public Event SelectionCutRequest As EventHandler
    Public Event SelectionPasteRequest As EventHandler

    ''' <summary>
    ''' Enter, Esc, Tab and the up and down arrows are input keys of the box, so they reach its
    ''' KeyDown instead of the form's accept or cancel button or the tab order.
    ''' </summary>
    Private Class EditBox
        Inherits TextBox
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Enter, Keys.Escape, Keys.Tab, Keys.Up, Keys.Down
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function
    End Class

    Private WithEvents mEditBox As New EditBox
    Private mCurCol As Integer
    Private mEditRow As Integer = -1
    Private mInEditMode As Boolean
    Private mOriginalText As String = ""
    Private mLoadingBox As Boolean
    Private mNoEventTrigging As Boolean
    Private mNoEdit As Boolean() = {}
    Private mLockedRows As New HashSet(Of Integer)
    Private mCellForeOptions As New Dictionary(Of Point, Integer)

    Private mGridColor As Color = Color.LightGray
    Private mLockedBackColor As Color = SystemColors.Control
    Private mLockedForeColor As Color = SystemColors.GrayText
    Private mSelectionBackColor As Color = SystemColors.Highlight
    Private mSelectionForeColor As Color = SystemColors.HighlightText
    Private mLockedSelectionBackColor As Color = SystemColors.ControlDark
    Private mLockedSelectionForeColor As Color = SystemColors.HighlightText
    Private mSelectionCellBackColor As Color = SystemColors.HotTrack
    Private mSelectionCellForeColor As Color = SystemColors.HighlightText
    Private mLockedSelectionCellBackColor As Color = SystemColors.ControlDarkDark
    Private mLockedSelectionCellForeColor As Color = SystemColors.HighlightText

    Public Sub New()
        MyBase.New()
        DoubleBuffered = True
        mEditBox.BorderStyle = BorderStyle.None
        mEditBox.Visible = False
        Controls.Add(mEditBox)
    End Sub

#Region "properties"
    Public Property EnterDirection As ENTER_DIRECTION = ENTER_DIRECTION.None
    Public Property ShowGrid As Boolean
    Public Property EditedCellBackColor As Color = SystemColors.Window
    Public Property EditedCellForeColor As Color = SystemColors.WindowText
    ' The three colours SetCellForeColor chooses from; alpha 0 (Transparent) keeps the normal colour.
    Public Property CellForeColorOption1 As Color = Color.Transparent
    Public Property CellForeColorOption2 As Color = Color.Transparent
    Public Property CellForeColorOption3 As Color = Color.Transparent
    ''' <summary>
    ''' Read-only flag per column. An index past the end of the array counts as editable.
    ''' </summary>
    Public Property NoEdit() As Boolean()
        Get
            Return mNoEdit
        End Get
        Set(ByVal value As Boolean())
            mNoEdit = value
            Invalidate()
        End Set
    End Property
    Public ReadOnly Property NoEventTrigging() As Boolean
        Get
            Return mNoEventTrigging
        End Get
    End Property
    Public ReadOnly Property IsInEditMode() As Boolean
        Get
            Return mInEditMode
        End Get
    End Property
    Public Property GridColor() As Color
        Get
            Return mGridColor
        End Get
        Set(ByVal value As Color)
            mGridColor = value
            Invalidate()
        End Set
    End Property
    Public Property LockedBackColor() As Color
        Get
            Return mLockedBackColor
        End Get
        Set(ByVal value As Color)
            mLockedBackColor = value
            Invalidate()
        End Set
    End Property
    Public Property LockedForeColor() As Color
        Get
            Return mLockedForeColor
        End Get
        Set(ByVal value As Color)
            mLockedForeColor = value
            Invalidate()
        End Set
    End Property
    Public Property SelectionBackColor() As Color
        Get
            Return mSelectionBackColor
        End Get
        Set(ByVal value As Color)
            mSelectionBackColor = value
            Invalidate()
        End Set
    End Property
    Public Property SelectionForeColor() As Color
        Get
            Return mSelectionForeColor
        End Get
        Set(ByVal value As Color)
            mSelectionForeColor = value
            Invalidate()
        End Set
    End Property
    Public Property LockedSelectionBackColor() As Color
        Get
            Return mLockedSelectionBackColor
        End Get
        Set(ByVal value As Color)
            mLockedSelectionBackColor = value
            Invalidate()
        End Set
    End Property
    Public Property LockedSelectionForeColor() As Color
        Get
            Return mLockedSelectionForeColor
        End Get
        Set(ByVal value As Color)
            mLockedSelectionForeColor = value
            Invalidate()
        End Set
    End Property
    Public Property SelectionCellBackColor() As Color
        Get
            Return mSelectionCellBackColor
        End Get
        Set(ByVal value As Color)
            mSelectionCellBackColor = value
            Invalidate()
        End Set
    End Property
    Public Property SelectionCellForeColor() As Color
        Get
            Return mSelectionCellForeColor
        End Get
        Set(ByVal value As Color)
            mSelectionCellForeColor = value
            Invalidate()
        End Set
    End Property
    Public Property LockedSelectionCellBackColor() As Color
        Get
            Return mLockedSelectionCellBackColor
        End Get
        Set(ByVal value As Color)
            mLockedSelectionCellBackColor = value
            Invalidate()
        End Set
    End Property
    Public Property LockedSelectionCellForeColor() As Color
        Get
            Return mLockedSelectionCellForeColor
        End Get
        Set(ByVal value As Color)
            mLockedSelectionCellForeColor = value
            Invalidate()
        End Set
    End Property
#End Region

#Region "edit mode"
    ''' <summary>
    ''' Puts the cell cursor on column col of the selected row and opens the edit box there when
    ''' the cell is editable. The box is loaded from the cell, unless it is already open on this
    ''' same cell and the cell still holds the text it was loaded with (then typing is kept).
    ''' </summary>
    Public Sub ActivateEditMode(ByVal col As Integer)
        If SelectedItems.Count = 0 Then Exit Sub
        Dim row As Integer = SelectedItems(0).Index
        Dim bKeep As Boolean = mInEditMode AndAlso row = mEditRow AndAlso col = mCurCol AndAlso CellText(row, col) = mOriginalText
        mCurCol = col
        If Not IsCellEditable(row, col) Then
            HideEditBox(mEditBox.Focused)
            Exit Sub
        End If
        If Not bKeep Then
            mOriginalText = CellText(row, col)
            mLoadingBox = True
            mEditBox.Text = mOriginalText
            mLoadingBox = False
            mEditBox.SelectAll()
        End If
        mEditRow = row
        mInEditMode = True
        mEditBox.TextAlign = Columns(col).TextAlign
        mEditBox.BackColor = EditedCellBackColor
        mEditBox.ForeColor = EditedCellForeColor
        Dim r As Rectangle = CellBounds(row, col)
        mEditBox.SetBounds(r.X + 2, r.Y + Math.Max(0, (r.Height - mEditBox.Height) \ 2), Math.Max(1, r.Width - 4), r.Height)
        mEditBox.Visible = True
        mEditBox.BringToFront()
        mEditBox.Focus()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Writes a changed box text to the cell, hides the box and gives the list the focus.
    ''' </summary>
    Public Sub DeactivateEditMode()
        CommitChanges()
        HideEditBox(mEditBox.Focused)
    End Sub

    ''' <summary>
    ''' Writes the box text to the edited cell and raises EditBoxChanged, only when it differs from
    ''' the text the box was loaded with.
    ''' </summary>
    Public Sub CommitChanges()
        If Not mInEditMode OrElse mEditRow >= Items.Count Then Exit Sub
        If mEditBox.Text = mOriginalText Then Exit Sub
        Dim Item As ListViewItem = Items(mEditRow)
        Do While Item.SubItems.Count <= mCurCol
            Item.SubItems.Add("")
        Loop
        mOriginalText = mEditBox.Text
        Item.SubItems(mCurCol).Text = mOriginalText
        RaiseEvent EditBoxChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Moves the cell cursor to col without opening the box; an open box is committed and closed.
    ''' </summary>
    Public Sub SetNav(ByVal col As Integer)
        DeactivateEditMode()
        mCurCol = col
        Invalidate()
    End Sub

    ''' <summary>
    ''' False hides the box without writing its text and gives the list the focus (used before the
    ''' host moves the selection); True opens it again on the current column.
    ''' </summary>
    Public Sub SetCursorVis(ByVal Visible As Boolean)
        If Visible Then
            ActivateEditMode(mCurCol)
        Else
            HideEditBox(True)
        End If
    End Sub

    Public Function GetEditBoxSubItemIndex() As Integer
        If mCurCol >= Columns.Count Then mCurCol = Columns.Count - 1
        If mCurCol < 0 Then mCurCol = 0
        Return mCurCol
    End Function

    Public Sub FireChange()
        RaiseEvent EditBoxChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub EditBoxContentMenu(ByVal Menu As ContextMenu)
        mEditBox.ContextMenu = Menu
    End Sub

    Private Sub HideEditBox(ByVal FocusList As Boolean)
        mInEditMode = False
        If FocusList Then Focus()
        mEditBox.Visible = False
        Invalidate()
    End Sub

    Private Function CellText(ByVal row As Integer, ByVal col As Integer) As String
        If col < 0 OrElse col >= Items(row).SubItems.Count Then Return ""
        Return Items(row).SubItems(col).Text
    End Function

    Private Function IsCellEditable(ByVal row As Integer, ByVal col As Integer) As Boolean
        Return col >= 0 AndAlso col < Columns.Count AndAlso Not IsColLocked(col) AndAlso Not IsRowLocked(row) AndAlso Columns(col).Width > 0
    End Function

    ''' <summary>
    ''' The item's bounds cover the whole row; the cell starts after the widths of the columns
    ''' before it.
    ''' </summary>
    Private Function CellBounds(ByVal row As Integer, ByVal col As Integer) As Rectangle
        Dim r As Rectangle = Items(row).Bounds
        For i As Integer = 0 To col - 1
            r.X += Columns(i).Width
        Next
        r.Width = Columns(col).Width
        Return r
    End Function
#End Region

#Region "selection, locks and colours"
    ''' <summary>
    ''' Selects only the item at index, makes it the focused item and scrolls it into view. The
    ''' keyboard focus is not moved. An index outside the list is ignored.
    ''' </summary>
    Public Sub ItemSelectAndFocus(ByVal index As Integer)
        If index < 0 OrElse index >= Items.Count Then Exit Sub
        If MultiSelect Then SelectedItems.Clear()
        Items(index).Selected = True
        Items(index).Focused = True
        EnsureVisible(index)
    End Sub

    ''' <summary>
    ''' As ItemSelectAndFocus; NoEventTrigging is True meanwhile so SelectedIndexChanged handlers
    ''' can tell this selection from the user's.
    ''' </summary>
    Public Sub ItemSelectAndFocusNoTriggers(ByVal index As Integer)
        mNoEventTrigging = True
        Try
            ItemSelectAndFocus(index)
        Finally
            mNoEventTrigging = False
        End Try
    End Sub

    ''' <summary>
    ''' True when the point (client coordinates) is over no item.
    ''' </summary>
    Public Function NonClientAreaHitTest(ByVal x As Integer, ByVal y As Integer) As Boolean
        Return HitTest(x, y).Item Is Nothing
    End Function

    Public Sub SetLockedRow(ByVal row As Integer)
        mLockedRows.Add(row)
        Invalidate()
    End Sub

    Public Sub ResetLockedRows()
        mLockedRows.Clear()
        Invalidate()
    End Sub

    Public Function IsRowLocked(ByVal row As Integer) As Boolean
        Return mLockedRows.Contains(row)
    End Function

    Public Function IsColLocked(ByVal col As Integer) As Boolean
        Return mNoEdit IsNot Nothing AndAlso col >= 0 AndAlso col < mNoEdit.Length AndAlso mNoEdit(col)
    End Function

    ''' <summary>
    ''' Gives cell (row, col) fore colour CellForeColorOption1, 2 or 3. Kept by index, so it may be
    ''' set before the row is added.
    ''' </summary>
    Public Sub SetCellForeColor(ByVal row As Integer, ByVal col As Integer, ByVal ColorOption As Integer)
        mCellForeOptions(New Point(col, row)) = ColorOption
        Invalidate()
    End Sub

    Public Sub ResetForeColorOptions()
        mCellForeOptions.Clear()
        Invalidate()
    End Sub
#End Region

#Region "keys and mouse"
    ''' <summary>
    ''' Shortcuts that work both in the list and in the box. Ctrl+S commits first.
    ''' </summary>
    Private Function RaiseShortcut(ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Control Or Keys.S
                CommitChanges()
                RaiseEvent EditBoxRequestedForSave(Me, EventArgs.Empty)
            Case Keys.Control Or Keys.Add
                RaiseEvent SelectionCopyRequest(Me, EventArgs.Empty)
            Case Keys.Control Or Keys.Subtract
                RaiseEvent SelectionCutRequest(Me, EventArgs.Empty)
            Case Keys.Control Or Keys.Enter
                RaiseEvent SelectionPasteRequest(Me, EventArgs.Empty)
            Case Else
                Return False
        End Select
        Return True
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        If RaiseShortcut(e.KeyData) Then
            e.Handled = True
            e.SuppressKeyPress = True
            Exit Sub
        End If
        MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' A click puts the cell cursor on the clicked column before the host's MouseDown runs (the
    ''' right-click menus are built for that column).
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim Item As ListViewItem = HitTest(e.X, e.Y).Item
        If Item IsNot Nothing Then
            Dim x As Integer = e.X - Item.Bounds.X
            For i As Integer = 0 To Columns.Count - 1
                If x >= 0 AndAlso x < Columns(i).Width Then
                    mCurCol = i
                    Invalidate()
                    Exit For
                End If
                x -= Columns(i).Width
            Next
        End If
        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' Navigation keys of the box. Every one commits first, except Esc, which puts the loaded text
    ''' back and leaves the box before the host is told.
    ''' </summary>
    Private Sub mEditBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mEditBox.KeyDown
        Select Case e.KeyData
            Case Keys.Enter
                CommitChanges()
                Select Case EnterDirection
                    Case ENTER_DIRECTION.Down
                        RaiseEvent NextRowRequested(Me, EventArgs.Empty)
                    Case ENTER_DIRECTION.Left
                        RaiseEvent PreviousColRequested(Me, EventArgs.Empty)
                    Case Else
                        HideEditBox(True)
                End Select
            Case Keys.Down
                CommitChanges()
                RaiseEvent NextRowRequested(Me, EventArgs.Empty)
            Case Keys.Up
                CommitChanges()
                RaiseEvent PreviousRowRequested(Me, EventArgs.Empty)
            Case Keys.Tab
                CommitChanges()
                RaiseEvent NextColRequested(Me, EventArgs.Empty)
            Case Keys.Shift Or Keys.Tab
                CommitChanges()
                RaiseEvent PreviousColRequested(Me, EventArgs.Empty)
            Case Keys.Escape
                mLoadingBox = True
                mEditBox.Text = mOriginalText
                mLoadingBox = False
                HideEditBox(True)
                RaiseEvent EditBoxRequestedForEscape(Me, EventArgs.Empty)
            Case Else
                If Not RaiseShortcut(e.KeyData) Then Exit Sub
        End Select
        e.Handled = True
        e.SuppressKeyPress = True
    End Sub

    Private Sub mEditBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mEditBox.TextChanged
        If mInEditMode AndAlso Not mLoadingBox Then RaiseEvent EditBoxUserIsTyping(Me, EventArgs.Empty)
    End Sub

    Private Sub mEditBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mEditBox.MouseDown
        If e.Button = MouseButtons.Right Then RaiseEvent EditBoxRightClick(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Focus going elsewhere (a click in the list or another control) ends the edit, keeping the
    ''' typed text.
    ''' </summary>
    Private Sub mEditBox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles mEditBox.Leave
        If Not mInEditMode Then Exit Sub
        CommitChanges()
        HideEditBox(False)
    End Sub
#End Region

#Region "drawing"
    Protected Overrides Sub OnDrawColumnHeader(ByVal e As DrawListViewColumnHeaderEventArgs)
        e.DrawDefault = True
        MyBase.OnDrawColumnHeader(e)
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawListViewItemEventArgs)
        ' In Details view the cells are drawn one by one in OnDrawSubItem.
        e.DrawDefault = (View <> View.Details)
        MyBase.OnDrawItem(e)
    End Sub

    ''' <summary>
    ''' Colours: the current cell of a selected row, the rest of a selected row, or an unselected
    ''' cell; each in a locked variant for NoEdit columns and locked rows. The open edit cell takes
    ''' the edit colours. Selection shows also when the list has no focus.
    ''' </summary>
    Protected Overrides Sub OnDrawSubItem(ByVal e As DrawListViewSubItemEventArgs)
        Dim row As Integer = e.ItemIndex
        Dim col As Integer = e.ColumnIndex
        Dim bLocked As Boolean = IsRowLocked(row) OrElse IsColLocked(col)
        Dim cBack As Color
        Dim cFore As Color
        Dim r As Rectangle = e.Bounds
        ' Column 0 is reported with the bounds of the whole row.
        If col = 0 Then r.Width = Columns(0).Width

        If mInEditMode AndAlso row = mEditRow AndAlso col = mCurCol Then
            ' The box follows its cell when the list scrolls sideways.
            If mEditBox.Left <> r.X + 2 Then mEditBox.Left = r.X + 2
            cBack = EditedCellBackColor
            cFore = EditedCellForeColor
        ElseIf e.Item.Selected AndAlso col = GetEditBoxSubItemIndex() Then
            cBack = If(bLocked, mLockedSelectionCellBackColor, mSelectionCellBackColor)
            cFore = If(bLocked, mLockedSelectionCellForeColor, mSelectionCellForeColor)
        ElseIf e.Item.Selected Then
            cBack = If(bLocked, mLockedSelectionBackColor, mSelectionBackColor)
            cFore = If(bLocked, mLockedSelectionForeColor, mSelectionForeColor)
        Else
            cBack = If(bLocked, mLockedBackColor, BackColor)
            cFore = If(bLocked, mLockedForeColor, ForeColor)
            Dim iOption As Integer
            If mCellForeOptions.TryGetValue(New Point(col, row), iOption) Then
                Dim cOption As Color = Color.Transparent
                Select Case iOption
                    Case 1 : cOption = CellForeColorOption1
                    Case 2 : cOption = CellForeColorOption2
                    Case 3 : cOption = CellForeColorOption3
                End Select
                If cOption.A <> 0 Then cFore = cOption
            End If
        End If

        Using b As New SolidBrush(cBack)
            e.Graphics.FillRectangle(b, r)
        End Using
        Dim Flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix
        Select Case Columns(col).TextAlign
            Case HorizontalAlignment.Right : Flags = Flags Or TextFormatFlags.Right
            Case HorizontalAlignment.Center : Flags = Flags Or TextFormatFlags.HorizontalCenter
        End Select
        Dim rText As Rectangle = Rectangle.Inflate(r, -3, 0)
        If e.SubItem IsNot Nothing Then TextRenderer.DrawText(e.Graphics, e.SubItem.Text, Font, rText, cFore, Flags)
        If ShowGrid Then
            Using p As New Pen(mGridColor)
                e.Graphics.DrawLine(p, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1)
                e.Graphics.DrawLine(p, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1)
            End Using
        End If
        MyBase.OnDrawSubItem(e)
    End Sub
#End Region

End Class
