Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.updater.Form1
        End Sub

    End Class

End Namespace
