Imports Markup.Core
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure.XMLDocument
Imports Xunit

''' <summary>
''' Each test gets a fresh host from the HostTest constructor and a deleted folder afterwards. The
''' tests share PlugInManager.Instance and XMLDoc.CurrentXMLDoc, so the assembly attribute runs them
''' one at a time.
''' </summary>
Public Class HostTests
  Inherits HostTest

  <Fact>
  Public Sub Start_ShowsBothPanelsOnTheSampleData_OnANewDatabaseToo()
    ' Counts only the tables listed in sqlite_master, so indexes and views on the database do not
    ' change the expected four.
    Assert.Equal(4, Ds.GetDataTable("SELECT * FROM sqlite_master WHERE type = 'table'").Rows.Count)
    ' XMLDoc adds the elements in the order they stand in the plan file, so this also checks that
    ' order.
    Assert.Equal({"Raum_101", "Tuer_101", "Tisch_101"}, XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects.Select(Function(g) g.Name))
    ' The plan was opened as EG.dwf, yet the filter is expected to hold the DWG name EG.dwg.
    Assert.Equal("EG.dwg", Main.ucMarkups.FilterDwgName)
    Assert.Equal(2, Panel(Of MarkupPaletts).tabPalets.TabCount)
    Main.cmdCreateMarkup.PerformClick()
    Main.cmdCreateMarkup.PerformClick()

    ' Start disposes the old host and starts a new one on the same database file, so whatever the
    ' two clicks stored must carry over to the new host.
    Start()
    Assert.Single(Main.ucMarkups.TreeView.Rows.OfType(Of MarkupHeaderNode))
  End Sub

  <Fact>
  Public Sub MarkupService_HandsTheNewPlanToTheEngine_WhichRecordsOnIt()
    ' OpenDrawing below is given OG.dwf, but XMLDoc swaps the extension for .xml, so this file is
    ' what gets read. Its element has no position attributes, and Val turns missing ones into 0.
    IO.File.WriteAllText(IO.Path.Combine(Dir, "OG.xml"), "<plan dwg=""OG.dwg""><element name=""Tuer_201"" handle=""2A1"" /></plan>")
    Main.cmdCreateMarkup.PerformClick()
    ' OpenDrawing sets CurrentXMLDoc and then calls XMLDocChanged on every plug-in and panel while
    ' a markup is active.
    PlugInManager.Instance.OpenDrawing(IO.Path.Combine(Dir, "OG.dwf"))
    ' GraphObjects.Add set the element's Owner, and the value differs from the old Nothing. So
    ' Change raises ElementChanged on the new document, which is the change the engine should
    ' record.
    XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects(0).RKVId = "T-201"
    Assert.Equal("OG.dwg", Rows("T_MARKUP_LAYER").Single!DWGNAME)
  End Sub

  <Fact>
  Public Sub MarkupProvider_HandsEachRecordToTheCollector_ThenAsksForColouring()
    Dim received As New List(Of (Receiver As String, Key As String, Data As Object))
    Dim recorder As New Recorder With {.Received = received}
    ' The indexer replaces any plug-in already under these names. PlugInManager.PublishInformation
    ' then delivers both receivers to the one recorder.
    PlugInManager.Instance.PlugIns("GarlaRen.DRARALIODataCollector") = recorder
    PlugInManager.Instance.PlugIns("Eigenschaftenfärbung") = recorder
    Dim provider = CType(PlugInManager.Instance.DataProviders("MarkupData"), Flaechenmanagement.MarkupProvider)
    Dim records As New DataTable
    records.Columns.Add("RKV_ID")
    records.Rows.Add("R-1")
    records.Rows.Add("R-2")

    provider.PublishData(records.Rows.Cast(Of DataRow).ToList)
    ' One message per record is expected, keyed by its RKV_ID, then a single message to the
    ' colouring plug-in with an empty key.
    Assert.Equal({"GarlaRen.DRARALIODataCollector:R-1", "GarlaRen.DRARALIODataCollector:R-2", "Eigenschaftenfärbung:"}, received.Select(Function(r) r.Receiver & ":" & r.Key))
    ' Each record must get its own dictionary, not one reused across records.
    Assert.NotSame(received(0).Data, received(1).Data)
    Assert.IsType(Of Dictionary(Of String, TORTERIO.PropertyValue))(received(0).Data)

    received.Clear()
    provider.PublishAllInternal(1, True)
    Assert.Equal("Eigenschaftenfärbung", received.Single.Receiver)
    ' TORTERIODataSource exposes no connection state, so the private field is read by reflection.
    Dim connection = GetType(TORTERIO.TORTERIODataSource).GetField("m_Connection", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Ds)
    Assert.Equal(ConnectionState.Open, connection.State)
    ' With Received set to Nothing, the recorder's Add throws NullReferenceException. The next run
    ' therefore meets a failing receiver, and the test expects the call not to throw and the
    ' connection to end up closed.
    recorder.Received = Nothing
    provider.PublishAllInternal(1, True)
    Assert.Equal(ConnectionState.Closed, connection.State)
  End Sub

  ''' <summary>
  ''' A plug-in that notes what the host passes on to it.
  ''' </summary>
  Private Class Recorder
    Implements IPlugIn
    ''' <summary>
    ''' The list is shared with the test, which reads and clears it between calls.
    ''' </summary>
    Public Received As List(Of (Receiver As String, Key As String, Data As Object))

    ''' <summary>
    ''' Sender is dropped; only the receiver, key and data are kept.
    ''' </summary>
    Public Sub PublishInformation(Receiver As String, Sender As String, Key As String, Data As Object) Implements IPlugIn.PublishInformation
      Received.Add((Receiver, Key, Data))
    End Sub

    Public Property ContainerForm As Form Implements IPlugIn.ContainerForm
    Public Property ContainerFormMenu As MenuStrip Implements IPlugIn.ContainerFormMenu
    Public Property DockingForm As WeifenLuo.WinFormsUI.Docking.IDockContent Implements IPlugIn.DockingForm
    Public Property PlugInManager As PlugInManager Implements IPlugIn.PlugInManager
    Public Event PlugInClosed As PlugInClosedHandler Implements IPlugIn.PlugInClosed
    Public Event PlugInError As PlugInErrorHandler Implements IPlugIn.PlugInError
    Public Sub XMLDocChanged(CurrXMLDoc As XMLDoc) Implements IPlugIn.XMLDocChanged
    End Sub
    Public Sub CollectedDataChanged(sender As Object) Implements IPlugIn.CollectedDataChanged
    End Sub
    Public Sub GraphDocChanged(GraphDoc As TORTERIO.TORTERIO2DEngine.TORTERIODocuments.ISHGDocument) Implements IPlugIn.GraphDocChanged
    End Sub
    Public Sub InitializeContainerForm() Implements IPlugIn.InitializeContainerForm
    End Sub
    Public Function InitializePlugIn(GraphDoc As TORTERIO.TORTERIO2DEngine.TORTERIODocuments.ISHGDocument, CurrXMLDoc As XMLDoc) As Boolean Implements IPlugIn.InitializePlugIn
      Return True
    End Function
    Public Function QueryInformation(Key As String, Queried As String, sender As String) As Object Implements IPlugIn.QueryInformation
      Return Nothing
    End Function
    Public Sub SelectedGraphElementsChanged(Elements As TORTERIO.TORTERIOCollections.TORTERIOHashArrayList) Implements IPlugIn.SelectedGraphElementsChanged
    End Sub
    Public Function ShutDownPlugIn() As Boolean Implements IPlugIn.ShutDownPlugIn
      ' Returning True lets FormPlugins.OnFormClosing close the host when the test disposes it.
      Return True
    End Function
    Public Sub UpgradeElementProperties(BaseElement As TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase, Values As TORTERIO.XMLStructure.TORTERIOTypeDescriptor) Implements IPlugIn.UpgradeElementProperties
    End Sub
    Public Sub UpgradeTypeDescriptorBeforSelect(SelectedObject As TORTERIO.XMLStructure.TORTERIOTypeDescriptor) Implements IPlugIn.UpgradeTypeDescriptorBeforSelect
    End Sub
  End Class
End Class
