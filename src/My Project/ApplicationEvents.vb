Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' An error that a window's handler leaves uncaught is shown and the program goes on, as the
        ''' default Windows Forms error dialog lets the user continue.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            MsgBox(e.Exception.Message)
            e.ExitApplication = False
        End Sub

    End Class

End Namespace
