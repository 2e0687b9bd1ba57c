Namespace My

    ' Opens Form1, with visual styles on: Draw_DTPicker's renderer needs them.
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(ApplicationServices.AuthenticationMode.Windows)
            Me.EnableVisualStyles = True
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OverView.Form1
        End Sub

    End Class

End Namespace
