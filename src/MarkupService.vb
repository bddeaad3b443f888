' Implements the host's IPlugIn contract for markup, and of its callbacks only the XML document
' change is acted on, by forwarding the new document to the shared Markup.Core.Markup instance.
' The remaining subs have empty bodies, and ShutDownPlugIn reports success. The container form,
' menu, docking and manager properties are auto-implemented storage that the host can set; nothing
' in this class reads them. The two attributes on the class declare the plug-in's registration and
' security information to the host.
Imports TORTERIO
Imports TORTERIO.PlugInLib

<PlugInInfoAttribute("MarkupService", True, "MarkupService", True)>
<SecurityInfo("Markup")> _
Public Class MarkupService : Implements IPlugIn

    ''' <summary>
    ''' Passes the document straight on without keeping a copy here, so markup state follows
    ''' whichever XML document the host makes current.
    ''' </summary>
    Public Sub XMLDocChanged(ByVal CurrXMLDoc As TORTERIO.XMLStructure.XMLDocument.XMLDoc) Implements PlugInLib.IPlugIn.XMLDocChanged
        Markup.Core.Markup.Instance.XMLDocChanged(CurrXMLDoc)
    End Sub
    Public Sub CollectedDataChanged(ByVal sender As Object) Implements PlugInLib.IPlugIn.CollectedDataChanged

    End Sub

    ''' <summary>
    ''' Auto-implemented, so assigning this only stores the form; no setup runs and
    ''' InitializeContainerForm does nothing either.
    ''' </summary>
    Public Property ContainerForm() As System.Windows.Forms.Form Implements PlugInLib.IPlugIn.ContainerForm

    Public Property ContainerFormMenu() As System.Windows.Forms.MenuStrip Implements PlugInLib.IPlugIn.ContainerFormMenu
   
    Public Property DockingForm() As WeifenLuo.WinFormsUI.Docking.IDockContent Implements PlugInLib.IPlugIn.DockingForm
   
    Public Sub GraphDocChanged(ByVal GraphDoc As TORTERIO.TORTERIO2DEngine.TORTERIODocuments.ISHGDocument) Implements PlugInLib.IPlugIn.GraphDocChanged

    End Sub

    Public Sub InitializeContainerForm() Implements PlugInLib.IPlugIn.InitializeContainerForm

    End Sub

    Public Function InitializePlugIn(ByVal GraphDoc As TORTERIO.TORTERIO2DEngine.TORTERIODocuments.ISHGDocument, ByVal CurrXMLDoc As TORTERIO.XMLStructure.XMLDocument.XMLDoc) As Boolean Implements PlugInLib.IPlugIn.InitializePlugIn

    End Function

    Public Event PlugInClosed As PlugInLib.PlugInClosedHandler Implements PlugInLib.IPlugIn.PlugInClosed
    Public Event PlugInError As PlugInLib.PlugInErrorHandler Implements PlugInLib.IPlugIn.PlugInError
    Public Property PlugInManager() As PlugInLib.PlugInManager Implements PlugInLib.IPlugIn.PlugInManager

    Public Sub PublishInformation(ByVal Receiver As String, ByVal Sender As String, ByVal Key As String, ByVal Data As Object) Implements PlugInLib.IPlugIn.PublishInformation

    End Sub

    Public Function QueryInformation(ByVal Key As String, ByVal Queried As String, ByVal sender As String) As Object Implements PlugInLib.IPlugIn.QueryInformation

    End Function

    Public Sub SelectedGraphElementsChanged(ByVal Elements As TORTERIO.TORTERIOCollections.TORTERIOHashArrayList) Implements PlugInLib.IPlugIn.SelectedGraphElementsChanged

    End Sub

    ''' <summary>
    ''' Returns True, since this class holds nothing of its own that would need releasing first.
    ''' </summary>
    Public Function ShutDownPlugIn() As Boolean Implements PlugInLib.IPlugIn.ShutDownPlugIn
        Return True
    End Function

    Public Sub UpgradeElementProperties(ByVal BaseElement As TORTERIO.TORTERIO2DEngine.TORTERIOGraphObjects.ISHGBase, ByVal Values As TORTERIO.XMLStructure.TORTERIOTypeDescriptor) Implements PlugInLib.IPlugIn.UpgradeElementProperties

    End Sub

    Public Sub UpgradeTypeDescriptorBeforSelect(ByVal SelectedObject As TORTERIO.XMLStructure.TORTERIOTypeDescriptor) Implements PlugInLib.IPlugIn.UpgradeTypeDescriptorBeforSelect

    End Sub
End Class
