' Stand-in for the host's 2D graph engine (TORTERIO.TORTERIO2DEngine): a plan's elements, and the
' document that holds them and reports each added, removed and changed element.
Imports System.ComponentModel
Imports TORTERIO.TORTERIO2DEngine.TORTERIODocuments

Namespace TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects

  <Serializable>
  Public Class ISHGBase
    <NonSerialized> Friend Owner As ISHGDocument
    Private m_Name, m_AcadHandle, m_BlockName, m_RKVId As String
    Private m_Position As PointF
    Private m_Rotation As Double

    Public Property Name As String
      Get
        Return m_Name
      End Get
      Set(value As String)
        Change(m_Name, value, NameOf(Name))
      End Set
    End Property

    Public Property AcadHandle As String
      Get
        Return m_AcadHandle
      End Get
      Set(value As String)
        Change(m_AcadHandle, value, NameOf(AcadHandle))
      End Set
    End Property

    Public Property BlockName As String
      Get
        Return m_BlockName
      End Get
      Set(value As String)
        Change(m_BlockName, value, NameOf(BlockName))
      End Set
    End Property

    Public Property RKVId As String
      Get
        Return m_RKVId
      End Get
      Set(value As String)
        Change(m_RKVId, value, NameOf(RKVId))
      End Set
    End Property

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Property Position As PointF
      Get
        Return m_Position
      End Get
      Set(value As PointF)
        Change(m_Position, value, NameOf(Position))
      End Set
    End Property

    Public Property Rotation As Double
      Get
        Return m_Rotation
      End Get
      Set(value As Double)
        Change(m_Rotation, value, NameOf(Rotation))
      End Set
    End Property

    ''' <summary>
    ''' Selects the element in the drawing view.
    ''' </summary>
    Public Sub SelectMe(ByVal AddToSelection As Boolean)
      If Owner IsNot Nothing Then Owner.MarkedElement = Me
    End Sub

    Public Overrides Function ToString() As String
      Return Name & " (" & BlockName & ")"
    End Function

    Private Sub Change(Of T)(ByRef field As T, ByVal value As T, ByVal propertyName As String)
      Dim oldValue = field
      field = value
      If Owner IsNot Nothing AndAlso Not Equals(oldValue, value) Then Owner.OnElementChanged(Me, propertyName, oldValue, value)
    End Sub
  End Class

End Namespace

Namespace TORTERIO.TORTERIO2DEngine.TORTERIODocuments

  Public Class ISHGDocument
    Private m_Marked As TORTERIOGraphObjects.ISHGBase

    Public ReadOnly Property GraphObjects As GraphObjectCollection

    Public Event ElementAdded(ByVal Element As TORTERIOGraphObjects.ISHGBase)
    Public Event ElementRemoved(ByVal Element As TORTERIOGraphObjects.ISHGBase)
    Public Event ElementChanged(ByVal Element As TORTERIOGraphObjects.ISHGBase, ByVal PropertyName As String, ByVal OldValue As Object, ByVal NewValue As Object)
    Public Event MarkedElementChanged As EventHandler

    Public Sub New()
      GraphObjects = New GraphObjectCollection(Me)
    End Sub

    ''' <summary>
    ''' The element selected or zoomed to in the drawing view.
    ''' </summary>
    Public Property MarkedElement As TORTERIOGraphObjects.ISHGBase
      Get
        Return m_Marked
      End Get
      Set(value As TORTERIOGraphObjects.ISHGBase)
        If value Is m_Marked Then Return
        m_Marked = value
        RaiseEvent MarkedElementChanged(Me, EventArgs.Empty)
      End Set
    End Property

    Friend Sub OnElementAdded(ByVal Element As TORTERIOGraphObjects.ISHGBase)
      RaiseEvent ElementAdded(Element)
    End Sub

    Friend Sub OnElementRemoved(ByVal Element As TORTERIOGraphObjects.ISHGBase)
      If Element Is m_Marked Then MarkedElement = Nothing
      RaiseEvent ElementRemoved(Element)
    End Sub

    Friend Sub OnElementChanged(ByVal Element As TORTERIOGraphObjects.ISHGBase, ByVal PropertyName As String, ByVal OldValue As Object, ByVal NewValue As Object)
      RaiseEvent ElementChanged(Element, PropertyName, OldValue, NewValue)
    End Sub
  End Class

  Public Class GraphObjectCollection
    Inherits ObjectModel.Collection(Of TORTERIOGraphObjects.ISHGBase)

    Private ReadOnly m_Doc As ISHGDocument

    Friend Sub New(ByVal Doc As ISHGDocument)
      m_Doc = Doc
    End Sub

    Public Overloads Sub Remove(ByVal Name As String)
      Dim el = Items.FirstOrDefault(Function(g) g.Name = Name)
      If el IsNot Nothing Then Remove(el)
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As TORTERIOGraphObjects.ISHGBase)
      MyBase.InsertItem(index, item)
      item.Owner = m_Doc
      m_Doc.OnElementAdded(item)
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
      Dim item = Items(index)
      MyBase.RemoveItem(index)
      item.Owner = Nothing
      m_Doc.OnElementRemoved(item)
    End Sub
  End Class

End Namespace
