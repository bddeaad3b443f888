''' <summary>
''' Edits a markup element's properties (its RKV id) in a property grid; OK keeps them, Cancel not.
''' </summary>
Public Class fEditProperties
  Inherits Form

  Private ReadOnly grdProperties As New TORTERIO.TORTERIOPropertyGrid With {.Dock = DockStyle.Fill}

  Public ReadOnly Property Element As FakeMarkupGbase

  Public Sub New(ByVal element As FakeMarkupGbase)
    Me.Element = element
    Text = "Eigenschaften bearbeiten"
    Size = New Size(400, 300)
    Dim cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
    Dim cmdCancel As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
    Controls.AddRange({grdProperties, cmdOK, cmdCancel})
    AcceptButton = cmdOK
    CancelButton = cmdCancel
    grdProperties.SelectedObject = element
  End Sub
End Class
