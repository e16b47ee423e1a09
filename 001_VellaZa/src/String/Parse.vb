Namespace [String]
Public Class Parse
    ''' <summary>
    ''' Returns the value of Key in a line of pairs such as "ITEM=Linen Cloth" & Tab & "EKP=2", where
    ''' Separator divides the pairs and Assign joins each key to its value. A missing key gives "".
    ''' </summary>
    Public Shared Function GetValue(ByVal Line As String, ByVal Key As String, ByVal Separator As String, ByVal Assign As String) As String
        For Each Pair As String In Line.Split(New String() {Separator}, StringSplitOptions.None)
            If Pair.StartsWith(Key & Assign) Then Return Pair.Substring(Key.Length + Assign.Length)
        Next
        Return ""
    End Function
End Class
End Namespace
