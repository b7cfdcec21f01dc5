' Handles the application's lifecycle events. Startup shows a splash screen and runs
' Root.Initialize, cancelling launch if that fails. Shutdown releases PicsController. An unhandled
' exception closes any splash, shows the error in a dialog, then ends the application.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            PicsController.Release()
        End Sub

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Root.SplashScreen = New SplashScreen()
            Root.SplashScreen.ShowSplash()
            ' Pumps pending messages so the splash paints before initialization blocks the UI
            ' thread.
            My.Application.DoEvents()
            If Not Root.Initialize() Then
                Try
                    ' Any error while closing the splash is swallowed, so startup is still
                    ' cancelled.
                    Root.SplashScreen.Close()
                Catch ex As Exception
                End Try
                ' Cancelling startup stops the main form from loading and exits the application.
                e.Cancel = True
            End If
        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Try
                If Root.SplashScreen IsNot Nothing Then
                    Root.SplashScreen.Close()
                End If
            Catch ex As Exception
            End Try
            Dim exceptionDialog As New dlgUnhandledException()
            exceptionDialog.ShowException(e.Exception)
            exceptionDialog.Dispose()
            ' The application ends once the dialog is dismissed instead of continuing.
            e.ExitApplication = True
        End Sub

    End Class

End Namespace
