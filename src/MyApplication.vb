Namespace My
    ' The start: the application framework of MyType WindowsForms runs FormMain as the main window.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New FormMain
        End Sub
    End Class
End Namespace
