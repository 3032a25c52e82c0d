Option Strict On
Option Explicit On


Namespace My

    'The application framework calls OnCreateMainForm when the program starts, and Form1 is
    'the main window that it shows.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WindowsApplication1.My.Forms.Form1
        End Sub
    End Class
End Namespace
