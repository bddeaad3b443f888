Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.XMLStructure.XMLDocument
Imports TORTERIO.TORTERIO2DEngine.TORTERIODocuments
Imports TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects

''' <summary>
''' The markup engine. While a markup is active, each change that the followed plan's graph reports
''' becomes a layer row of that markup.
''' </summary>
Public Class Markup
  Public Shared ReadOnly Instance As New Markup

  Private m_ds As TORTERIODataSource
  Private m_Doc As XMLDoc
  Private WithEvents m_Graph As ISHGDocument
  ''' <summary>
  ''' The elements that the active markup added, by name, with their layer row's ID.
  ''' </summary>
  Private ReadOnly m_NewItems As New Dictionary(Of String, Guid)

  Public ReadOnly Property MarkupActive As Boolean
  ''' <summary>
  ''' The active markup's UID, Guid.Empty when none is active.
  ''' </summary>
  Public ReadOnly Property MarkupGUID As Guid
  Public ReadOnly Property Paletts As New MarkupPalette

  ''' <summary>
  ''' Raised after a row was recorded.
  ''' </summary>
  Public Event Recorded As EventHandler

  Private Shared ReadOnly Property UserID As Integer
    Get
      Return DRARALIOSecure.DRARALIOSecurityProvider.CurrentUser.ID
    End Get
  End Property

  ''' <summary>
  ''' Starts a markup on doc; ds Nothing means the active project's data source.
  ''' </summary>
  Public Sub CreateMarkup(ByVal doc As XMLDoc, ByVal description As String, ByVal ds As TORTERIODataSource)
    m_ds = If(ds, XMLProject.ActiveProject.DefaultDataSource)
    _MarkupGUID = Guid.NewGuid
    DBLayer.InsertHeader(m_ds, _MarkupGUID, description, "OPEN", doc?.DWGPath, UserID, Now)
    m_NewItems.Clear()
    XMLDocChanged(doc)
    _MarkupActive = True
  End Sub

  Public Sub CloseMarkup()
    DBLayer.UpdateHeaderState(m_ds, _MarkupGUID, "RELEASED", UserID)
    _MarkupActive = False
    _MarkupGUID = Guid.Empty
  End Sub

  Public Sub UpdateDescription(ByVal text As String)
    If _MarkupActive Then DBLayer.UpdateDescription(m_ds, _MarkupGUID, text)
  End Sub

  ''' <summary>
  ''' Makes the markup active again and places its new elements and changes into the current plan; each
  ''' one of another plan, or whose element is not there, adds a line to notFound.
  ''' </summary>
  Public Sub ReOpenMarkup(ByVal uid As Guid, ByVal notFound As List(Of String))
    m_ds = XMLProject.ActiveProject.DefaultDataSource
    XMLDocChanged(XMLDoc.CurrentXMLDoc)
    m_NewItems.Clear()
    For Each row As DataRow In DBLayer.SelectLayer(m_ds, uid).Rows
      Dim item = DBLayer.DeSerializeChangeData(row!DATA)
      Dim onPlan = m_Doc IsNot Nothing AndAlso row!DWGNAME = m_Doc.DWGPath
      Dim el As ISHGBase = If(onPlan, m_Graph.GraphObjects.FirstOrDefault(Function(g) g.Name = item.GraphObject.Name), Nothing)
      If onPlan AndAlso TypeOf item Is MarkupNewItem Then
        If el Is Nothing Then m_Graph.GraphObjects.Add(item.GraphObject)
        m_NewItems(item.GraphObject.Name) = item.ID
      ElseIf el Is Nothing Then
        notFound.Add(row!DWGNAME & ": " & item.GraphObject.Name)
      ElseIf item.IsDeleted Then
        m_Graph.GraphObjects.Remove(el)
      Else
        CallByName(el, item.PropertyName, CallType.Let, item.NewValue)
      End If
    Next
    DBLayer.UpdateHeaderState(m_ds, uid, "OPEN", UserID)
    _MarkupGUID = uid
    _MarkupActive = True
  End Sub

  ''' <summary>
  ''' Recording follows the new document.
  ''' </summary>
  Public Sub XMLDocChanged(ByVal doc As XMLDoc)
    m_Doc = doc
    m_Graph = doc?.GraphDoc
  End Sub

  Private Sub m_Graph_ElementChanged(ByVal el As ISHGBase, ByVal propertyName As String, ByVal oldValue As Object, ByVal newValue As Object) Handles m_Graph.ElementChanged
    If Not _MarkupActive Then Return
    Dim change As New MarkupChange With {.GraphObject = el, .PropertyName = propertyName, .OldValue = oldValue, .NewValue = newValue}
    If propertyName = NameOf(ISHGBase.Position) Then
      change.OldPosition = oldValue
      change.NewPosition = newValue
    ElseIf propertyName = NameOf(ISHGBase.Rotation) Then
      change.OldRotation = oldValue
      change.NewRotation = newValue
    End If
    Record(change, True)
  End Sub

  Private Sub m_Graph_ElementRemoved(ByVal el As ISHGBase) Handles m_Graph.ElementRemoved
    ' A new element of the active markup goes with its row, which MarkupMain's delete removed.
    If Not _MarkupActive OrElse m_NewItems.Remove(el.Name) Then Return
    Record(New MarkupChange With {.GraphObject = el, .IsDeleted = True}, True)
  End Sub

  Private Sub m_Graph_ElementAdded(ByVal el As ISHGBase) Handles m_Graph.ElementAdded
    If Not _MarkupActive Then Return
    m_NewItems(el.Name) = Record(New MarkupNewItem With {.GraphObject = el}, False)
  End Sub

  Private Function Record(ByVal item As Object, ByVal isChange As Boolean) As Guid
    item.ID = Guid.NewGuid
    DBLayer.InsertLayer(m_ds, item.ID, _MarkupGUID, m_Doc.DWGPath, m_Doc.FileName, isChange, Not isChange, DBLayer.SerializeItemData(item), UserID, Now)
    RaiseEvent Recorded(Me, EventArgs.Empty)
    Return item.ID
  End Function
End Class
