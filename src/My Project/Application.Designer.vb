Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WindowsApp1.Boite_dialogue
        End Sub

    End Class

End Namespace
