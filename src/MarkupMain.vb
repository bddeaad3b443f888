' Runs markup sessions for the current drawing. It starts, finishes and resumes the single shared
' markup, changes the stored state of markup headers, and exports released markups to cloud
' services. The constructor captures the security policy, the user ID and the project's default
' data source. Every database call and every tree rebuild reuses these three. Each context menu is
' prepared in its Opening handler from the selected tree node's State and from whether that node
' belongs to the active markup. The matching ItemClicked handler then acts on the node kept in the
' menu Tag or on the current selection, and usually calls BuildTree afterwards so the tree shows
' the new state.
Imports Markup.Core
Imports TORTERIO.XMLStructure
Imports TORTERIO.PlugInLib
Imports DRARALIOSecure
Imports TORTERIO


<PlugInInfo(MarkupMain.ProvidedName, True, MarkupMain.ProvidedName, False, "", True)>
<SecurityInfo({MarkupMain.ProvidedName})>
Public Class MarkupMain
  Inherits AbstractPlugInUC


#Region "Declarations"
  ''' <summary>
  ''' Taken once in the constructor from the active project. Every DBLayer read and write in this
  ''' control goes through it.
  ''' </summary>
  Private m_ds As TORTERIODataSource
  ''' <summary>
  ''' Liste, um die geöffneten Variantenberichte zu speichern.
  ''' </summary>
  Private m_ReportWindows As New Dictionary(Of System.Guid, TORTERIO.BLL.DRARALIO.FReports)
  ''' <summary>
  ''' Policy inherited for ProvidedName. Its GroupLevel decides whether property editing is offered,
  ''' and it is handed to the tree builder.
  ''' </summary>
  Private m_SecPolicy As DRARALIOSecurityPolicy

  Public Const ProvidedName As String = "Markup"

  ''' <summary>
  ''' Current user at construction time, recorded with each header state change. Property edits take
  ''' the user from the plugin manager's security provider instead.
  ''' </summary>
  Private m_UserID As Integer
#End Region

  Public Sub New()

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    m_SecPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedName)
    m_UserID = DRARALIOSecurityProvider.CurrentUser.ID

    m_ds = XMLProject.ActiveProject.DefaultDataSource

  End Sub

  ''' <summary>
  ''' Permissions are applied before the drawing filter is set and the tree is built. LoadView runs
  ''' only after BuildTree and pairs with SaveView in the exit handler.
  ''' </summary>
  Private Sub MarkupMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ucMarkups.LayerNodeContextMenu = cmnuLayerNode
    ucMarkups.ShowCloudSyncButton = True
    ucMarkups.ShowFilterDwgCheck = True

    'obere Panel-Kachel ausblenden
    panTop.Visible = False
    ' Fill lets the main panel take over the space of the hidden top panel.
    panMain.Dock = DockStyle.Fill
    ' The header control is still created and wired to help, although its panel stays hidden.
    LoadHeader()

    LoadBerechtigung()

    XMLDocChanged(XMLDocument.XMLDoc.CurrentXMLDoc)

    ' Only a FormPlugins host gets the exit prompt and the SaveView call. Other parent forms never
    ' subscribe.
    If TypeOf Me.ParentForm Is FormPlugins Then
      AddHandler PlugInManager.Instance.RequestApplicationExitEvent, AddressOf OnApplicationExit
    End If

    'Tree-Aufbauen
    BuildTree()
    ucMarkups.LoadView()

  End Sub

  Private Sub LoadHeader()
    Dim ucH As New ucHeader
    panTop.Controls.Add(ucH)
    ucH.Title = ProvidedName
    ucH.ShowReports = False
    AddHandler ucH.HelpClicked, AddressOf cmdHelp_Click
    ucH.Dock = DockStyle.Fill
  End Sub
  ''' <summary>
  ''' A lower GroupLevel means more rights. For example, level 50 shows the edit-properties menu and
  ''' level 150 hides it. If the policy cannot be read, the error is logged and the menu keeps its
  ''' designer setting.
  ''' </summary>
  Private Sub LoadBerechtigung()
    Try
      If m_SecPolicy.GroupLevel <= 100 Then
        mnuEditProperties.Visible = True
      Else
        mnuEditProperties.Visible = False
      End If
    Catch ex As Exception
      LogHandler.LogError(GetType(MarkupMain), "Fehler beim setzen der Berechtigungen.", ex)
    End Try
  End Sub

  ''' <summary>
  ''' e arrives ByRef, so setting Cancel stops the shutdown. Answering Yes clicks the create button,
  ''' which closes the markup because it is still active. SaveView runs in both cases, even when the
  ''' exit is cancelled.
  ''' </summary>
  Private Sub OnApplicationExit(sender As Object, ByRef e As System.Windows.Forms.FormClosingEventArgs)
    If Markup.Core.Markup.Instance.MarkupActive = True Then
      Dim res = MsgBox("Ein Markup ist noch aktiv!" & vbCrLf & "Wollen Sie RKV-View wirklich beenden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Beenden...")
      If res = MsgBoxResult.No Then
        'Application nicht beenden
        e.Cancel = True
      Else
        'Markup abschließen
        cmdCreateMarkup.PerformClick()
      End If
    End If
    ucMarkups.SaveView()
  End Sub

#Region "Event handler"

  ''' <summary>
  ''' hier kann auf die Änderung des Dokuments eingegangen werden
  ''' </summary>
  Public Overrides Sub XMLDocChanged(ByVal CurrXMLDoc As XMLDocument.XMLDoc)
    ' The tree is filtered to the document's DWG path, and no document clears the filter.
    If CurrXMLDoc IsNot Nothing Then
      ucMarkups.FilterDwgName = CurrXMLDoc.DWGPath
    Else
      ucMarkups.FilterDwgName = String.Empty
    End If

  End Sub

  ''' <summary>
  ''' Only the key "IsMarkupActive" is answered, with a Boolean. Every other key returns Nothing,
  ''' and Queried and sender are not used.
  ''' </summary>
  Public Overrides Function QueryInformation(ByVal Key As String, ByVal Queried As String, ByVal sender As String) As Object
    ' Verarbeitung von Informationsanfragen
    Select Case Key
      Case "IsMarkupActive"
        Return Markup.Core.Markup.Instance.MarkupActive
    End Select
    Return Nothing
  End Function


#End Region

#Region "Event handler Markup"

  ''' <summary>
  ''' One button toggles the shared markup, and its caption always shows the next action. Closing
  ''' clears the description. Starting takes the current document and whatever description is typed.
  ''' The tree is rebuilt either way.
  ''' </summary>
  Private Sub cmdCreateMarkup_Click(sender As Object, e As EventArgs) Handles cmdCreateMarkup.Click
    If Markup.Core.Markup.Instance.MarkupActive = True Then
      'Markup beenden
      cmdCreateMarkup.Text = "Markup anlegen"
      txtDescription.Text = "" 'Description löschen

      Markup.Core.Markup.Instance.CloseMarkup()

    Else
      'Markup starten
      cmdCreateMarkup.Text = "Markup abschließen"
      Markup.Core.Markup.Instance.CreateMarkup(XMLDocument.XMLDoc.CurrentXMLDoc, txtDescription.Text, Nothing)
    End If

    BuildTree()
  End Sub

  ''' <summary>
  ''' Each edit of the description is pushed to the markup when the box loses focus.
  ''' </summary>
  Private Sub txtDescription_Leave(sender As Object, e As EventArgs) Handles txtDescription.Leave
    Markup.Core.Markup.Instance.UpdateDescription(txtDescription.Text)
  End Sub

  Private Sub mnuOpenPlan_Click(sender As Object, e As EventArgs) Handles mnuOpenPlan.Click
    Dim r As DataGridViewRow = ucMarkups.TreeView.SelectedRows(0)
    ' Only layer rows open a plan, and the stored DWF path must exist on disk first.
    If TypeOf (r) Is MarkupLayerNode Then
      Try
        Dim node As MarkupLayerNode = CType(r, MarkupLayerNode)
        If IO.File.Exists(node.DwfName) Then
          PlugInManager.Instance.OpenDrawing(node.DwfName)
        Else
          MsgBox("Der Plan kann nicht gefunden werden!", MsgBoxStyle.Exclamation, "Plan öffnen...")
        End If
      Catch ex As Exception
        LogHandler.ShowError(GetType(MarkupMain), "Fehler beim Öffnen des Plans." & vbCrLf & ex.Message, ex)
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Decides the header menu items from the node's State. Reactivate is enabled and visible for
  ''' OPEN, RELEASED or FIXED. Close is enabled only for REVIEW, and invalidate for every state
  ''' except INVALID. For example, a RELEASED header gets reactivate, invalidate and cloud export,
  ''' but not close. Selections that are not header nodes cancel the menu.
  ''' </summary>
  Private Sub cmnuMarkupHeader_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmnuMarkupHeader.Opening
    Try
      If ucMarkups.SelectedTreeNode IsNot Nothing AndAlso TypeOf (ucMarkups.SelectedTreeNode) Is MarkupHeaderNode Then
        'Wiederaufnehmen
        Dim node As MarkupHeaderNode = CType(ucMarkups.SelectedTreeNode, MarkupHeaderNode)
        mnuMarkReactivate.Enabled = node.State = "OPEN" Or node.State = "RELEASED" Or node.State = "FIXED"
        mnuMarkReactivate.Visible = mnuMarkReactivate.Enabled

        'Abschließen
        mnuCloseMarkup.Enabled = node.State = "REVIEW"

        'Invalidieren
        mnuSetMarkupInvalid.Enabled = node.State <> "INVALID"

        ' ItemClicked reads the header from this Tag, not from the live selection.
        cmnuMarkupHeader.Tag = node

        If node.State = "RELEASED" Then
          mnuSetMarkupCloud.Enabled = True
        Else
          mnuSetMarkupCloud.Enabled = False
        End If


      Else
        e.Cancel = True
      End If



    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Acts on the header only when it is not the markup currently open. Otherwise it just asks the
  ''' user to finish that markup first.
  ''' </summary>
  Private Sub cmnuMarkupHeader_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmnuMarkupHeader.ItemClicked
    Dim mnuHdr = CType(cmnuMarkupHeader.Tag, MarkupHeaderNode)
    Dim markAct = Markup.Core.Markup.Instance

    If mnuHdr IsNot Nothing Then
      If markAct Is Nothing OrElse Not markAct.MarkupActive OrElse markAct.MarkupGUID <> mnuHdr.Uid Then
        Select Case e.ClickedItem.Name
          Case mnuMarkReactivate.Name
            ' Resuming needs no markup to be active at all, not just a different one.
            If Markup.Core.Markup.Instance.MarkupActive = True Then
              MsgBox("Bitte beenden Sie zuerst den aktiven Markupvorgang.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly)
            Else
              txtDescription.Text = mnuHdr.Description
              cmdCreateMarkup.Text = "Markup abschließen"
              ' ReOpenMarkup fills this list with entries it could not find in the current plan.
              Dim LayerNotFound As New List(Of String)
              Markup.Core.Markup.Instance.ReOpenMarkup(mnuHdr.Uid, LayerNotFound)

              If LayerNotFound.Count > 0 Then
                ' With the session's auto-export flag set, the warning is only logged, so no
                ' dialog blocks the run.
                Dim AutoExport = SessionService.Get("DrawingExport_AutoExport", False)
                Dim msg = "Einige Markupänderungen konnten im aktuellen Plan nicht gefunden werden." & vbCrLf & String.Join(vbCrLf, LayerNotFound.ToArray)
                If AutoExport Then
                  LogHandler.LogWarn(GetType(MarkupMain), msg)
                Else
                  LogHandler.ShowWarn(GetType(MarkupMain), msg, "Markup...", Nothing)
                End If
              End If
            End If

          Case mnuCloseMarkup.Name
            DBLayer.UpdateHeaderState(m_ds, mnuHdr.Uid, "CLOSED", m_UserID)
          Case mnuSetMarkupInvalid.Name
            DBLayer.UpdateHeaderState(m_ds, mnuHdr.Uid, "INVALID", m_UserID)
          Case mnuSetMarkupFixed.Name
            DBLayer.UpdateHeaderState(m_ds, mnuHdr.Uid, "FIXED", m_UserID)
          Case mnuSetMarkupCloud.Name
            ' The CLOUDEXPORT state is written only when the upload reports success.
            If mnuSetMarkupCloud_Click(sender, e) Then
              DBLayer.UpdateHeaderState(m_ds, mnuHdr.Uid, "CLOUDEXPORT", m_UserID)
            End If
        End Select
        BuildTree()
        Exit Sub
      End If
    End If
    If markAct IsNot Nothing AndAlso markAct.MarkupActive AndAlso markAct.MarkupGUID = mnuHdr.Uid Then
      MsgBox("Bitte beenden Sie zuerst den aktiven Markupvorgang.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly)
    End If
  End Sub

  ''' <summary>
  ''' Climbs from the selected node until it reaches a header, a node without a parent, or Nothing.
  ''' Deletion is offered only when that header is the active markup. For example, an element under
  ''' a layer under the active header gets the delete item, but the same element under a closed
  ''' header does not.
  ''' </summary>
  Private Sub cmnuElement_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmnuElement.Opening
    Dim bEnabled As Boolean = True
    Try
      If ucMarkups.SelectedTreeNode IsNot Nothing Then
        Dim bFound As Boolean = False
        Dim pnode As MarkupBaseNode = ucMarkups.SelectedTreeNode
        Do
          pnode = pnode.Parent
        Loop While pnode IsNot Nothing AndAlso Not (TypeOf (pnode) Is MarkupHeaderNode OrElse pnode.Parent Is Nothing)
        If TypeOf (pnode) Is MarkupHeaderNode AndAlso Markup.Core.Markup.Instance.MarkupActive AndAlso Markup.Core.Markup.Instance.MarkupGUID = CType(pnode, MarkupHeaderNode).Uid Then
          bFound = True
        End If

        If TypeOf (ucMarkups.SelectedTreeNode) Is MarkupElementNode Then
          bFound = bFound And bEnabled
        ElseIf TypeOf (ucMarkups.SelectedTreeNode) Is MarkupElementChangeNode Then
          bFound = bFound And bEnabled
        ElseIf TypeOf (ucMarkups.SelectedTreeNode) Is MarkupElementNewItemNode Then
          bFound = bFound And bEnabled
        End If


        mnuDeleteElement.Visible = bFound
        mnuDeleteElement.Enabled = bFound
      Else
        e.Cancel = True
      End If
    Catch ex As Exception

    End Try
  End Sub
  ''' <summary>
  ''' Picks the graph object and its DWF name according to the node type. Any other node type leaves
  ''' s as Nothing, so zooming does nothing.
  ''' </summary>
  Private Sub cmnuElement_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmnuElement.ItemClicked
    Dim node As MarkupBaseNode = ucMarkups.SelectedTreeNode
    Dim s As TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase = Nothing
    Dim dwfName As String = String.Empty
    If TypeOf (ucMarkups.SelectedTreeNode) Is MarkupElementNode Then
      'Element
      s = CType(node, MarkupElementNode).Base
      dwfName = CType(node, MarkupElementNode).DWFName
    ElseIf TypeOf (ucMarkups.SelectedTreeNode) Is MarkupElementChangeNode Then
      'Änderung
      s = CType(node, MarkupElementChangeNode).ChangedData.GraphObject
      dwfName = CType(node, MarkupElementChangeNode).DWFName
    ElseIf TypeOf (ucMarkups.SelectedTreeNode) Is MarkupElementNewItemNode Then
      'Neues Element
      s = CType(node, MarkupElementNewItemNode).ChangedData.GraphObject
      dwfName = CType(node, MarkupElementNewItemNode).DWFName
    End If

    Select Case e.ClickedItem.Name

      Case mnuZoomOnElement.Name
        'im Plan anzeigen
        If s IsNot Nothing Then
          Try
            ' The control stays disabled while the drawing loads and is re-enabled after the Try,
            ' even when an error occurs.
            Me.Enabled = False

            ' Strips the stored file suffixes and appends the plan extension. For example,
            ' "Plan.xml.gzip" loses ".xml.gzip" on the first Replace, the later Replaces find
            ' nothing, and the result is "Plan.dwf".
            dwfName = dwfName.Replace(".xml.gzip", "").Replace(".rkvv.gzip", "").Replace(".xml", "").Replace(".rkvv", "") & ".dwf"

            PlugInManager.Instance.OpenDrawingWaitForNew(dwfName)
            ' The element is located by its AcadHandle. The name fields are passed empty.
            PlugInManager.Instance.ZoomOnElement(String.Empty, String.Empty, String.Empty, s.AcadHandle, 5, False)

            'Selectieren des Elements ?
            Dim baseList = From foundBase As TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase In XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects Select foundBase Where foundBase.AcadHandle = s.AcadHandle
            If baseList.Count > 0 Then baseList(0).SelectMe(False)
          Catch ex As Exception
            LogHandler.ShowError(GetType(MarkupMain), "Fehler beim anzeigen des Elements." & vbCrLf & ex.ToString, ex)
          End Try
          Me.Enabled = True
          Exit Sub
        End If

      Case mnuDeleteElement.Name
        'löschen?
        If (MsgBox("Sind Sie sicher das Sie dieses Element löschen wollen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
          ' Only newly added items are removed. The database row goes first, then the graph object
          ' by name, and then the tree node.
          If TypeOf (node) Is MarkupElementNewItemNode Then
            Dim selNewItem As MarkupElementNewItemNode = CType(node, MarkupElementNewItemNode)
            DBLayer.DeleteMarkupItemLayer(m_ds, selNewItem.ChangedData.ID)
            XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects.Remove(selNewItem.ChangedData.GraphObject.Name)
            selNewItem.Remove()
          End If
        End If

    End Select

  End Sub

#End Region

  Private Sub BuildTree()


    ' Rebuilds the tree from the database with the data source, policy and user captured in the
    ' constructor.
    ucMarkups.BuildTree(m_ds, m_SecPolicy, m_UserID, True)

  End Sub
  Private Sub cmdHelp_Click(sender As Object, e As EventArgs)
    'Anwenderdokumentation aufrufen bzw öffnen, wenn vorhanden
    MsgBox("Derzeit ist leider keine Hilfe für dieses Modul vorhanden.", MsgBoxStyle.Information, "Hilfe...")
  End Sub

  ''' <summary>
  ''' Builds the cloud export from the header and layer rows of the selected header's Uid. The two
  ''' tables are renamed, placed in a DataSet named after ProvidedName, and written as XML with the
  ''' schema included. The upload name is "Markup_" plus the change date formatted yyyyMMddHHmm. It
  ''' reads the live selection rather than the menu Tag, and returns False when that selection is
  ''' not a header or when the export fails.
  ''' </summary>
  Private Function mnuSetMarkupCloud_Click(sender As Object, e As EventArgs) As Boolean
    Try
      Dim mnuHdr = TryCast(ucMarkups.SelectedTreeNode, MarkupHeaderNode)

      If mnuHdr IsNot Nothing Then
        Dim memS As New IO.MemoryStream
        Dim ds As New DataSet(ProvidedName)
        Dim dtHeader = DBLayer.SelectHeader(m_ds, mnuHdr.Uid)
        Dim dtLayer = DBLayer.SelectLayer(m_ds, mnuHdr.Uid)

        dtHeader.TableName = "T_MARKUP_HEADER"
        dtLayer.TableName = "T_MARKUP_LAYER"

        ds.Tables.Add(dtHeader)
        ds.Tables.Add(dtLayer)

        ds.WriteXml(memS, XmlWriteMode.WriteSchema)

        Dim data() As Byte = memS.ToArray

        Return UploadToCloud(data, mnuHdr.Uid.ToString, mnuHdr.Description, "Markup_" & mnuHdr.CHDat.ToString("yyyyMMddHHmm"))

      End If
    Catch ex As Exception
      LogHandler.ShowError(GetType(MarkupMain), "Fehler beim Exportieren in die Cloud." & vbCrLf & ex.ToString, ex)
    End Try


    Return False
  End Function

  ''' <summary>
  ''' Needs a logged-in cloud user. The save dialog returns the record type, hid and did, and its
  ''' fourth entry is "True" only when confirmed. A dialog that is not confirmed returns False
  ''' without a message. The stored credentials log in again before the upload, and an upload result
  ''' of -1 counts as failure. True is returned only after a successful upload.
  ''' </summary>
  Private Function UploadToCloud(ByVal data As Byte(), ByVal headerID As String, ByVal description As String, ByVal name As String) As Boolean
    Try
      If data IsNot Nothing Then
        If CloudServices.CloudServices.CurrentUser IsNot Nothing Then
          Dim cloudSvc As New CloudServices.CloudServices(CloudServices.CloudServices.CurrentUser.URL)

          Dim res = CloudServices.Dialogs.GetSaveDialog(cloudSvc, CloudServices.CloudServices.CurrentUser.UserName, CloudServices.CloudServices.CurrentUser.Password, Nothing, name, description, "Bereitstellen")
          If res Is Nothing Then
            MsgBox("Es konnte keine Verbindung zu den CloudServices hergestellt werden, überprüfen Sie Ihre Einstellungen!", MsgBoxStyle.Exclamation)
            Return False
          End If
          Dim rType = res(0)
          Dim hid = res(1)
          Dim did = res(2)

          If res(3) = "True" Then
            If did Is Nothing OrElse String.IsNullOrWhiteSpace(did) Then
              MsgBox("Es wurde keine HID ausgewählt!", MsgBoxStyle.Exclamation)
              Return False
            End If
            cloudSvc.Login(CloudServices.CloudServices.CurrentUser.UserName, CloudServices.CloudServices.CurrentUser.Password, "")
            If cloudSvc.UploadFile(data, did, rType, hid, PlugInLib.AssetDocumentClass.Markup, PlugInLib.AssetFileClass.graph2D, headerID, False, "") <> -1 Then
              MsgBox("Die Daten wurden erfolgreich exportiert.", MsgBoxStyle.Information)
              Return True
            Else
              MsgBox("Der Export ist fehlgeschlagen!", MsgBoxStyle.Exclamation)
            End If
          End If
        Else
          MsgBox("Es konnte keine Verbindung zu den CloudServices hergestellt werden, überprüfen Sie Ihre Einstellungen!", MsgBoxStyle.Exclamation)
        End If
      Else
        MsgBox("Es wurden keine Daten zum Exportieren in die Cloud gefunden!", MsgBoxStyle.Exclamation)
      End If
    Catch ex As Exception
      MsgBox("Es ist ein Fehler beim Exportieren aufgetreten." & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation)
    End Try

    Return False
  End Function

  Private Sub MnuEditProperties_Click(sender As Object, e As EventArgs) Handles mnuEditProperties.Click
    Try
      Dim node As MarkupBaseNode = ucMarkups.SelectedTreeNode
      If node IsNot Nothing Then
        Dim el As FakeMarkupGbase = Nothing
        Dim MarkupId As Guid = Guid.Empty

        ' Only change and new-item nodes can be edited. Each is wrapped with its graph object's
        ' RKVId.
        If TypeOf (node) Is MarkupElementChangeNode Then
          el = New FakeMarkupGbase(CType(node, MarkupElementChangeNode).ChangedData, CType(node, MarkupElementChangeNode).ChangedData.GraphObject.RKVId)
          MarkupId = CType(node, MarkupElementChangeNode).ChangedData.ID
        ElseIf TypeOf (node) Is MarkupElementNewItemNode Then
          el = New FakeMarkupGbase(CType(node, MarkupElementNewItemNode).ChangedData, CType(node, MarkupElementNewItemNode).ChangedData.GraphObject.RKVId)
          MarkupId = CType(node, MarkupElementNewItemNode).ChangedData.ID
        End If

        If el IsNot Nothing Then
          Dim f = New fEditProperties(el)

          ' On OK, the edited RKVId is copied back to the real graph object. That element is
          ' serialized again and stored over its layer row, found by the change ID.
          If f.ShowDialog() = DialogResult.OK Then
            'Properties wurden geändert!
            'Element updaten!
            f.Element.RealMarkupElement.GraphObject.RKVId = f.Element.RKVId
            'Serialisieren + Updaten in DB!
            Dim serialData = DBLayer.SerializeItemData(f.Element.RealMarkupElement)
            DBLayer.UpdateLayerData(m_ds, MarkupId, serialData, PlugInManager.Instance.SecurityProvider.CurrentUser.ID)
            'Meldung
            MsgBox("Markup wurde verändert!", MsgBoxStyle.Information)

          End If
        End If
      End If
    Catch ex As Exception
      LogHandler.ShowError(GetType(MarkupMain), "Fehler beim Bearbeiten der Eigenschaften." & vbCrLf & ex.ToString, ex)

    End Try
  End Sub

  ''' <summary>
  ''' Writes debug rows for the data matched by the selected node's text as the DWG name, with an
  ''' empty DWF name. All rows share one CHDate, so a single run can be grouped.
  ''' </summary>
  Private Sub tsmiWriteDebug_Click(sender As Object, e As EventArgs) Handles tsmiWriteDebug.Click
    Try
      Dim node As MarkupBaseNode = ucMarkups.SelectedTreeNode
      If node IsNot Nothing Then
        Dim dwgName As String = node.Text
        Dim dwfName As String = ""
        Dim dataLayer = DBLayer.SelectAllDataByDwgOrDwfName(m_ds, dwgName, dwfName)
        Dim CHDate As DateTime = Now

        ' A null table makes the comparison Nothing, so the loop is skipped.
        If dataLayer?.Rows.Count > 0 Then
          For Each row In dataLayer.Rows
            ' For change rows, old and new values are stored as text, and a null value becomes an
            ' empty string.
            If row!IS_CHANGE = True Then
              'Lesen
              Dim cdata As MarkupChange = DBLayer.DeSerializeChangeData(CType(row!DATA, Byte()))

              'Debug-Daten schreiben
              'Wir wollen nur veränderte Objekte bzw. wirklich nur veränderte Eigenschaften loggen.
              Dim oldValue As String = If(cdata.OldValue IsNot Nothing, cdata.OldValue.ToString, "")
              Dim newValue As String = If(cdata.NewValue IsNot Nothing, cdata.NewValue.ToString, "")
              DBLayer.InsertDebugData(m_ds, cdata.ID, cdata.GraphObject.Name, cdata.GraphObject.AcadHandle, cdata.GraphObject.BlockName, cdata.GraphObject.RKVId, cdata.PropertyName, oldValue, newValue, cdata.OldRotation, cdata.NewRotation, cdata.IsDeleted, cdata.OldPosition, cdata.NewPosition, CHDate)
            End If
            ' New-item rows are logged without property data and with zero rotations. A row
            ' flagged both IS_CHANGE and IS_NEW produces two entries.
            If row!IS_NEW = True Then
              Dim newData As MarkupNewItem = DBLayer.DeSerializeChangeData(CType(row!DATA, Byte()))
              DBLayer.InsertDebugData(m_ds, newData.ID, newData.GraphObject.Name, newData.GraphObject.AcadHandle, newData.GraphObject.BlockName, newData.GraphObject.RKVId, "", "", "", 0, 0, False, Nothing, Nothing, CHDate)
            End If
          Next
        End If

      End If
    Catch ex As Exception
      LogHandler.ShowError(GetType(MarkupMain), "Fehler beim Schreiben der Debug-Daten." & vbCrLf & ex.ToString, ex)
    End Try
  End Sub
End Class
