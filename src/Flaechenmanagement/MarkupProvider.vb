Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure
Imports log4net

Namespace Flaechenmanagement
''' <summary>
''' Provider known as "MarkupData" that supplies "Markup". It hands each record ID to the data
''' collector and then asks the host for property colouring.
''' </summary>
Public Class MarkupProvider
    Implements IElementsDataProvider
    Private m_PManager As PlugInManager
    Private m_ds As TORTERIO.TORTERIODataSource

    ''' <summary>
    ''' loggt alle Ausgaben über Log4Net, für jede Konfiguration muss ein passender logger angelegt werden, dessen Ausgabeverhalten dann in der config.xml konfiguriert wird
    ''' </summary>
    Private m_Log As ILog = log4net.LogManager.GetLogger(GetType(MarkupMain))

    ''' <summary>
    ''' This constructor leaves m_PManager and m_ds Nothing. The publish methods need the manager,
    ''' so only the two-argument constructor suits them.
    ''' </summary>
    Sub New()
        m_Log.Debug("MarkupDataProvider: Initialisiert")
    End Sub

    ''' <summary>
    ''' Initialisierung des Providers Flächenmanagement
    ''' </summary>
    Sub New(ByVal PManager As PlugInManager, ByVal ds As TORTERIO.TORTERIODataSource)

        m_PManager = PManager
        m_ds = ds
        m_Log.Debug("MarkupDataProvider: Initialisiert")
    End Sub

    ''' <summary>
    ''' Von außen abrufbarer Name des Providers
    ''' </summary>
    Public ReadOnly Property Name() As String Implements IElementsDataProvider.Name
        Get
            Return "MarkupData"
        End Get
    End Property

    ''' <summary>
    ''' Von außen abrufbarer Name der bereitgestellten Daten
    ''' </summary>
    Public ReadOnly Property ProvidedName() As String Implements IElementsDataProvider.ProvidedName
        Get
            Return "Markup"
        End Get
    End Property

    ''' <summary>
    ''' Zweiter bereitgestellter Name, hier leer
    ''' </summary>
    Public ReadOnly Property ProvidedName2() As String Implements IElementsDataProvider.ProvidedName2
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Dritter bereitgestellter Name, hier leer
    ''' </summary>
    Public ReadOnly Property ProvidedName3() As String Implements IElementsDataProvider.ProvidedName3
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Methode zum Publishen der bedarfsabhängigen Daten
    ''' </summary>
    ''' <param name="VersionID">VersionID</param>
    ''' <param name="AllowRead">Zugriffsbeschränkung</param>
    Friend Sub PublishAllInternal(ByVal VersionID As Integer, ByVal AllowRead As Boolean, Optional ByVal ClearPrevData As Boolean = True, Optional ByVal GesId As String = "")

        Try
            m_PManager.PublishInformation("Eigenschaftenfärbung", "Markup", Nothing, Nothing)
        Catch ex As Exception

            ' On failure the exception is logged and the data source connection is closed, if one
            ' was given. The exception is not rethrown.
            m_Log.Error("Fehler bei der Eigenschaftenfärbung.", ex)
            If m_ds IsNot Nothing Then
                m_ds.CloseConnection()
            End If

        End Try


    End Sub


    Public Function PublishAll(ByVal Doc As TORTERIO.XMLStructure.XMLDocument.XMLDoc) As Integer
    End Function

    Public Function PublishData(ByVal Doc As TORTERIO.XMLStructure.XMLDocument.XMLDoc) As Integer Implements TORTERIO.XMLStructure.IElementsDataProvider.PublishData
    End Function

    ''' <summary>
    ''' Übergabe: Liste enthält Dataobjekte [Dictionary(Of String, Dictionary(Of String, String))]
    ''' Ersteller: Dictionary (RKV_ID , Dictionary (propname, propwert))
    ''' </summary>
    Public Function PublishData(ByVal data As IList) As Integer Implements TORTERIO.XMLStructure.IElementsDataProvider.PublishData
        Dim RKV_ID As String

        ' Each list item must be a DataRow with an "RKV_ID" column, or the cast or lookup throws.
        ' An empty list skips the collector but still triggers colouring.
        For Each dtRow As DataRow In data

            ' The item is converted implicitly to String, so a DBNull value in "RKV_ID" throws
            ' InvalidCastException.
            RKV_ID = dtRow.Item("RKV_ID")

            ' A new dictionary per row keeps one record's values apart from the next.
            Dim p As New Dictionary(Of String, TORTERIO.PropertyValue)
            m_PManager.PublishInformation("GarlaRen.DRARALIODataCollector", "FLMan", RKV_ID, p)
        Next
        ' Colouring is requested once, after every row has gone to the collector, not once per
        ' row.
        m_PManager.PublishInformation("Eigenschaftenfärbung", "FLMan", Nothing, Nothing)

    End Function

    Public Function QueryData(ByVal Doc As TORTERIO.XMLStructure.XMLDocument.XMLDoc) As Object Implements TORTERIO.XMLStructure.IElementsDataProvider.QueryData
        Throw New NotImplementedException
    End Function

#Region "Eigenschaften Publisher"

    Public ReadOnly Property SupportsPublishDataByData() As Boolean Implements TORTERIO.XMLStructure.IElementsDataProvider.SupportsPublishDataByData
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsPublishDataByDoc() As Boolean Implements TORTERIO.XMLStructure.IElementsDataProvider.SupportsPublishDataByDoc
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsPulishAll() As Boolean Implements TORTERIO.XMLStructure.IElementsDataProvider.SupportsPulishAll
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsQuery() As Boolean Implements TORTERIO.XMLStructure.IElementsDataProvider.SupportsQuery
        Get
            Return False
        End Get
    End Property

#End Region

End Class

End Namespace
