' Any exception that reaches the application's unhandled-exception event is passed to
' Base.clsError.FormatErrorText.
Option Strict On
Option Explicit On


Namespace My
    Partial Class MyApplication

        Private Sub MyApplication_UnhandledException( _
           ByVal sender As Object, _
           ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs _
           ) Handles Me.UnhandledException

            Base.clsError.FormatErrorText(e.Exception, "")

            ' Setting this to False keeps the application running after the error.
            e.ExitApplication = False

        End Sub

    End Class
End Namespace
