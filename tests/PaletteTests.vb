Imports Markup.Core
Imports TORTERIO.XMLStructure.XMLDocument
Imports Xunit

Public Class PaletteTests
  Inherits HostTest

  ''' <summary>
  ''' The palettes panel is found through the host's Panel helper on every access, so a rebuilt
  ''' panel is picked up.
  ''' </summary>
  Private ReadOnly Property Palettes As MarkupPaletts
    Get
      Return Panel(Of MarkupPaletts)()
    End Get
  End Property

  Private Function Tabs() As String()
    ' Tab captions in display order; tests expect them sorted by palette name.
    Return Palettes.tabPalets.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray
  End Function

  Private Function Symbols() As TORTERIO.TORTERIO_DataGridView
    ' The symbol grid of the selected tab: cell 0 holds the image and cell 1 the symbol name.
    Return CType(Palettes.tabPalets.SelectedTab.Controls(0), ucPalette).dgSymbols
  End Function

  <Fact>
  Public Sub Load_ShowsATabPerPaletteWithItsSymbols_AndTheFilterNarrowsThem()
    Assert.Equal({"Moebel", "Tueren"}, Tabs)
    Dim palette = CType(Palettes.tabPalets.SelectedTab.Controls(0), ucPalette)
    Assert.Equal({"Stuhl", "Tisch"}, Symbols.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value))
    Assert.IsAssignableFrom(Of Image)(Symbols.Rows(0).Cells(0).Value)
    ' Setting PaletteName swaps the symbols shown in the same palette control.
    palette.PaletteName = "Tueren"
    Assert.Equal({"Drehtuer", "Schiebetuer"}, Symbols.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value))
    palette.dgFilter.Text = "Sch"
    ' The filter is applied asynchronously, so the test waits until one row is left.
    WaitFor(Function() Symbols.Rows.Count = 1)
    Assert.Equal("Schiebetuer", Symbols.Rows(0).Cells(1).Value)
  End Sub

  <Fact>
  Public Sub Draw_PlacesTheChosenSymbolIntoThePlanAndTheMarkup_OrAsksForOne()
    ' Without an active markup, Draw only asks for one.
    Assert.Equal({"Bitte eröffnen Sie zuerst einen Markupvorgang."}, Modal(AddressOf Palettes.cmdDraw.PerformClick, OK))
    Main.cmdCreateMarkup.PerformClick()
    XMLDoc.CurrentXMLDoc.GraphDoc.MarkedElement = XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects(0)
    Dim changed = 0
    ' The counter proves that selecting a grid row raises SelectedSymbolChanged.
    AddHandler CType(Palettes.tabPalets.SelectedTab.Controls(0), ucPalette).SelectedSymbolChanged, Sub() changed += 1
    ' Row 1 is "Tisch", since the first palette lists Stuhl then Tisch.
    Symbols.Rows(1).Selected = True
    Assert.True(changed > 0)
    Palettes.cmdDraw.PerformClick()
    Dim placed = XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects.Last
    Assert.Equal("Tisch", placed.BlockName)
    Assert.Equal(New PointF(10, 10), placed.Position)
    ' Placing a symbol records a single layer row flagged IS_NEW, whose data holds the placed
    ' object.
    Dim row = Rows("T_MARKUP_LAYER").Single
    Assert.True(row!IS_NEW)
    Assert.Equal(placed.Name, CType(DBLayer.DeSerializeChangeData(row!DATA), MarkupNewItem).GraphObject.Name)

    For Each folder In IO.Directory.GetDirectories(IO.Path.Combine(Dir, "Symbole"))
      IO.Directory.Delete(folder, True)
    Next
    ' With every palette folder deleted, refresh rebuilds no tabs, and Draw then places nothing,
    ' so the last object is still the one placed before.
    Palettes.cmdRefresh.PerformClick()
    WaitFor(Function() Tabs.Length = 0)
    Palettes.cmdDraw.PerformClick()
    Assert.Same(placed, XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects.Last)
  End Sub

  <Fact>
  Public Sub Import_WritesAllSymbols_OrShowsTheError()
    Assert.Equal({"Symbolpaletten erfolgreich importiert!"}, Modal(AddressOf Palettes.cmbImportDB.PerformClick, OK))
    ' The import writes one row per symbol across all palettes.
    Assert.Equal({"Drehtuer", "Schiebetuer", "Stuhl", "Tisch"}, Rows("T_MARKUP_SYMBOL").Select(Function(r) r!BLOCKNAME.ToString).OrderBy(Function(n) n))

    ' Dropping the table makes the import fail, and the shown message begins with the import error
    ' text.
    Ds.Execute("DROP TABLE T_MARKUP_SYMBOL")
    Assert.StartsWith("Fehler beim Importieren der Symbolpaletten.", Modal(AddressOf Palettes.cmbImportDB.PerformClick, OK).Single)
  End Sub

  <Fact>
  Public Sub OpenFolder_ShowsTheErrorWhenTheFolderCannotBeOpened()
    ' An empty root path makes opening the palette folder fail with the error message.
    FMMarkup.SymbolsRootPath = ""
    Assert.Equal({"Fehler beim öffnen des Symbolpalettenverzeichnis."}, Modal(AddressOf Palettes.mnuOpenPaletteFolder.PerformClick, OK))
  End Sub

  <Fact>
  Public Sub Refresh_RereadsThePalettesAndRebuildsTheTabs()
    Assert.Equal({"Moebel", "Tueren"}, Tabs)
    Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(Dir, "Symbole", "Fenster")).FullName
    ' A new folder holding one image becomes a new tab on refresh, sorted first as "Fenster", and
    ' the symbol takes the file name without its extension.
    IO.File.Copy(IO.Path.Combine(Dir, "Symbole", "Moebel", "Tisch.png"), IO.Path.Combine(folder, "Fluegel.png"))
    Palettes.cmdRefresh.PerformClick()
    WaitFor(Function() Tabs.Length = 3)
    Assert.Equal({"Fenster", "Moebel", "Tueren"}, Tabs)
    Assert.Equal("Fluegel", Symbols.Rows(0).Cells(1).Value)
  End Sub
End Class
