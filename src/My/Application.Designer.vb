Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.JK_Granica_TaxFree_Opt.Form_Granica
        End Sub
    End Class
End Namespace
