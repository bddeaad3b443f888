' Stand-in for the cloud document service (CloudServices): the folder that the cloud user's URL names
' holds the uploaded files; the service cannot be reached while that folder does not exist.
Imports TORTERIO.PlugInLib

Namespace CloudServices

  Public Class CloudUser
    Public Property URL As String
    Public Property UserName As String
    Public Property Password As String
  End Class

  Public Class CloudServices
    ''' <summary>
    ''' The user set up for the cloud, or Nothing when none is.
    ''' </summary>
    Public Shared Property CurrentUser As CloudUser

    Private ReadOnly m_Url As String

    Public Sub New(ByVal URL As String)
      m_Url = URL
    End Sub

    Public Function Login(ByVal UserName As String, ByVal Password As String, ByVal Tenant As String) As Boolean
      Return IO.Directory.Exists(m_Url)
    End Function

    ''' <summary>
    ''' Stores the data as URL\DocumentId\DocClass_FileId.xml; returns -1 on failure.
    ''' </summary>
    Public Function UploadFile(ByVal Data() As Byte, ByVal DocumentId As String, ByVal Type As String, ByVal HID As String, ByVal DocClass As AssetDocumentClass, ByVal FileClass As AssetFileClass, ByVal FileId As String, ByVal Overwrite As Boolean, ByVal Comment As String) As Integer
      Try
        If Not IO.Directory.Exists(m_Url) Then Return -1
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(m_Url, DocumentId))
        IO.File.WriteAllBytes(IO.Path.Combine(folder.FullName, DocClass.ToString & "_" & FileId & ".xml"), Data)
        Return Data.Length
      Catch ex As Exception
        Return -1
      End Try
    End Function

    Public Function DownloadFiles(ByVal DocClass As AssetDocumentClass) As List(Of Byte())
      Return IO.Directory.GetFiles(m_Url, DocClass.ToString & "_*.xml", IO.SearchOption.AllDirectories).Select(AddressOf IO.File.ReadAllBytes).ToList
    End Function
  End Class

  Public Class Dialogs
    ''' <summary>
    ''' Asks for type, HID and document id; returns them with "True" for OK, "False" for Cancel, or
    ''' Nothing when the cloud cannot be reached.
    ''' </summary>
    Public Shared Function GetSaveDialog(ByVal Service As CloudServices, ByVal UserName As String, ByVal Password As String, ByVal Owner As IWin32Window, ByVal Name As String, ByVal Description As String, ByVal Caption As String) As String()
      If Not Service.Login(UserName, Password, "") Then Return Nothing
      Using f As New Form With {.Text = Caption & ": " & Name, .FormBorderStyle = FormBorderStyle.FixedDialog, .ClientSize = New Size(280, 220), .StartPosition = FormStartPosition.CenterParent}
        Dim pan As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .Dock = DockStyle.Fill, .Padding = New Padding(8)}
        Dim fields = {"Typ", "HID", "Dokument-ID"}.Select(Function(t) New TextBox With {.Name = t, .Width = 250}).ToArray
        For Each txt In fields
          pan.Controls.Add(New Label With {.Text = txt.Name, .AutoSize = True})
          pan.Controls.Add(txt)
        Next
        Dim cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Dim cmdCancel As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel}
        pan.Controls.AddRange({cmdOK, cmdCancel})
        f.Controls.Add(pan)
        f.AcceptButton = cmdOK
        f.CancelButton = cmdCancel
        Dim ok = f.ShowDialog(Owner) = DialogResult.OK
        Return {fields(0).Text, fields(1).Text, fields(2).Text, ok.ToString}
      End Using
    End Function
  End Class

End Namespace
