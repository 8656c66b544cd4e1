Namespace My

    ''' <summary>
    ''' The start: the compiler supplies Sub Main, which runs this application with Form5 as its
    ''' main window.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.AreDore.Form5
        End Sub
    End Class
End Namespace
