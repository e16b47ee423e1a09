Namespace GUI
Public Class Common
    Public Shared Function GetCreateParamsForDropShadow(ByVal MyBaseParams As System.Windows.Forms.CreateParams) As System.Windows.Forms.CreateParams
        Dim MyCp As System.Windows.Forms.CreateParams
        ' CreateParams is a class, so this aliases the caller's object: the styles below change
        ' the passed instance, and that same instance is returned.
        MyCp = MyBaseParams
        ' Styles change only when the major version is at least 5 and the minor version is above
        ' 0; otherwise the params come back unchanged.
        If System.Environment.OSVersion.Version.Major >= 5 AndAlso System.Environment.OSVersion.Version.Minor > 0 Then
            MyCp.ClassStyle = &H20808 'CS_DROPSHADOW Or CS_SAVEBITS Or CS_DBLCLKS
            MyCp.Style = &H84000000 'WS_POPUP Or WS_CLIPSIBLINGS
            MyCp.ExStyle = &H88 'WS_EX_TOOLWINDOW Or WS_EX_TOPMOST
        End If
        Return MyCp
    End Function
End Class
End Namespace 'VellaZa.GUI
