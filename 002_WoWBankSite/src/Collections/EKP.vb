' Holds a value with its description and shows them as one label, so "5" and "Raid" render as "5
' (Raid)".
Namespace Collections
Public Class EKP

    Public Value As String = ""
    Public Description As String = ""

    Public Sub New()

    End Sub

    Public Sub New(ByVal Value As String, ByVal Description As String)
        Me.Value = Value
        Me.Description = Description
    End Sub

    Public Overrides Function ToString() As String
    	Return Value & " (" & Description & ")"
    End Function

End Class
End Namespace
