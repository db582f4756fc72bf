Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' An unhandled exception is shown in frmError and logged to StackTrace.log, and the
        ''' program goes on.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            General.ShowException(e.Exception, System.Reflection.Assembly.GetExecutingAssembly())
            e.ExitApplication = False
        End Sub

    End Class

End Namespace
