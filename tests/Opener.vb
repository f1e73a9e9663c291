Imports System.IO

''' <summary>
''' The desktop's opener for the tests: an xdg-open ahead of the real one in PATH, which notes
''' what it was handed to open.
''' </summary>
Public Module Opener
    Public ReadOnly Opened As String = Path.Combine(Path.GetTempPath(), "sydaNor-opened-" & Guid.NewGuid().ToString("N"))

    Sub New()
        Dim bin As String = Path.Combine(Path.GetTempPath(), "sydaNor-opener")
        Directory.CreateDirectory(bin)
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Opened & """" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>What was opened since the last call.</summary>
    Public Function Take() As String
        Threading.Thread.Sleep(500)
        If Not File.Exists(Opened) Then Return ""
        Take = File.ReadAllText(Opened).Trim()
        File.Delete(Opened)
    End Function
End Module
