' Shows the markup symbol palettes as tabs, one per palette name reported by the Markup singleton,
' each tab hosting a ucPalette that is filled from that name. The constructor captures the
' security policy, the current user ID and the active project's default data source, and Load then
' builds the tabs. The draw button passes the selected tab's symbol to the palette drawing only
' while a markup session is active. The refresh button reloads the palettes asynchronously before
' rebuilding every tab, and the import button writes all palette items to the captured data
' source.
Imports TORTERIO.XMLStructure.XMLDocument
Imports TORTERIO.XMLStructure.Extensions
Imports TORTERIO.XMLStructure.Enums
Imports TORTERIO.XMLStructure.Constants
Imports TORTERIO.XMLStructure.XMLProject
Imports TORTERIO.XMLStructure.XMLDataTypes
Imports TORTERIO.XMLStructure

Imports DRARALIOSecure.DRARALIOSecurity.Events
Imports TORTERIO.BLL.DRARALIO.EventArguments
Imports TORTERIO
Imports TORTERIO.BLL
Imports Markup.Core
<TORTERIO.PlugInLib.SecurityInfo("Markup")> _
<TORTERIO.PlugInLib.PlugInInfo("Symbolpaletten", True, "Markup Symbolpaletten", False, "", True)> _
Public Class MarkupPaletts
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC

    ''' <summary>
    ''' Data source taken once at construction; the database import uses it, so a later project
    ''' switch is not picked up.
    ''' </summary>
    Private m_ds As TORTERIODataSource
    Private m_ReportWindows As Dictionary(Of Guid, BLL.DRARALIO.FReports) = New Dictionary(Of Guid, BLL.DRARALIO.FReports)
    Private m_SecPolicy As DRARALIOSecurityPolicy

    Public Const ProvidedName As String = "Markup"

    Private m_UserID As Integer

    Private m_Eigenschaften As TORTERIO.TORTERIOPropertyGrid


    Private m_CommandExecuted As Boolean

    ''' <summary>
    ''' Maps each palette name to its control; it is cleared together with the tab pages so that the
    ''' two stay in step.
    ''' </summary>
    Private m_Tabs As Dictionary(Of String, ucPalette) = New Dictionary(Of String, ucPalette)

    Private ReadOnly Property CurrentSelectedSymbol As Markup.Core.PaletteItem
        Get
            ' Nothing when no palette tab exists; otherwise the tab's first control is the ucPalette
            ' added in LoadPaletts.
            If tabPalets.SelectedTab Is Nothing Then Return Nothing
            Return DirectCast(tabPalets.SelectedTab.Controls(0), ucPalette).SelectedSymbol
        End Get
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_SecPolicy = TORTERIO.BLL.DRARALIO.DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedName)
        m_UserID = BLL.DRARALIO.DRARALIOSecurityProvider.CurrentUser.ID
        m_ds = XMLProject.ActiveProject.DefaultDataSource

    End Sub

    Private Sub MarkupPaletts_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        LoadBerechtigung()
        ' Runs before LoadPaletts, so the current document is handled before any palette tab
        ' exists.
        XMLDocChanged(XMLDoc.CurrentXMLDoc)

        LoadPaletts()
    End Sub

    Private Sub LoadHeader()
    End Sub

    Private Sub LoadBerechtigung()

    End Sub


    Private Sub LoadPaletts()
        Try
            ' ToList takes a snapshot first, so disposing pages does not change the collection
            ' while it is being enumerated.
            For Each page As TabPage In tabPalets.TabPages.Cast(Of TabPage).ToList
                page.Dispose()
            Next
            tabPalets.TabPages.Clear()
            m_Tabs.Clear()

            For Each paletteName As String In Markup.Core.Markup.Instance.Paletts.Paletts.Keys

                ' Skips a name that already has a tab, so each palette name gets only one tab.
                If Not m_Tabs.ContainsKey(paletteName) Then

                    ' A fresh GUID gives the tab page a unique lookup key for the next line,
                    ' independent of the displayed palette name.
                    Dim key = Guid.NewGuid.ToString

                    tabPalets.TabPages.Add(key, paletteName)
                    Dim TabPage = tabPalets.TabPages(key)

                    ' The ucPalette must be the tab's first control, because CurrentSelectedSymbol
                    ' reads Controls(0).
                    Dim ucP As New ucPalette
                    TabPage.Controls.Add(ucP)
                    TabPage.BackColor = Drawing.Color.White
                    ucP.Dock = DockStyle.Fill

                    m_Tabs.Add(paletteName, ucP)

                    'Bind SymbolChanged event
                    AddHandler ucP.SelectedSymbolChanged, AddressOf SelectedSymbolChanged


                    'Fill UC
                    ucP.PaletteName = paletteName

                End If
            Next

        Catch ex As Exception
            LogHandler.ShowError(GetType(MarkupPaletts), "Fehler beim laden der Paletten." & vbNewLine & ex.Message, ex)
        End Try
    End Sub


    Private Sub SelectedSymbolChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub cmdDraw_Click(sender As Object, e As EventArgs) Handles cmdDraw.Click
        ' Drawing only makes sense inside an open markup session; otherwise the user is told to
        ' start one first.
        If Markup.Core.Markup.Instance.MarkupActive Then
            Markup.Core.Markup.Instance.Paletts.DrawItem(CurrentSelectedSymbol)
        Else
            MsgBox("Bitte eröffnen Sie zuerst einen Markupvorgang.", MsgBoxStyle.Information, "Symbol setzten...")
        End If
    End Sub

    Private Sub cmbImportDB_Click(sender As Object, e As EventArgs) Handles cmbImportDB.Click
        Try
            ' Exceptions from the import are shown through the log handler, so the success message
            ' appears only if no exception occurs.
            FMMarkup.AllPaletteItemsToDb(m_ds)
            MsgBox("Symbolpaletten erfolgreich importiert!", MsgBoxStyle.Information)
        Catch ex As Exception
            LogHandler.ShowError(GetType(MarkupPaletts), "Fehler beim Importieren der Symbolpaletten." & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    Private Sub mnuOpenPaletteFolder_Click(sender As Object, e As EventArgs) Handles mnuOpenPaletteFolder.Click
        Try
            ' Process.Start with a folder path opens that folder in the system shell.
            Process.Start(FMMarkup.SymbolsRootPath)
        Catch ex As Exception
            LogHandler.ShowError(GetType(MarkupPalette), "Fehler beim öffnen des Symbolpalettenverzeichnis.", ex)
        End Try
    End Sub


    Private Async Sub cmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click
        Try
            ' Await keeps the UI responsive while the palettes reload, and the tabs are rebuilt
            ' only after loading finishes; a failure in either step is caught below.
            Await Markup.Core.Markup.Instance.Paletts.LoadPalettsAsync
            LoadPaletts()
        Catch ex As Exception
            LogHandler.ShowError(GetType(MarkupPaletts), "Fehler beim laden der Paletten." & vbNewLine & ex.Message, ex)
        End Try
    End Sub
End Class
