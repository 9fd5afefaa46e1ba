' Catches any exception that no other code handles, joins a French notice for the user to the
' exception's full text, logs it at critical priority, shows it in an error box, and then closes
' the application.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Dim msg As String = "Une exception non gérée est survenue, si le problème persiste, contactez-moi à l'adresse contact@mail.example (Fr/En), en précisant comment vous avez obtenu cette exception et le message qui suit cette introduction." & vbCrLf
            msg &= e.Exception.ToString
            LanvoZo.NHLog.NHLog.AddLog("Application", msg, LanvoZo.NHLog.NHLog.EPrio.Critique)
            MessageBox.Show(msg, "Exception non gérée", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.ExitApplication = True
        End Sub

    End Class

End Namespace
