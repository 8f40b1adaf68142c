' Stand-in for the host of ValbeRio's CHKAUTO option: serves the named pipe "ConnectionServer", starts
' ValbeRio.exe <login> <password> CHKAUTO, prints every message that comes through the pipe and the exit code.
' Usage: ConnectionServer.exe <path of ValbeRio.exe> <login> <password>
Imports System.IO.Pipes

Module Program
    Function Main(args As String()) As Integer
        If args.Length < 3 Then
            Console.WriteLine("Usage: ConnectionServer.exe <path of ValbeRio.exe> <login> <password>")
            Return 2
        End If
        Using server As New NamedPipeServerStream("ConnectionServer", PipeDirection.InOut, 1)
            Dim exe As String = System.IO.Path.GetFullPath(args(0))
            Dim arguments As String = """" & args(1) & """ """ & args(2) & """ CHKAUTO"
            Dim info As New ProcessStartInfo(exe, arguments)
            ' Under Mono the .exe is run through the mono launcher.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then info = New ProcessStartInfo("mono", """" & exe & """ " & arguments)
            info.UseShellExecute = False
            info.WorkingDirectory = System.IO.Path.GetDirectoryName(exe)
            Dim p As Process = Process.Start(info)
            Dim connecting = server.WaitForConnectionAsync()
            While Not connecting.Wait(200)
                If p.HasExited Then
                    Console.WriteLine("ValbeRio ended without connecting to the pipe.")
                    Exit While
                End If
            End While
            If server.IsConnected Then
                Dim buffer(4095) As Byte
                Dim n As Integer = server.Read(buffer, 0, buffer.Length)
                While n > 0
                    Console.WriteLine("[pipe] " & System.Text.Encoding.ASCII.GetString(buffer, 0, n))
                    n = server.Read(buffer, 0, buffer.Length)
                End While
            End If
            p.WaitForExit()
            Console.WriteLine("ValbeRio exit code: " & p.ExitCode)
            Return p.ExitCode
        End Using
    End Function
End Module
