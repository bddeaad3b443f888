Imports System.Collections.Specialized
Imports System.Reflection
Imports Markup.Core
Imports TORTERIO
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure
Imports TORTERIO.XMLStructure.XMLDocument
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts the example's host on a copy of the sample data with a new database; modal windows
''' are answered from the test.
''' </summary>
Public MustInherit Class HostTest
  Implements IDisposable

  Protected ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "garlaren-" & Guid.NewGuid.ToString("N"))
  Protected Host As FormPlugins

  Protected Sub New()
    For Each f In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample"), "*", IO.SearchOption.AllDirectories)
      Dim target = Dir & f.Substring(f.IndexOf("Sample") + 6)
      IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
      IO.File.Copy(f, target)
    Next
    Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Dir)
    Start()
    Markup.Core.Markup.Instance.Paletts.LoadPalettsAsync.Wait()
  End Sub

  ''' <summary>
  ''' Starts the host anew, as the example does, with the test's settings.
  ''' </summary>
  Protected Sub Start(Optional ByVal groupLevel As Integer = 100, Optional ByVal database As String = "markup.db")
    Host?.Dispose()
    Host = GarlaRen.Example.Program.Start(New NameValueCollection From {{"Database", IO.Path.Combine(Dir, database)}, {"Plan", IO.Path.Combine(Dir, "EG.dwf")},
      {"Symbols", IO.Path.Combine(Dir, "Symbole")}, {"UserID", "1"}, {"GroupLevel", groupLevel.ToString}, {"CloudFolder", IO.Path.Combine(Dir, "Cloud")}, {"CloudUser", "planer"}})
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    If Markup.Core.Markup.Instance.MarkupActive Then Markup.Core.Markup.Instance.CloseMarkup()
    Host.Dispose()
    IO.Directory.Delete(Dir, True)
  End Sub

  Protected ReadOnly Property Ds As TORTERIODataSource
    Get
      Return XMLProject.ActiveProject.DefaultDataSource
    End Get
  End Property

  ''' <summary>
  ''' The host's panel of that type, loaded by showing the host.
  ''' </summary>
  Protected Function Panel(Of T As AbstractPlugInUC)() As T
    If Not Host.Visible Then Host.Show()
    Return Host.Controls.OfType(Of T).Single
  End Function

  Protected ReadOnly Property Main As MarkupMain
    Get
      Return Panel(Of MarkupMain)()
    End Get
  End Property

  Protected Shared Function Element(ByVal name As String) As TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase
    Return XMLDoc.CurrentXMLDoc.GraphDoc.GraphObjects.FirstOrDefault(Function(g) g.Name = name)
  End Function

  Protected Function Rows(ByVal table As String) As DataRow()
    Return Ds.GetDataTable("SELECT * FROM " & table).Select
  End Function

  Protected Function Node(Of T As MarkupBaseNode)(Optional ByVal text As String = Nothing) As T
    Return Main.ucMarkups.TreeView.Rows.OfType(Of T).First(Function(n) text Is Nothing OrElse n.Text = text)
  End Function

  ''' <summary>
  ''' Selects the row and opens the menu of its kind, as a right click does.
  ''' </summary>
  Protected Sub OpenMenu(ByVal row As MarkupBaseNode, ByVal menu As ContextMenuStrip)
    Main.ucMarkups.TreeView.ClearSelection()
    row.Selected = True
    menu.Show(Main, Point.Empty)
  End Sub

  ''' <summary>
  ''' Opens the row's menu and clicks the item; the modal windows that open meanwhile get the answers.
  ''' </summary>
  Protected Function Choose(ByVal row As MarkupBaseNode, ByVal item As ToolStripMenuItem, ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
    OpenMenu(row, item.Owner)
    Return Modal(Sub() Click(item), answers)
  End Function

  ''' <summary>
  ''' Clicks a menu item as the mouse does: its menu's ItemClicked, then its Click.
  ''' </summary>
  Protected Shared Sub Click(ByVal item As ToolStripMenuItem)
    GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(item.Owner, {New ToolStripItemClickedEventArgs(item)})
    item.PerformClick()
  End Sub

  Protected Shared Function Press(ByVal result As DialogResult) As Action(Of Form)
    Return Sub(f) f.DialogResult = result
  End Function

  Protected Shared ReadOnly OK As Action(Of Form) = Press(DialogResult.OK)

  ''' <summary>
  ''' Runs act; each modal window that opens meanwhile goes to the next answer (Cancel when none is
  ''' left). Returns the texts of the windows.
  ''' </summary>
  Protected Shared Function Modal(ByVal act As Action, ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
    Dim shown As New List(Of String)
    Dim answered As New HashSet(Of Form)
    Using t As New Timer With {.Interval = 50}
      AddHandler t.Tick, Sub()
                           Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso Not answered.Contains(x))
                           If f Is Nothing Then Return
                           answered.Add(f)
                           shown.Add(If(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f), f.Text))
                           Dim answer = If(shown.Count <= answers.Length, answers(shown.Count - 1), Press(DialogResult.Cancel))
                           answer(f)
                         End Sub
      t.Start()
      act()
    End Using
    Return shown
  End Function

  Protected Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
    Dim till = Now.AddSeconds(10)
    Do Until condition() OrElse Now > till
      Application.DoEvents()
      Threading.Thread.Sleep(20)
    Loop
    Assert.True(condition())
  End Sub
End Class
