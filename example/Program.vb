Imports System.Collections.Specialized
Imports System.Configuration
Imports Markup.Core
Imports TORTERIO
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure

''' <summary>
''' The start: does the host's part for GarlaRen, with the settings of App.config.
''' </summary>
Public Module Program

  Public Sub Main()
    log4net.Config.BasicConfigurator.Configure()
    Application.Run(Start(ConfigurationManager.AppSettings))
  End Sub

  ''' <summary>
  ''' Opens the database (a new one gets Markup.sql), signs the user in, hands the service and the data
  ''' provider to the host, opens the plan and returns the host's window with both panels.
  ''' </summary>
  Public Function Start(ByVal settings As NameValueCollection) As FormPlugins
    Dim dir = AppDomain.CurrentDomain.BaseDirectory
    Dim path = Function(key As String) IO.Path.Combine(dir, settings(key))
    Dim isNew = Not IO.File.Exists(path("Database"))
    Dim ds As New TORTERIODataSource(path("Database"))
    If isNew Then ds.Execute(IO.File.ReadAllText(IO.Path.Combine(dir, "Markup.sql")))
    XMLProject.ActiveProject = New XMLProject With {.DefaultDataSource = ds}
    DRARALIOSecure.DRARALIOSecurityProvider.CurrentUser = New DRARALIOSecure.DRARALIOUser With {.ID = settings("UserID"), .GroupLevel = settings("GroupLevel")}
    FMMarkup.SymbolsRootPath = path("Symbols")
    CloudServices.CloudServices.CurrentUser = If(settings("CloudFolder") = "", Nothing,
      New CloudServices.CloudUser With {.URL = path("CloudFolder"), .UserName = settings("CloudUser"), .Password = settings("CloudPassword")})

    PlugInManager.Instance = New PlugInManager
    PlugInManager.Instance.PlugIns("MarkupService") = New MarkupService
    Dim provider As New Flaechenmanagement.MarkupProvider(PlugInManager.Instance, ds)
    PlugInManager.Instance.DataProviders(provider.Name) = provider
    PlugInManager.Instance.OpenDrawing(path("Plan"))
    Return New FormPlugins(New MarkupMain, New MarkupPaletts)
  End Function
End Module
