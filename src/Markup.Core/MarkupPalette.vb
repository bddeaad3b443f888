Imports TORTERIO
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure.XMLDocument
Imports TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects

''' <summary>
''' The symbol palettes: each sub-folder of FMMarkup.SymbolsRootPath is a palette, each image in it a
''' symbol.
''' </summary>
Public Class MarkupPalette
  Private Shared ReadOnly ImageTypes As String() = {".png", ".jpg", ".jpeg", ".bmp", ".gif"}

  ''' <summary>
  ''' Palette name -> folder.
  ''' </summary>
  Public Property Paletts As New Dictionary(Of String, String)
  ''' <summary>
  ''' Palette name -> its symbols.
  ''' </summary>
  Public Property PalettsItems As New Dictionary(Of String, List(Of PaletteItem))

  Public Sub New()
    LoadPaletts()
  End Sub

  Public Function LoadPalettsAsync() As Task
    Return Task.Run(AddressOf LoadPaletts)
  End Function

  Private Sub LoadPaletts()
    Dim folders As New Dictionary(Of String, String)
    Dim symbols As New Dictionary(Of String, List(Of PaletteItem))
    If IO.Directory.Exists(FMMarkup.SymbolsRootPath) Then
      For Each folder In IO.Directory.GetDirectories(FMMarkup.SymbolsRootPath).OrderBy(Function(f) f)
        Dim name = IO.Path.GetFileName(folder)
        folders(name) = folder
        symbols(name) = (From f In IO.Directory.GetFiles(folder).OrderBy(Function(x) x) Where ImageTypes.Contains(IO.Path.GetExtension(f).ToLower)
                         Select New PaletteItem With {.Thumbnail = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(f))),
                                                      .Item = New ISHGBase With {.BlockName = IO.Path.GetFileNameWithoutExtension(f)}}).ToList
      Next
    End If
    PalettsItems = symbols
    Paletts = folders
  End Sub

  ''' <summary>
  ''' Places the symbol as a new element at the point the host picks, into the current plan, where the
  ''' active markup records it. Nothing places nothing.
  ''' </summary>
  Public Sub DrawItem(ByVal item As PaletteItem)
    If item Is Nothing Then Return
    Dim handle = Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper
    XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects.Add(New ISHGBase With {.Name = item.Item.BlockName & "_" & handle, .AcadHandle = handle,
                                                                      .BlockName = item.Item.BlockName, .Position = PlugInManager.Instance.PickPoint})
  End Sub
End Class

Public Class PaletteItem
  Public Property Thumbnail As Image
  ''' <summary>
  ''' An element holding the symbol's BlockName.
  ''' </summary>
  Public Property Item As ISHGBase
End Class

Public Class FMMarkup
  Public Shared Property SymbolsRootPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Symbole")

  ''' <summary>
  ''' T_MARKUP_SYMBOL is replaced by all palette items.
  ''' </summary>
  Public Shared Sub AllPaletteItemsToDb(ByVal ds As TORTERIODataSource)
    ds.Execute("DELETE FROM T_MARKUP_SYMBOL")
    For Each palette In Markup.Instance.Paletts.PalettsItems
      For Each item In palette.Value
        Using ms As New IO.MemoryStream
          item.Thumbnail.Save(ms, Imaging.ImageFormat.Png)
          ds.Execute("INSERT INTO T_MARKUP_SYMBOL (PALETTE, BLOCKNAME, THUMBNAIL) VALUES (@p0, @p1, @p2)", palette.Key, item.Item.BlockName, ms.ToArray)
        End Using
      Next
    Next
  End Sub
End Class
