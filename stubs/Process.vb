' Stand-in for Process.Start of a web address. Mono's finds a desktop opener such as xdg-open but
' does not run it, and throws "Cannot find the specified file" (seen here). This one hands the
' address to xdg-open: the desktop's own, or else stubs/xdg-open, a stand-in browser. Compiled
' into the program only when not building on Windows.
Namespace Global.System.Diagnostics

    Public NotInheritable Class Process
        Public Shared Sub Start(ByVal address As String)
            Shell("xdg-open """ & address & """", AppWinStyle.NormalFocus)
        End Sub
    End Class

End Namespace
