' Stand-in for the host's sign-in and security service (DRARALIOSecure): the start signs the user in
' from its settings, and every policy has the user's group level.
Namespace DRARALIOSecure

  Public Class DRARALIOUser
    Public Property ID As Integer
    Public Property GroupLevel As Integer
  End Class

  Public Class DRARALIOSecurityProvider
    Public Shared Property CurrentUser As DRARALIOUser

    Public Shared Function GetInheritedSecPolicy(ByVal Name As String) As TORTERIO.DRARALIOSecurityPolicy
      Return New TORTERIO.DRARALIOSecurityPolicy With {.GroupLevel = CurrentUser.GroupLevel}
    End Function
  End Class

End Namespace
