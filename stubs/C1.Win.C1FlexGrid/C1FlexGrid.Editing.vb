' Stand-in for ComponentOne's C1FlexGrid, written for this project. It provides only the members
' the program calls. This file holds the cursor, the events, cell editing, and the keyboard and
' mouse handling.

Imports System.Linq

Namespace C1.Win.C1FlexGrid

    Partial Public Class C1FlexGrid

        ''' <summary>Before the editor opens; Cancel stops the edit. Row/Col are the cell.</summary>
        Public Event StartEdit As RowColEventHandler
        ''' <summary>On commit, while Editor still holds the new text; Cancel keeps the editor open.</summary>
        Public Event ValidateEdit As ValidateEditEventHandler
        ''' <summary>After the new text was stored and the editor closed.</summary>
        Public Event AfterEdit As RowColEventHandler
        Public Event RowColChange As EventHandler
        Public Event EnterCell As EventHandler
        Public Event AfterRowColChange As RangeEventHandler
        Public Event SelChange As EventHandler

        Private _mouseRow As Integer = -1, _mouseCol As Integer = -1
        Private _editor As Control
        Private _editRow, _editCol As Integer
        Private _committing As Boolean
        Private _textBox As EditTextBox
        Private _comboBox As EditComboBox

#Region "Cursor"

        ''' <summary>The cursor row, -1 when none. Setting it to a new value raises the change events; out of range throws.</summary>
        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= _rows.Count Then Throw New ArgumentOutOfRangeException(NameOf(value), value, "Row index out of range.")
                Dim c = _col
                If value >= 0 AndAlso (c < _cols.Fixed OrElse c >= _cols.Count) Then c = NextShown(False, -1, 1, 1)
                MoveCursor(value, c, True)
            End Set
        End Property

        ''' <summary>The cursor column, -1 when none. It follows the mouse in Row mode as well.</summary>
        Public ReadOnly Property Col As Integer
            Get
                Return _col
            End Get
        End Property

        ''' <summary>The row under the mouse (set before MouseDown is raised), -1 outside the cells.</summary>
        Public ReadOnly Property MouseRow As Integer
            Get
                Return _mouseRow
            End Get
        End Property

        Public ReadOnly Property MouseCol As Integer
            Get
                Return _mouseCol
            End Get
        End Property

        ''' <summary>
        ''' Moves the cursor. Nothing happens when it is already there. An open editor is
        ''' committed first; if validation refuses, a user move is abandoned and a move from
        ''' code drops the edit. Then RowColChange, EnterCell, AfterRowColChange and SelChange
        ''' (no events between BeginInit and EndInit).
        ''' </summary>
        Private Function MoveCursor(row As Integer, col As Integer, fromCode As Boolean) As Boolean
            If row = _row AndAlso col = _col Then Return True
            If _initializing Then _row = row : _col = col : Return True
            If _editor IsNot Nothing AndAlso Not FinishEdit() Then
                If Not fromCode Then Return False
                CancelEdit()
            End If
            _row = row : _col = col
            EnsureVisible(row, col)
            Redraw()
            RaiseEvent RowColChange(Me, EventArgs.Empty)
            RaiseEvent EnterCell(Me, EventArgs.Empty)
            RaiseEvent AfterRowColChange(Me, New RangeEventArgs(New CellRange(Me, row, col, row, col)))
            RaiseEvent SelChange(Me, EventArgs.Empty)
            Return True
        End Function

        ''' <summary>The next shown scrollable row/column from a start, in a direction; the start when none.</summary>
        Private Function NextShown(isRow As Boolean, start As Integer, dir As Integer, steps As Integer) As Integer
            Dim count = If(isRow, _rows.Count, _cols.Count), fixedN = If(isRow, _rows.Fixed, _cols.Fixed)
            Dim result = start, i = start
            If i < fixedN Then i = fixedN - 1 : If dir < 0 Then Return start
            Do While steps > 0
                i += dir
                If i < fixedN OrElse i >= count Then Exit Do
                If SizeOf(isRow, i) > 0 Then result = i : steps -= 1
            Loop
            Return result
        End Function

        ''' <summary>Rows in one page of the scrollable area (at least 1).</summary>
        Private Function PageRows() As Integer
            Dim room = CellArea().Height - SumSizes(True, 0, _rows.Fixed - 1)
            Return Math.Max(1, room \ Math.Max(1, _rows.DefaultSize) - 1)
        End Function

#End Region

#Region "Editing"

        ''' <summary>The open editor (a TextBox, or a ComboBox for ComboList columns); Nothing when not editing.</summary>
        Public ReadOnly Property Editor As Control
            Get
                Return _editor
            End Get
        End Property

        ''' <summary>Opens the editor on the cursor cell, even when AllowEditing is False. StartEdit may cancel.</summary>
        Public Function StartEditing() As Boolean
            Return BeginEdit(Nothing, True)
        End Function

        ''' <summary>
        ''' Opens the editor on the cursor cell: StartEdit first (the cell still holds its old
        ''' value), then the editor with the cell text, or with <paramref name="typed"/> when a
        ''' key started the edit.
        ''' </summary>
        Private Function BeginEdit(typed As String, force As Boolean) As Boolean
            Dim r = _row, c = _col
            If _editor IsNot Nothing Then
                If _editRow = r AndAlso _editCol = c Then Return True
                If Not FinishEdit() Then Return False
            End If
            If Not force AndAlso Not AllowEditing Then Return False
            If r < _rows.Fixed OrElse r >= _rows.Count OrElse c < _cols.Fixed OrElse c >= _cols.Count Then Return False
            Dim e As New RowColEventArgs(r, c)
            RaiseEvent StartEdit(Me, e)
            If e.Cancel OrElse r >= _rows.Count OrElse c >= _cols.Count Then Return False

            EnsureVisible(r, c)
            Dim current = If(Item(r, c) Is Nothing, "", Item(r, c).ToString())
            Dim list = _cols.List(c).ComboList
            Dim ed As Control
            If list.Length > 0 Then
                If _comboBox Is Nothing Then _comboBox = New EditComboBox(Me) : AddEditor(_comboBox)
                With _comboBox
                    .Items.Clear()
                    .DropDownStyle = If(list.StartsWith("|"), ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
                    .Items.AddRange(list.TrimStart("|"c).Split("|"c).Where(Function(s) s <> "...").ToArray())
                    SetComboText(_comboBox, current)
                    If typed IsNot Nothing Then
                        If .DropDownStyle = ComboBoxStyle.DropDownList Then
                            Dim hit = .Items.Cast(Of String)().FirstOrDefault(Function(s) s.StartsWith(typed, StringComparison.OrdinalIgnoreCase))
                            If hit IsNot Nothing Then .SelectedItem = hit
                        Else
                            .Text = typed : .SelectionStart = typed.Length
                        End If
                    End If
                End With
                ed = _comboBox
            Else
                If _textBox Is Nothing Then _textBox = New EditTextBox(Me) : AddEditor(_textBox)
                _textBox.Text = If(typed, current)
                If typed Is Nothing Then _textBox.SelectAll() Else _textBox.SelectionStart = _textBox.Text.Length
                ed = _textBox
            End If
            Dim st = EffectiveStyle(r, c)
            ed.Font = st.Font
            ed.ImeMode = ImeMode
            _editor = ed : _editRow = r : _editCol = c
            PlaceEditor()
            ed.Visible = True
            ed.BringToFront()
            ed.Focus()
            Invalidate()
            Return True
        End Function

        Private Sub AddEditor(ed As Control)
            ed.Visible = False
            Controls.Add(ed)
            AddHandler ed.LostFocus, AddressOf EditorLostFocus
        End Sub

        Private Shared Sub SetComboText(cb As ComboBox, text As String)
            Dim i = cb.Items.IndexOf(text)
            If i >= 0 Then
                cb.SelectedIndex = i
            ElseIf cb.DropDownStyle = ComboBoxStyle.DropDownList Then
                cb.SelectedIndex = -1
            Else
                cb.SelectedIndex = -1 : cb.Text = text
            End If
        End Sub

        ''' <summary>Puts the open editor over its cell.</summary>
        Private Sub PlaceEditor()
            If _editor Is Nothing Then Return
            Dim b = CellBounds(_editRow, _editCol)
            If b.IsEmpty Then Return
            If _editor Is _textBox Then
                _textBox.SetBounds(b.Left + 2, b.Top + Math.Max(0, (b.Height - 1 - _textBox.Height) \ 2), Math.Max(1, b.Width - 4), 0, BoundsSpecified.Location Or BoundsSpecified.Width)
            Else
                _editor.SetBounds(b.Left, b.Top, b.Width - 1, 0, BoundsSpecified.Location Or BoundsSpecified.Width)
            End If
        End Sub

        ''' <summary>
        ''' Commits the open editor: ValidateEdit (the editor still open, its text possibly
        ''' rewritten by the handler; Cancel keeps it open), then the text is stored as a String,
        ''' the editor closes and AfterEdit follows. True when no editor is left open.
        ''' </summary>
        Friend Function FinishEdit() As Boolean
            If _editor Is Nothing Then Return True
            If _committing Then Return False
            _committing = True
            Try
                Dim r = _editRow, c = _editCol
                Dim v As New ValidateEditEventArgs(r, c)
                RaiseEvent ValidateEdit(Me, v)
                If _editor Is Nothing Then Return True
                If v.Cancel Then
                    If Not _editor.Focused Then _editor.Focus()
                    Return False
                End If
                Dim text = _editor.Text
                CloseEditor()
                If r < _rows.Count AndAlso c < _cols.Count Then Item(r, c) = text
                RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
                Return True
            Finally
                _committing = False
            End Try
        End Function

        ''' <summary>Closes the editor without storing anything or raising events (Esc).</summary>
        Friend Sub CancelEdit()
            If _editor IsNot Nothing Then CloseEditor()
        End Sub

        Private Sub CloseEditor()
            Dim ed = _editor
            _editor = Nothing
            If ed.ContainsFocus Then Focus()
            ed.Visible = False
            Invalidate()
        End Sub

        ''' <summary>Focus left the editor: commit, once the focus change has settled.</summary>
        Private Sub EditorLostFocus(sender As Object, e As EventArgs)
            If sender IsNot _editor OrElse _committing OrElse Not IsHandleCreated Then Return
            BeginInvoke(New MethodInvoker(
                Sub()
                    If Not IsDisposed AndAlso _editor IsNot Nothing AndAlso Not _committing AndAlso Not _editor.ContainsFocus AndAlso
                       Not (_comboBox IsNot Nothing AndAlso _editor Is _comboBox AndAlso _comboBox.DroppedDown) Then
                        FinishEdit()
                    End If
                End Sub))
        End Sub

        ''' <summary>Keys the editor hands to the grid. True when the key was used.</summary>
        Friend Function EditorKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Enter, Keys.Tab
                    FinishEdit()
                    Return True
                Case Keys.Escape
                    CancelEdit()
                    Return True
                Case Keys.Up, Keys.Down
                    If _editor IsNot _textBox Then Return False
                    If FinishEdit() Then
                        Dim dir = If((keyData And Keys.KeyCode) = Keys.Up, -1, 1)
                        MoveCursor(NextShown(True, _row, dir, 1), _col, False)
                    End If
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>The text editor: passes Enter, Tab, Esc and Up/Down to the grid.</summary>
        Private NotInheritable Class EditTextBox
            Inherits TextBox
            Private ReadOnly _grid As C1FlexGrid

            Public Sub New(grid As C1FlexGrid)
                _grid = grid
                BorderStyle = BorderStyle.None
            End Sub

            Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Enter, Keys.Tab, Keys.Escape, Keys.Up, Keys.Down
                        Return True
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function

            Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
                If _grid.EditorKey(e.KeyData) Then
                    e.Handled = True : e.SuppressKeyPress = True
                    Return
                End If
                MyBase.OnKeyDown(e)
            End Sub

            Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
                ' Enter, Tab and Esc were handled on KeyDown; keep them out of the text.
                If e.KeyChar = ControlChars.Cr OrElse e.KeyChar = ControlChars.Tab OrElse e.KeyChar = ChrW(27) Then e.Handled = True : Return
                MyBase.OnKeyPress(e)
            End Sub
        End Class

        ''' <summary>The list editor: passes Enter, Tab and Esc to the grid.</summary>
        Private NotInheritable Class EditComboBox
            Inherits ComboBox
            Private ReadOnly _grid As C1FlexGrid

            Public Sub New(grid As C1FlexGrid)
                _grid = grid
            End Sub

            Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Enter, Keys.Tab, Keys.Escape
                        Return True
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function

            Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
                Dim code = e.KeyCode
                If code = Keys.Enter OrElse code = Keys.Tab OrElse code = Keys.Escape Then
                    If DroppedDown Then DroppedDown = False
                    _grid.EditorKey(e.KeyData)
                    e.Handled = True : e.SuppressKeyPress = True
                    Return
                End If
                MyBase.OnKeyDown(e)
            End Sub
        End Class

#End Region

#Region "Keyboard and mouse"

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>KeyDown handlers run first; then F2 edits and the arrow and paging keys move the cursor.</summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse _editor IsNot Nothing Then Return
            Dim r = _row, c = _col
            If r < 0 AndAlso _rows.Count > _rows.Fixed Then r = NextShown(True, -1, 1, 1)
            If c < 0 AndAlso _cols.Count > _cols.Fixed Then c = NextShown(False, -1, 1, 1)
            Select Case e.KeyCode
                Case Keys.F2
                    BeginEdit(Nothing, False)
                    e.Handled = True
                    Return
                Case Keys.Up : r = NextShown(True, r, -1, 1)
                Case Keys.Down : r = NextShown(True, r, 1, 1)
                Case Keys.PageUp : r = NextShown(True, r, -1, PageRows())
                Case Keys.PageDown : r = NextShown(True, r, 1, PageRows())
                Case Keys.Left : c = NextShown(False, c, -1, 1)
                Case Keys.Right : c = NextShown(False, c, 1, 1)
                Case Keys.Home
                    c = NextShown(False, -1, 1, 1)
                    If e.Control Then r = NextShown(True, -1, 1, 1)
                Case Keys.End
                    c = NextShown(False, c, 1, Integer.MaxValue)
                    If e.Control Then r = NextShown(True, r, 1, Integer.MaxValue)
                Case Else
                    Return
            End Select
            e.Handled = True
            If r >= 0 AndAlso c >= 0 Then MoveCursor(r, c, False)
        End Sub

        ''' <summary>A printable key starts an edit with that character.</summary>
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse _editor IsNot Nothing OrElse Char.IsControl(e.KeyChar) Then Return
            If BeginEdit(e.KeyChar.ToString(), False) Then e.Handled = True
        End Sub

        ''' <summary>Commits any edit, moves the cursor to the left-clicked cell, then raises MouseDown.</summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim hit = HitTest(e.Location)
            _mouseRow = hit.Row : _mouseCol = hit.Col
            Dim proceed = _editor Is Nothing OrElse FinishEdit()
            If proceed Then
                If Not Focused Then Focus()
                If e.Button = MouseButtons.Left AndAlso hit.Row >= _rows.Fixed AndAlso hit.Col >= _cols.Fixed Then MoveCursor(hit.Row, hit.Col, False)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            Dim hit = HitTest(e.Location)
            _mouseRow = hit.Row : _mouseCol = hit.Col
            MyBase.OnMouseMove(e)
        End Sub

        ''' <summary>A double-click on the cursor cell starts an edit.</summary>
        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            If _editor Is Nothing AndAlso _mouseRow = _row AndAlso _mouseCol = _col Then BeginEdit(Nothing, False)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not _vbar.Visible Then Return
            Dim v = Math.Max(_vbar.Minimum, Math.Min(_vbar.Maximum - _vbar.LargeChange + 1, _vbar.Value - Math.Sign(e.Delta) * 3))
            _vbar.Value = v
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

#End Region

    End Class

End Namespace
