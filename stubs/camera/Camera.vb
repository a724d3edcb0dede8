' Stand-in for an LE-series camera, not part of the tool: the camera is a device, so this small
' console program answers on a serial port like the camera's console, so that the library's code
' runs here. Usage: Camera.exe <port> <model> <version> ["<command prefix>=<line>|<line>..."]...
' Every command is echoed, then answered with its reply lines; an argument "prefix=lines" replaces
' the reply lines of the commands starting with prefix. Once the port is open it prints a line,
' then each command it receives.
Imports System.IO.Ports

Module Camera
    Dim model, version As String
    ReadOnly replacedReplies As New Dictionary(Of String, String())

    Function Reply(command As String) As String()
        For Each entry In replacedReplies
            If command.StartsWith(entry.Key) Then Return entry.Value
        Next
        If command = "cmd 1720" Then Return {model}
        If command = "vervu" Then Return {"VerVu1", "DALLEREX Firmware Version is (" & version & ")"}
        If command.StartsWith("cmd 5210 ") Then Return {"OK", "CMD_SetVideoRes"}
        If command = "cmd 4220 1" Then Return {"OK", "OK", "Set Video Record without Audio"}
        If command = "cmd 4220 0" Then Return {"OK", "OK", "Set Video Record with Audio"}
        If command = "cmd 3210" Then Return {"OK", "OK", Now.ToString("yyyy\/MM\/dd HH:mm:ss")}
        If command.StartsWith("cmd 3220 ") Or command.StartsWith("cmd 3230 ") Then Return {"OK", "CMD_SetGMTArea"}
        Return {}
    End Function

    Sub Main(args() As String)
        model = args(1)
        version = args(2)
        For Each arg In args.Skip(3)
            Dim parts = arg.Split({"="c}, 2)
            replacedReplies(parts(0)) = parts(1).Split("|"c)
        Next
        Dim port As New SerialPort(args(0), 115200)
        port.Open()
        Console.WriteLine("Camera " & model & " " & version & " listening on " & args(0))
        Dim command As String = ""
        Do
            Dim c = ChrW(port.ReadChar())
            If c <> vbCr And c <> vbLf Then
                command &= c
            ElseIf command <> "" Then
                Console.WriteLine(command)
                port.Write(command & vbCrLf)
                For Each line In Reply(command)
                    port.Write(line & vbCrLf)
                Next
                command = ""
            End If
        Loop
    End Sub
End Module
