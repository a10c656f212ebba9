' Brings the already-running window to the front whenever the program is launched again.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            ' Without this, the existing window could stay hidden behind others on a repeat
            ' launch.
            e.BringToForeground = True
        End Sub

    End Class

End Namespace
