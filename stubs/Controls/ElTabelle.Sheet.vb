' Stand-in for the multi-row sheet control (MultiRowSheet): a DataGridView inside, one grid row per MRow, one column per template cell.
Imports System.Globalization
Imports GrapeCity.Win.ElTabelle.Editors

Namespace GrapeCity.Win.ElTabelle

    Friend Structure CellPos
        Public Row As Integer
        Public Idx As Integer
        Public Sub New(ByVal row As Integer, ByVal idx As Integer)
            Me.Row = row
            Me.Idx = idx
        End Sub
        Public Shared ReadOnly Property None As CellPos
            Get
                Return New CellPos(-1, -1)
            End Get
        End Property
    End Structure

    Friend Class RowData
        Public Values() As Object
        Public Enabled() As Object   ' Nothing = as the template says; else Boolean
        Public BackColor As Color = Color.Empty
        Public Caption As String
        Public Sub New(ByVal cellCount As Integer, ByVal index As Integer)
            Reset(cellCount)
            Caption = (index + 1).ToString()
        End Sub
        Public Sub Reset(ByVal cellCount As Integer)
            ReDim Values(cellCount - 1)
            ReDim Enabled(cellCount - 1)
        End Sub
    End Class

    ''' <summary>One cell of one MRow (returned by Item(mrow, key) and ActiveCell).</summary>
    Public Class Cell
        Private ReadOnly mSheet As MultiRowSheet
        Private ReadOnly mRow As Integer
        Private ReadOnly mIdx As Integer

        Friend Sub New(ByVal sheet As MultiRowSheet, ByVal row As Integer, ByVal idx As Integer)
            mSheet = sheet
            mRow = row
            mIdx = idx
        End Sub

        Public Property Value As Object
            Get
                Return mSheet.GetValue(mRow, mIdx)
            End Get
            Set(ByVal v As Object)
                mSheet.SetValueFromCode(mRow, mIdx, v)
            End Set
        End Property

        Public Property Text As String
            Get
                Return mSheet.TextAt(mRow, mIdx)
            End Get
            Set(ByVal v As String)
                mSheet.SetValueFromCode(mRow, mIdx, v)
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return mSheet.IsEnabled(mRow, mIdx)
            End Get
            Set(ByVal v As Boolean)
                mSheet.SetEnabled(mRow, mIdx, v)
            End Set
        End Property

        Public ReadOnly Property Editor As CellEditor
            Get
                Return mSheet.Template.CellList(mIdx).Editor
            End Get
        End Property
    End Class

    Public Class MRow
        Private ReadOnly mSheet As MultiRowSheet
        Private ReadOnly mIndex As Integer
        Friend Sub New(ByVal sheet As MultiRowSheet, ByVal index As Integer)
            mSheet = sheet
            mIndex = index
        End Sub
        Public Property BackColor As Color
            Get
                Return mSheet.RowColor(mIndex)
            End Get
            Set(ByVal value As Color)
                mSheet.RowList(mIndex).BackColor = value
                mSheet.RefreshRow(mIndex)
            End Set
        End Property
    End Class

    Public Class RowHeaderCell
        Private ReadOnly mSheet As MultiRowSheet
        Private ReadOnly mIndex As Integer
        Friend Sub New(ByVal sheet As MultiRowSheet, ByVal index As Integer)
            mSheet = sheet
            mIndex = index
        End Sub
        Public Property Caption As String
            Get
                Return mSheet.RowList(mIndex).Caption
            End Get
            Set(ByVal value As String)
                mSheet.RowList(mIndex).Caption = value
                mSheet.RefreshRow(mIndex)
            End Set
        End Property
    End Class

    Public Class RowHeaderCollection
        Private ReadOnly mSheet As MultiRowSheet
        Friend Sub New(ByVal sheet As MultiRowSheet)
            mSheet = sheet
        End Sub
        Public Property MaxMHeaders As Integer
        Public Function GetColumnWidth(ByVal column As Integer) As Integer
            Return mSheet.Grid.RowHeadersWidth
        End Function
        Default Public ReadOnly Property Item(ByVal mrow As Integer, ByVal column As Integer, ByVal row As Integer) As RowHeaderCell
            Get
                Return New RowHeaderCell(mSheet, mrow)
            End Get
        End Property
    End Class

    Public Class RowFooterCollection
        Public Property MaxMFooters As Integer
    End Class

    ''' <summary>Key bindings: an MKeyAction() binds the key to those actions; any other array binds it to nothing.</summary>
    Public Class ShortcutCollection
        Private ReadOnly mMap As New Dictionary(Of Keys, MKeyAction())
        Public Sub Add(ByVal key As Keys, ByVal actions As Object)
            If TypeOf actions Is MKeyAction() Then
                mMap(key) = DirectCast(actions, MKeyAction())
            Else
                mMap(key) = New MKeyAction() {}
            End If
        End Sub
        Friend Function TryGet(ByVal key As Keys, ByRef actions As MKeyAction()) As Boolean
            Return mMap.TryGetValue(key, actions)
        End Function
    End Class

    ''' <summary>The grid inside the sheet: display only, never focused; mouse input goes to the sheet.</summary>
    Friend Class SheetGrid
        Inherits DataGridView
        Private ReadOnly mSheet As MultiRowSheet
        Private mDoubleRaised As Boolean

        Public Sub New(ByVal sheet As MultiRowSheet)
            mSheet = sheet
            SetStyle(ControlStyles.Selectable, False)
            TabStop = False
            [ReadOnly] = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            AllowUserToResizeColumns = False
            AllowUserToOrderColumns = False
            MultiSelect = False
            SelectionMode = DataGridViewSelectionMode.CellSelect
            EditMode = DataGridViewEditMode.EditProgrammatically
            RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            RowHeadersWidth = 40
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ColumnHeadersHeight = 22
            RowTemplate.Height = 22
            ScrollBars = System.Windows.Forms.ScrollBars.Both
            BackgroundColor = Color.White
        End Sub

        ''' <summary>
        ''' Unlike DataGridView's own OnMouseDown, this override never calls the base method, so the
        ''' grid sets no current cell or selection of its own and raises no MouseDown event. A hit
        ''' on a cell goes to the sheet with the point measured from that cell's corner, and a hit
        ''' anywhere else only gives the sheet the focus.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim ht As HitTestInfo = HitTest(e.X, e.Y)
            If ht.Type = DataGridViewHitTestType.Cell AndAlso ht.RowIndex >= 0 AndAlso ht.ColumnIndex >= 0 Then
                Dim rect As Rectangle = GetCellDisplayRectangle(ht.ColumnIndex, ht.RowIndex, False)
                mSheet.GridMouseDown(e, ht.RowIndex, ht.ColumnIndex, e.X - rect.X, e.Y - rect.Y)
                If e.Clicks >= 2 Then
                    mDoubleRaised = True
                    mSheet.GridDoubleClick()
                Else
                    mDoubleRaised = False
                End If
            Else
                mSheet.Focus()
            End If
        End Sub

        ''' <summary>
        ''' This empty body and the three below skip the DataGridView base methods, so the grid
        ''' raises no MouseUp, MouseMove, MouseClick or MouseDoubleClick event and does none of its
        ''' own processing for them.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        End Sub

        ''' <summary>
        ''' The base method is not called, so the grid's own DoubleClick event never fires. The
        ''' sheet's double-click is raised here only when OnMouseDown has not already raised it for
        ''' the same click.
        ''' </summary>
        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            If mDoubleRaised Then
                mDoubleRaised = False
            Else
                mSheet.GridDoubleClick()
            End If
        End Sub

        ''' <summary>
        ''' The base runs first, so the grid's GotFocus event still fires. The focus is then handed
        ''' straight to the sheet, whereas a plain DataGridView keeps it.
        ''' </summary>
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            mSheet.Focus()
        End Sub

        ' row headers show the MRow caption only (no current-row glyph over it)
        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            If e.ColumnIndex = -1 AndAlso e.RowIndex >= 0 AndAlso e.RowIndex < mSheet.RowList.Count Then
                e.PaintBackground(e.CellBounds, False)
                TextRenderer.DrawText(e.Graphics, mSheet.RowList(e.RowIndex).Caption, e.CellStyle.Font, e.CellBounds,
                                      Color.Black, TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter)
                e.Handled = True
                Return
            End If
            MyBase.OnCellPainting(e)
        End Sub
    End Class

    ''' <summary>
    ''' The multi-row sheet. The sheet itself holds the keyboard focus; typing edits the active cell's
    ''' text directly (the first key replaces the text when HighlightEditText is set).
    ''' </summary>
    Public Class MultiRowSheet
        Inherits Control
        Implements ISupportInitialize

        Public Event CellNotify As EventHandler(Of MCellNotifyEventArgs)
        Public Event EnterEdit As EventHandler(Of MEnterEditEventArgs)
        Public Event LeaveCell As EventHandler(Of MLeaveCellEventArgs)

        Friend ReadOnly Grid As SheetGrid
        Friend ReadOnly RowList As New List(Of RowData)
        Private mData As TemplateData
        Private mTemplate As Template
        Private mColumnSig As String = ""
        Private mActRow As Integer = -1
        Private mActIdx As Integer = -1
        Private mInLeave As Boolean
        Private mInEnter As Boolean
        Private mReplace As Boolean
        Private mTyping As Boolean
        Private mEntryValue As Object
        Private mAlternate As Boolean
        Private mPattern() As Color
        Private ReadOnly mShortcuts As New ShortcutCollection
        Private ReadOnly mRowHeaders As RowHeaderCollection
        Private ReadOnly mRowFooters As New RowFooterCollection

        Public Sub New()
            SetStyle(ControlStyles.Selectable, True)
            TabStop = True
            mRowHeaders = New RowHeaderCollection(Me)
            Grid = New SheetGrid(Me)
            Grid.Dock = DockStyle.Fill
            Controls.Add(Grid)
        End Sub

#Region "plain properties"
        Public Property KeepHighlighted As Boolean
        Public Property HighlightEditText As Boolean = True
        Public Property ExitOnArrows As Boolean
        Public Property AllowUserToAddMRows As Boolean
        Public Property EditType As EditType = GrapeCity.Win.ElTabelle.EditType.AddRow
        Public Property ScrollBars As System.Windows.Forms.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Public Property VScrollUnit As VScrollUnit

        Public Property AlternateMRowColor As Boolean
            Get
                Return mAlternate
            End Get
            Set(ByVal value As Boolean)
                mAlternate = value
                RefreshAll()
            End Set
        End Property

        Public Property MRowColorPattern As Color()
            Get
                Return mPattern
            End Get
            Set(ByVal value As Color())
                mPattern = value
                RefreshAll()
            End Set
        End Property

        Public ReadOnly Property Shortcuts As ShortcutCollection
            Get
                Return mShortcuts
            End Get
        End Property

        Public ReadOnly Property RowHeaders As RowHeaderCollection
            Get
                Return mRowHeaders
            End Get
        End Property

        Public ReadOnly Property RowFooters As RowFooterCollection
            Get
                Return mRowFooters
            End Get
        End Property

        Public ReadOnly Property MRows(ByVal index As Integer) As MRow
            Get
                Return New MRow(Me, index)
            End Get
        End Property

        Public ReadOnly Property ColumnHeaders(ByVal col As Integer, ByVal row As Integer) As ColumnHeaderCell
            Get
                Return mTemplate.ColumnHeaders(col, row)
            End Get
        End Property
#End Region

#Region "template"
        Public Property Data As TemplateData
            Get
                Return mData
            End Get
            Set(ByVal value As TemplateData)
                mData = value
                If value Is Nothing Then Return
                mTemplate = New Template(value)
                For Each rd As RowData In RowList
                    rd.Reset(CellCount)
                Next
                mActRow = -1
                mActIdx = -1
                ApplyTemplate()
            End Set
        End Property

        ''' <summary>The live template; assigning it re-applies editors, enabled flags and captions.</summary>
        Public Property Template As Template
            Get
                Return mTemplate
            End Get
            Set(ByVal value As Template)
                If value Is Nothing Then Return
                Dim oldCount As Integer = CellCount
                mTemplate = value
                If oldCount <> CellCount Then
                    For Each rd As RowData In RowList
                        rd.Reset(CellCount)
                    Next
                    mActRow = -1
                    mActIdx = -1
                End If
                ApplyTemplate()
            End Set
        End Property

        Friend ReadOnly Property CellCount As Integer
            Get
                If mTemplate Is Nothing Then Return 0
                Return mTemplate.CellList.Count
            End Get
        End Property

        Private Function ColumnSignature() As String
            Dim sb As New System.Text.StringBuilder
            For Each tc As TemplateCell In mTemplate.CellList
                Select Case tc.Kind
                    Case CellKind.Check : sb.Append("C"c)
                    Case CellKind.Button : sb.Append("B"c)
                    Case Else : sb.Append("T"c)
                End Select
            Next
            Return sb.ToString()
        End Function

        Private Sub ApplyTemplate()
            Dim sig As String = ColumnSignature()
            If sig <> mColumnSig OrElse Grid.ColumnCount <> CellCount Then
                Grid.Rows.Clear()
                Grid.Columns.Clear()
                For Each tc As TemplateCell In mTemplate.CellList
                    Dim col As DataGridViewColumn
                    Select Case tc.Kind
                        Case CellKind.Check
                            col = New DataGridViewCheckBoxColumn()
                        Case CellKind.Button
                            Dim b As New DataGridViewButtonColumn()
                            b.Text = tc.Def.Caption
                            b.UseColumnTextForButtonValue = True
                            col = b
                        Case Else
                            col = New DataGridViewTextBoxColumn()
                    End Select
                    col.Name = tc.Key
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    Grid.Columns.Add(col)
                Next
                mColumnSig = sig
                If RowList.Count > 0 Then Grid.Rows.Add(RowList.Count)
            End If
            For Each tc As TemplateCell In mTemplate.CellList
                Dim col As DataGridViewColumn = Grid.Columns(tc.Index)
                col.HeaderText = mTemplate.HeaderText(tc)
                col.Width = Math.Max(5, mTemplate.CellWidth(tc))
                If tc.Kind = CellKind.Number OrElse tc.Kind = CellKind.Label Then
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Else
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If
            Next
            RefreshAll()
        End Sub
#End Region

#Region "rows and values"
        Public Property MaxMRows As Integer
            Get
                Return RowList.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                While RowList.Count < value
                    RowList.Add(New RowData(CellCount, RowList.Count))
                    If Grid.ColumnCount > 0 Then Grid.Rows.Add()
                    RefreshRow(RowList.Count - 1)
                End While
                While RowList.Count > value
                    RowList.RemoveAt(RowList.Count - 1)
                    If Grid.RowCount > RowList.Count Then Grid.Rows.RemoveAt(Grid.RowCount - 1)
                End While
                If mActRow >= RowList.Count Then
                    mActRow = -1
                    mActIdx = -1
                End If
                SyncCurrent()
            End Set
        End Property

        ''' <summary>Empties every cell value.</summary>
        Public Sub Clear()
            For Each rd As RowData In RowList
                For i As Integer = 0 To rd.Values.Length - 1
                    rd.Values(i) = Nothing
                Next
            Next
            mEntryValue = Nothing
            mTyping = False
            RefreshAll()
        End Sub

        Default Public ReadOnly Property Item(ByVal mrow As Integer, ByVal key As String) As Cell
            Get
                Dim i As Integer = mTemplate.IndexOfKey(key)
                If i < 0 Then Throw New ArgumentException("no cell key " & key)
                If mrow < 0 OrElse mrow >= RowList.Count Then Throw New ArgumentOutOfRangeException("mrow")
                Return New Cell(Me, mrow, i)
            End Get
        End Property

        Private Function KindAt(ByVal idx As Integer) As CellKind
            Return mTemplate.CellList(idx).Kind
        End Function

        Friend Function GetValue(ByVal r As Integer, ByVal i As Integer) As Object
            Dim v As Object = RowList(r).Values(i)
            If v Is Nothing Then Return Nothing
            Select Case KindAt(i)
                Case CellKind.Number
                    If TypeOf v Is String Then
                        Dim s As String = CStr(v).Trim()
                        If s = "" Then Return Nothing
                        Dim d As Decimal
                        If Decimal.TryParse(s, NumberStyles.Number, CultureInfo.CurrentCulture, d) Then Return d
                        Return Nothing
                    End If
                    Try
                        Return Convert.ToDecimal(v)
                    Catch ex As Exception
                        Return Nothing
                    End Try
                Case CellKind.Text
                    Dim s As String = v.ToString()
                    If s = "" Then Return Nothing
                    Return s
                Case Else
                    Return v
            End Select
        End Function

        Friend Function TextAt(ByVal r As Integer, ByVal i As Integer) As String
            ' an empty number cell reads as 0
            If KindAt(i) = CellKind.Number AndAlso RawText(r, i).Trim() = "" Then Return "0"
            Return RawText(r, i)
        End Function

        ' the text as stored (shown in the grid and extended by typing; empty stays empty)
        Private Function RawText(ByVal r As Integer, ByVal i As Integer) As String
            Dim v As Object = RowList(r).Values(i)
            If v Is Nothing Then Return ""
            Return v.ToString()
        End Function

        Friend Sub SetValueFromCode(ByVal r As Integer, ByVal i As Integer, ByVal v As Object)
            RowList(r).Values(i) = v
            If r = mActRow AndAlso i = mActIdx Then
                mEntryValue = v
                mTyping = False
                mReplace = HighlightEditText
            End If
            RefreshCell(r, i)
        End Sub

        Friend Function IsEnabled(ByVal r As Integer, ByVal i As Integer) As Boolean
            Dim o As Object = RowList(r).Enabled(i)
            If o IsNot Nothing Then Return CBool(o)
            Return mTemplate.CellList(i).Enabled
        End Function

        Friend Sub SetEnabled(ByVal r As Integer, ByVal i As Integer, ByVal v As Boolean)
            RowList(r).Enabled(i) = v
            RefreshCell(r, i)
        End Sub

        Private Function IsNavigable(ByVal r As Integer, ByVal i As Integer) As Boolean
            If r < 0 OrElse r >= RowList.Count OrElse i < 0 OrElse i >= CellCount Then Return False
            Return KindAt(i) <> CellKind.Label AndAlso IsEnabled(r, i)
        End Function

        Private Function CanType() As Boolean
            If mActRow < 0 OrElse EditType = GrapeCity.Win.ElTabelle.EditType.DeleteOnly Then Return False
            Dim k As CellKind = KindAt(mActIdx)
            Return (k = CellKind.Text OrElse k = CellKind.Number) AndAlso IsEnabled(mActRow, mActIdx)
        End Function
#End Region

#Region "display"
        Friend Function RowColor(ByVal r As Integer) As Color
            If r >= 0 AndAlso r < RowList.Count AndAlso RowList(r).BackColor <> Color.Empty Then Return RowList(r).BackColor
            If mAlternate AndAlso mPattern IsNot Nothing AndAlso mPattern.Length > 0 Then Return mPattern(r Mod mPattern.Length)
            Return Color.White
        End Function

        Private Function DisplayValue(ByVal r As Integer, ByVal i As Integer) As Object
            Dim tc As TemplateCell = mTemplate.CellList(i)
            Dim v As Object = RowList(r).Values(i)
            Select Case tc.Kind
                Case CellKind.Check
                    Try
                        Return v IsNot Nothing AndAlso CInt(v) <> 0
                    Catch ex As Exception
                        Return False
                    End Try
                Case CellKind.Button
                    Return tc.Def.Caption
                Case CellKind.Number
                    If r = mActRow AndAlso i = mActIdx Then Return RawText(r, i)
                    Dim ne As NumberEditor = TryCast(tc.Editor, NumberEditor)
                    Dim d As Object = GetValue(r, i)
                    If d IsNot Nothing AndAlso ne IsNot Nothing AndAlso ne.DisplayFormat IsNot Nothing Then
                        Return ne.DisplayFormat.FormatValue(CDec(d))
                    End If
                    Return RawText(r, i)
                Case CellKind.Label
                    If TypeOf v Is Decimal OrElse TypeOf v Is Double OrElse TypeOf v Is Single OrElse
                       TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Short Then
                        Return Convert.ToDecimal(v).ToString("#,##0.##")
                    End If
                    Return RawText(r, i)
                Case Else
                    Return RawText(r, i)
            End Select
        End Function

        Friend Sub RefreshCell(ByVal r As Integer, ByVal i As Integer)
            If r < 0 OrElse r >= Grid.RowCount OrElse i < 0 OrElse i >= Grid.ColumnCount Then Return
            Dim gc As DataGridViewCell = Grid.Rows(r).Cells(i)
            gc.Value = DisplayValue(r, i)
            Dim st As DataGridViewCellStyle = gc.Style
            Dim k As CellKind = KindAt(i)
            If k <> CellKind.Label AndAlso Not IsEnabled(r, i) Then
                st.BackColor = Color.Gainsboro
                st.ForeColor = Color.Gray
            Else
                st.BackColor = RowColor(r)
                st.ForeColor = Color.Black
            End If
            If r = mActRow AndAlso i = mActIdx AndAlso mTyping Then
                st.SelectionBackColor = Color.LightYellow
                st.SelectionForeColor = Color.Black
            Else
                st.SelectionBackColor = SystemColors.Highlight
                st.SelectionForeColor = SystemColors.HighlightText
            End If
        End Sub

        Friend Sub RefreshRow(ByVal r As Integer)
            If r < 0 OrElse r >= Grid.RowCount Then Return
            Grid.Rows(r).HeaderCell.Value = RowList(r).Caption
            For i As Integer = 0 To CellCount - 1
                RefreshCell(r, i)
            Next
        End Sub

        Private Sub RefreshAll()
            For r As Integer = 0 To RowList.Count - 1
                RefreshRow(r)
            Next
            SyncCurrent()
        End Sub

        Private Sub SyncCurrent()
            If Grid.ColumnCount = 0 Then Return
            If mActRow >= 0 AndAlso mActRow < Grid.RowCount AndAlso mActIdx >= 0 AndAlso mActIdx < Grid.ColumnCount Then
                Dim gc As DataGridViewCell = Grid.Rows(mActRow).Cells(mActIdx)
                If Grid.CurrentCell IsNot gc Then Grid.CurrentCell = gc
                If Not gc.Selected Then gc.Selected = True
            Else
                If Grid.CurrentCell IsNot Nothing Then Grid.CurrentCell = Nothing
                Grid.ClearSelection()
            End If
        End Sub
#End Region

#Region "active cell"
        Public ReadOnly Property ActiveMRowIndex As Integer
            Get
                Return mActRow
            End Get
        End Property

        Public Property ActiveCellKey As String
            Get
                If mActIdx < 0 Then Return ""
                Return mTemplate.CellList(mActIdx).Key
            End Get
            Set(ByVal value As String)
                If RowList.Count = 0 OrElse mTemplate Is Nothing Then Return
                Dim i As Integer = mTemplate.IndexOfKey(value)
                If i < 0 Then Return
                MoveFromCode(New CellPos(If(mActRow < 0, 0, mActRow), i))
            End Set
        End Property

        Public Property ActivePosition As MPosition
            Get
                If mActRow < 0 Then Return Nothing
                Dim d As CellDef = mTemplate.CellList(mActIdx).Def
                Return New MPosition(mActRow, d.Col, d.Row)
            End Get
            Set(ByVal value As MPosition)
                If value Is Nothing OrElse value.MRow < 0 OrElse value.MRow >= RowList.Count Then Return
                Dim tc As TemplateCell = mTemplate.CellAt(value.Column, value.Row)
                If tc Is Nothing Then Return
                MoveFromCode(New CellPos(value.MRow, tc.Index))
            End Set
        End Property

        Public ReadOnly Property ActiveCell As Cell
            Get
                If mActRow < 0 Then Return Nothing
                Return New Cell(Me, mActRow, mActIdx)
            End Get
        End Property

        ''' <summary>A move the program asks for: LeaveCell and EnterEdit as for a user's move; onto the same cell it only moves.</summary>
        Private Sub MoveFromCode(ByVal p As CellPos)
            If p.Row = mActRow AndAlso p.Idx = mActIdx Then
                SetActive(p.Row, p.Idx)
            Else
                MoveActive(MoveStatus.KeyMove, Function(o) p)
            End If
        End Sub

        ''' <summary>Moves the active cell without raising events.</summary>
        Private Sub SetActive(ByVal r As Integer, ByVal i As Integer)
            Dim oldR As Integer = mActRow, oldI As Integer = mActIdx
            mTyping = False
            mActRow = r
            mActIdx = i
            mEntryValue = RowList(r).Values(i)
            mReplace = HighlightEditText
            RefreshCell(oldR, oldI)
            RefreshCell(r, i)
            SyncCurrent()
        End Sub

        Private Sub CommitEdit()
            If mActRow < 0 OrElse mActRow >= RowList.Count Then Return
            mTyping = False
            mReplace = HighlightEditText
            mEntryValue = RowList(mActRow).Values(mActIdx)
            RefreshCell(mActRow, mActIdx)
        End Sub

        ''' <summary>
        ''' Raises LeaveCell for the active cell (unless inside a LeaveCell handler, or an EnterEdit handler: that
        ''' cell was only entered, not edited), then moves to the target
        ''' and raises EnterEdit. The target is found again after the handler, which may have changed the rows.
        ''' </summary>
        Private Function MoveActive(ByVal status As MoveStatus, ByVal find As Func(Of CellPos, CellPos)) As Boolean
            Dim o As New CellPos(mActRow, mActIdx)
            Dim t As CellPos = find(o)
            If t.Row < 0 OrElse (t.Row = o.Row AndAlso t.Idx = o.Idx) Then Return False
            If mInLeave OrElse mInEnter Then
                SetActive(t.Row, t.Idx)
                Return True
            End If
            If o.Row >= 0 Then
                CommitEdit()
                Dim e As New MLeaveCellEventArgs(status)
                mInLeave = True
                Try
                    RaiseEvent LeaveCell(Me, e)
                Finally
                    mInLeave = False
                End Try
                If e.Cancel Then Return False
                t = find(o)
                If t.Row < 0 OrElse t.Row >= RowList.Count OrElse t.Idx >= CellCount Then Return False
            End If
            SetActive(t.Row, t.Idx)
            mInEnter = True
            Try
                RaiseEvent EnterEdit(Me, New MEnterEditEventArgs())
            Finally
                mInEnter = False
            End Try
            Return True
        End Function

        Private Function FindInRow(ByVal r As Integer, ByVal start As Integer, ByVal dir As Integer) As CellPos
            If r < 0 OrElse r >= RowList.Count Then Return CellPos.None
            Dim k As Integer = start
            While k >= 0 AndAlso k < CellCount
                If IsNavigable(r, k) Then Return New CellPos(r, k)
                k += dir
            End While
            Return CellPos.None
        End Function

        Private Function SameKeyOrNearest(ByVal r As Integer, ByVal i As Integer) As CellPos
            If IsNavigable(r, i) Then Return New CellPos(r, i)
            Dim p As CellPos = FindInRow(r, i, 1)
            If p.Row >= 0 Then Return p
            Return FindInRow(r, i, -1)
        End Function

        Private Function Target(ByVal a As MKeyAction, ByVal o As CellPos) As CellPos
            Dim rows As Integer = RowList.Count
            If rows = 0 OrElse CellCount = 0 Then Return CellPos.None
            If o.Row >= rows Then o = CellPos.None
            Select Case a
                Case MKeyAction.NextCell
                    If o.Row < 0 Then Return FindInRow(0, 0, 1)
                    Dim p As CellPos = FindInRow(o.Row, o.Idx + 1, 1)
                    Dim r As Integer = o.Row + 1
                    While p.Row < 0 AndAlso r < rows
                        p = FindInRow(r, 0, 1)
                        r += 1
                    End While
                    Return p
                Case MKeyAction.PreviousCell
                    If o.Row < 0 Then Return FindInRow(0, 0, 1)
                    Dim p As CellPos = FindInRow(o.Row, o.Idx - 1, -1)
                    Dim r As Integer = o.Row - 1
                    While p.Row < 0 AndAlso r >= 0
                        p = FindInRow(r, CellCount - 1, -1)
                        r -= 1
                    End While
                    Return p
                Case MKeyAction.CellRight
                    If o.Row < 0 Then Return FindInRow(0, 0, 1)
                    Return FindInRow(o.Row, o.Idx + 1, 1)
                Case MKeyAction.CellLeft
                    If o.Row < 0 Then Return FindInRow(0, 0, 1)
                    Return FindInRow(o.Row, o.Idx - 1, -1)
                Case MKeyAction.Down
                    If o.Row < 0 Then Return FindInRow(0, 0, 1)
                    If o.Row + 1 >= rows Then Return CellPos.None
                    Return SameKeyOrNearest(o.Row + 1, o.Idx)
                Case MKeyAction.Up
                    If o.Row < 0 Then Return FindInRow(0, 0, 1)
                    If o.Row = 0 Then Return CellPos.None
                    Return SameKeyOrNearest(o.Row - 1, o.Idx)
                Case MKeyAction.FirstCell
                    Return FindInRow(If(o.Row < 0, 0, o.Row), 0, 1)
                Case MKeyAction.First
                    If o.Row < 0 Then Return FindInRow(0, 0, 1)
                    Return SameKeyOrNearest(0, o.Idx)
                Case MKeyAction.Last
                    If o.Row < 0 Then Return FindInRow(rows - 1, 0, 1)
                    Return SameKeyOrNearest(rows - 1, o.Idx)
                Case MKeyAction.ControlEnd
                    Return FindInRow(rows - 1, 0, 1)
            End Select
            Return CellPos.None
        End Function

        ''' <summary>Runs a key action as the keyboard would: EndEdit commits; the others move (LeaveCell, EnterEdit).</summary>
        Public Sub KeyAction(ByVal action As MKeyAction)
            If action = MKeyAction.EndEdit Then
                CommitEdit()
                Return
            End If
            Dim status As MoveStatus = MoveStatus.KeyMove
            If action = MKeyAction.Up OrElse action = MKeyAction.Down OrElse action = MKeyAction.CellLeft OrElse action = MKeyAction.CellRight Then status = MoveStatus.ArrowKey
            MoveActive(status, Function(o) Target(action, o))
        End Sub

        Private Sub NotifyClick()
            If mActRow < 0 OrElse Not IsEnabled(mActRow, mActIdx) Then Return
            Select Case KindAt(mActIdx)
                Case CellKind.Check
                    RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(CellNotifyEvents.CheckBoxClick))
                Case CellKind.Button
                    If EditType <> GrapeCity.Win.ElTabelle.EditType.DeleteOnly Then
                        RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(CellNotifyEvents.ButtonClick))
                    End If
            End Select
        End Sub
#End Region

#Region "mouse"
        Friend Sub GridMouseDown(ByVal e As MouseEventArgs, ByVal gridRow As Integer, ByVal gridCol As Integer, ByVal offX As Integer, ByVal offY As Integer)
            If Not Focused Then Focus()
            Dim tc As TemplateCell = mTemplate.CellList(gridCol)
            Dim w As Integer = Math.Max(1, mTemplate.CellWidth(tc))
            Dim tx As Integer = Grid.RowHeadersWidth + mTemplate.ColumnLeft(tc.Def.Col) + Math.Min(Math.Max(offX, 0), w - 1)
            Dim ty As Integer = Grid.ColumnHeadersHeight + (gridRow * 2 + tc.Def.Row) * Grid.RowTemplate.Height + Math.Max(offY, 0)
            OnMouseDown(New MouseEventArgs(e.Button, e.Clicks, tx, ty, e.Delta))
            If e.Button <> MouseButtons.Left Then Return
            If gridRow = mActRow AndAlso gridCol = mActIdx Then
                NotifyClick()
            ElseIf IsNavigable(gridRow, gridCol) Then
                Dim p As New CellPos(gridRow, gridCol)
                If MoveActive(MoveStatus.MouseMove, Function(o) p) Then NotifyClick()
            End If
        End Sub

        Friend Sub GridDoubleClick()
            OnDoubleClick(EventArgs.Empty)
        End Sub
#End Region

#Region "keyboard"
        ' with no rows the sheet keeps no keys, so Tab and the arrows move the focus on as usual
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            If RowList.Count = 0 OrElse CellCount = 0 Then Return MyBase.IsInputKey(keyData)
            Select Case keyData And Keys.KeyCode
                Case Keys.Enter, Keys.Tab, Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Escape, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            If HandleKey(e.KeyData) Then
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Private Function HandleKey(ByVal keyData As Keys) As Boolean
            Dim actions As MKeyAction() = Nothing
            If mShortcuts.TryGet(keyData, actions) Then
                For Each a As MKeyAction In actions
                    KeyAction(a)
                Next
                Return True
            End If
            Dim code As Keys = keyData And Keys.KeyCode
            Dim shift As Boolean = (keyData And Keys.Shift) = Keys.Shift
            If RowList.Count = 0 OrElse CellCount = 0 Then Return False
            If mActRow < 0 Then
                Select Case code
                    Case Keys.Enter, Keys.Tab, Keys.Up, Keys.Down, Keys.Left, Keys.Right
                        KeyAction(MKeyAction.FirstCell)
                        Return True
                End Select
                Return False
            End If
            Select Case code
                Case Keys.Enter
                    KeyAction(MKeyAction.NextCell)
                Case Keys.Tab
                    Dim a As MKeyAction = If(shift, MKeyAction.PreviousCell, MKeyAction.NextCell)
                    If Target(a, New CellPos(mActRow, mActIdx)).Row < 0 Then
                        Dim f As Form = FindForm()
                        If f IsNot Nothing Then f.SelectNextControl(Me, Not shift, True, True, True)
                    Else
                        KeyAction(a)
                    End If
                Case Keys.Up, Keys.Down
                    Dim cb As ComboBoxEditor = TryCast(mTemplate.CellList(mActIdx).Editor, ComboBoxEditor)
                    If shift AndAlso cb IsNot Nothing Then
                        If CanType() Then CycleItems(cb, If(code = Keys.Down, 1, -1))
                    Else
                        KeyAction(If(code = Keys.Down, MKeyAction.Down, MKeyAction.Up))
                    End If
                Case Keys.Left
                    KeyAction(MKeyAction.CellLeft)
                Case Keys.Right
                    KeyAction(MKeyAction.CellRight)
                Case Keys.Space
                    Dim k As CellKind = KindAt(mActIdx)
                    If k <> CellKind.Check AndAlso k <> CellKind.Button Then Return False
                    NotifyClick()
                Case Keys.Back
                    If CanType() Then
                        Dim s As String = If(mReplace, "", RawText(mActRow, mActIdx))
                        If s.Length > 0 Then s = s.Substring(0, s.Length - 1)
                        TypeText(s)
                    End If
                Case Keys.Delete
                    If CanType() Then TypeText("")
                Case Keys.Escape
                    If CanType() Then
                        RowList(mActRow).Values(mActIdx) = mEntryValue
                        mTyping = False
                        mReplace = HighlightEditText
                        RefreshCell(mActRow, mActIdx)
                    End If
                Case Else
                    Return False
            End Select
            Return True
        End Function

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse e.KeyChar < " "c Then Return
            e.Handled = True
            If Not CanType() Then Return
            Dim c As Char = e.KeyChar
            Dim s As String = If(mReplace, "", RawText(mActRow, mActIdx)) & c
            Dim ed As CellEditor = mTemplate.CellList(mActIdx).Editor
            If KindAt(mActIdx) = CellKind.Number Then
                If Not ((c >= "0"c AndAlso c <= "9"c) OrElse c = "."c OrElse c = "-"c OrElse c = ","c) Then Return
            ElseIf TypeOf ed Is TextEditor Then
                Dim te As TextEditor = DirectCast(ed, TextEditor)
                If te.MaxLength > 0 Then
                    Dim n As Integer = If(te.LengthAsByte, ByteLength(s), s.Length)
                    If n > te.MaxLength Then Return
                End If
            End If
            TypeText(s)
        End Sub

        Private Sub TypeText(ByVal s As String)
            RowList(mActRow).Values(mActIdx) = s
            mReplace = False
            mTyping = True
            RefreshCell(mActRow, mActIdx)
        End Sub

        Private Sub CycleItems(ByVal cb As ComboBoxEditor, ByVal delta As Integer)
            If cb.Items.Count = 0 Then Return
            Dim k As Integer = cb.Items.IndexOf(RawText(mActRow, mActIdx))
            If k < 0 Then
                k = If(delta > 0, 0, cb.Items.Count - 1)
            Else
                k = (k + delta + cb.Items.Count) Mod cb.Items.Count
            End If
            RowList(mActRow).Values(mActIdx) = cb.Items(k)
            mTyping = False
            mReplace = HighlightEditText
            RefreshCell(mActRow, mActIdx)
        End Sub

        ''' <summary>Shift-JIS style length: ASCII and half-width katakana count 1, anything else 2.</summary>
        Private Shared Function ByteLength(ByVal s As String) As Integer
            Dim n As Integer = 0
            For Each ch As Char In s
                If AscW(ch) < &H80 OrElse (AscW(ch) >= &HFF61 AndAlso AscW(ch) <= &HFF9F) Then
                    n += 1
                Else
                    n += 2
                End If
            Next
            Return n
        End Function

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            CommitEdit()
            MyBase.OnLeave(e)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            CommitEdit()
            MyBase.OnLostFocus(e)
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            CommitEdit()
            MyBase.OnValidating(e)
        End Sub
#End Region

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
