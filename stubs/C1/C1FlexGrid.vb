' Stand-in for ComponentOne's grid C1.Win.C1FlexGrid (an outside control library that can't be had):
' the members the program calls, over a DataGridView. As in the real grid, row 0 and column 0 are the
' fixed header row and column (column 0 is the DataGridView's row header), so data row r is
' DataGridView row r - 1. Columns come from ColumnInfo
' ("count,fixed,…,Columns:0{Width:20;}<TAB>1{Name:"x";Caption:"X";Width:80;Visible:False;AllowEditing:False;}…"),
' StyleInfo is kept but not applied, a column with a DataMap shows its values as the map's texts in a
' drop-down, and a column whose ComboList holds "..." raises CellButtonClick on a double click.
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    Public Enum AllowDraggingEnum
        None
    End Enum

    Public Enum AllowResizingEnum
        None
        Columns
        Rows
        Both
    End Enum

    Public Enum ScrollFlags
        DelayedScroll = 1
    End Enum

    Public Enum SelectionModeEnum
        [Default]
        Row
    End Enum

    Public Class RowColEventArgs
        Inherits EventArgs

        Public Sub New(row As Integer, col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
    End Class

    Public Delegate Sub RowColEventHandler(sender As Object, e As RowColEventArgs)

    ''' <summary>A grid column, found by name through Cols(name).</summary>
    Public Class Column
        Private ReadOnly m_Grid As C1FlexGrid
        Private m_DataMap As IDictionary

        Friend Sub New(grid As C1FlexGrid, gridColumn As DataGridViewColumn)
            m_Grid = grid
            Me.GridColumn = gridColumn
        End Sub

        Friend Property GridColumn As DataGridViewColumn

        Public Property AllowEditing As Boolean
            Get
                Return Not GridColumn.ReadOnly
            End Get
            Set(value As Boolean)
                GridColumn.ReadOnly = Not value
            End Set
        End Property

        ''' <summary>Stored value → shown text.</summary>
        Public Property DataMap As IDictionary
            Get
                Return m_DataMap
            End Get
            Set(value As IDictionary)
                m_DataMap = value
                m_Grid.ShowAsList(Me)
            End Set
        End Property

        ''' <summary>"|..." : free text with an ellipsis button (CellButtonClick).</summary>
        Public Property ComboList As String = String.Empty
    End Class

    Public Class ColumnCollection
        Friend ReadOnly ByName As New Dictionary(Of String, Column)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(name As String) As Column
            Get
                Return ByName(name)
            End Get
        End Property
    End Class

    ''' <summary>A grid row; its cells are read and written by column name.</summary>
    Public Class Row
        Private ReadOnly m_Grid As C1FlexGrid
        Private ReadOnly m_Index As Integer

        Friend Sub New(grid As C1FlexGrid, index As Integer)
            m_Grid = grid
            m_Index = index
        End Sub

        ''' <summary>The bound DataRowView.</summary>
        Public ReadOnly Property DataSource As Object
            Get
                Return m_Grid.GridRows(m_Index - 1).DataBoundItem
            End Get
        End Property

        Default Public Property Item(col As String) As Object
            Get
                Return CType(DataSource, DataRowView)(col)
            End Get
            Set(value As Object)
                CType(DataSource, DataRowView).Row(col) = value
                m_Grid.OnCellChanged(m_Index, col)
            End Set
        End Property
    End Class

    Public Class RowCollection
        Private ReadOnly m_Grid As C1FlexGrid

        Friend Sub New(grid As C1FlexGrid)
            m_Grid = grid
        End Sub

        ''' <summary>Header row + data rows. A bound grid takes its data rows from its source, so setting it does nothing.</summary>
        Public Property Count As Integer
            Get
                Return m_Grid.GridRows.Count + 1
            End Get
            Set(value As Integer)
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return m_Grid.RowTemplate.Height
            End Get
            Set(value As Integer)
                ' At least one line of text (Japanese text on Mono is drawn only when the whole line fits).
                Dim height = Math.Max(value, TextRenderer.MeasureText("あ", m_Grid.Font).Height + 4)
                m_Grid.RowTemplate.Height = height
                m_Grid.ColumnHeadersHeight = height + 4
            End Set
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return New Row(m_Grid, index)
            End Get
        End Property
    End Class

    Public Class C1FlexGrid
        Inherits DataGridView

        Private m_ColumnInfo As String = String.Empty
        Private m_FixedCols As Integer = 1

        Public Event AfterEdit As RowColEventHandler
        Public Event CellChanged As RowColEventHandler
        Public Event CellButtonClick As RowColEventHandler

        Public Sub New()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            Rows = New RowCollection(Me)
        End Sub

        Public ReadOnly Property Cols As New ColumnCollection()
        Public Shadows ReadOnly Property Rows As RowCollection
        Public Property AllowDragging As AllowDraggingEnum
        Public Property ScrollOptions As ScrollFlags
        Public Property StyleInfo As String = String.Empty

        Friend ReadOnly Property GridRows As DataGridViewRowCollection
            Get
                Return MyBase.Rows
            End Get
        End Property

        Public Property AllowEditing As Boolean
            Get
                Return Not [ReadOnly]
            End Get
            Set(value As Boolean)
                [ReadOnly] = Not value
            End Set
        End Property

        Public Property AllowResizing As AllowResizingEnum
            Get
                Return If(AllowUserToResizeColumns, AllowResizingEnum.Columns, AllowResizingEnum.None)
            End Get
            Set(value As AllowResizingEnum)
                AllowUserToResizeColumns = value <> AllowResizingEnum.None
                AllowUserToResizeRows = value = AllowResizingEnum.Rows OrElse value = AllowResizingEnum.Both
            End Set
        End Property

        Public Shadows Property SelectionMode As SelectionModeEnum
            Get
                Return If(MyBase.SelectionMode = DataGridViewSelectionMode.FullRowSelect, SelectionModeEnum.Row, SelectionModeEnum.Default)
            End Get
            Set(value As SelectionModeEnum)
                MyBase.SelectionMode = If(value = SelectionModeEnum.Row, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            End Set
        End Property

        ''' <summary>The selected data row (1…), or -1.</summary>
        Public ReadOnly Property RowSel As Integer
            Get
                Return If(CurrentCell Is Nothing, -1, CurrentCell.RowIndex + 1)
            End Get
        End Property

        Default Public Shadows Property Item(row As Integer, col As String) As Object
            Get
                Return Rows(row)(col)
            End Get
            Set(value As Object)
                Rows(row)(col) = value
            End Set
        End Property

        ''' <summary>The column layout: which data columns are shown, in which order, with which caption and width.</summary>
        Public Property ColumnInfo As String
            Get
                Return m_ColumnInfo
            End Get
            Set(value As String)
                m_ColumnInfo = value
                Columns.Clear()
                Cols.ByName.Clear()
                Dim at = value.IndexOf("Columns:", StringComparison.Ordinal)
                Dim head = value.Substring(0, Math.Max(at, 0)).Split(","c)
                If head.Length > 1 Then m_FixedCols = Integer.Parse(head(1))
                RowHeadersVisible = m_FixedCols > 0
                If at < 0 Then Return
                For Each entry In value.Substring(at + 8).Split(ControlChars.Tab)
                    Dim open = entry.IndexOf("{"c)
                    If open < 0 Then Continue For
                    Dim props As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    For Each pair In entry.Substring(open + 1).TrimEnd("}"c).Split(";"c)
                        Dim colon = pair.IndexOf(":"c)
                        If colon > 0 Then props(pair.Substring(0, colon)) = pair.Substring(colon + 1).Trim(""""c)
                    Next
                    Dim width = If(props.ContainsKey("Width"), Integer.Parse(props("Width")), 80)
                    If Integer.Parse(entry.Substring(0, open)) < m_FixedCols Then
                        RowHeadersWidth = Math.Max(width, 4)
                        Continue For
                    End If
                    Dim name = If(props.ContainsKey("Name"), props("Name"), "Column" & Columns.Count)
                    Dim column As New DataGridViewTextBoxColumn With {
                        .Name = name, .DataPropertyName = name, .Width = width,
                        .HeaderText = If(props.ContainsKey("Caption"), props("Caption"), String.Empty),
                        .Visible = Not props.ContainsKey("Visible") OrElse Boolean.Parse(props("Visible")),
                        .ReadOnly = props.ContainsKey("AllowEditing") AndAlso Not Boolean.Parse(props("AllowEditing"))}
                    Columns.Add(column)
                    Cols.ByName(name) = New Column(Me, column)
                Next
            End Set
        End Property

        ''' <summary>Shows a column's values through its DataMap, as a drop-down of the map's texts.</summary>
        Friend Sub ShowAsList(column As Column)
            Dim items As New DataTable()
            items.Columns.Add("key")
            items.Columns.Add("text")
            For Each key In column.DataMap.Keys.Cast(Of Object)().OrderBy(Function(k) k.ToString())
                items.Rows.Add(key, column.DataMap(key))
            Next
            Dim old = column.GridColumn
            Dim list As New DataGridViewComboBoxColumn With {.CellTemplate = New MapCell(),
                .Name = old.Name, .DataPropertyName = old.DataPropertyName, .HeaderText = old.HeaderText,
                .Width = old.Width, .Visible = old.Visible, .ReadOnly = old.ReadOnly,
                .DataSource = items, .ValueMember = "key", .DisplayMember = "text",
                .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing}
            Dim index = old.Index
            Columns.RemoveAt(index)
            Columns.Insert(index, list)
            column.GridColumn = list
        End Sub

        Friend Sub OnCellChanged(row As Integer, col As String)
            Dim column = Columns(col)
            RaiseEvent CellChanged(Me, New RowColEventArgs(row, If(column Is Nothing, -1, column.Index + m_FixedCols)))
        End Sub

        Protected Overrides Sub OnCellEndEdit(e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            ' The edit goes into the bound row at once, as the grid's own edits do.
            TryCast(GridRows(e.RowIndex).DataBoundItem, DataRowView)?.EndEdit()
            RaiseEvent AfterEdit(Me, New RowColEventArgs(e.RowIndex + 1, e.ColumnIndex + m_FixedCols))
        End Sub

        Protected Overrides Sub OnCellValueChanged(e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If e.RowIndex >= 0 Then RaiseEvent CellChanged(Me, New RowColEventArgs(e.RowIndex + 1, e.ColumnIndex + m_FixedCols))
        End Sub

        ''' <summary>A cell of a DataMap column: the text picked from the list is stored as its key.</summary>
        Private Class MapCell
            Inherits DataGridViewComboBoxCell

            Public Overrides Function ParseFormattedValue(formattedValue As Object, cellStyle As DataGridViewCellStyle,
                                                          formattedValueTypeConverter As TypeConverter, valueTypeConverter As TypeConverter) As Object
                Dim map = CType(DataGridView, C1FlexGrid).ColumnAt(ColumnIndex).DataMap
                For Each key In map.Keys
                    If Equals(map(key), formattedValue) Then Return key
                Next
                Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
            End Function
        End Class

        Private Function ColumnAt(index As Integer) As Column
            Return Cols.ByName.Values.FirstOrDefault(Function(c) index >= 0 AndAlso c.GridColumn Is Columns(index))
        End Function

        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            Dim map = ColumnAt(e.ColumnIndex)?.DataMap
            If map IsNot Nothing AndAlso e.Value IsNot Nothing AndAlso map.Contains(e.Value) Then
                e.Value = map(e.Value)
                e.FormattingApplied = True
            End If
            MyBase.OnCellFormatting(e)
        End Sub

        Protected Overrides Sub OnCellDoubleClick(e As DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            If e.RowIndex < 0 Then Return
            Dim column = ColumnAt(e.ColumnIndex)
            If column IsNot Nothing AndAlso column.ComboList.Contains("...") Then
                ' The button does not edit the cell: an edit the double click began would write its old text over the handler's.
                If IsCurrentCellInEditMode Then CancelEdit() : EndEdit()
                RaiseEvent CellButtonClick(Me, New RowColEventArgs(e.RowIndex + 1, e.ColumnIndex + m_FixedCols))
            End If
        End Sub

        ''' <summary>A value the list does not hold is shown as it is, without the DataGridView's error dialog.</summary>
        Protected Overrides Sub OnDataError(displayErrorDialogIfNoHandler As Boolean, e As DataGridViewDataErrorEventArgs)
            MyBase.OnDataError(False, e)
        End Sub

    End Class

End Namespace
