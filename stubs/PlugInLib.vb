' Stand-in for the plan viewer host's plug-in library (TORTERIO.PlugInLib): the plug-in contracts and the
' host's plug-in manager, so that GarlaRen's panels and service run without the host.
Imports TORTERIO.XMLStructure
Imports TORTERIO.XMLStructure.XMLDocument
Imports TORTERIO.TORTERIO2DEngine.TORTERIODocuments
Imports TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects

Namespace TORTERIO.PlugInLib

  ''' <summary>
  ''' Base of a panel that the host shows.
  ''' </summary>
  Public Class AbstractPlugInUC
    Inherits UserControl

    Public Overridable Sub XMLDocChanged(ByVal CurrXMLDoc As XMLDoc)
    End Sub

    Public Overridable Function QueryInformation(ByVal Key As String, ByVal Queried As String, ByVal sender As String) As Object
      Return Nothing
    End Function
  End Class

  Public Interface IPlugIn
    Sub XMLDocChanged(ByVal CurrXMLDoc As XMLDoc)
    Sub CollectedDataChanged(ByVal sender As Object)
    Property ContainerForm As Form
    Property ContainerFormMenu As MenuStrip
    Property DockingForm As WeifenLuo.WinFormsUI.Docking.IDockContent
    Sub GraphDocChanged(ByVal GraphDoc As ISHGDocument)
    Sub InitializeContainerForm()
    Function InitializePlugIn(ByVal GraphDoc As ISHGDocument, ByVal CurrXMLDoc As XMLDoc) As Boolean
    Event PlugInClosed As PlugInClosedHandler
    Event PlugInError As PlugInErrorHandler
    Property PlugInManager As PlugInManager
    Sub PublishInformation(ByVal Receiver As String, ByVal Sender As String, ByVal Key As String, ByVal Data As Object)
    Function QueryInformation(ByVal Key As String, ByVal Queried As String, ByVal sender As String) As Object
    Sub SelectedGraphElementsChanged(ByVal Elements As TORTERIOCollections.TORTERIOHashArrayList)
    Function ShutDownPlugIn() As Boolean
    Sub UpgradeElementProperties(ByVal BaseElement As ISHGBase, ByVal Values As TORTERIOTypeDescriptor)
    Sub UpgradeTypeDescriptorBeforSelect(ByVal SelectedObject As TORTERIOTypeDescriptor)
  End Interface

  Public Delegate Sub PlugInClosedHandler(ByVal sender As Object)
  Public Delegate Sub PlugInErrorHandler(ByVal sender As Object, ByVal ex As Exception)
  Public Delegate Sub RequestApplicationExitHandler(ByVal sender As Object, ByRef e As FormClosingEventArgs)

  <AttributeUsage(AttributeTargets.Class)>
  Public Class PlugInInfoAttribute
    Inherits Attribute

    Public Sub New(ByVal Name As String, ByVal Visible As Boolean, ByVal Caption As String, ByVal IsService As Boolean)
    End Sub

    Public Sub New(ByVal Name As String, ByVal Visible As Boolean, ByVal Caption As String, ByVal IsService As Boolean, ByVal Icon As String, ByVal Docked As Boolean)
    End Sub
  End Class

  <AttributeUsage(AttributeTargets.Class)>
  Public Class SecurityInfoAttribute
    Inherits Attribute

    Public Sub New(ByVal ParamArray Names() As String)
    End Sub
  End Class

  Public Enum AssetDocumentClass
    Markup
  End Enum

  Public Enum AssetFileClass
    graph2D
  End Enum

  ''' <summary>
  ''' The host's plug-in manager: it opens plans and hands each new document to the plug-ins and
  ''' panels, and passes information on to the plug-in of that name.
  ''' </summary>
  Public Class PlugInManager
    Public Shared Property Instance As New PlugInManager

    Private Shared ReadOnly m_Log As log4net.ILog = log4net.LogManager.GetLogger(GetType(PlugInManager))

    Public ReadOnly Property PlugIns As New Dictionary(Of String, IPlugIn)
    Public ReadOnly Property DataProviders As New Dictionary(Of String, IElementsDataProvider)
    Public ReadOnly Property Panels As New List(Of AbstractPlugInUC)
    Public ReadOnly Property SecurityProvider As New BLL.DRARALIO.DRARALIOSecurityProvider

    Public Event RequestApplicationExitEvent As RequestApplicationExitHandler

    Public Sub RequestApplicationExit(ByVal sender As Object, ByVal e As FormClosingEventArgs)
      RaiseEvent RequestApplicationExitEvent(sender, e)
    End Sub

    ''' <summary>
    ''' Opens a plan, NAME.dwf or NAME.xml, and hands the new document to every plug-in and panel.
    ''' </summary>
    Public Sub OpenDrawing(ByVal FileName As String)
      Dim doc As New XMLDoc(FileName)
      XMLDoc.CurrentXMLDoc = doc
      For Each p In PlugIns.Values
        p.XMLDocChanged(doc)
      Next
      For Each uc In Panels
        uc.XMLDocChanged(doc)
      Next
    End Sub

    Public Sub OpenDrawingWaitForNew(ByVal FileName As String)
      OpenDrawing(FileName)
    End Sub

    ''' <summary>
    ''' Marks the element of the open plan with that handle, as the drawing view would zoom to it.
    ''' </summary>
    Public Sub ZoomOnElement(ByVal Project As String, ByVal Drawing As String, ByVal Layer As String, ByVal AcadHandle As String, ByVal Factor As Double, ByVal Animate As Boolean)
      Dim graph = XMLDoc.CurrentXMLDoc?.GraphDoc
      If graph IsNot Nothing Then graph.MarkedElement = graph.GraphObjects.FirstOrDefault(Function(g) g.AcadHandle = AcadHandle)
    End Sub

    ''' <summary>
    ''' The point the user picks in the plan; the stand-in has no drawing, so it is the marked element's.
    ''' </summary>
    Public Function PickPoint() As PointF
      Return If(XMLDoc.CurrentXMLDoc?.GraphDoc.MarkedElement?.Position, PointF.Empty)
    End Function

    Public Sub PublishInformation(ByVal Receiver As String, ByVal Sender As String, ByVal Key As String, ByVal Data As Object)
      If PlugIns.ContainsKey(Receiver) Then
        PlugIns(Receiver).PublishInformation(Receiver, Sender, Key, Data)
      Else
        m_Log.Info("Kein Plug-In " & Receiver & " für die Information " & Key & " von " & Sender)
      End If
    End Sub
  End Class

  ''' <summary>
  ''' The host's window: in place of the drawing view a list of the open plan's elements, the selected or
  ''' zoomed one marked, and a property grid on it; beside them the panels.
  ''' </summary>
  Public Class FormPlugins
    Inherits Form

    Public Sub New(ByVal ParamArray Panels() As AbstractPlugInUC)
      Text = "Plan"
      Size = New Size(1200, 720)
      Dim view As New PlanView With {.Dock = DockStyle.Fill}
      Controls.Add(view)
      PlugInManager.Instance.Panels.Add(view)
      For Each p In Panels
        p.Dock = DockStyle.Right
        Controls.Add(p)
        PlugInManager.Instance.Panels.Add(p)
      Next
      view.XMLDocChanged(XMLDoc.CurrentXMLDoc)
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
      PlugInManager.Instance.RequestApplicationExit(Me, e)
      If Not e.Cancel AndAlso Not PlugInManager.Instance.PlugIns.Values.All(Function(p) p.ShutDownPlugIn()) Then e.Cancel = True
      MyBase.OnFormClosing(e)
    End Sub
  End Class

  Friend Class PlanView
    Inherits AbstractPlugInUC

    Private WithEvents lstElements As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly grdElement As New PropertyGrid With {.Dock = DockStyle.Bottom, .Height = 300}
    Private WithEvents m_Graph As ISHGDocument

    Public Sub New()
      Controls.Add(lstElements)
      Controls.Add(grdElement)
    End Sub

    Public Overrides Sub XMLDocChanged(ByVal CurrXMLDoc As XMLDoc)
      m_Graph = CurrXMLDoc?.GraphDoc
      ShowElements()
    End Sub

    Private Sub ShowElements() Handles m_Graph.ElementAdded, m_Graph.ElementRemoved
      lstElements.Items.Clear()
      If m_Graph Is Nothing Then Return
      lstElements.Items.AddRange(m_Graph.GraphObjects.ToArray)
      lstElements.SelectedItem = m_Graph.MarkedElement
    End Sub

    Private Sub m_Graph_ElementChanged() Handles m_Graph.ElementChanged
      lstElements.Refresh()
    End Sub

    Private Sub m_Graph_MarkedElementChanged() Handles m_Graph.MarkedElementChanged
      lstElements.SelectedItem = m_Graph.MarkedElement
    End Sub

    Private Sub lstElements_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstElements.SelectedIndexChanged
      grdElement.SelectedObject = lstElements.SelectedItem
      If m_Graph IsNot Nothing Then m_Graph.MarkedElement = lstElements.SelectedItem
    End Sub
  End Class

End Namespace
