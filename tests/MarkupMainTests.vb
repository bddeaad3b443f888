Imports Markup.Core
Imports TORTERIO
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure.XMLDocument
Imports Xunit

Public Class MarkupMainTests
  Inherits HostTest

  ''' <summary>
  ''' Typing the description and clicking cmdCreateMarkup starts a markup; the same button finishes
  ''' it on the next click (see Recorded), so callers must not call this while a markup is already
  ''' active unless they mean to finish it.
  ''' </summary>
  Private Sub Create(ByVal description As String)
    Main.txtDescription.Text = description
    Main.cmdCreateMarkup.PerformClick()
  End Sub

  ''' <summary>
  ''' Without a description the first T_MARKUP_HEADER row is returned, which is only unambiguous
  ''' while the test holds a single header; First throws when no row matches.
  ''' </summary>
  Private Function Header(Optional ByVal description As String = Nothing) As DataRow
    Return Rows("T_MARKUP_HEADER").First(Function(r) description Is Nothing OrElse r!DESCRIPTION = description)
  End Function

  ''' <summary>
  ''' Captions come back in the order the tree shows them, so assertions on this array also check
  ''' sorting: the Load test expects the header inserted last to come first.
  ''' </summary>
  Private Function Headers() As String()
    Return Main.ucMarkups.TreeView.Rows.OfType(Of MarkupHeaderNode).Select(Function(n) n.Text).ToArray
  End Function

  ''' <summary>
  ''' A RELEASED markup with a change of Tuer_101 and a new element.
  ''' </summary>
  Private Function Recorded() As Guid
    ' The first click starts the markup, so both edits below are recorded into it.
    Create("Umbau")
    Element("Tuer_101").RKVId = "T-999"
    XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects.Add(New TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase With {.Name = "Neu_1", .AcadHandle = "2B1", .BlockName = "Tisch"})
    ' The GUID is read while the markup is still active; callers use it to select the markup's
    ' layer rows, which are one change row and one new-element row.
    Dim uid = Markup.Core.Markup.Instance.MarkupGUID
    ' The second click finishes the markup, leaving it RELEASED.
    Main.cmdCreateMarkup.PerformClick()
    Return uid
  End Function

  <Fact>
  Public Sub Load_ShowsTheMarkupsTheUserMaySee_AndEditPropertiesUpToGroupLevel100()
    ' The fifth argument is 1 here and 2 for the other two headers; at group level 101 only the
    ' OPEN header with 2 disappears, while the FIXED one with 2 stays.
    DBLayer.InsertHeader(Ds, Guid.NewGuid, "eigenes", "OPEN", "EG.dwg", 1, Now)
    DBLayer.InsertHeader(Ds, Guid.NewGuid, "fremdes", "OPEN", "EG.dwg", 2, Now.AddMinutes(1))
    DBLayer.InsertHeader(Ds, Guid.NewGuid, "fixiertes", "FIXED", "EG.dwg", 2, Now.AddMinutes(2))
    Assert.Equal({"fixiertes", "fremdes", "eigenes"}, Headers)
    Assert.True(Main.mnuEditProperties.Available)
    Assert.Equal("EG.dwg", Main.ucMarkups.FilterDwgName)

    ' Restarting the host at group level 101 both hides a header and makes Edit Properties
    ' unavailable, while the default start shows all three headers and offers it.
    Start(groupLevel:=101)
    Assert.Equal({"fixiertes", "eigenes"}, Headers)
    Assert.False(Main.mnuEditProperties.Available)
    ' With no document the plan filter becomes "", whereas after loading it held the open plan's
    ' name.
    Main.XMLDocChanged(Nothing)
    Assert.Equal("", Main.ucMarkups.FilterDwgName)
  End Sub

  <Fact>
  Public Sub CreateMarkup_StartsWithTheDescription_AndFinishesOnTheSecondClick()
    Create("Umbau EG")
    Assert.Equal("OPEN", Header()!STATE)
    Assert.Equal("Umbau EG", Header()!DESCRIPTION)
    Assert.Equal("Markup abschließen", Main.cmdCreateMarkup.Text)
    Assert.Equal({"Umbau EG"}, Headers)

    Main.cmdCreateMarkup.PerformClick()
    Assert.Equal("RELEASED", Header()!STATE)
    Assert.Equal("", Main.txtDescription.Text)
    Assert.Equal("Markup anlegen", Main.cmdCreateMarkup.Text)
    Assert.Equal("RELEASED", Node(Of MarkupHeaderNode).State)
  End Sub

  <Fact>
  Public Sub Description_IsSavedWhenTheBoxLosesFocus()
    Create("alt")
    ' The description is written only when the box loses focus, so the header still holds "alt"
    ' while the box has focus and "neu" only after focus moves to the tree.
    Host.ActiveControl = Main.txtDescription
    Main.txtDescription.Text = "neu"
    Assert.Equal("alt", Header()!DESCRIPTION)
    Host.ActiveControl = Main.ucMarkups.TreeView
    Assert.Equal("neu", Header()!DESCRIPTION)
  End Sub

  <Fact>
  Public Sub Recording_PutsEachChangeOfThePlanUnderHeaderPlanAndElement()
    ' This rotation happens before any markup is active, so Tisch_101 must not appear in the
    ' recorded tree below.
    Element("Tisch_101").Rotation = 30
    Create("Umbau")
    Element("Tuer_101").RKVId = "T-999"
    Element("Tuer_101").Position = New PointF(1, 2)
    Element("Tuer_101").Rotation = 45
    ' Removing an element while recording shows up as a "gelöscht" node under that element.
    XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects.Remove("Raum_101")
    XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects.Add(New TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase With {.Name = "Neu_1", .BlockName = "Tisch"})

    Dim texts = Main.ucMarkups.TreeView.Rows.OfType(Of MarkupBaseNode).Select(Function(n) n.Text).ToArray
    ' The expected order is header, plan, the change group with each element followed by its
    ' property changes as old -> new, then the new elements group; e.g. Tuer_101 moved from {X=15,
    ' Y=10} to {X=1, Y=2}.
    Assert.Equal({"Umbau", "EG.dwg", "Änderungen", "Tuer_101", "RKVId: T-101 -> T-999", "Position: {X=15, Y=10} -> {X=1, Y=2}", "Rotation: 90 -> 45",
                  "Raum_101", "gelöscht", "Neue Elemente", "Neu_1"}, texts)
    Dim move = Node(Of MarkupElementChangeNode)("Position: {X=15, Y=10} -> {X=1, Y=2}").ChangedData
    Assert.Equal(New PointF(1, 2), move.NewPosition)
    Assert.Equal(90.0, Node(Of MarkupElementChangeNode)("Rotation: 90 -> 45").ChangedData.OldRotation)
    ' Every recorded layer row carries the file name of the document that was open while
    ' recording.
    Assert.All(Rows("T_MARKUP_LAYER"), Sub(r) Assert.Equal(XMLDoc.CurrentXMLDoc.FileName, r!DWFNAME))
  End Sub

  <Fact>
  Public Sub HeaderMenu_OffersWhatTheStateAllows()
    For Each state In {"OPEN", "RELEASED", "FIXED", "REVIEW", "INVALID"}
      ' Each header's description equals its state, so the state string also finds the node.
      DBLayer.InsertHeader(Ds, Guid.NewGuid, state, state, "EG.dwg", 1, Now)
    Next
    ' The four Enabled flags become one string in the order reactivate, close, invalid, cloud;
    ' e.g. "x-xx" for RELEASED means all but close are enabled.
    Dim offered = Function(state As String)
                    OpenMenu(Node(Of MarkupHeaderNode)(state), Main.cmnuMarkupHeader)
                    ' The flags are read while the menu is open on that node, and the menu is
                    ' closed again before the next state is tried.
                    Main.cmnuMarkupHeader.Close()
                    Return String.Concat({Main.mnuMarkReactivate, Main.mnuCloseMarkup, Main.mnuSetMarkupInvalid, Main.mnuSetMarkupCloud}.Select(Function(m) If(m.Enabled, "x", "-")))
                  End Function
    Assert.Equal("x-x-", offered("OPEN"))
    Assert.Equal("x-xx", offered("RELEASED"))
    Assert.Equal("x-x-", offered("FIXED"))
    Assert.Equal("-xx-", offered("REVIEW"))
    Assert.Equal("----", offered("INVALID"))
  End Sub

  <Fact>
  Public Sub Reopen_PlacesTheRecordedRowsIntoTheOpenPlan_AndWarnsOfTheRest()
    Dim uid = Recorded()
    ' This row names an element of another plan, OG.dwg, which the open plan lacks; reactivation
    ' therefore reports it as "OG.dwg: Tuer_201".
    DBLayer.InsertLayer(Ds, Guid.NewGuid, uid, "OG.dwg", "OG.xml", True, False, DBLayer.SerializeItemData(New MarkupChange With {.GraphObject = New TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase With {.Name = "Tuer_201"}}), 1, Now)
    ' Reopening the drawing drops the unsaved new element, so only reactivation can bring Neu_1
    ' back.
    PlugInManager.Instance.OpenDrawing(XMLDoc.CurrentXMLDoc.FileName)
    Assert.Null(Element("Neu_1"))

    Create("anderes")
    ' Reactivation is refused while another markup is active, and the header keeps its RELEASED
    ' state.
    Assert.Equal({"Bitte beenden Sie zuerst den aktiven Markupvorgang."}, Choose(Node(Of MarkupHeaderNode)("Umbau"), Main.mnuMarkReactivate, OK))
    Assert.Equal("RELEASED", Header("Umbau")!STATE)
    Main.cmdCreateMarkup.PerformClick()

    ' Reactivating puts the recorded change and new element back into the plan, reopens the header
    ' and restores its description in the box.
    Dim shown = Choose(Node(Of MarkupHeaderNode)("Umbau"), Main.mnuMarkReactivate, OK)
    Assert.Equal({"Einige Markupänderungen konnten im aktuellen Plan nicht gefunden werden." & vbCrLf & "OG.dwg: Tuer_201"}, shown)
    Assert.Equal("OPEN", Header("Umbau")!STATE)
    Assert.Equal("Umbau", Main.txtDescription.Text)
    Assert.Equal("T-999", Element("Tuer_101").RKVId)
    Assert.NotNull(Element("Neu_1"))
    Assert.True(Markup.Core.Markup.Instance.MarkupActive)
    Element("Tisch_101").RKVId = "M-999"
    ' Four rows: the two from Recorded, the OG.dwg row and the new change of Tisch_101 made after
    ' reactivation.
    Assert.Equal(4, DBLayer.SelectLayer(Ds, uid).Rows.Count)

    Main.cmdCreateMarkup.PerformClick()
    ' With automatic export set in the session, reactivation shows no dialog at all; Finally
    ' resets the flag even when the assertion fails.
    SessionService.Set("DrawingExport_AutoExport", True)
    Try
      Assert.Empty(Choose(Node(Of MarkupHeaderNode)("Umbau"), Main.mnuMarkReactivate))
    Finally
      SessionService.Set("DrawingExport_AutoExport", False)
    End Try
  End Sub

  <Fact>
  Public Sub HeaderMenu_SetsClosedInvalidFixed_ButNotOnTheActiveMarkup()
    DBLayer.InsertHeader(Ds, Guid.NewGuid, "Prüfung", "REVIEW", "EG.dwg", 1, Now)
    ' From REVIEW each of these items sets its state without any dialog, and the next pass starts
    ' from the state the previous one left.
    For Each pair In {(Main.mnuCloseMarkup, "CLOSED"), (Main.mnuSetMarkupInvalid, "INVALID"), (Main.mnuSetMarkupFixed, "FIXED")}
      Assert.Empty(Choose(Node(Of MarkupHeaderNode)("Prüfung"), pair.Item1))
      Assert.Equal(pair.Item2, Header("Prüfung")!STATE)
    Next

    Create("aktiv")
    ' Like reactivation, changing the state of the active markup is refused with the same message
    ' and the header stays OPEN.
    Assert.Equal({"Bitte beenden Sie zuerst den aktiven Markupvorgang."}, Choose(Node(Of MarkupHeaderNode)("aktiv"), Main.mnuSetMarkupFixed, OK))
    Assert.Equal("OPEN", Header("aktiv")!STATE)
  End Sub

  ''' <summary>
  ''' Clicks cloud export on the "Umbau" header, answering each modal form in turn with the given
  ''' actions, and returns the list Choose collects.
  ''' </summary>
  Private Function Export(ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
    Return Choose(Node(Of MarkupHeaderNode)("Umbau"), Main.mnuSetMarkupCloud, answers)
  End Function

  ''' <summary>
  ''' The document id goes into the "Dokument-ID" control inside the form's first child control;
  ''' setting DialogResult then closes the modal form with that result.
  ''' </summary>
  Private Shared Function CloudDialog(ByVal documentId As String, ByVal result As DialogResult) As Action(Of Form)
    Return Sub(f)
             f.Controls(0).Controls("Dokument-ID").Text = documentId
             f.DialogResult = result
           End Sub
  End Function

  <Fact>
  Public Sub CloudExport_UploadsTheMarkup_OnlySuccessSetsCloudExport()
    Dim uid = Recorded()
    Dim cloud = IO.Path.Combine(Dir, "Cloud")
    ' Cancelling yields one entry and no message after the dialog.
    Assert.Equal(1, Export(CloudDialog("D1", DialogResult.Cancel)).Count)
    ' A blank id is refused; the message is the second entry, after the dialog's own.
    Assert.Equal("Es wurde keine HID ausgewählt!", Export(CloudDialog(" ", DialogResult.OK), OK)(1))
    Assert.Equal("Der Export ist fehlgeschlagen!", Export(Sub(f)
                                                            ' Deleting the Cloud folder while the dialog is open
                                                            ' lets the id check pass but makes the upload fail.
                                                            IO.Directory.Delete(cloud, True)
                                                            CloudDialog("D1", DialogResult.OK)(f)
                                                          End Sub, OK)(1))
    Dim noConnection = "Es konnte keine Verbindung zu den CloudServices hergestellt werden, überprüfen Sie Ihre Einstellungen!"
    ' With the Cloud folder missing, the export stops before the dialog with the connection
    ' message; clearing CurrentUser gives the same message, and the user is put back afterwards.
    Assert.Equal({noConnection}, Export(OK))
    Dim user = CloudServices.CloudServices.CurrentUser
    CloudServices.CloudServices.CurrentUser = Nothing
    Assert.Equal({noConnection}, Export(OK))
    CloudServices.CloudServices.CurrentUser = user
    ' None of the failed attempts changes the header, which stays RELEASED.
    Assert.Equal("RELEASED", Header()!STATE)

    IO.Directory.CreateDirectory(cloud)
    Assert.Equal("Die Daten wurden erfolgreich exportiert.", Export(CloudDialog("D1", DialogResult.OK), OK)(1))
    Assert.Equal("CLOUDEXPORT", Header()!STATE)
    Dim uploaded As New DataSet
    ' A successful upload writes Markup_<uid>.xml under the chosen document id, holding the header
    ' and the two layer rows from Recorded.
    uploaded.ReadXml(IO.Path.Combine(cloud, "D1", "Markup_" & uid.ToString & ".xml"))
    Assert.Equal(uid, uploaded.Tables("T_MARKUP_HEADER").Rows(0)!UID)
    Assert.Equal(2, uploaded.Tables("T_MARKUP_LAYER").Rows.Count)
  End Sub

  <Fact>
  Public Sub ShowInPlan_OpensTheDwfZoomsAndSelects_AndEnablesThePanelAgain()
    Recorded()
    Dim before = XMLDoc.CurrentXMLDoc
    ' Zooming on an element reopens the same file as a new document object and marks the element,
    ' whose handle here is 1A2.
    Assert.Empty(Choose(Node(Of MarkupElementNode)("Tuer_101"), Main.mnuZoomOnElement))
    Assert.NotSame(before, XMLDoc.CurrentXMLDoc)
    Assert.Equal(before.FileName, XMLDoc.CurrentXMLDoc.FileName)
    Assert.Equal("1A2", XMLDoc.CurrentXMLDoc.GraphDoc.MarkedElement.AcadHandle)

    IO.File.Delete(before.FileName)
    ' When the file is missing a single message is shown, and afterwards the main panel is enabled
    ' again.
    Assert.Single(Choose(Node(Of MarkupElementChangeNode), Main.mnuZoomOnElement, OK))
    Assert.True(Main.Enabled)
  End Sub

  <Fact>
  Public Sub Delete_IsOfferedForTheActiveMarkup_AndRemovesRowElementAndNode()
    Recorded()
    ' For a finished markup, Delete is not offered on a new element.
    OpenMenu(Node(Of MarkupElementNewItemNode), Main.cmnuElement)
    Assert.False(Main.mnuDeleteElement.Available)
    Main.cmnuElement.Close()

    Create("aktiv")
    XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects.Add(New TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase With {.Name = "Neu_2", .BlockName = "Stuhl"})
    OpenMenu(Node(Of MarkupElementNewItemNode)("Neu_2"), Main.cmnuElement)
    Assert.True(Main.mnuDeleteElement.Available)
    ' After confirming with Yes the element leaves the plan, its node leaves the tree and its
    ' layer row is removed; the active markup had only this row, so its layer table ends up empty.
    Assert.Single(Modal(Sub() Click(Main.mnuDeleteElement), Press(DialogResult.Yes)))
    Assert.Null(Element("Neu_2"))
    Assert.DoesNotContain(Main.ucMarkups.TreeView.Rows.OfType(Of MarkupBaseNode), Function(n) n.Text = "Neu_2")
    Assert.Empty(DBLayer.SelectLayer(Ds, Markup.Core.Markup.Instance.MarkupGUID).Rows)
  End Sub

  <Fact>
  Public Sub EditProperties_OkStoresTheRkvId_CancelNot()
    Dim uid = Recorded()
    ' Each stored RKVId is read back by deserializing the DATA column of the markup's layer rows.
    Dim storedRkvIds = Function() DBLayer.SelectLayer(Ds, uid).Rows.Cast(Of DataRow).Select(Function(r) DBLayer.DeSerializeChangeData(r!DATA).GraphObject.RKVId).ToArray
    Dim edit = Function(rkvId As String, result As DialogResult) CType(Sub(f As Form)
                                                                          CType(f, fEditProperties).Element.RKVId = rkvId
                                                                          f.DialogResult = result
                                                                        End Sub, Action(Of Form))

    OpenMenu(Node(Of MarkupElementChangeNode), Main.cmnuElement)
    ' OK shows the properties form and then a message that the markup changed.
    Assert.Equal({"Eigenschaften bearbeiten", "Markup wurde verändert!"}, Modal(Sub() Click(Main.mnuEditProperties), edit("R-1", DialogResult.OK), OK))
    OpenMenu(Node(Of MarkupElementNewItemNode), Main.cmnuElement)
    Modal(Sub() Click(Main.mnuEditProperties), edit("R-2", DialogResult.OK), OK)
    OpenMenu(Node(Of MarkupElementChangeNode), Main.cmnuElement)
    ' Cancel stores nothing, so the change row keeps R-1.
    Modal(Sub() Click(Main.mnuEditProperties), edit("R-3", DialogResult.Cancel))
    ' The expected order follows the row order SelectLayer returns.
    Assert.Equal({"R-2", "R-1"}, storedRkvIds())
  End Sub

  <Fact>
  Public Sub OpenPlan_OpensTheLayersPlan_OrTellsItIsMissing()
    Recorded()
    Dim before = XMLDoc.CurrentXMLDoc
    ' Opening the layer's plan replaces the current document object without any dialog.
    Assert.Empty(Choose(Node(Of MarkupLayerNode)("EG.dwg"), Main.mnuOpenPlan))
    Assert.NotSame(before, XMLDoc.CurrentXMLDoc)

    IO.File.Delete(before.FileName)
    ' Once the plan file is gone, the same menu shows only the missing-plan message.
    Assert.Equal({"Der Plan kann nicht gefunden werden!"}, Choose(Node(Of MarkupLayerNode)("EG.dwg"), Main.mnuOpenPlan, OK))
  End Sub

  <Fact>
  Public Sub WriteDebug_WritesTheChangeAndNewRowsOfThePlan()
    Recorded()
    Assert.Empty(Choose(Node(Of MarkupLayerNode)("EG.dwg"), Main.tsmiWriteDebug))
    Dim debug = Rows("T_MARKUP_DEBUG")
    ' WriteDebug writes one row per recorded row: the RKVId change has its property name, and the
    ' new element has an empty one.
    Assert.Equal({"RKVId", ""}, debug.Select(Function(r) r!PROPERTYNAME.ToString).OrderByDescending(Function(p) p))
    Assert.Equal("T-999", debug.First(Function(r) r!PROPERTYNAME = "RKVId")!NEWVALUE)
  End Sub

  <Fact>
  Public Sub QueryInformation_AnswersWhetherAMarkupIsActive()
    ' "IsMarkupActive" answers with a Boolean; any other question returns Nothing.
    Assert.Equal(False, Main.QueryInformation("IsMarkupActive", "", ""))
    Create("aktiv")
    Assert.Equal(True, Main.QueryInformation("IsMarkupActive", "", ""))
    Assert.Null(Main.QueryInformation("Anderes", "", ""))
  End Sub

  <Fact>
  Public Sub ClosingTheHost_AsksWhileAMarkupIsActive_NoKeepsItOpen_YesFinishes()
    Create("aktiv")
    ' While a markup is active, closing asks first; No cancels the close, so the host stays
    ' visible and the header stays OPEN.
    Assert.Equal({"Ein Markup ist noch aktiv!" & vbCrLf & "Wollen Sie RKV-View wirklich beenden?"}, Modal(AddressOf Host.Close, Press(DialogResult.No)))
    Assert.True(Host.Visible)
    Assert.Equal("OPEN", Header()!STATE)

    ' Yes finishes the markup before the host is disposed, and the tree view layout is saved to
    ' ucMarkupTree.view.
    Modal(AddressOf Host.Close, Press(DialogResult.Yes))
    Assert.True(Host.IsDisposed)
    Assert.Equal("RELEASED", Header()!STATE)
    Assert.True(IO.File.Exists(IO.Path.Combine(Dir, "GarlaRen", "ucMarkupTree.view")))
  End Sub

  <Fact>
  Public Sub Tree_FiltersOnTheOpenPlan_SyncsFromTheCloud_AndKeepsItsView()
    Dim uid = Recorded()
    DBLayer.InsertHeader(Ds, Guid.NewGuid, "OG", "OPEN", "OG.dwg", 1, Now)
    Dim filter = Main.ucMarkups.Controls.OfType(Of Panel).Single.Controls.OfType(Of CheckBox).Single
    ' The checkbox limits the tree to headers of the open plan's file, so the OG.dwg header is
    ' hidden.
    filter.Checked = True
    Assert.Equal({"Umbau"}, Headers)
    ' With no document the plan filter is empty, so both headers show again.
    Main.XMLDocChanged(Nothing)
    Assert.Equal({"OG", "Umbau"}, Headers)
    Main.ucMarkups.TreeView.Columns(1).Width = 123
    Main.ucMarkups.SaveView()

    Export(CloudDialog("D1", DialogResult.OK), OK)
    ' A second database starts empty, but the filter checkbox and column width come back from the
    ' saved view.
    Start(database:="zweite.db")
    filter = Main.ucMarkups.Controls.OfType(Of Panel).Single.Controls.OfType(Of CheckBox).Single
    Assert.True(filter.Checked)
    Assert.Equal(123, Main.ucMarkups.TreeView.Columns(1).Width)
    Assert.Empty(Headers)
    ' The panel's button pulls the exported markup from the cloud: the header arrives in state
    ' REVIEW together with its two layer rows.
    Main.ucMarkups.Controls.OfType(Of Panel).Single.Controls.OfType(Of Button).Single.PerformClick()
    Assert.Equal("REVIEW", Header("Umbau")!STATE)
    Assert.Equal(2, DBLayer.SelectLayer(Ds, uid).Rows.Count)
    Assert.Equal({"Umbau"}, Headers)
  End Sub

  <Fact>
  Public Sub HeaderHelp_TellsThereIsNoHelp()
    ' The help button sits in the ucHeader on panTop, which is shown first.
    Main.panTop.Visible = True
    Dim help = Main.panTop.Controls.OfType(Of ucHeader).Single.Controls.OfType(Of Button).Single
    Assert.Equal({"Derzeit ist leider keine Hilfe für dieses Modul vorhanden."}, Modal(AddressOf help.PerformClick, OK))
  End Sub
End Class
