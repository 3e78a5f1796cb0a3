' Handles any exception nothing else caught: logs its full text at Fatal level, shows a stop
' message titled with the app name, and ends the application.
Namespace My

    Partial Friend Class MyApplication

        Private logger As log4net.ILog = log4net.LogManager.GetLogger("LC04")

        Private Sub MyApplication_UnhandledException(sender As Object, e As Global.Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Dim message As String = "例外発生:" & vbCrLf & e.Exception.ToString()
            logger.Fatal(message)
            MessageBox.Show("予期せぬ例外が発生しました。" & vbCrLf & "プログラムを終了します。", clsMos.AppConstName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            e.ExitApplication = True
        End Sub

    End Class

End Namespace
