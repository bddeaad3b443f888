' Stand-in for the host's base library (TORTERIO, TORTERIO.BLL): the data source on an SQLite file,
' logging, the session, and the controls that the panels use.
Imports Mono.Data.Sqlite

Namespace TORTERIO

  ''' <summary>
  ''' The project's database, an SQLite file. Values are passed as the parameters @p0, @p1, ...
  ''' </summary>
  Public Class TORTERIODataSource
    Private ReadOnly m_Connection As SqliteConnection

    Public Sub New(ByVal FileName As String)
      m_Connection = New SqliteConnection("Data Source=" & FileName)
    End Sub

    Public Function GetDataTable(ByVal Sql As String, ByVal ParamArray Values() As Object) As DataTable
      Dim dt As New DataTable
      Using cmd = Command(Sql, Values), da As New SqliteDataAdapter(cmd)
        da.Fill(dt)
      End Using
      Return dt
    End Function

    Public Function Execute(ByVal Sql As String, ByVal ParamArray Values() As Object) As Integer
      Using cmd = Command(Sql, Values)
        Return cmd.ExecuteNonQuery()
      End Using
    End Function

    Public Sub CloseConnection()
      m_Connection.Close()
    End Sub

    Private Function Command(ByVal Sql As String, ByVal Values() As Object) As SqliteCommand
      If m_Connection.State <> ConnectionState.Open Then m_Connection.Open()
      Dim cmd = m_Connection.CreateCommand()
      cmd.CommandText = Sql
      For i = 0 To Values.Length - 1
        cmd.Parameters.AddWithValue("@p" & i, If(Values(i), DBNull.Value))
      Next
      Return cmd
    End Function
  End Class

  Public Class DRARALIOSecurityPolicy
    Public Property GroupLevel As Integer
  End Class

  ''' <summary>
  ''' Logs through log4net; the Show... methods also tell the user in a message box.
  ''' </summary>
  Public Class LogHandler
    Public Shared Sub LogError(ByVal Source As Type, ByVal Message As String, ByVal ex As Exception)
      log4net.LogManager.GetLogger(Source).Error(Message, ex)
    End Sub

    Public Shared Sub LogWarn(ByVal Source As Type, ByVal Message As String)
      log4net.LogManager.GetLogger(Source).Warn(Message)
    End Sub

    Public Shared Sub ShowWarn(ByVal Source As Type, ByVal Message As String, ByVal Title As String, ByVal ex As Exception)
      log4net.LogManager.GetLogger(Source).Warn(Message, ex)
      MessageBox.Show(Message, Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Public Shared Sub ShowError(ByVal Source As Type, ByVal Message As String, ByVal ex As Exception)
      LogError(Source, Message, ex)
      MessageBox.Show(Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
  End Class

  ''' <summary>
  ''' Values that the host keeps for the session.
  ''' </summary>
  Public Class SessionService
    Private Shared ReadOnly m_Values As New Dictionary(Of String, Object)

    Public Shared Function [Get](ByVal Key As String, ByVal DefaultValue As Object) As Object
      Return If(m_Values.ContainsKey(Key), m_Values(Key), DefaultValue)
    End Function

    Public Shared Sub [Set](ByVal Key As String, ByVal Value As Object)
      m_Values(Key) = Value
    End Sub
  End Class

  ''' <summary>
  ''' The strip at the top of a panel: its title and a help button.
  ''' </summary>
  Public Class ucHeader
    Inherits UserControl

    Private ReadOnly lblTitle As New Label With {.Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericSansSerif, 14)}
    Private WithEvents cmdHelp As New Button With {.Text = "?", .Dock = DockStyle.Right, .Width = 30}

    Public Event HelpClicked As EventHandler

    Public Sub New()
      Controls.Add(lblTitle)
      Controls.Add(cmdHelp)
    End Sub

    Public Property Title As String
      Get
        Return lblTitle.Text
      End Get
      Set(value As String)
        lblTitle.Text = value
      End Set
    End Property

    ''' <summary>
    ''' Whether the strip offers the panel's reports; the stand-in has none to offer.
    ''' </summary>
    Public Property ShowReports As Boolean

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
      RaiseEvent HelpClicked(Me, e)
    End Sub
  End Class

  Public Class TORTERIO_DataGridView
    Inherits DataGridView
  End Class

  ''' <summary>
  ''' A search box for a grid bound to a DataTable: FilterDelay ms after the last key, only the rows whose
  ''' text columns hold the text stay.
  ''' </summary>
  Public Class DataGridFilterBox
    Inherits TextBox

    Private WithEvents m_Timer As New Timer With {.Interval = 500}

    Public Property Datagrid As DataGridView
    Public Property FilterLabel As String
    Public Property FilterPrefix As String
    Public Property FilterPrefixOr As Boolean
    Public Property ManualFilter As String
    Public Property ManualFilterOr As Boolean
    Public Property SetFiltertext As String

    Public Property FilterDelay As Integer
      Get
        Return m_Timer.Interval
      End Get
      Set(value As Integer)
        m_Timer.Interval = value
      End Set
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
      MyBase.OnTextChanged(e)
      m_Timer.Stop()
      m_Timer.Start()
    End Sub

    Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
      m_Timer.Stop()
      Dim dt = TryCast(Datagrid?.DataSource, DataTable)
      If dt Is Nothing Then Return
      Dim text = Me.Text.Replace("'", "''")
      dt.DefaultView.RowFilter = If(text = "", "", String.Join(" OR ", From c As DataColumn In dt.Columns Where c.DataType Is GetType(String) Select "[" & c.ColumnName & "] LIKE '%" & text & "%'"))
    End Sub
  End Class

  Public Class TORTERIOPropertyGrid
    Inherits PropertyGrid
  End Class

  Public Class PropertyValue
  End Class

End Namespace

Namespace TORTERIO.TORTERIOCollections
  Public Class TORTERIOHashArrayList
  End Class
End Namespace

Namespace TORTERIO.BLL
  Public Class TORTERIOHelpProvider
  End Class
End Namespace

Namespace TORTERIO.BLL.DRARALIO
  Public Class FReports
  End Class

  Public Class DRARALIOSecurityProvider
    Inherits DRARALIOSecure.DRARALIOSecurityProvider
  End Class
End Namespace
