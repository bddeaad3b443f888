' Lists the symbols of one named palette in a grid bound to a three-column DataTable holding a
' thumbnail, the block name and the palette item itself, and exposes the item of the selected row.
' Setting PaletteName rebuilds the rows from the shared Markup instance. Selection changes in the
' grid are raised again as SelectedSymbolChanged.
Public Partial Class ucPalette

    Public Property Documents As List(Of TORTERIO.XMLStructure.XMLDocument.XMLDoc) = New List(Of TORTERIO.XMLStructure.XMLDocument.XMLDoc)

    Public ReadOnly Property SelectedSymbol As Markup.Core.PaletteItem
        Get
            If Me.dgSymbols.SelectedRows.Count > 0 Then
                ' Reads the "item" column through the bound DataRowView, so the PaletteItem object
                ' comes back even though AutoGenerateColumns is off and no grid column need show
                ' it.
                Return CType(CType(Me.dgSymbols.SelectedRows(0).DataBoundItem, Data.DataRowView)("item"), Markup.Core.PaletteItem)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private m_PaletteName As String
    Public Property PaletteName() As String
        Get
            Return m_PaletteName
        End Get
        Set(ByVal Value As String)
            m_PaletteName = Value
            ' Every assignment reloads the rows, even when the name is unchanged.
            LoadPaletteItems()
        End Set
    End Property

    Public Event SelectedSymbolChanged As EventHandler

    Private m_SymbolTable As Data.DataTable

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_SymbolTable = New Data.DataTable
        m_SymbolTable.Columns.Add("image", GetType(Image))
        m_SymbolTable.Columns.Add("name", GetType(String))
        m_SymbolTable.Columns.Add("item", GetType(Markup.Core.PaletteItem))
        Me.dgSymbols.AutoGenerateColumns = False
        Me.dgSymbols.DataSource = m_SymbolTable
    End Sub

    Private Sub LoadPaletteItems()

        ' Clearing first stops rows from a previously loaded palette from remaining in the grid.
        m_SymbolTable.Rows.Clear()
        For Each item As Markup.Core.PaletteItem In Markup.Core.Markup.Instance.Paletts.PalettsItems(m_PaletteName)
            m_SymbolTable.Rows.Add(New Object() {item.Thumbnail, item.Item.BlockName, item})
        Next
    End Sub

    Private Sub dgSymbols_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSymbols.SelectionChanged
        RaiseEvent SelectedSymbolChanged(Me, EventArgs.Empty)
    End Sub
End Class
