' Stands in for Infragistics' UltraWinGrid: UltraGrid (a DataGridView in a UserControl) and UltraCombo (a ComboBox),
' each binding the first table of the DataSet given as DataSource, with the layout objects, events and enums the forms use.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Data
Imports System.Windows.Forms

Namespace Infragistics.Win.UltraWinGrid
    Public Enum CellClickAction
        [Default]
        EditAndSelectText
        RowSelect
    End Enum
    Public Enum HeaderClickAction
        [Default]
        SortMulti
    End Enum
    Public Enum ScrollBounds
        [Default]
        ScrollToFill
    End Enum
    Public Enum ScrollStyle
        [Default]
        Immediate
    End Enum
    Public Enum AutoFitStyle
        None
        ResizeAllColumns
    End Enum
    Public Enum ViewStyleBand
        [Default]
        OutlookGroupBy
    End Enum

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
    End Class

    Public Class InitializeRowEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As UltraGridRow
        Friend Sub New(r As UltraGridRow)
            Row = r
        End Sub
    End Class

    Public Class GroupByBox
        Public Property Appearance As New Appearance
        Public Property BandLabelAppearance As New Appearance
        Public Property PromptAppearance As New Appearance
        Public Property BorderStyle As UIElementBorderStyle
    End Class

    Public Class UltraGridOverride
        Public Property ActiveCellAppearance As New Appearance
        Public Property ActiveRowAppearance As New Appearance
        Public Property CardAreaAppearance As New Appearance
        Public Property CellAppearance As New Appearance
        Public Property GroupByRowAppearance As New Appearance
        Public Property HeaderAppearance As New Appearance
        Public Property RowAppearance As New Appearance
        Public Property TemplateAddRowAppearance As New Appearance
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CellClickAction As CellClickAction
        Public Property CellPadding As Integer
        Public Property HeaderClickAction As HeaderClickAction
        Public Property HeaderStyle As HeaderStyle
        Public Property RowSelectors As DefaultableBoolean
    End Class

    Public Class UltraGridLayout
        Public Property Appearance As New Appearance
        Public Property AutoFitStyle As AutoFitStyle
        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public ReadOnly Property GroupByBox As New GroupByBox
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
        Public Property ViewStyleBand As ViewStyleBand
        Public ReadOnly Property Override As New UltraGridOverride
        Public ReadOnly Property Bands As New List(Of UltraGridBand) From {New UltraGridBand}
    End Class

    Public Class ColumnsCollection
        Inherits KeyedCollection(Of String, UltraGridColumn)
        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub
        Protected Overrides Function GetKeyForItem(c As UltraGridColumn) As String
            Return c.Key
        End Function
    End Class

    Public Class UltraGridBand
        Public ReadOnly Property Columns As New ColumnsCollection
        Friend ReadOnly Order As New List(Of UltraGridColumn)
        Friend Grid As DataGridView

        Friend Sub Reset(t As DataTable)
            Columns.Clear()
            Order.Clear()
            If t Is Nothing Then Return
            For Each dc As DataColumn In t.Columns
                Dim c As New UltraGridColumn(Me, dc.ColumnName)
                Columns.Add(c)
                Order.Add(c)
            Next
        End Sub

        Friend Function GridColumn(key As String) As DataGridViewColumn
            If Grid IsNot Nothing Then
                For Each c As DataGridViewColumn In Grid.Columns
                    If String.Equals(c.DataPropertyName, key, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
            End If
            Return Nothing
        End Function

        Friend Sub ApplyOrder()
            For i = 0 To Order.Count - 1
                Dim c = GridColumn(Order(i).Key)
                If c Is Nothing Then Continue For
                Try
                    c.DisplayIndex = Grid.Columns.Count + i ' Mono: puts it after all the others
                Catch ex As ArgumentOutOfRangeException
                    c.DisplayIndex = Math.Min(i, Grid.Columns.Count - 1) ' .NET shifts the others itself
                End Try
            Next
        End Sub

        Friend Sub ApplyAll()
            For Each c In Order
                c.Apply()
            Next
            ApplyOrder()
        End Sub
    End Class

    Public Class ColumnHeader
        Private ReadOnly Col As UltraGridColumn
        Private mCaption As String
        Friend Sub New(c As UltraGridColumn)
            Col = c
            mCaption = c.Key
        End Sub
        Public Property Caption As String
            Get
                Return mCaption
            End Get
            Set(v As String)
                mCaption = v
                Col.Apply()
            End Set
        End Property
        Public Property VisiblePosition As Integer
            Get
                Return Col.Band.Order.IndexOf(Col)
            End Get
            Set(v As Integer)
                Dim o = Col.Band.Order
                o.Remove(Col)
                o.Insert(Math.Max(0, Math.Min(v, o.Count)), Col)
                Col.Band.ApplyOrder()
            End Set
        End Property
    End Class

    Public Class UltraGridColumn
        Friend ReadOnly Key As String, Band As UltraGridBand
        Private mHidden As Boolean, mFormat As String, mWidth As Integer
        Public ReadOnly Property Header As ColumnHeader

        Friend Sub New(b As UltraGridBand, k As String)
            Band = b
            Key = k
            Header = New ColumnHeader(Me)
        End Sub

        Public Property Hidden As Boolean
            Get
                Return mHidden
            End Get
            Set(v As Boolean)
                mHidden = v
                Apply()
            End Set
        End Property
        Public Property Format As String
            Get
                Return mFormat
            End Get
            Set(v As String)
                mFormat = v
                Apply()
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return mWidth
            End Get
            Set(v As Integer)
                mWidth = v
                Apply()
            End Set
        End Property

        Friend Sub Apply()
            Dim c = Band.GridColumn(Key)
            If c Is Nothing Then Return
            c.HeaderText = Header.Caption
            c.Visible = Not mHidden
            c.ReadOnly = Not TypeOf c Is DataGridViewCheckBoxColumn
            If mFormat IsNot Nothing Then c.DefaultCellStyle.Format = mFormat
            If mWidth > 0 Then c.Width = mWidth
        End Sub
    End Class

    Public Class UltraGridRow
        Friend ReadOnly Data As DataRow, Band As UltraGridBand
        Public ReadOnly Property Appearance As New Appearance
        Friend Sub New(r As DataRow, b As UltraGridBand)
            Data = r
            Band = b
        End Sub
        Public ReadOnly Property Cells(key As String) As UltraGridCell
            Get
                If Not Data.Table.Columns.Contains(key) Then Throw New KeyNotFoundException(key)
                Return New UltraGridCell(Me, key)
            End Get
        End Property
    End Class

    Public Class UltraGridCell
        Private ReadOnly Row As UltraGridRow, Key As String
        Friend Sub New(r As UltraGridRow, k As String)
            Row = r
            Key = k
        End Sub
        Public ReadOnly Property Value As Object
            Get
                Return Row.Data(Key)
            End Get
        End Property
        Public ReadOnly Property Text As String
            Get
                Dim v = Value, f As String = Nothing
                If v Is Nothing OrElse IsDBNull(v) Then Return ""
                If Row.Band.Columns.Contains(Key) Then f = Row.Band.Columns(Key).Format
                If f <> "" AndAlso TypeOf v Is IFormattable Then Return DirectCast(v, IFormattable).ToString(f, Nothing)
                Return v.ToString()
            End Get
        End Property
    End Class

    Friend Module Binding
        Friend Function TableOf(o As Object) As DataTable
            Dim ds = TryCast(o, DataSet)
            If ds IsNot Nothing Then Return If(ds.Tables.Count > 0, ds.Tables(0), Nothing)
            Return TryCast(o, DataTable)
        End Function
    End Module

    Public Class UltraGrid
        Inherits UserControl
        Implements ISupportInitialize
        Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}
        Private ReadOnly Cache As New Dictionary(Of DataRow, UltraGridRow)
        Private Src As Object, Table As DataTable, Busy As Boolean, LastRow As Integer = -1
        Public ReadOnly Property DisplayLayout As New UltraGridLayout
        Public Event InitializeLayout(sender As Object, e As InitializeLayoutEventArgs)
        Public Event InitializeRow(sender As Object, e As InitializeRowEventArgs)
        Public Event AfterRowActivate(sender As Object, e As EventArgs)

        Public Sub New()
            DisplayLayout.Bands(0).Grid = Grid
            Controls.Add(Grid)
            AddHandler Grid.DataError, Sub(s, e) e.ThrowException = False
            AddHandler Grid.CellFormatting, AddressOf FormatCell
            AddHandler Grid.CurrentCellChanged, AddressOf CurrentCellChanged
            AddHandler Grid.DataBindingComplete, Sub(s, e) DisplayLayout.Bands(0).ApplyAll()
            AddHandler Grid.CurrentCellDirtyStateChanged,
                Sub(s, e)
                    If Grid.IsCurrentCellDirty AndAlso TypeOf Grid.CurrentCell Is DataGridViewCheckBoxCell Then Grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
                End Sub
        End Sub

        Public Property DataSource As Object
            Get
                Return Src
            End Get
            Set(v As Object)
                Src = v
                Bind()
            End Set
        End Property

        Public Sub DataBind()
            If Table IsNot TableOf(Src) Then Bind()
        End Sub

        Public ReadOnly Property Rows As List(Of UltraGridRow)
            Get
                Dim l As New List(Of UltraGridRow)
                If Table IsNot Nothing Then
                    For Each v As DataRowView In Table.DefaultView
                        l.Add(RowOf(v.Row))
                    Next
                End If
                Return l
            End Get
        End Property

        Public Property ActiveRow As UltraGridRow
            Get
                Dim v = If(Grid.CurrentRow Is Nothing, Nothing, TryCast(Grid.CurrentRow.DataBoundItem, DataRowView))
                Return If(v Is Nothing, Nothing, RowOf(v.Row))
            End Get
            Set(r As UltraGridRow)
                If r Is Nothing Then
                    Grid.CurrentCell = Nothing
                    Grid.ClearSelection()
                Else
                    Dim i = Rows.IndexOf(r)
                    For Each c As DataGridViewCell In Grid.Rows(i).Cells
                        If c.Visible Then Grid.CurrentCell = c : Exit For
                    Next
                End If
            End Set
        End Property

        Private Function RowOf(r As DataRow) As UltraGridRow
            Dim u As UltraGridRow = Nothing
            If Not Cache.TryGetValue(r, u) Then
                u = New UltraGridRow(r, DisplayLayout.Bands(0))
                Cache(r) = u
            End If
            Return u
        End Function

        Private Sub Bind()
            Busy = True
            Try
                Table = TableOf(Src)
                Cache.Clear()
                LastRow = -1
                DisplayLayout.Bands(0).Reset(Table)
                Grid.DataSource = Nothing
                ApplyLayout()
                Grid.DataSource = Table
                DisplayLayout.Bands(0).ApplyAll()
                If Table IsNot Nothing Then RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs)
                ApplyLayout()
                For Each r In Rows
                    RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(r))
                Next
            Finally
                Busy = False
            End Try
            Grid.Invalidate()
        End Sub

        Private Sub ApplyLayout()
            Dim o = DisplayLayout.Override, s = Grid.DefaultCellStyle
            If Not DisplayLayout.Appearance.BackColor.IsEmpty Then Grid.BackgroundColor = DisplayLayout.Appearance.BackColor
            If Not o.RowAppearance.BackColor.IsEmpty Then s.BackColor = o.RowAppearance.BackColor
            If Not o.RowAppearance.ForeColor.IsEmpty Then s.ForeColor = o.RowAppearance.ForeColor
            If Not o.ActiveRowAppearance.BackColor.IsEmpty Then s.SelectionBackColor = o.ActiveRowAppearance.BackColor
            If Not o.ActiveRowAppearance.ForeColor.IsEmpty Then s.SelectionForeColor = o.ActiveRowAppearance.ForeColor
            Grid.RowHeadersVisible = o.RowSelectors <> DefaultableBoolean.False
            Grid.SelectionMode = If(o.CellClickAction = CellClickAction.RowSelect, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.RowHeaderSelect)
            Grid.AutoSizeColumnsMode = If(DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
        End Sub

        Private Sub FormatCell(s As Object, e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse e.RowIndex >= Grid.Rows.Count Then Return
            Dim v = TryCast(Grid.Rows(e.RowIndex).DataBoundItem, DataRowView), r As UltraGridRow = Nothing
            If v Is Nothing OrElse Not Cache.TryGetValue(v.Row, r) Then Return
            If Not r.Appearance.ForeColor.IsEmpty Then e.CellStyle.ForeColor = r.Appearance.ForeColor
            If Not r.Appearance.BackColor.IsEmpty Then e.CellStyle.BackColor = r.Appearance.BackColor
        End Sub

        Private Sub CurrentCellChanged(s As Object, e As EventArgs)
            Dim i = If(Grid.CurrentCell Is Nothing, -1, Grid.CurrentCell.RowIndex)
            If i = LastRow Then Return
            LastRow = i
            If i < 0 OrElse Busy Then Return
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf RaiseAfterRowActivate)) Else RaiseAfterRowActivate()
        End Sub

        Private Sub RaiseAfterRowActivate()
            RaiseEvent AfterRowActivate(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ApplyLayout()
        End Sub
    End Class

    Public Class UltraCombo
        Inherits ComboBox
        Implements ISupportInitialize
        Private Src As Object, Bound As DataTable
        Public ReadOnly Property DisplayLayout As New UltraGridLayout
        Public Event InitializeLayout(sender As Object, e As InitializeLayoutEventArgs)

        Public Shadows Property DataSource As Object
            Get
                Return Src
            End Get
            Set(v As Object)
                Src = v
                Bind()
            End Set
        End Property

        Public Sub DataBind()
            If Bound IsNot TableOf(Src) Then Bind()
        End Sub

        Private Sub Bind()
            Bound = TableOf(Src)
            DisplayLayout.Bands(0).Reset(Bound)
            MyBase.DataSource = Bound
            If Bound IsNot Nothing Then RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
