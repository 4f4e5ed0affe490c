''' <summary>
''' Main form; its Debug flag is true when launched with /debug.
''' </summary>
Public Class Form1
    Public Debug As Boolean = My.Application.CommandLineArgs.Contains("/debug")
End Class
