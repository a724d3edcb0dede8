Imports System.Diagnostics
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The camera stand-in on one end of a socat pseudo-terminal pair; the test opens Port.
''' </summary>
Public Class CameraStandIn
    Implements IDisposable
    Public ReadOnly Port As String = Path.Combine(Path.GetTempPath(), "camera" & Guid.NewGuid().ToString("N"))
    ReadOnly lines As New List(Of String)
    ReadOnly socat, camera As Process

    Public Sub New(model As String, version As String, ParamArray replies() As String)
        ' The raw and echo=0 options keep the terminals from altering or echoing bytes, so only
        ' Camera.exe echoes commands.
        socat = Process.Start("socat", "pty,raw,echo=0,link=" & Port & " pty,raw,echo=0,link=" & Port & ".camera")
        ' Camera.exe must not open its end before socat has created the link.
        Do Until File.Exists(Port & ".camera")
            Thread.Sleep(50)
        Loop
        Dim arguments = {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Camera.exe"), Port & ".camera", model, version}.Concat(replies)
        ' Each argument is quoted, so a reply override containing spaces reaches mono as one
        ' argument.
        camera = Process.Start(New ProcessStartInfo("mono", String.Join(" ", arguments.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler camera.OutputDataReceived,
            Sub(sender, e)
                ' Output arrives on another thread, while Received reads it on the test thread.
                SyncLock lines
                    lines.Add(e.Data)
                End SyncLock
            End Sub
        camera.BeginOutputReadLine()
        ' This waits, 300 ms per check, for Camera.exe's first output line, which it prints once
        ' its port is open.
        Do While Received() Is Nothing
        Loop
    End Sub

    ''' <summary>The commands the stand-in has received so far; Nothing until it listens.</summary>
    Public Function Received() As List(Of String)
        Thread.Sleep(300)
        SyncLock lines
            ' The first line is the listening notice, so Skip(1) leaves only the commands. A copy
            ' is returned, so later output cannot change it.
            Return If(lines.Any(), lines.Skip(1).ToList(), Nothing)
        End SyncLock
    End Function

    Public Function Open() As Ports.SerialPort
        Dim comPt As New Ports.SerialPort(Port, 115200) With {.ReadTimeout = 3000}
        comPt.Open()
        Return comPt
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Camera.exe loops forever, so both processes are killed.
        camera.Kill()
        socat.Kill()
    End Sub
End Class

''' <summary>
''' Mono shows message boxes as MessageBoxForm, and the watcher finds them in OpenForms and answers
''' each one.
''' </summary>
Public Module MessageBoxes
    ''' <summary>
    ''' Runs action while a watcher answers every message box it shows; returns their texts.
    ''' </summary>
    Public Function Shown(action As Action, Optional answer As DialogResult = DialogResult.Cancel) As List(Of String)
        Dim texts As New List(Of String)
        Dim answered As New HashSet(Of Form)
        Dim running As Boolean = True
        Dim watcher As New Thread(
            Sub()
                While Volatile.Read(running)
                    Try
                        ' OpenForms can change while it is being enumerated, hence the caught
                        ' InvalidOperationException. The answered set keeps each box from being
                        ' counted twice.
                        For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso answered.Add(f)).ToList()
                            texts.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                            ' DialogResult is set on the box's own UI thread, which closes the
                            ' modal box and lets the action continue.
                            box.BeginInvoke(Sub() box.DialogResult = answer)
                        Next
                    Catch ex As InvalidOperationException
                    End Try
                    Thread.Sleep(50)
                End While
            End Sub)
        watcher.Start()
        Try
            action()
        Finally
            Volatile.Write(running, False)
            ' Join ensures no box text is added after texts is returned.
            watcher.Join()
        End Try
        Return texts
    End Function
End Module
