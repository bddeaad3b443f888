Imports TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects

''' <summary>
''' A recorded change of an element: a property (for Position and Rotation also in their own fields) or
''' its deletion. ID is the layer row's ID, GraphObject the element as it was then.
''' </summary>
<Serializable>
Public Class MarkupChange
  Public Property ID As Guid
  Public Property GraphObject As ISHGBase
  Public Property PropertyName As String
  Public Property OldValue As Object
  Public Property NewValue As Object
  Public Property OldRotation As Double
  Public Property NewRotation As Double
  Public Property IsDeleted As Boolean
  Public Property OldPosition As PointF
  Public Property NewPosition As PointF
End Class

''' <summary>
''' A recorded new element. ID is the layer row's ID, GraphObject the element as it was placed.
''' </summary>
<Serializable>
Public Class MarkupNewItem
  Public Property ID As Guid
  Public Property GraphObject As ISHGBase
End Class
