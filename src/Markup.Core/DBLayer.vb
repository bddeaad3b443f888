Imports System.Runtime.Serialization.Formatters.Binary
Imports TORTERIO

''' <summary>
''' Reads and writes the markup tables (Markup.sql). Every value goes to the database as a parameter.
''' </summary>
Public Class DBLayer

  ''' <summary>
  ''' Callers choose the state: Markup.CreateMarkup writes "OPEN" under a new Guid, and the cloud
  ''' sync writes "REVIEW" under the cloud's UID, but only after SelectHeader has found no row with
  ''' that UID.
  ''' </summary>
  Public Shared Sub InsertHeader(ByVal ds As TORTERIODataSource, ByVal uid As Guid, ByVal description As String, ByVal state As String, ByVal dwgName As String, ByVal userID As Integer, ByVal chDat As DateTime)
    ds.Execute("INSERT INTO T_MARKUP_HEADER (UID, DESCRIPTION, STATE, DWGNAME, CHUSER, CHDAT) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", uid, description, state, dwgName, userID, chDat)
  End Sub

  ''' <summary>
  ''' Markup.Record passes isChange and isNew as opposites, so each row is either a change or a new
  ''' element. Data holds the serialized MarkupChange or MarkupNewItem.
  ''' </summary>
  Public Shared Sub InsertLayer(ByVal ds As TORTERIODataSource, ByVal id As Guid, ByVal headerID As Guid, ByVal dwgName As String, ByVal dwfName As String, ByVal isChange As Boolean, ByVal isNew As Boolean, ByVal data As Byte(), ByVal userID As Integer, ByVal chDat As DateTime)
    ds.Execute("INSERT INTO T_MARKUP_LAYER (ID, HEADER_ID, DWGNAME, DWFNAME, IS_CHANGE, IS_NEW, DATA, CHUSER, CHDAT) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)",
               id, headerID, dwgName, dwfName, isChange, isNew, data, userID, chDat)
  End Sub

  ''' <summary>
  ''' The cloud sync tests Rows.Count of this table to skip headers it already has.
  ''' </summary>
  Public Shared Function SelectHeader(ByVal ds As TORTERIODataSource, ByVal uid As Guid) As DataTable
    Return ds.GetDataTable("SELECT * FROM T_MARKUP_HEADER WHERE UID = @p0", uid)
  End Function

  ''' <summary>
  ''' The headers that a user may see, newest first: all, or the user's own and the fixed ones; with a
  ''' plan name only those made on that plan or holding a row of it.
  ''' </summary>
  Public Shared Function SelectHeaders(ByVal ds As TORTERIODataSource, ByVal userID As Integer, ByVal all As Boolean, ByVal dwgName As String) As DataTable
    ' @p0 = True lets every header through. Otherwise only the user's own and the FIXED ones pass.
    ' An empty dwgName turns the plan test off. Example: user 7, all False, plan "A": a FIXED
    ' header of user 3 made on plan "B" still passes if one of its layer rows has DWGNAME "A".
    ' CHDAT DESC puts the most recently stamped header first.
    Return ds.GetDataTable("SELECT * FROM T_MARKUP_HEADER WHERE (@p0 OR CHUSER = @p1 OR STATE = 'FIXED') AND (@p2 = '' OR DWGNAME = @p2 OR UID IN (SELECT HEADER_ID FROM T_MARKUP_LAYER WHERE DWGNAME = @p2)) ORDER BY CHDAT DESC",
                           all, userID, dwgName)
  End Function

  ''' <summary>
  ''' A markup's rows, the new elements first, each kind in the order recorded.
  ''' </summary>
  Public Shared Function SelectLayer(ByVal ds As TORTERIODataSource, ByVal headerID As Guid) As DataTable
    ' IS_NEW DESC puts new-element rows first. ReOpenMarkup therefore adds those elements to the
    ' graph before it replays changes that look them up by name. CHDAT then replays each kind in
    ' the order recorded.
    Return ds.GetDataTable("SELECT * FROM T_MARKUP_LAYER WHERE HEADER_ID = @p0 ORDER BY IS_NEW DESC, CHDAT", headerID)
  End Function

  Public Shared Function SelectAllDataByDwgOrDwfName(ByVal ds As TORTERIODataSource, ByVal dwgName As String, ByVal dwfName As String) As DataTable
    ' A row matches on either name, oldest first.
    Return ds.GetDataTable("SELECT * FROM T_MARKUP_LAYER WHERE DWGNAME = @p0 OR DWFNAME = @p1 ORDER BY CHDAT", dwgName, dwfName)
  End Function

  Public Shared Sub UpdateHeaderState(ByVal ds As TORTERIODataSource, ByVal uid As Guid, ByVal state As String, ByVal userID As Integer)
    ' This restamps CHUSER and CHDAT, so a state change moves the header to the top of
    ' SelectHeaders' order.
    ds.Execute("UPDATE T_MARKUP_HEADER SET STATE = @p0, CHUSER = @p1, CHDAT = @p2 WHERE UID = @p3", state, userID, Now, uid)
  End Sub

  Public Shared Sub UpdateDescription(ByVal ds As TORTERIODataSource, ByVal uid As Guid, ByVal description As String)
    ' Unlike the state update, this leaves CHUSER and CHDAT alone, so the header keeps its place
    ' in the list.
    ds.Execute("UPDATE T_MARKUP_HEADER SET DESCRIPTION = @p0 WHERE UID = @p1", description, uid)
  End Sub

  Public Shared Sub UpdateLayerData(ByVal ds As TORTERIODataSource, ByVal id As Guid, ByVal data As Byte(), ByVal userID As Integer)
    ' Replaces the serialized item and restamps the row. The row's kind (IS_CHANGE, IS_NEW) stays
    ' as inserted.
    ds.Execute("UPDATE T_MARKUP_LAYER SET DATA = @p0, CHUSER = @p1, CHDAT = @p2 WHERE ID = @p3", data, userID, Now, id)
  End Sub

  Public Shared Sub DeleteMarkupItemLayer(ByVal ds As TORTERIODataSource, ByVal id As Guid)
    ' Only the layer row goes; its header and any other rows stay.
    ds.Execute("DELETE FROM T_MARKUP_LAYER WHERE ID = @p0", id)
  End Sub

  Public Shared Sub InsertDebugData(ByVal ds As TORTERIODataSource, ByVal id As Guid, ByVal name As String, ByVal acadHandle As String, ByVal blockName As String, ByVal rkvID As String, ByVal propertyName As String, ByVal oldValue As String, ByVal newValue As String,
                                    ByVal oldRotation As Double, ByVal newRotation As Double, ByVal isDeleted As Boolean, ByVal oldPosition As PointF, ByVal newPosition As PointF, ByVal chDat As DateTime)
    ' The positions are stored as PointF.ToString text. The rotations and the flag are stored as
    ' values.
    ds.Execute("INSERT INTO T_MARKUP_DEBUG (ID, NAME, ACADHANDLE, BLOCKNAME, RKVID, PROPERTYNAME, OLDVALUE, NEWVALUE, OLDROTATION, NEWROTATION, ISDELETED, OLDPOSITION, NEWPOSITION, CHDAT) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13)",
               id, name, acadHandle, blockName, rkvID, propertyName, oldValue, newValue, oldRotation, newRotation, isDeleted, oldPosition.ToString, newPosition.ToString, chDat)
  End Sub

  ''' <summary>
  ''' BinaryFormatter writes the whole object graph, including the GraphObject as it is at this
  ''' moment. Every type reached must be marked Serializable, or Serialize throws.
  ''' </summary>
  Public Shared Function SerializeItemData(ByVal item As Object) As Byte()
    Using ms As New IO.MemoryStream
      Call New BinaryFormatter().Serialize(ms, item)
      Return ms.ToArray
    End Using
  End Function

  ''' <summary>
  ''' The result is untyped. Callers tell MarkupChange from MarkupNewItem with TypeOf or OfType.
  ''' </summary>
  Public Shared Function DeSerializeChangeData(ByVal data As Byte()) As Object
    Using ms As New IO.MemoryStream(data)
      Return New BinaryFormatter().Deserialize(ms)
    End Using
  End Function
End Class
