' Stand-in for the grid control (namespace Infragistics.Win.UltraWinGrid), which no registry serves
' here: only the types and members that src/ uses. UltraGrid hands the grid work on to Windows
' Forms' DataGridView; the appearance, border, scroll and group-by settings are held as plain
' properties.
Namespace Infragistics.Win.UltraWinGrid

    Public Class UltraGrid
        Inherits DataGridView

        Private dataSourceValue As Object

        Public Sub New()
            ' The grid never offers a blank line for adding rows.
            Me.AllowUserToAddRows = False
        End Sub

        Public ReadOnly Property DisplayLayout As New UltraGridLayout()

        Public ReadOnly Property Selected As New Selected(Me)

        Public Event InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)

        ''' <summary>
        ''' Shows the first table of a DataSet, then raises InitializeLayout and applies the layout.
        ''' </summary>
        Public Shadows Property DataSource As Object
            Get
                Return Me.dataSourceValue
            End Get
            Set(ByVal value As Object)
                Me.dataSourceValue = value
                Dim data As DataSet = TryCast(value, DataSet)
                MyBase.DataSource = If(data Is Nothing, value, data.Tables(0))
                RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(Me.DisplayLayout))
                Me.ApplyLayout()
            End Set
        End Property

        Private Sub ApplyLayout()
            Dim settings As UltraGridOverride = Me.DisplayLayout.Override
            Me.RowHeadersVisible = settings.RowSelectors <> DefaultableBoolean.False
            ' RowSelect: a click selects the whole row and edits nothing; else a click edits the cell.
            Dim rowSelect As Boolean = settings.CellClickAction = CellClickAction.RowSelect
            Me.SelectionMode = If(rowSelect, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            Me.ReadOnly = rowSelect
            Me.EditMode = DataGridViewEditMode.EditOnEnter
            Me.MultiSelect = settings.SelectTypeRow <> SelectType.Single
            Me.DefaultCellStyle.SelectionBackColor = settings.SelectedRowAppearance.BackColor
            Me.DefaultCellStyle.SelectionForeColor = settings.SelectedRowAppearance.ForeColor
            ' Binding selected the first cell; no row is selected until one is clicked.
            Me.ClearSelection()
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim hit As HitTestInfo = Me.HitTest(e.X, e.Y)
            Dim cell As UltraGridCell = Nothing
            If hit.Type = DataGridViewHitTestType.Cell Then cell = New UltraGridCell(Me.Rows(hit.RowIndex).Cells(hit.ColumnIndex))
            Me.DisplayLayout.UIElement.LastElementEntered = New UIElement(cell)
            MyBase.OnMouseDown(e)
        End Sub
    End Class

    ''' <summary>What is selected in a grid.</summary>
    Public Class Selected
        Private ReadOnly grid As DataGridView

        Public Sub New(ByVal grid As DataGridView)
            Me.grid = grid
        End Sub

        Public ReadOnly Property Rows As DataGridViewSelectedRowCollection
            Get
                Return Me.grid.SelectedRows
            End Get
        End Property
    End Class

    Public Class UltraGridCell
        Private ReadOnly cell As DataGridViewCell

        Public Sub New(ByVal cell As DataGridViewCell)
            Me.cell = cell
        End Sub

        Public ReadOnly Property Row As DataGridViewRow
            Get
                Return Me.cell.OwningRow
            End Get
        End Property

        ''' <summary>Makes this cell the grid's active cell.</summary>
        Public Sub Activate()
            Me.cell.DataGridView.CurrentCell = Me.cell
        End Sub
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs

        Public Sub New(ByVal layout As UltraGridLayout)
            Me.Layout = layout
        End Sub

        Public ReadOnly Property Layout As UltraGridLayout
    End Class

    Public Class UltraGridLayout
        Public Property Appearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public ReadOnly Property GroupByBox As New GroupByBox()
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public ReadOnly Property Override As New UltraGridOverride()
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
        ''' <summary>The grid's own element; its LastElementEntered is the element under the mouse pointer.</summary>
        Public ReadOnly Property UIElement As New UIElement(Nothing)
        Public Property ViewStyleBand As ViewStyleBand
    End Class

    Public Class GroupByBox
        Public Property Appearance As Appearance
        Public Property BandLabelAppearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property Hidden As Boolean
        Public Property PromptAppearance As Appearance
    End Class

    Public Class UltraGridOverride
        Public Property ActiveCellAppearance As Appearance
        Public Property ActiveRowAppearance As Appearance
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CardAreaAppearance As Appearance
        Public Property CellAppearance As Appearance
        Public Property CellClickAction As CellClickAction
        Public Property CellPadding As Integer
        Public Property GroupByRowAppearance As Appearance
        Public Property HeaderAppearance As Appearance
        Public Property HeaderClickAction As HeaderClickAction
        Public Property HeaderStyle As HeaderStyle
        Public Property RowAppearance As Appearance
        Public Property RowSelectors As DefaultableBoolean
        Public Property SelectedRowAppearance As Appearance
        Public Property SelectTypeRow As SelectType
        Public Property TemplateAddRowAppearance As Appearance
    End Class

    Public Enum CellClickAction
        EditAndSelectText
        RowSelect
    End Enum

    Public Enum HeaderClickAction
        SortMulti
    End Enum

    Public Enum ScrollBounds
        ScrollToFill
    End Enum

    Public Enum ScrollStyle
        Immediate
    End Enum

    Public Enum SelectType
        [Default]
        [Single]
    End Enum

    Public Enum ViewStyleBand
        OutlookGroupBy
    End Enum

End Namespace
