Namespace Convert
''' <summary>
''' Shared helpers only, holding no state, so each can be called without an instance and in any
''' order.
''' </summary>
Public Class Numeric
  Public Shared Function GetMin(ByVal Value1 As Integer, ByVal Value2 As Integer) As Integer
    ' When the values are equal, either branch gives the same number.
    If Value1 < Value2 Then Return Value1 Else Return Value2
  End Function
  Public Shared Function GetMax(ByVal Value1 As Integer, ByVal Value2 As Integer) As Integer
    If Value1 > Value2 Then Return Value1 Else Return Value2
  End Function

  Public Shared Function BooleanToValue(ByVal Value As Boolean) As Integer
    ' True converts to Integer -1 in VB, so the result is 0 or -1.
    If Not Value Then Return 0 Else Return True
  End Function
  Public Shared Function ValueToBoolean(ByVal Value As Integer) As Boolean
    ' Any nonzero value, such as -1 from BooleanToValue or 5, gives True.
    If Value = 0 Then Return False Else Return True
  End Function

  ''' <summary>
  ''' The Integer result is returned boxed as Object, so callers must cast it back.
  ''' </summary>
  Public Shared Function EnsureBetween(ByVal Value As Integer, ByVal LowerBound As Integer, ByVal UpperBound As Integer, Optional ByVal DefaultValue As Integer = Nothing) As Object
    Dim Result As Integer = Value
    ' An Integer default of Nothing is 0, so passing 0 as DefaultValue also clamps. Example: (15,
    ' 0, 10) gives 10, while (15, 0, 10, 5) gives 5.
    If DefaultValue.Equals(Nothing) Then
      If Value < LowerBound Then Result = LowerBound
      ' Checked after the lower bound, so with reversed bounds the upper wins: (5, 10, 3) gives 3.
      If Value > UpperBound Then Result = UpperBound
    Else
      ' Bounds are inclusive: (10, 0, 10, 5) keeps 10.
      If Value < LowerBound Or Value > UpperBound Then Result = DefaultValue
    End If
    Return Result
  End Function

  Public Shared Function EncloseString(ByVal StringToEnclose As String, ByVal EncloseCharacter As String) As String
    Return EncloseCharacter & StringToEnclose & EncloseCharacter
  End Function
  ''' <summary>
  ''' Takes the number already as text and concatenates exactly as EncloseString does.
  ''' </summary>
  Public Shared Function EncloseInteger(ByVal NumberToEnclose As String, ByVal EncloseCharacter As String) As String
    Return EncloseCharacter & NumberToEnclose & EncloseCharacter
  End Function

End Class
End Namespace
