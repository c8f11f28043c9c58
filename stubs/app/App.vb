Option Strict Off
Option Explicit On

' Stand-in for the programs that Dalnerio downloads from its download server (stubs/server serves
' this one under /download/app/) and starts with Shell: Update.exe, the program update that the
' update check (Updatekontrolle_XML) fetches, and Fernwartung.exe, the remote-support program of
' the toolbar's "Fernwartung". Both are outside programs that are not rebuilt here: this one says,
' by its own file name, which of them it stands in for, and ends.
Module App
    Sub Main()
        Dim name As String = IO.Path.GetFileName(Reflection.Assembly.GetEntryAssembly().Location)
        Dim what As String = If(name.StartsWith("Fernwartung", StringComparison.OrdinalIgnoreCase), "the remote-support program", "the Dalnerio program update")
        Console.WriteLine(name & ": stand-in for " & what & "; nothing is installed or shared.")
    End Sub
End Module
