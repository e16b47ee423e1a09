Namespace GUI
Public Class RichTextBox
    Public Shared Sub AddText(ByVal rtbControl As System.Windows.Forms.RichTextBox, ByVal Prefix As String, ByVal Text As String)
        Dim st As String = ""
        ' The ": " separator is added only for a non-empty prefix, and the text is drawn in black.
        If Prefix.Length > 0 Then st = Prefix & ": "
        AddText(rtbControl, st, Text, Color.Black)
    End Sub
    Public Shared Sub AddText(ByVal rtbControl As System.Windows.Forms.RichTextBox, ByVal Text As String)
        AddText(rtbControl, "", Text, Nothing)
    End Sub
    Public Shared Sub AddText(ByVal rtbControl As System.Windows.Forms.RichTextBox, ByVal Prefix As String, ByVal Text As String, ByVal TextColor As System.Drawing.Color)
        'set color for this line/words.
        rtbControl.SelectionColor = TextColor
        ' The prefix is bold and the text regular, both in TextColor; each font is built from the
        ' control's font name and size.
        rtbControl.SelectionFont = New Font(rtbControl.Font.Name, rtbControl.Font.Size, FontStyle.Bold) 'bold for prefix
        rtbControl.AppendText(Prefix)
        rtbControl.SelectionFont = New Font(rtbControl.Font.Name, rtbControl.Font.Size, FontStyle.Regular) 'not bold for the text
        rtbControl.AppendText(Text)
    End Sub
    Public Shared Sub AddText(ByVal RTB As System.Windows.Forms.RichTextBox, ByVal Text As String, ByVal Style As FontStyle, ByVal Color As System.Drawing.Color)
        'move the caret at the end
        RTB.SelectionLength = 0
        ' Moving the caret to the end makes SelectedText insert there instead of replacing the
        ' user's selection.
        RTB.SelectionStart = RTB.TextLength
        'set the desired font
        RTB.SelectionFont = New Font(RTB.Font.Name, RTB.Font.SizeInPoints, Style)
        'set the desired color
        RTB.SelectionColor = Color
        'append the text
        RTB.SelectedText = Text
        'move the caret at the end again
        RTB.SelectionLength = 0
        RTB.SelectionStart = RTB.TextLength
    End Sub
    Public Shared Sub EditLastLine(ByVal rtbControl As System.Windows.Forms.RichTextBox, ByVal Text As String)
        'edit last line.
        Dim sText As String = rtbControl.Text
        ' LastIndexOf returns -1 when there is no line feed, making lngLen the text length plus
        ' one; the last line then starts at 0.
        Dim intIndex As Integer = sText.LastIndexOf(vbLf)
        Dim lngLen As Integer = sText.Length - intIndex
        If lngLen > 5 Then
            ' The removed range starts at the line feed, so Text joins the line before unless it
            ' starts with a line break. Example: "ab" & vbLf & "hello" gives index 2 and length 6,
            ' leaving "ab".
            rtbControl.SelectionStart = Math.Max(intIndex, 0)
            rtbControl.SelectionLength = lngLen
            rtbControl.SelectedText = ""
            AddText(rtbControl, Text)
        End If
    End Sub
    Private Shared Function DoCr(ByVal rtbControl As System.Windows.Forms.RichTextBox) As String
        If rtbControl.Text.Length > 0 Then
            Return vbCrLf
        Else
            Return ""
        End If
    End Function
    Public Shared Sub AddToLastLine(ByVal rtbControl As System.Windows.Forms.RichTextBox, ByVal Text As String, Optional ByVal bBold As Boolean = False)
        'KLUGE    HACK   HACK   HACK
        'When writing the status bar, it goes on the last line of the rtb contents.
        Dim Style As Integer
        Style = 0
        If bBold Then Style = 1
        ' This sets the font of the whole control, not the selection; style 1 is Bold and 0
        ' Regular.
        rtbControl.Font = New System.Drawing.Font("Courier", 9, CType(Style, FontStyle))
        rtbControl.AppendText(Text)
        rtbControl.SelectionStart = rtbControl.Text.Length
    End Sub
    Public Shared Function GetLastLine(ByVal rtbControl As System.Windows.Forms.RichTextBox) As String
        'KLUGE   HACK    HACK    HACK
        Dim lines() As String = rtbControl.Lines
        ' Returns the entry before the last one in Lines; fewer than two entries gives Nothing.
        If lines.Length > 1 Then
            Return lines(lines.Length - 2)
        Else
            Return Nothing
        End If
    End Function
End Class
End Namespace 'VellaZa.GUI
