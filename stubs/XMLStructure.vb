' Stand-in for the host's plan structure (TORTERIO.XMLStructure): the open plan, the project with its data
' source, and the data provider contract. A plan is NAME.xml (the DWG name and the elements) beside
' NAME.dwf, the drawing.
Imports TORTERIO.TORTERIO2DEngine.TORTERIODocuments
Imports TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects

Namespace TORTERIO.XMLStructure.XMLDocument

  Public Class XMLDoc
    Public Shared Property CurrentXMLDoc As XMLDoc

    Public ReadOnly Property DWGPath As String
    ''' <summary>
    ''' The plan's data file, NAME.xml.
    ''' </summary>
    Public ReadOnly Property FileName As String
    Public ReadOnly Property GraphDoc As New ISHGDocument

    Public Sub New(ByVal FileName As String)
      Me.FileName = IO.Path.ChangeExtension(IO.Path.GetFullPath(FileName), ".xml")
      Dim plan = XElement.Load(Me.FileName)
      DWGPath = plan.@dwg
      For Each el In plan.<element>
        GraphDoc.GraphObjects.Add(New ISHGBase With {.Name = el.@name, .AcadHandle = el.@handle, .BlockName = el.@block, .RKVId = el.@rkvid,
                                                     .Position = New PointF(Val(el.@x), Val(el.@y)), .Rotation = Val(el.@rotation)})
      Next
    End Sub
  End Class

End Namespace

Namespace TORTERIO.XMLStructure

  Public Class XMLProject
    Public Shared Property ActiveProject As XMLProject
    Public Property DefaultDataSource As TORTERIODataSource
  End Class

  Public Interface IElementsDataProvider
    ReadOnly Property Name As String
    ReadOnly Property ProvidedName As String
    ReadOnly Property ProvidedName2 As String
    ReadOnly Property ProvidedName3 As String
    Function PublishData(ByVal Doc As XMLDocument.XMLDoc) As Integer
    Function PublishData(ByVal data As IList) As Integer
    Function QueryData(ByVal Doc As XMLDocument.XMLDoc) As Object
    ReadOnly Property SupportsPublishDataByData As Boolean
    ReadOnly Property SupportsPublishDataByDoc As Boolean
    ReadOnly Property SupportsPulishAll As Boolean
    ReadOnly Property SupportsQuery As Boolean
  End Interface

  Public Class TORTERIOTypeDescriptor
  End Class

End Namespace
