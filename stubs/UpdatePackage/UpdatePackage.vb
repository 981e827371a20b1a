' Stand-in for the product's self-extracting update packages: records that it was started, with its own
' file name as a line of started.log beside it, and ends.
Imports System.IO

Module UpdatePackage
    Sub Main()
        Dim exe As String = Reflection.Assembly.GetEntryAssembly().Location
        File.AppendAllText(Path.Combine(Path.GetDirectoryName(exe), "started.log"), Path.GetFileName(exe) & Environment.NewLine)
    End Sub
End Module
