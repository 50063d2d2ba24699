Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The form that My.Application opens at start.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MeteoWatcher6.MeteoWatcher6
        End Sub

    End Class

End Namespace
