' Stand-in for Windows Management Instrumentation, which Encode360 reaches with
' GetObject("winmgmts:...") to shut the computer down after a batch. There is no WMI and no COM
' moniker here, so this module's GetObject, which the program's call resolves to before the Visual
' Basic runtime's, answers "winmgmts:" paths itself and hands every other path on to the runtime.
' Win32Shutdown prints that a shutdown was asked, with its flags, and shuts nothing down.

Public Module WmiMoniker

    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If PathName IsNot Nothing AndAlso PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) Then
            Return New WmiService()
        End If
        Return Interaction.GetObject(PathName, [Class])
    End Function

End Module

Public Class WmiService

    ''' <summary>Answers a query for Win32_OperatingSystem with the one running system.</summary>
    Public Function ExecQuery(ByVal query As String) As Object()
        If query.IndexOf("Win32_OperatingSystem", StringComparison.OrdinalIgnoreCase) < 0 Then Return New Object() {}
        Return New Object() {New Win32OperatingSystem()}
    End Function

End Class

Public Class Win32OperatingSystem

    Public Function Win32Shutdown(ByVal flags As Integer) As Integer
        Console.WriteLine("WMI stand-in: Win32Shutdown was asked with flags " & flags & "; nothing was shut down.")
        Return 0
    End Function

End Class
