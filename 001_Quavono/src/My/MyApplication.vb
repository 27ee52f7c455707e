' Catches exceptions nothing else handled, shows the message (with stack trace in debug mode),
' then lets the user quit or continue.
Option Explicit On
Option Strict On

Imports System.Environment

Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_UnhandledException(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            exMsg = e.Exception.Message
            If gDebugmode Then
                exMsg = (e.Exception.Message & ControlChars.NewLine & "DETAILS - " & e.Exception.StackTrace)
            End If
            MsgBox("Erreur dans l'application Zentadex : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            ' DefaultButton2 makes No the default, so pressing Enter ends the application.
            Dim response As DialogResult = CType(MsgBox(
                "... mais voulez-vous tout de même essayer de continuer ?",
                MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, "IL EST CONSEILLÉ DE STOPPER L'APPLICATION"), DialogResult)

            If response = DialogResult.No Then
                Environment.Exit(0)
            Else
                ' Without this the framework would still shut the application down after the
                ' handler returns.
                e.ExitApplication = False
            End If
        End Sub
    End Class

End Namespace
