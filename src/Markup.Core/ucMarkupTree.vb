Imports TORTERIO
Imports TORTERIO.PlugInLib
Imports TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects

''' <summary>
''' The markups as a tree: a grid whose rows are the nodes, the text indented by depth. Above it the
''' check "nur aktueller Plan" and the cloud-sync button.
''' </summary>
Public Class ucMarkupTree
  Inherits UserControl

  ''' <summary>
  ''' Hidden until ShowFilterDwgCheck is set. Only while it is checked does BuildTree pass
  ''' m_FilterDwgName to SelectHeaders.
  ''' </summary>
  Private ReadOnly chkFilterDwg As New CheckBox With {.Text = "nur aktueller Plan", .AutoSize = True, .Visible = False, .Location = New Point(3, 5)}
  Private WithEvents cmdCloudSync As New Button With {.Text = "Cloud-Abgleich", .AutoSize = True, .Visible = False, .Dock = DockStyle.Right}
  ''' <summary>
  ''' Every row is a MarkupBaseNode. SelectedTreeNode and the right-click handler cast rows back to
  ''' that type.
  ''' </summary>
  Private WithEvents grdTree As New DataGridView With {.Dock = DockStyle.Fill, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .ReadOnly = True,
    .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .BackgroundColor = Color.White}

  ''' <summary>
  ''' The arguments of the last BuildTree, kept so that Rebuild can repeat it. m_ds stays Nothing
  ''' until the first BuildTree, and Rebuild does nothing before then.
  ''' </summary>
  Private m_ds As TORTERIODataSource
  Private m_SecPolicy As DRARALIOSecurityPolicy
  Private m_UserID As Integer
  Private m_WithLayers As Boolean
  Private m_FilterDwgName As String = String.Empty

  ''' <summary>
  ''' These menus are read while rows are built, so changing one affects only rows built by the next
  ''' rebuild.
  ''' </summary>
  Public Property HeaderNodeContextMenu As ContextMenuStrip
  Public Property LayerNodeContextMenu As ContextMenuStrip
  Public Property FolderNodeContextMenu As ContextMenuStrip
  Public Property FolderChangeNodeContextMenu As ContextMenuStrip
  Public Property FolderNewItemContextMenu As ContextMenuStrip
  Public Property ElementNodeContextMenu As ContextMenuStrip
  Public Property ElementChangeNodeContextMenu As ContextMenuStrip
  Public Property ElementNewItemNodeContextMenu As ContextMenuStrip

  Private Shared ReadOnly Property ViewFile As String
    Get
      Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "GarlaRen", "ucMarkupTree.view")
    End Get
  End Property

  Public Sub New()
    ' Add fills cells as text first, then its extra values in order, so a header row's State and
    ' CHDAT land in these columns. SaveView and LoadView address the widths by column index.
    grdTree.Columns.Add("Text", "Markup")
    grdTree.Columns.Add("State", "Status")
    grdTree.Columns.Add("Date", "Datum")
    grdTree.Columns(0).Width = 180
    Dim panTop As New Panel With {.Dock = DockStyle.Top, .Height = 28}
    panTop.Controls.AddRange({chkFilterDwg, cmdCloudSync})
    Controls.Add(grdTree)
    Controls.Add(panTop)
    AddHandler chkFilterDwg.CheckedChanged, AddressOf Rebuild
    ' The subscription is to the shared Markup instance, so each recorded row rebuilds the whole
    ' tree. Dispose must remove it, or the instance keeps this control alive.
    AddHandler Markup.Instance.Recorded, AddressOf Markup_Recorded
  End Sub

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    RemoveHandler Markup.Instance.Recorded, AddressOf Markup_Recorded
    MyBase.Dispose(disposing)
  End Sub

  Public WriteOnly Property ShowFilterDwgCheck As Boolean
    Set(value As Boolean)
      chkFilterDwg.Visible = value
    End Set
  End Property

  Public WriteOnly Property ShowCloudSyncButton As Boolean
    Set(value As Boolean)
      cmdCloudSync.Visible = value
    End Set
  End Property

  ''' <summary>
  ''' The plan that "nur aktueller Plan" keeps to; empty keeps to none.
  ''' </summary>
  Public Property FilterDwgName As String
    Get
      Return m_FilterDwgName
    End Get
    Set(value As String)
      m_FilterDwgName = value
      ' The filter only applies while checked, so there is nothing to rebuild otherwise.
      If chkFilterDwg.Checked Then Rebuild()
    End Set
  End Property

  Public ReadOnly Property TreeView As DataGridView
    Get
      Return grdTree
    End Get
  End Property

  Public ReadOnly Property SelectedTreeNode As MarkupBaseNode
    Get
      ' Rows of another type give Nothing.
      Return If(grdTree.SelectedRows.Count > 0, TryCast(grdTree.SelectedRows(0), MarkupBaseNode), Nothing)
    End Get
  End Property

  ''' <summary>
  ''' The headers the user may see (own and fixed ones, all for a GroupLevel of 100 or below), newest
  ''' first; withLayers adds below each its plans, their changes per element and their new elements.
  ''' </summary>
  Public Sub BuildTree(ByVal ds As TORTERIODataSource, ByVal secPolicy As DRARALIOSecurityPolicy, ByVal userID As Integer, ByVal withLayers As Boolean)
    m_ds = ds
    m_SecPolicy = secPolicy
    m_UserID = userID
    m_WithLayers = withLayers
    grdTree.Rows.Clear()
    ' GroupLevel 50 passes all = True and sees every header. GroupLevel 200 sees only its own and
    ' the FIXED ones.
    For Each hdr As DataRow In DBLayer.SelectHeaders(ds, userID, secPolicy.GroupLevel <= 100, If(chkFilterDwg.Checked, m_FilterDwgName, "")).Rows
      Dim hNode = Add(New MarkupHeaderNode With {.Uid = hdr!UID, .State = hdr!STATE, .Description = hdr!DESCRIPTION.ToString, .CHDat = hdr!CHDAT}, Nothing, hdr!DESCRIPTION.ToString, HeaderNodeContextMenu, hdr!STATE, hdr!CHDAT)
      If Not withLayers Then Continue For
      ' SelectLayer's order (new rows first, then CHDAT) carries into GroupBy. GroupBy keeps the
      ' order in which the keys first appear and the row order within each group.
      For Each plan In DBLayer.SelectLayer(ds, hNode.Uid).Rows.Cast(Of DataRow).GroupBy(Function(r) r!DWGNAME.ToString)
        ' The DWF name comes from the plan's first row.
        Dim lNode = Add(New MarkupLayerNode With {.DwfName = plan.First!DWFNAME.ToString}, hNode, plan.Key, LayerNodeContextMenu)
        Dim items = plan.Select(Function(r) DBLayer.DeSerializeChangeData(r!DATA)).ToList
        Dim changes = items.OfType(Of MarkupChange).ToList
        If changes.Count > 0 Then
          ' A missing change or new-element menu falls back to FolderNodeContextMenu.
          Dim fNode = Add(New MarkupFolderNode, lNode, "Änderungen", If(FolderChangeNodeContextMenu, FolderNodeContextMenu))
          For Each el In changes.GroupBy(Function(c) c.GraphObject.Name)
            ' The changes come in CHDAT order, so Last is the element as its newest change
            ' recorded it.
            Dim eNode = Add(New MarkupElementNode With {.Base = el.Last.GraphObject, .DWFName = lNode.DwfName}, fNode, el.Key, ElementNodeContextMenu)
            For Each c In el
              ' For example "Rotation: 0 -> 90". A deletion shows only "gelöscht".
              Add(New MarkupElementChangeNode With {.ChangedData = c, .DWFName = lNode.DwfName}, eNode, If(c.IsDeleted, "gelöscht", String.Format("{0}: {1} -> {2}", c.PropertyName, c.OldValue, c.NewValue)), ElementChangeNodeContextMenu)
            Next
          Next
        End If
        Dim newItems = items.OfType(Of MarkupNewItem).ToList
        If newItems.Count > 0 Then
          Dim fNode = Add(New MarkupFolderNode, lNode, "Neue Elemente", If(FolderNewItemContextMenu, FolderNodeContextMenu))
          For Each n In newItems
            Add(New MarkupElementNewItemNode With {.ChangedData = n, .DWFName = lNode.DwfName}, fNode, n.GraphObject.Name, ElementNewItemNodeContextMenu)
          Next
        End If
      Next
    Next
  End Sub

  Private Sub Rebuild()
    If m_ds IsNot Nothing Then BuildTree(m_ds, m_SecPolicy, m_UserID, m_WithLayers)
  End Sub

  Private Sub Markup_Recorded(sender As Object, e As EventArgs)
    Rebuild()
  End Sub

  ''' <summary>
  ''' Depth is the number of Parent steps up to the header, and each level indents 16 px. Example: a
  ''' change row lies under element, folder, plan and header, so its depth is 4 and its padding 64
  ''' px. Children are added right after their parent, so the grid reads depth-first.
  ''' </summary>
  Private Function Add(Of T As MarkupBaseNode)(ByVal node As T, ByVal parent As MarkupBaseNode, ByVal text As String, ByVal menu As ContextMenuStrip, ByVal ParamArray values() As Object) As T
    node.Parent = parent
    node.Text = text
    node.Menu = menu
    node.CreateCells(grdTree, New Object() {text}.Concat(values).ToArray)
    Dim depth = 0
    Do While parent IsNot Nothing
      depth += 1
      parent = parent.Parent
    Loop
    node.Cells(0).Style.Padding = New Padding(depth * 16, 0, 0, 0)
    grdTree.Rows.Add(node)
    Return node
  End Function

  ''' <summary>
  ''' A right click selects the row and opens the menu of its kind.
  ''' </summary>
  Private Sub grdTree_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdTree.CellMouseClick
    ' RowIndex is -1 on the column header.
    If e.Button <> MouseButtons.Right OrElse e.RowIndex < 0 Then Return
    ' With FullRowSelect this selects the clicked row, so SelectedTreeNode matches the menu that
    ' opens.
    grdTree.CurrentCell = grdTree.Rows(e.RowIndex).Cells(0)
    ' A kind without a menu shows nothing.
    CType(grdTree.Rows(e.RowIndex), MarkupBaseNode).Menu?.Show(grdTree, grdTree.PointToClient(Cursor.Position))
  End Sub

  ''' <summary>
  ''' Keeps the filter check and the column widths in a file of the user's.
  ''' </summary>
  Public Sub SaveView()
    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(ViewFile))
    ' Example content: "True;180;100;100". The check state comes first, then the widths in column
    ' order.
    IO.File.WriteAllText(ViewFile, String.Join(";", {chkFilterDwg.Checked.ToString}.Concat(From c As DataGridViewColumn In grdTree.Columns Select CStr(c.Width))))
  End Sub

  Public Sub LoadView()
    If Not IO.File.Exists(ViewFile) Then Return
    Dim values = IO.File.ReadAllText(ViewFile).Split(";"c)
    ' Index 0 holds the check state, so widths start at 1 and map to column i - 1.
    For i = 1 To values.Length - 1
      grdTree.Columns(i - 1).Width = CInt(values(i))
    Next
    ' Set last because a changed value fires CheckedChanged. If a tree was built before, that
    ' rebuilds it.
    chkFilterDwg.Checked = CBool(values(0))
  End Sub

  ''' <summary>
  ''' Brings in, as REVIEW, each markup that the cloud holds and the database lacks.
  ''' </summary>
  Private Sub cmdCloudSync_Click(sender As Object, e As EventArgs) Handles cmdCloudSync.Click
    Try
      Dim user = CloudServices.CloudServices.CurrentUser
      ' Without a configured user there is no service, and the message below is shown.
      Dim cloudSvc = If(user Is Nothing, Nothing, New CloudServices.CloudServices(user.URL))
      If cloudSvc Is Nothing OrElse Not cloudSvc.Login(user.UserName, user.Password, "") Then
        MsgBox("Es konnte keine Verbindung zu den CloudServices hergestellt werden, überprüfen Sie Ihre Einstellungen!", MsgBoxStyle.Exclamation)
        Return
      End If
      ' Each file is read as a DataSet and must hold tables named T_MARKUP_HEADER and
      ' T_MARKUP_LAYER.
      For Each file In cloudSvc.DownloadFiles(AssetDocumentClass.Markup)
        Dim ds As New DataSet
        ds.ReadXml(New IO.MemoryStream(file))
        For Each hdr As DataRow In ds.Tables("T_MARKUP_HEADER").Rows
          ' Headers already present, matched by UID, are skipped along with their layer rows, so a
          ' repeated sync adds nothing twice.
          If DBLayer.SelectHeader(m_ds, hdr!UID).Rows.Count > 0 Then Continue For
          ' The local user becomes CHUSER, while CHDAT keeps the cloud's value.
          DBLayer.InsertHeader(m_ds, hdr!UID, hdr!DESCRIPTION.ToString, "REVIEW", hdr!DWGNAME.ToString, m_UserID, hdr!CHDAT)
          For Each l As DataRow In ds.Tables("T_MARKUP_LAYER").Rows.Cast(Of DataRow).Where(Function(r) r!HEADER_ID.Equals(hdr!UID))
            ' Layer rows keep their cloud IDs, users and dates.
            DBLayer.InsertLayer(m_ds, l!ID, l!HEADER_ID, l!DWGNAME, l!DWFNAME, l!IS_CHANGE, l!IS_NEW, l!DATA, l!CHUSER, l!CHDAT)
          Next
        Next
      Next
      ' The tree is rebuilt once, after all files are read.
      Rebuild()
    Catch ex As Exception
      ' Any exception stops the sync, and the rows inserted before it stay in the database.
      LogHandler.ShowError(GetType(ucMarkupTree), "Fehler beim Abgleich mit der Cloud." & vbCrLf & ex.Message, ex)
    End Try
  End Sub
End Class

''' <summary>
''' A row of the tree.
''' </summary>
Public Class MarkupBaseNode
  Inherits DataGridViewRow

  Public Property Parent As MarkupBaseNode
  Public Property Text As String
  Friend Menu As ContextMenuStrip

  ''' <summary>
  ''' Removes the row with the rows below it.
  ''' </summary>
  Public Sub Remove()
    Dim grid = DataGridView
    ' ToList fixes the set before the removals, because removing rows while enumerating grid.Rows
    ' would change the collection being enumerated.
    For Each row In grid.Rows.Cast(Of MarkupBaseNode).Where(Function(r) r.IsWithin(Me)).ToList
      grid.Rows.Remove(row)
    Next
  End Sub

  Private Function IsWithin(ByVal node As MarkupBaseNode) As Boolean
    ' True for the node itself or for any row whose Parent chain reaches it.
    Return Me Is node OrElse (Parent IsNot Nothing AndAlso Parent.IsWithin(node))
  End Function
End Class

Public Class MarkupHeaderNode
  Inherits MarkupBaseNode
  Public Property Uid As Guid
  ''' <summary>
  ''' Shadows hides DataGridViewRow.State (the row's element states). Here it holds the header's
  ''' state text.
  ''' </summary>
  Public Shadows Property State As String
  Public Property Description As String
  Public Property CHDat As DateTime
End Class

Public Class MarkupLayerNode
  Inherits MarkupBaseNode
  Public Property DwfName As String
End Class

''' <summary>
''' The row that holds a plan's changes or its new elements.
''' </summary>
Public Class MarkupFolderNode
  Inherits MarkupBaseNode
End Class

Public Class MarkupElementNode
  Inherits MarkupBaseNode
  ''' <summary>
  ''' The element as its newest change recorded it.
  ''' </summary>
  Public Property Base As ISHGBase
  Public Property DWFName As String
End Class

Public Class MarkupElementChangeNode
  Inherits MarkupBaseNode
  Public Property ChangedData As MarkupChange
  Public Property DWFName As String
End Class

Public Class MarkupElementNewItemNode
  Inherits MarkupBaseNode
  Public Property ChangedData As MarkupNewItem
  Public Property DWFName As String
End Class
