' Declares a shared method whose body is empty, so calling it has no effect.
Namespace Forms
Public Class Control
  Public Shared Sub ShowWindowNoFocus()
  End Sub

End Class
End Namespace
