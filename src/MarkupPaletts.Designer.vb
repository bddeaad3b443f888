<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MarkupPaletts
	Inherits TORTERIO.PlugInLib.AbstractPlugInUC
	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MarkupPaletts))
		Me.cmnuRefresh = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.mnuOpenPaletteFolder = New System.Windows.Forms.ToolStripMenuItem()
		Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.tabPalets = New System.Windows.Forms.TabControl()
		Me.cmdDraw = New System.Windows.Forms.Button()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmbImportDB = New System.Windows.Forms.Button()
		Me.cmdRefresh = New System.Windows.Forms.Button()
		Me.hlp = New TORTERIO.BLL.TORTERIOHelpProvider()
		Me.cmnuRefresh.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmnuRefresh
		'
		Me.cmnuRefresh.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenPaletteFolder})
		Me.cmnuRefresh.Name = "cmnuElement"
		Me.cmnuRefresh.Size = New System.Drawing.Size(245, 26)
		'
		'mnuOpenPaletteFolder
		'
		Me.mnuOpenPaletteFolder.Name = "mnuOpenPaletteFolder"
		Me.mnuOpenPaletteFolder.Size = New System.Drawing.Size(244, 22)
		Me.mnuOpenPaletteFolder.Text = "Symbolpaletten Ordner öffnen..."
		'
		'DataGridViewTextBoxColumn1
		'
		Me.DataGridViewTextBoxColumn1.DataPropertyName = "ObjektTYP"
		Me.DataGridViewTextBoxColumn1.HeaderText = "Objekttyp"
		Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
		Me.DataGridViewTextBoxColumn1.ReadOnly = True
		Me.DataGridViewTextBoxColumn1.Width = 150
		'
		'DataGridViewTextBoxColumn2
		'
		Me.DataGridViewTextBoxColumn2.DataPropertyName = "Wirtschaftskoerper"
		Me.DataGridViewTextBoxColumn2.HeaderText = "Wirtschaftseinheit"
		Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
		Me.DataGridViewTextBoxColumn2.ReadOnly = True
		Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGridViewTextBoxColumn2.Width = 290
		'
		'DataGridViewTextBoxColumn3
		'
		Me.DataGridViewTextBoxColumn3.DataPropertyName = "Objekt_ID"
		DataGridViewCellStyle1.NullValue = "**ND**"
		Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle1
		Me.DataGridViewTextBoxColumn3.HeaderText = "Objekt-ID"
		Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
		Me.DataGridViewTextBoxColumn3.ReadOnly = True
		Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGridViewTextBoxColumn3.Width = 70
		'
		'DataGridViewTextBoxColumn4
		'
		Me.DataGridViewTextBoxColumn4.DataPropertyName = "OBJBEZ"
		DataGridViewCellStyle2.NullValue = "**ND**"
		Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle2
		Me.DataGridViewTextBoxColumn4.HeaderText = "Obj. Bezeichnung"
		Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
		Me.DataGridViewTextBoxColumn4.ReadOnly = True
		Me.DataGridViewTextBoxColumn4.Width = 140
		'
		'DataGridViewTextBoxColumn5
		'
		Me.DataGridViewTextBoxColumn5.DataPropertyName = "ADR"
		Me.DataGridViewTextBoxColumn5.HeaderText = "Adresse"
		Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
		Me.DataGridViewTextBoxColumn5.ReadOnly = True
		Me.DataGridViewTextBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGridViewTextBoxColumn5.Width = 180
		'
		'DataGridViewTextBoxColumn6
		'
		Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.DataGridViewTextBoxColumn6.HeaderText = ""
		Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
		Me.DataGridViewTextBoxColumn6.ReadOnly = True
		'
		'DataGridViewTextBoxColumn7
		'
		Me.DataGridViewTextBoxColumn7.DataPropertyName = "auto_ID"
		Me.DataGridViewTextBoxColumn7.HeaderText = ""
		Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
		Me.DataGridViewTextBoxColumn7.Visible = False
		'
		'tabPalets
		'
		Me.tabPalets.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tabPalets.Location = New System.Drawing.Point(3, 50)
		Me.tabPalets.Name = "tabPalets"
		Me.tabPalets.SelectedIndex = 0
		Me.tabPalets.Size = New System.Drawing.Size(327, 546)
		Me.tabPalets.TabIndex = 5
		'
		'cmdDraw
		'
		Me.cmdDraw.Location = New System.Drawing.Point(3, 3)
		Me.cmdDraw.Name = "cmdDraw"
		Me.cmdDraw.Size = New System.Drawing.Size(213, 41)
		Me.cmdDraw.TabIndex = 6
		Me.cmdDraw.Text = "Ausgewähltes Element plazieren..."
		Me.ToolTip1.SetToolTip(Me.cmdDraw, "nach der Aktivierung, die Maus im Plan an die gewünschte Position bewegen und mit" &
        " der linken Taste klicken.")
		Me.cmdDraw.UseVisualStyleBackColor = True
		'
		'cmbImportDB
		'
		Me.cmbImportDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmbImportDB.Image = CType(resources.GetObject("cmbImportDB.Image"), System.Drawing.Image)
		Me.cmbImportDB.Location = New System.Drawing.Point(300, 14)
		Me.cmbImportDB.Name = "cmbImportDB"
		Me.cmbImportDB.Size = New System.Drawing.Size(30, 30)
		Me.cmbImportDB.TabIndex = 8
		Me.ToolTip1.SetToolTip(Me.cmbImportDB, "Symbolpaletten in die Datenbank importieren")
		Me.cmbImportDB.UseVisualStyleBackColor = True
		'
		'cmdRefresh
		'
		Me.cmdRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdRefresh.ContextMenuStrip = Me.cmnuRefresh
		Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
		Me.cmdRefresh.Location = New System.Drawing.Point(264, 14)
		Me.cmdRefresh.Name = "cmdRefresh"
		Me.cmdRefresh.Size = New System.Drawing.Size(30, 30)
		Me.cmdRefresh.TabIndex = 7
		Me.cmdRefresh.UseVisualStyleBackColor = True
		'
		'MarkupPaletts
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.Controls.Add(Me.cmbImportDB)
		Me.Controls.Add(Me.cmdRefresh)
		Me.Controls.Add(Me.cmdDraw)
		Me.Controls.Add(Me.tabPalets)
		Me.Name = "MarkupPaletts"
		Me.Size = New System.Drawing.Size(333, 599)
		Me.cmnuRefresh.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents cmnuRefresh As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents mnuOpenPaletteFolder As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents tabPalets As System.Windows.Forms.TabControl
	Friend WithEvents cmdDraw As System.Windows.Forms.Button
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents cmdRefresh As System.Windows.Forms.Button
	Friend WithEvents cmbImportDB As System.Windows.Forms.Button
	Friend WithEvents hlp As TORTERIO.BLL.TORTERIOHelpProvider

End Class
