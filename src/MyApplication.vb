Namespace My
    ''' <summary>
    ''' Opens Form1 as the main window of the application framework.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Otros.Form1
        End Sub
    End Class
End Namespace
