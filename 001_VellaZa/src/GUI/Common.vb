Namespace GUI
Public Class Common
    Public Shared Function GetCreateParamsForDropShadow(ByVal MyBaseParams As System.Windows.Forms.CreateParams) As System.Windows.Forms.CreateParams
        Dim MyCp As System.Windows.Forms.CreateParams
        ' CreateParams is a class, so this aliases the caller's object: the styles below change
        ' the passed instance, and that same instance is returned.
        MyCp = MyBaseParams
        ' Styles change only from version 5.1 on, any later major version included; otherwise the
        ' params come back unchanged.
        If System.Environment.OSVersion.Version >= New Version(5, 1) Then
            MyCp.ClassStyle = &H20808 'CS_DROPSHADOW Or CS_SAVEBITS Or CS_DBLCLKS
            MyCp.Style = &H84000000 'WS_POPUP Or WS_CLIPSIBLINGS
            MyCp.ExStyle = &H88 'WS_EX_TOOLWINDOW Or WS_EX_TOPMOST
        End If
        Return MyCp
    End Function
End Class
End Namespace 'VellaZa.GUI
