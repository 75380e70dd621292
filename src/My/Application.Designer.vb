Namespace My
    Partial Friend Class MyApplication
        ' The first argument frmUpdate or frmNewUpdate opens that form; any other start opens the
        ' update wizard. The default instances are used, as Module1 writes to them.
        Protected Overrides Sub OnCreateMainForm()
            Dim firstArgument As String = ""
            If Me.CommandLineArgs.Count > 0 Then firstArgument = Me.CommandLineArgs(0)
            Select Case firstArgument
                Case "frmUpdate"
                    Me.MainForm = Global.UPDATEEBM2.frmUpdate
                Case "frmNewUpdate"
                    Me.MainForm = Global.UPDATEEBM2.frmNewUpdate
                Case Else
                    Me.MainForm = Global.UPDATEEBM2.frmUpdateOnline
            End Select
        End Sub
    End Class
End Namespace
