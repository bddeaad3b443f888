<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPalette
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucPalette))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.imgItems = New System.Windows.Forms.ImageList(Me.components)
        Me.dgSymbols = New TORTERIO.TORTERIO_DataGridView
        Me.dgFilter = New TORTERIO.DataGridFilterBox
        Me.colThumb = New System.Windows.Forms.DataGridViewImageColumn
        Me.colBlockname = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.dgSymbols, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgItems
        '
        Me.imgItems.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgItems.ImageSize = New System.Drawing.Size(48, 48)
        Me.imgItems.TransparentColor = System.Drawing.Color.Transparent
        '
        'dgSymbols
        '
        Me.dgSymbols.AllowUserToAddRows = False
        Me.dgSymbols.AllowUserToDeleteRows = False
        Me.dgSymbols.AllowUserToOrderColumns = True
        Me.dgSymbols.AllowUserToResizeRows = False
        Me.dgSymbols.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSymbols.BackgroundColor = System.Drawing.Color.White
        Me.dgSymbols.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSymbols.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colThumb, Me.colBlockname})
        Me.dgSymbols.Location = New System.Drawing.Point(3, 31)
        Me.dgSymbols.MultiSelect = False
        Me.dgSymbols.Name = "dgSymbols"
        Me.dgSymbols.RowHeadersVisible = False
        Me.dgSymbols.RowTemplate.Height = 44
        Me.dgSymbols.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgSymbols.Size = New System.Drawing.Size(313, 414)
        Me.dgSymbols.TabIndex = 1
        '
        'dgFilter
        '
        Me.dgFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgFilter.Datagrid = Me.dgSymbols
        Me.dgFilter.FilterDelay = 500
        Me.dgFilter.FilterLabel = Nothing
        Me.dgFilter.FilterPrefix = Nothing
        Me.dgFilter.FilterPrefixOr = False
        Me.dgFilter.Location = New System.Drawing.Point(119, 3)
        Me.dgFilter.ManualFilter = Nothing
        Me.dgFilter.ManualFilterOr = False
        Me.dgFilter.MinimumSize = New System.Drawing.Size(0, 22)
        Me.dgFilter.Name = "dgFilter"
        Me.dgFilter.SetFiltertext = "Suchtext hier eingeben..."
        Me.dgFilter.Size = New System.Drawing.Size(197, 22)
        Me.dgFilter.TabIndex = 2
        '
        'colThumb
        '
        Me.colThumb.DataPropertyName = "image"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.NullValue = CType(resources.GetObject("DataGridViewCellStyle1.NullValue"), Object)
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(2)
        Me.colThumb.DefaultCellStyle = DataGridViewCellStyle1
        Me.colThumb.HeaderText = ""
        Me.colThumb.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.colThumb.Name = "colThumb"
        Me.colThumb.ReadOnly = True
        Me.colThumb.Width = 44
        '
        'colBlockname
        '
        Me.colBlockname.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colBlockname.DataPropertyName = "name"
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.colBlockname.DefaultCellStyle = DataGridViewCellStyle4
        Me.colBlockname.HeaderText = "Name"
        Me.colBlockname.Name = "colBlockname"
        Me.colBlockname.ReadOnly = True
        '
        'ucPalete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dgFilter)
        Me.Controls.Add(Me.dgSymbols)
        Me.Name = "ucPalete"
        Me.Size = New System.Drawing.Size(319, 448)
        CType(Me.dgSymbols, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgItems As System.Windows.Forms.ImageList
    Friend WithEvents dgSymbols As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents dgFilter As TORTERIO.DataGridFilterBox
    Friend WithEvents colThumb As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colBlockname As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
