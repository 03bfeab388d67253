' Stands in for the ComponentOne C1TrueDBGrid: an editable grid built on Windows Forms' DataGridView.
Imports System.Drawing.Printing

Namespace C1TrueDBGrid

    Public Enum TabActionEnum
        ControlNavigation
        ColumnNavigation
    End Enum

    ''' <summary>
    ''' A DataGridView showing a DataTable: each grid row carries its DataRow in Tag, and rows typed,
    ''' changed or deleted in the grid are written to that same table at once. DataMember is "" or
    ''' the table's own TableName.
    ''' </summary>
    Public Class C1TrueDBGrid
        Inherits DataGridView

        Private _dataSource As Object
        Private _dataMember As String = ""
        Private _binding As Boolean

        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property PreviewInfo As New GridPreviewInfo
        Public ReadOnly Property PrintInfo As New GridPrintInfo
        Public Property GroupByCaption As String
        Public Property FilterBar As Boolean
        Public Property PropBag As String
        ''' <summary>One split holding every column.</summary>
        Public ReadOnly Property Splits As GridSplit()

        Public Sub New()
            _Splits = {New GridSplit(Me)}
        End Sub

        Public Shadows Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                Bind()
            End Set
        End Property

        Public Shadows Property DataMember As String
            Get
                Return _dataMember
            End Get
            Set(ByVal value As String)
                _dataMember = If(value, "")
                Bind()
            End Set
        End Property

        Private ReadOnly Property Table As DataTable
            Get
                Dim t As DataTable = TryCast(_dataSource, DataTable)
                If t IsNot Nothing AndAlso (_dataMember = "" OrElse _dataMember = t.TableName) Then Return t
                Return Nothing
            End Get
        End Property

        ''' <summary>One text column per table column, one grid row per table row.</summary>
        Private Sub Bind()
            _binding = True
            Rows.Clear()
            MyBase.Columns.Clear()
            Dim t As DataTable = Table
            If t IsNot Nothing Then
                For Each dc As DataColumn In t.Columns
                    Dim col As New DataGridViewTextBoxColumn With {.Name = dc.ColumnName, .HeaderText = dc.ColumnName, .ValueType = dc.DataType}
                    MyBase.Columns.Add(col)
                Next
                For Each dr As DataRow In t.Rows
                    If dr.RowState = DataRowState.Deleted Then Continue For
                    Dim row As New DataGridViewRow With {.Tag = dr}
                    row.CreateCells(Me, dr.ItemArray)
                    Rows.Add(row)
                Next
            End If
            _binding = False
        End Sub

        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            SyncTable()
        End Sub

        Protected Overrides Sub OnRowsAdded(ByVal e As DataGridViewRowsAddedEventArgs)
            MyBase.OnRowsAdded(e)
            SyncTable()
        End Sub

        ''' <summary>Raised as a row typed into the new row becomes a grid row.</summary>
        Protected Overrides Sub OnUserAddedRow(ByVal e As DataGridViewRowEventArgs)
            MyBase.OnUserAddedRow(e)
            SyncTable()
        End Sub

        Protected Overrides Sub OnRowsRemoved(ByVal e As DataGridViewRowsRemovedEventArgs)
            MyBase.OnRowsRemoved(e)
            SyncTable()
        End Sub

        ''' <summary>Leaving the grid, e.g. for the OK button, ends the edit of the current cell.</summary>
        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            EndEdit()
            MyBase.OnLeave(e)
        End Sub

        ''' <summary>
        ''' Writes the grid into the table: changed values into their DataRow, a filled row new to the
        ''' grid as a new DataRow, and rows gone from the grid deleted. A bound row the grid briefly
        ''' reports as its new row (Mono does, while it creates its handle) is kept but not read.
        ''' </summary>
        Private Sub SyncTable()
            Dim t As DataTable = Table
            If _binding OrElse t Is Nothing Then Return
            Dim shown As New HashSet(Of DataRow)
            For Each row As DataGridViewRow In Rows
                Dim dr As DataRow = TryCast(row.Tag, DataRow)
                If dr Is Nothing Then
                    If row.IsNewRow OrElse row.Cells.Cast(Of DataGridViewCell).All(Function(c) IsDBNull(c.Value) OrElse c.Value Is Nothing OrElse c.Value.ToString() = "") Then Continue For
                    dr = t.NewRow()
                    t.Rows.Add(dr)
                    row.Tag = dr
                End If
                shown.Add(dr)
                If row.IsNewRow Then Continue For
                For i As Integer = 0 To t.Columns.Count - 1
                    Dim v As Object = If(row.Cells(i).Value, DBNull.Value)
                    If Not v.Equals(dr(i)) Then dr(i) = v
                Next
            Next
            For Each dr As DataRow In t.Select()
                If Not shown.Contains(dr) Then dr.Delete()
            Next
        End Sub

        Public Property AllowAddNew As Boolean
            Get
                Return AllowUserToAddRows
            End Get
            Set(ByVal value As Boolean)
                AllowUserToAddRows = value
            End Set
        End Property

        Public Property AllowDelete As Boolean
            Get
                Return AllowUserToDeleteRows
            End Get
            Set(ByVal value As Boolean)
                AllowUserToDeleteRows = value
            End Set
        End Property

        Public Property AlternatingRows As Boolean
            Get
                Return Not AlternatingRowsDefaultCellStyle.BackColor.IsEmpty
            End Get
            Set(ByVal value As Boolean)
                AlternatingRowsDefaultCellStyle.BackColor = If(value, Color.AliceBlue, Color.Empty)
            End Set
        End Property

        ''' <summary>ColumnNavigation moves Tab from cell to cell; ControlNavigation leaves the grid.</summary>
        Public Property TabAction As TabActionEnum
            Get
                Return If(StandardTab, TabActionEnum.ControlNavigation, TabActionEnum.ColumnNavigation)
            End Get
            Set(ByVal value As TabActionEnum)
                StandardTab = (value = TabActionEnum.ControlNavigation)
            End Set
        End Property

        ''' <summary>The bound columns by index, with their header as Caption.</summary>
        Public Shadows ReadOnly Property Columns(ByVal index As Integer) As GridColumn
            Get
                Return New GridColumn(MyBase.Columns(index))
            End Get
        End Property
    End Class

    Public Class GridSplit
        Private ReadOnly _grid As DataGridView

        Friend Sub New(ByVal grid As DataGridView)
            _grid = grid
        End Sub

        Public ReadOnly Property DisplayColumns(ByVal index As Integer) As GridColumn
            Get
                Return New GridColumn(_grid.Columns(index))
            End Get
        End Property
    End Class

    ''' <summary>One grid column: Caption is its header, Width 0 hides it.</summary>
    Public Class GridColumn
        Private ReadOnly _column As DataGridViewColumn

        Friend Sub New(ByVal column As DataGridViewColumn)
            _column = column
        End Sub

        Public Property Caption As String
            Get
                Return _column.HeaderText
            End Get
            Set(ByVal value As String)
                _column.HeaderText = value
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return If(_column.Visible, _column.Width, 0)
            End Get
            Set(ByVal value As Integer)
                _column.Visible = value > 0
                If value > 0 Then _column.Width = value
            End Set
        End Property
    End Class

    Public Class GridPreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class GridPrintInfo
        Public Property PageSettings As PageSettings
    End Class

End Namespace
