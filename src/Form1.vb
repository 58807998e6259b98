' Builds an in-memory customer table when the form loads, binds it to an Infragistics UltraGrid,
' and sets the grid up so a click selects one whole row. Form1_Load must call CreateDataSet before
' setting DataSource, because the dataSet field is Nothing until CreateDataSet runs. The MouseDown
' handler finds the cell under the pointer through the grid's UI element tree. It then selects and
' activates that cell's row and shows the number of selected rows in a message box. The single-row
' selection set in InitializeLayout keeps that count to the row just clicked.
Imports Infragistics.Win.UltraWinGrid

Public Class Form1

#Region " Constructor "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Order matters: this fills the dataSet field that the next line reads, so binding first
        ' would bind Nothing.
        Call Me.CreateDataSet()
        ' The grid is bound to the whole DataSet, whose only table is Customers, so that table
        ' becomes the grid's band.
        Me.UltraGrid1.DataSource = Me.dataSet

    End Sub

#Region " Data Set Generation "

    ''' <summary>
    ''' Both fields are created fresh on each call to CreateDataSet, which Form1_Load calls once per
    ''' load.
    ''' </summary>
    Private dataSet As System.Data.DataSet
    Private dataTable As System.Data.DataTable

    Private Sub CreateDataSet()
        Me.dataSet = New System.Data.DataSet()
        Me.dataTable = New System.Data.DataTable("Customers")

        Me.dataTable.Columns.Add("CustomerID", GetType(System.String))
        ' PrimaryKey takes an array of DataColumn, so a one-element array wraps the key column.
        Dim columns(0) As System.Data.DataColumn
        ' Index 0 is CustomerID only because it is the first column added, so later columns must
        ' not be inserted ahead of it.
        columns(0) = Me.dataTable.Columns(0)
        ' Setting the key makes CustomerID unique and non-null, so Rows.Add throws on a duplicate
        ' or missing ID.
        Me.dataTable.PrimaryKey = columns
        ' The other columns are added after the key, so index 0 stays CustomerID.
        Me.dataTable.Columns.Add("CompanyName", GetType(System.String))
        Me.dataTable.Columns.Add("ContactName", GetType(System.String))
        Me.dataTable.Columns.Add("Address", GetType(System.String))
        Me.dataTable.Columns.Add("City", GetType(System.String))
        Me.dataTable.Columns.Add("Country", GetType(System.String))

        Dim row As System.Data.DataRow

        ' NewRow gives a row with the table's schema, but the row is not in the table until
        ' Rows.Add. The same pattern repeats for each customer below.
        row = Me.dataTable.NewRow()
        row("CustomerID") = "ALFKI"
        row("CompanyName") = "Alfred Futterkiste"
        row("ContactName") = "Ana Anders"
        row("Address") = "Obere Str. 57"
        row("City") = "Berlin"
        row("Country") = "Germany"
        ' Rows.Add checks the primary key here, and every CustomerID in this method is distinct.
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "ANATR"
        row("CompanyName") = "Ana Trujillo Emparedados y helados"
        row("ContactName") = "Ana Trujillo"
        row("Address") = "Avda. de la Constitución 2222"
        row("City") = "México D.F."
        row("Country") = "Mexico"
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "ANTON"
        row("CompanyName") = "Antonio Moreno Taquería"
        row("ContactName") = "Antonio Moreno"
        row("Address") = "Mataderos  2312"
        row("City") = "México D.F."
        row("Country") = "Mexico"
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "AROUT"
        row("CompanyName") = "Around the Horn"
        row("ContactName") = "Thomas Hardy"
        row("Address") = "120 Hanover Sq."
        row("City") = "London"
        row("Country") = "UK"
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "BERGS"
        row("CompanyName") = "Berglun snabbköp"
        row("ContactName") = "Christina Berglund"
        row("Address") = "Berguvsvägen  8"
        row("City") = "Luleå"
        row("Country") = "Sweden"
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "BLAUS"
        row("CompanyName") = "Blauer See Delikatessen"
        row("ContactName") = "Hanna Moos"
        row("Address") = "Forsterstr. 57"
        row("City") = "Mannheim"
        row("Country") = "Germany"
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "BLONP"
        row("CompanyName") = "Blondel père et fils"
        row("ContactName") = "Frédérique Citeaux"
        row("Address") = "24, place Kléber"
        row("City") = "Strasbourg"
        row("Country") = "France"
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "BOLID"
        row("CompanyName") = "Bólido Comidas preparadas"
        row("ContactName") = "Martín Sommer"
        row("Address") = "C/ Araquil, 67"
        row("City") = "Madrid"
        row("Country") = "Spain"
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "BONAP"
        row("CompanyName") = "Bon app'"
        row("ContactName") = "Laurence Lebihan"
        row("Address") = "12, rue des Bouchers"
        row("City") = "Marseille"
        row("Country") = "France"
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "BOTTM"
        row("CompanyName") = "Bottom-Dollar Markets"
        row("ContactName") = "Elizabeth Lincoln"
        row("Address") = "23 Tsawassen Blvd."
        row("City") = "Tsawassen"
        row("Country") = "Canada"
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "BSBEV"
        row("CompanyName") = "B's Beverages"
        row("ContactName") = "Elizabeth Ashworth"
        row("Address") = "Fauntleroy Circus"
        row("City") = "London"
        row("Country") = "UK"
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "CACTU"
        row("CompanyName") = "Cactus Comidas para llevar"
        row("ContactName") = "Patricio Simpson"
        row("Address") = "Cerrito 333"
        row("City") = "Buenos Aires"
        row("Country") = "Argentina"
        Me.dataTable.Rows.Add(row)

        row = Me.dataTable.NewRow()
        row("CustomerID") = "CENTC"
        row("CompanyName") = "Centro Comercial de Moctezuma"
        row("ContactName") = "Francisco Chang"
        row("Address") = "Sierras de Granada 9993"
        row("City") = "México D.F."
        row("Country") = "Mexico"
        Me.dataTable.Rows.Add(row)

        ' The table joins the set only after all rows are filled, and the grid sees it once
        ' Form1_Load binds the set.
        Me.dataSet.Tables.Add(Me.dataTable)
    End Sub

#End Region

    Private Sub UltraGrid1_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid1.InitializeLayout
        ' RowSelect makes a click on any cell select its whole row instead of starting an edit.
        e.Layout.Override.CellClickAction = CellClickAction.RowSelect
        ' Single allows one selected row at a time, so selecting another row clears the previous
        ' one.
        e.Layout.Override.SelectTypeRow = SelectType.Single
    End Sub

    Private Sub UltraGrid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid1.MouseDown
        ' LastElementEntered is the element under the pointer, and GetContext searches it for an
        ' UltraGridCell. The result is Nothing over headers, scrollbars or empty grid space.
        Dim gridCell As UltraGridCell = DirectCast(Me.UltraGrid1.DisplayLayout.UIElement.LastElementEntered.GetContext(GetType(UltraGridCell)), UltraGridCell)

        ' Clicks that fall outside any cell do nothing.
        If (Not gridCell Is Nothing) Then
            ' The row is selected here, so the count shown below already includes the clicked row.
            gridCell.Row.Selected = True
            gridCell.Activate()
            ' Because SelectTypeRow is Single, this count is 1 once the row above is selected.
            MsgBox(Me.UltraGrid1.Selected.Rows.Count)
        End If
    End Sub
End Class
