' Nests a RequestType enumeration inside HTTP, with Post as its only member.
Namespace Declares.Network
Public Class HTTP
  Enum RequestType
    Post
  End Enum
End Class
End Namespace
