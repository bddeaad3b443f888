<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class MarkupMain
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
      Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
      Me.panTop = New System.Windows.Forms.Panel()
      Me.panMain = New System.Windows.Forms.Panel()
      Me.panExport = New System.Windows.Forms.Panel()
      Me.ucMarkups = New Markup.Core.ucMarkupTree()
      Me.cmnuElement = New System.Windows.Forms.ContextMenuStrip(Me.components)
      Me.mnuZoomOnElement = New System.Windows.Forms.ToolStripMenuItem()
      Me.mnuDeleteElement = New System.Windows.Forms.ToolStripMenuItem()
      Me.mnuEditProperties = New System.Windows.Forms.ToolStripMenuItem()
      Me.cmnuMarkupHeader = New System.Windows.Forms.ContextMenuStrip(Me.components)
      Me.mnuMarkReactivate = New System.Windows.Forms.ToolStripMenuItem()
      Me.tsepReactivate = New System.Windows.Forms.ToolStripSeparator()
      Me.mnuCloseMarkup = New System.Windows.Forms.ToolStripMenuItem()
      Me.mnuSetMarkupInvalid = New System.Windows.Forms.ToolStripMenuItem()
      Me.mnuSetMarkupFixed = New System.Windows.Forms.ToolStripMenuItem()
      Me.mnuSetMarkupCloud = New System.Windows.Forms.ToolStripMenuItem()
      Me.txtDescription = New System.Windows.Forms.TextBox()
      Me.Label2 = New System.Windows.Forms.Label()
      Me.Label1 = New System.Windows.Forms.Label()
      Me.cmdCreateMarkup = New System.Windows.Forms.Button()
      Me.cmnuSelect = New System.Windows.Forms.ContextMenuStrip(Me.components)
      Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
      Me.mnuDeselectAll = New System.Windows.Forms.ToolStripMenuItem()
      Me.cmnuBrs = New System.Windows.Forms.ContextMenuStrip(Me.components)
      Me.add_brandschutz = New System.Windows.Forms.ToolStripMenuItem()
      Me.hlp = New TORTERIO.BLL.TORTERIOHelpProvider()
      Me.cmnuLayerNode = New System.Windows.Forms.ContextMenuStrip(Me.components)
      Me.mnuOpenPlan = New System.Windows.Forms.ToolStripMenuItem()
      Me.tsmiWriteDebug = New System.Windows.Forms.ToolStripMenuItem()
      Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
      Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
      Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
      Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
      Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
      Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
      Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
      Me.panMain.SuspendLayout()
      Me.panExport.SuspendLayout()
      Me.cmnuElement.SuspendLayout()
      Me.cmnuMarkupHeader.SuspendLayout()
      Me.cmnuSelect.SuspendLayout()
      Me.cmnuBrs.SuspendLayout()
      Me.cmnuLayerNode.SuspendLayout()
      Me.SuspendLayout()
      '
      'panTop
      '
      Me.panTop.BackColor = System.Drawing.SystemColors.Window
      Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
      Me.panTop.Location = New System.Drawing.Point(0, 0)
      Me.panTop.Name = "panTop"
      Me.panTop.Size = New System.Drawing.Size(333, 60)
      Me.panTop.TabIndex = 0
      '
      'panMain
      '
      Me.panMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
      Me.panMain.Controls.Add(Me.panExport)
      Me.panMain.Location = New System.Drawing.Point(3, 66)
      Me.panMain.Name = "panMain"
      Me.panMain.Size = New System.Drawing.Size(327, 530)
      Me.panMain.TabIndex = 7
      '
      'panExport
      '
      Me.panExport.Controls.Add(Me.ucMarkups)
      Me.panExport.Controls.Add(Me.txtDescription)
      Me.panExport.Controls.Add(Me.Label2)
      Me.panExport.Controls.Add(Me.Label1)
      Me.panExport.Controls.Add(Me.cmdCreateMarkup)
      Me.panExport.Dock = System.Windows.Forms.DockStyle.Fill
      Me.panExport.Location = New System.Drawing.Point(0, 0)
      Me.panExport.Name = "panExport"
      Me.panExport.Size = New System.Drawing.Size(327, 530)
      Me.panExport.TabIndex = 49
      '
      'ucMarkups
      '
      Me.ucMarkups.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
      Me.ucMarkups.ElementChangeNodeContextMenu = Me.cmnuElement
      Me.ucMarkups.ElementNewItemNodeContextMenu = Me.cmnuElement
      Me.ucMarkups.ElementNodeContextMenu = Me.cmnuElement
      Me.ucMarkups.FolderChangeNodeContextMenu = Nothing
      Me.ucMarkups.FolderNewItemContextMenu = Nothing
      Me.ucMarkups.FolderNodeContextMenu = Nothing
      Me.ucMarkups.HeaderNodeContextMenu = Me.cmnuMarkupHeader
      Me.ucMarkups.LayerNodeContextMenu = Nothing
      Me.ucMarkups.Location = New System.Drawing.Point(6, 201)
      Me.ucMarkups.Name = "ucMarkups"
      Me.ucMarkups.ShowCloudSyncButton = False
      Me.ucMarkups.Size = New System.Drawing.Size(318, 326)
      Me.ucMarkups.TabIndex = 5
      '
      'cmnuElement
      '
      Me.cmnuElement.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuZoomOnElement, Me.mnuDeleteElement, Me.mnuEditProperties})
      Me.cmnuElement.Name = "cmnuElement"
      Me.cmnuElement.Size = New System.Drawing.Size(208, 70)
      '
      'mnuZoomOnElement
      '
      Me.mnuZoomOnElement.Name = "mnuZoomOnElement"
      Me.mnuZoomOnElement.Size = New System.Drawing.Size(207, 22)
      Me.mnuZoomOnElement.Text = "Im Plan anzeigen"
      '
      'mnuDeleteElement
      '
      Me.mnuDeleteElement.Name = "mnuDeleteElement"
      Me.mnuDeleteElement.Size = New System.Drawing.Size(207, 22)
      Me.mnuDeleteElement.Text = "Löschen"
      Me.mnuDeleteElement.Visible = False
      '
      'mnuEditProperties
      '
      Me.mnuEditProperties.Name = "mnuEditProperties"
      Me.mnuEditProperties.Size = New System.Drawing.Size(207, 22)
      Me.mnuEditProperties.Text = "Eigenschaften bearbeiten"
      Me.mnuEditProperties.Visible = False
      '
      'cmnuMarkupHeader
      '
      Me.cmnuMarkupHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarkReactivate, Me.tsepReactivate, Me.mnuCloseMarkup, Me.mnuSetMarkupInvalid, Me.mnuSetMarkupFixed, Me.mnuSetMarkupCloud})
      Me.cmnuMarkupHeader.Name = "cmnuMarkupHeader"
      Me.cmnuMarkupHeader.Size = New System.Drawing.Size(193, 120)
      '
      'mnuMarkReactivate
      '
      Me.mnuMarkReactivate.Name = "mnuMarkReactivate"
      Me.mnuMarkReactivate.Size = New System.Drawing.Size(192, 22)
      Me.mnuMarkReactivate.Text = "Wiederaufnehmen"
      Me.mnuMarkReactivate.Visible = False
      '
      'tsepReactivate
      '
      Me.tsepReactivate.Name = "tsepReactivate"
      Me.tsepReactivate.Size = New System.Drawing.Size(189, 6)
      Me.tsepReactivate.Visible = False
      '
      'mnuCloseMarkup
      '
      Me.mnuCloseMarkup.Name = "mnuCloseMarkup"
      Me.mnuCloseMarkup.Size = New System.Drawing.Size(192, 22)
      Me.mnuCloseMarkup.Text = "Abschließen"
      '
      'mnuSetMarkupInvalid
      '
      Me.mnuSetMarkupInvalid.Name = "mnuSetMarkupInvalid"
      Me.mnuSetMarkupInvalid.Size = New System.Drawing.Size(192, 22)
      Me.mnuSetMarkupInvalid.Text = "als ungültig Markieren"
      '
      'mnuSetMarkupFixed
      '
      Me.mnuSetMarkupFixed.Name = "mnuSetMarkupFixed"
      Me.mnuSetMarkupFixed.Size = New System.Drawing.Size(192, 22)
      Me.mnuSetMarkupFixed.Text = "Fixieren"
      Me.mnuSetMarkupFixed.ToolTipText = "Das Markup wird für jeden Sichtbar und verhält sich wie Elemente die aus dem CAD" &
    " übernommen wurden."
      '
      'mnuSetMarkupCloud
      '
      Me.mnuSetMarkupCloud.Name = "mnuSetMarkupCloud"
      Me.mnuSetMarkupCloud.Size = New System.Drawing.Size(192, 22)
      Me.mnuSetMarkupCloud.Text = "in Cloud bereitstellen"
      '
      'txtDescription
      '
      Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.txtDescription.Location = New System.Drawing.Point(6, 88)
      Me.txtDescription.Multiline = True
      Me.txtDescription.Name = "txtDescription"
      Me.txtDescription.Size = New System.Drawing.Size(318, 94)
      Me.txtDescription.TabIndex = 4
      '
      'Label2
      '
      Me.Label2.AutoSize = True
      Me.Label2.Location = New System.Drawing.Point(3, 185)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(48, 13)
      Me.Label2.TabIndex = 3
      Me.Label2.Text = "Markups"
      '
      'Label1
      '
      Me.Label1.AutoSize = True
      Me.Label1.Location = New System.Drawing.Point(3, 72)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(72, 13)
      Me.Label1.TabIndex = 3
      Me.Label1.Text = "Beschreibung"
      '
      'cmdCreateMarkup
      '
      Me.cmdCreateMarkup.Location = New System.Drawing.Point(3, 3)
      Me.cmdCreateMarkup.Name = "cmdCreateMarkup"
      Me.cmdCreateMarkup.Size = New System.Drawing.Size(159, 54)
      Me.cmdCreateMarkup.TabIndex = 0
      Me.cmdCreateMarkup.Text = "Markup anlegen"
      Me.cmdCreateMarkup.UseVisualStyleBackColor = True
      '
      'cmnuSelect
      '
      Me.cmnuSelect.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectAll, Me.mnuDeselectAll})
      Me.cmnuSelect.Name = "cmnuAreaSel"
      Me.cmnuSelect.Size = New System.Drawing.Size(163, 48)
      '
      'mnuSelectAll
      '
      Me.mnuSelectAll.Name = "mnuSelectAll"
      Me.mnuSelectAll.Size = New System.Drawing.Size(162, 22)
      Me.mnuSelectAll.Text = "Alle auswählen"
      '
      'mnuDeselectAll
      '
      Me.mnuDeselectAll.Name = "mnuDeselectAll"
      Me.mnuDeselectAll.Size = New System.Drawing.Size(162, 22)
      Me.mnuDeselectAll.Text = "Keine auswählen"
      '
      'cmnuBrs
      '
      Me.cmnuBrs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.add_brandschutz})
      Me.cmnuBrs.Name = "ContextMenuStrip1"
      Me.cmnuBrs.Size = New System.Drawing.Size(137, 26)
      '
      'add_brandschutz
      '
      Me.add_brandschutz.Name = "add_brandschutz"
      Me.add_brandschutz.Size = New System.Drawing.Size(136, 22)
      Me.add_brandschutz.Text = "Hinzufügen"
      '
      'cmnuLayerNode
      '
      Me.cmnuLayerNode.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenPlan, Me.tsmiWriteDebug})
      Me.cmnuLayerNode.Name = "cmnuLayerNode"
      Me.cmnuLayerNode.Size = New System.Drawing.Size(200, 48)
      '
      'mnuOpenPlan
      '
      Me.mnuOpenPlan.Name = "mnuOpenPlan"
      Me.mnuOpenPlan.Size = New System.Drawing.Size(199, 22)
      Me.mnuOpenPlan.Text = "Plan öffnen"
      '
      'tsmiWriteDebug
      '
      Me.tsmiWriteDebug.Name = "tsmiWriteDebug"
      Me.tsmiWriteDebug.Size = New System.Drawing.Size(199, 22)
      Me.tsmiWriteDebug.Text = "Debug-Daten schreiben"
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
      DataGridViewCellStyle6.NullValue = "**ND**"
      Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle6
      Me.DataGridViewTextBoxColumn3.HeaderText = "Objekt-ID"
      Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
      Me.DataGridViewTextBoxColumn3.ReadOnly = True
      Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
      Me.DataGridViewTextBoxColumn3.Width = 70
      '
      'DataGridViewTextBoxColumn4
      '
      Me.DataGridViewTextBoxColumn4.DataPropertyName = "OBJBEZ"
      DataGridViewCellStyle7.NullValue = "**ND**"
      Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle7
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
      'MarkupMain
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackColor = System.Drawing.SystemColors.Window
      Me.Controls.Add(Me.panTop)
      Me.Controls.Add(Me.panMain)
      Me.Name = "MarkupMain"
      Me.Size = New System.Drawing.Size(333, 599)
      Me.panMain.ResumeLayout(False)
      Me.panExport.ResumeLayout(False)
      Me.panExport.PerformLayout()
      Me.cmnuElement.ResumeLayout(False)
      Me.cmnuMarkupHeader.ResumeLayout(False)
      Me.cmnuSelect.ResumeLayout(False)
      Me.cmnuBrs.ResumeLayout(False)
      Me.cmnuLayerNode.ResumeLayout(False)
      Me.ResumeLayout(False)

  End Sub

    Friend WithEvents panTop As System.Windows.Forms.Panel
    Friend WithEvents panMain As System.Windows.Forms.Panel
    Friend WithEvents cmnuBrs As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents add_brandschutz As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents cmnuSelect As ContextMenuStrip
  Friend WithEvents mnuSelectAll As ToolStripMenuItem
  Friend WithEvents mnuDeselectAll As ToolStripMenuItem
  Friend WithEvents panExport As Panel
  Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn7 As DataGridViewTextBoxColumn
  Friend WithEvents cmdCreateMarkup As Button
  Friend WithEvents txtDescription As TextBox
  Friend WithEvents Label2 As Label
  Friend WithEvents Label1 As Label
  Friend WithEvents ucMarkups As Markup.Core.ucMarkupTree
  Friend WithEvents cmnuLayerNode As ContextMenuStrip
  Friend WithEvents mnuOpenPlan As ToolStripMenuItem
  Friend WithEvents cmnuElement As ContextMenuStrip
  Friend WithEvents mnuZoomOnElement As ToolStripMenuItem
  Friend WithEvents cmnuMarkupHeader As ContextMenuStrip
  Friend WithEvents mnuMarkReactivate As ToolStripMenuItem
  Friend WithEvents tsepReactivate As ToolStripSeparator
  Friend WithEvents mnuCloseMarkup As ToolStripMenuItem
  Friend WithEvents mnuSetMarkupInvalid As ToolStripMenuItem
  Friend WithEvents mnuSetMarkupFixed As ToolStripMenuItem
  Friend WithEvents mnuDeleteElement As ToolStripMenuItem
  Friend WithEvents mnuSetMarkupCloud As ToolStripMenuItem
  Friend WithEvents mnuEditProperties As ToolStripMenuItem
  Friend WithEvents hlp As TORTERIO.BLL.TORTERIOHelpProvider
  Friend WithEvents tsmiWriteDebug As ToolStripMenuItem
End Class
