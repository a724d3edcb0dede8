' Drives a camera over a serial port by writing text commands ending in a carriage return,
' pausing, and then reading reply lines that are matched by their position and prefix. Factory
' sends a model query and returns the subclass that fits the reply. This base class supplies the
' generic commands, and features it does not support show a message box instead. Every instance
' works on the one SerialPort passed to it. Most commands call Login first, because a line left in
' a buffer would shift the line positions the matches depend on.
Imports System.IO.Ports
Imports System.Threading

Partial Public Class CameraCommunicator
    ''' <summary>
    ''' Port shared with the caller. Every command writes to it and reads from it, and Close closes
    ''' it.
    ''' </summary>
    Protected comPt As SerialPort
    Protected DriveLetter As String


    ''' <summary>
    ''' The constructor does not open the port, so the port must already be open before any command
    ''' runs.
    ''' </summary>
    Public Sub New(ByRef comPt As SerialPort)
        Me.comPt = comPt
    End Sub

    ''' <summary>
    ''' The base version only sends reboot. It waits one second before and seven seconds after so
    ''' the camera can restart, and returns True without reading any reply.
    ''' </summary>
    Public Overridable Function UpdateFirmware(ByVal drive As String, ByVal installPath As String) As Boolean
        Thread.Sleep(1000)
        comPt.Write("reboot" & vbCr)
        Thread.Sleep(7000)
        Return True
    End Function

    ''' <summary>
    ''' The base version sends nothing. It clears both buffers so the next ReadLine starts with the
    ''' reply to the command that follows.
    ''' </summary>
    Public Overridable Function Login() As Boolean
        comPt.DiscardOutBuffer()
        comPt.DiscardInBuffer()
        Return True
    End Function

    ''' <summary>
    ''' Runs chkdsk in a hidden window and blocks until it exits. For example, a value of E: gives
    ''' the argument string " E: /f".
    ''' </summary>
    Protected Sub CheckDisk(ByVal DrvLtr As String)
        Dim StartInfo As New ProcessStartInfo("chkdsk.exe", " " & DrvLtr & " /f")
        StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        System.Diagnostics.Process.Start(StartInfo).WaitForExit()
        Thread.Sleep(1000)
    End Sub

    ''' <summary>
    ''' Reads at most four reply lines to the model query. An exact name selects its subclass, a DBG
    ''' prefix selects Gen1CameraCommunication, and four lines with no match also fall back to
    ''' Gen1CameraCommunication.
    ''' </summary>
    Public Shared Function Factory(ByRef ComPT As SerialPort) As CameraCommunicator
        Dim j As Integer = 0
        Dim model As String = ""

        ComPT.WriteLine("cmd 1720" & vbCr)
        Thread.Sleep(1000)
        Do While j <> 4
            ' Trim removes the trailing carriage return left by ReadLine, so the exact Case
            ' comparisons can match.
            model = ComPT.ReadLine.Trim
            Select Case model
                Case "LE5"
                    Return New LE5CameraCommunicator(ComPT)
                Case "LE5Lite"
                    Return New LE5LiteCameraCommunicator(ComPT)
                Case "LE4mini"
                    Return New LE4miniCameraCommunicator(ComPT)
                Case "LE4"
                    Return New LE4CameraCommunicator(ComPT)
                Case Else
                    If Strings.Left(model, 3) = "DBG" Then
                        Return New Gen1CameraCommunication(ComPT)
                    End If
            End Select
            j += 1
        Loop
        Return New Gen1CameraCommunication(ComPT)
    End Function

    ''' <summary>
    ''' Takes up to 50 characters starting at position 97, drops VersionSpacing characters from the
    ''' end, and decodes the rest as reversed hex pairs. For example, a received "1323" reverses to
    ''' "3231", the pairs decode to "21", and the final reverse gives "12".
    ''' </summary>
    Function ParseSerialNumber(ByVal cameraOutput As String) As String
        ' Empty output returns an empty string without throwing. Non-empty output shorter than 107
        ' characters throws on the length check below.
        If cameraOutput = "" Then Return String.Empty
        Dim LocateSerial As String = Strings.Mid(cameraOutput, 97, 50)
        Dim serialLength As Integer
        If Strings.Len(LocateSerial) < 11 Then Throw New ArgumentException("Unable to locate Serial Number. Check The Camera is On and the COM Port is correct.")
        serialLength = Strings.Len(LocateSerial) - VersionSpacing()
        Dim serial As String = Strings.Left(LocateSerial, serialLength)
        ''Digits are received mirrored
        Dim output As String
        Dim charArray() As Char = serial
        Array.Reverse(charArray)
        output = New String(charArray)
        ''Flips the numbers
        Dim finalOutput As String = ""
        Dim parsedValue As String = ""
        ' Reads two hex digits per step. If the length is odd, the last step reads a single digit.
        For i = 1 To Strings.Len(output) Step 2
            parsedValue = Strings.Mid(output, i, 2)
            finalOutput = (finalOutput & Strings.Chr(Val("&h" & parsedValue)))
        Next
        ''Flips numbers back
        Dim editOutput() As Char = finalOutput
        Array.Reverse(editOutput)
        Return New String(editOutput)
    End Function

    ''' <summary>
    ''' Forwards to the overload with zero.
    ''' </summary>
    Overridable Function GetVersion() As String
        Return GetVersion(0)
    End Function

    Overridable Function GetVersion(ByVal count As Integer) As String
        Dim tempResult As String
        ' Only the output buffer is cleared here, so unread older input lines count toward the
        ' four-line limit.
        comPt.DiscardOutBuffer()
        comPt.WriteLine("vervu" & vbCr)
        Thread.Sleep(2000)
        Dim i As Integer

        ' Reads up to four lines for the "VerVu1" marker, then returns the line after it.
        Do
            tempResult = comPt.ReadLine()
            If tempResult.Trim() = "VerVu1" Then
                ' The line after the marker holds the version, which CleanUpVersionNumber strips
                ' down to the bare number.
                Return CleanUpVersionNumber(comPt.ReadLine())
            End If
            i += 1
        Loop Until i = 4
        Throw New ArgumentException("Unable to read the Firmware Version. Check The Camera is On and the COM Port is correct.")
    End Function

    ''' <summary>
    ''' Number of trailing characters ParseSerialNumber removes from its 50-character window. Zero
    ''' keeps the whole window.
    ''' </summary>
    Protected Overridable Function VersionSpacing() As Integer
        Return 0
    End Function

    Overridable Function GetInstName() As String
        Return ""
    End Function

    ''' <summary>
    ''' Closes the shared port. Later commands on this instance fail until the port is opened again.
    ''' </summary>
    Overridable Function Close() As Boolean
        comPt.Close()
        Return True
    End Function

    ''' <summary>
    ''' Every model that does not override this method throws here.
    ''' </summary>
    Overridable Sub SetSerialNumber(ByVal serial As String)
        Throw New ArgumentException("Exception Occured")
    End Sub

    ''' <summary>
    ''' Only the third reply line is examined. "Image" shows that line to the user, "MON" means the
    ''' model is unsupported, and an exact "CMD_SetVideoRes" followed by a carriage return means
    ''' success. If none of these match, one more line is read and the unknown-camera message
    ''' appears.
    ''' </summary>
    Overridable Sub SetSDResolution()
        Login()
        comPt.WriteLine("cmd 5210 WVGA" & vbCr)
        Threading.Thread.Sleep(300)
        Dim i As Integer
        Dim tempResults As String = comPt.ReadLine()
        Do
            If i = 2 Then
                If Strings.Left(tempResults, 5) = "Image" Then
                    MsgBox(tempResults)
                    Exit Do
                End If
                If Strings.Left(tempResults, 3) = "MON" Then
                    MsgBox("Video Resolution change is only available on the LE3 and LE4/LE4mini camera.")
                    Exit Do
                End If
                ' The comparison includes vbCr because ReadLine, with the default line-feed
                ' NewLine, leaves the carriage return on the line.
                If tempResults = "CMD_SetVideoRes" & vbCr Then
                    Threading.Thread.Sleep(1000)
                    MsgBox("SD Video Resolution Set Successfully.")
                    Exit Do
                End If
            End If
            If i > 2 Then
                MsgBox("Unable to determine camera type.")
                Exit Do
            End If
            i += 1
            tempResults = comPt.ReadLine
        Loop

    End Sub

    ''' <summary>
    ''' Same line matching as SetSDResolution, but the command carries the HD argument.
    ''' </summary>
    Overridable Sub SetResolution720()
        Login()
        comPt.WriteLine("cmd 5210 HD" & vbCr)
        Threading.Thread.Sleep(300)
        Dim i As Integer
        Dim tempResults As String = comPt.ReadLine()
        Do
            If i = 2 Then
                If Strings.Left(tempResults, 5) = "Image" Then
                    MsgBox(tempResults)
                    Exit Do
                End If
                If Strings.Left(tempResults, 3) = "MON" Then
                    MsgBox("Video Resolution change is only available on the LE3 and LE4/LE4mini camera.")
                    Exit Do
                End If
                If tempResults = "CMD_SetVideoRes" & vbCr Then
                    Threading.Thread.Sleep(1000)
                    MsgBox("720 Video Resolution Set Successfully.")
                    Exit Do
                End If
            End If
            If i > 2 Then
                MsgBox("Unable to determine camera type.")
                Exit Do
            End If
            i += 1
            tempResults = comPt.ReadLine
        Loop
    End Sub

    ''' <summary>
    ''' The base versions of this method and the next ones only report that the feature is
    ''' unavailable. Subclasses that support it override them.
    ''' </summary>
    Overridable Sub SetResolution1080()
        MsgBox("1080p Video Resolution change is only available on the LE4/LE4mini/LE5/LE5Lite camera.")
    End Sub

    Overridable Sub SetPrecordOn()
        MsgBox("Pre-Record is only available on the LE4 and LE5 camera.")
    End Sub

    Overridable Sub SetPrecordOff()
        MsgBox("Pre-Record is only available on the LE4 and LE5 camera.")
    End Sub

    Overridable Sub SetWifiOn()
        MsgBox("Wifi is only available on the LE4 and LE5 camera.")
    End Sub

    Overridable Sub SetWifiOff()
        MsgBox("Wifi is only available on the LE4 and LE5 camera.")
    End Sub

    Overridable Sub SetWifiPassword()
        MsgBox("Wifi is only available on the LE4 and LE5 camera.")
    End Sub

    ''' <summary>
    ''' A "MON" prefix is checked on the third line. A "---" prefix or the exact success text is
    ''' checked on the fourth line, and a fifth line gives the unknown-camera message.
    ''' </summary>
    Overridable Sub SetMuteOn()
        Login()
        comPt.WriteLine("cmd 4220 1" & vbCr)
        System.Threading.Thread.Sleep(1000)
        Dim i As Integer
        Dim tempResults As String = comPt.ReadLine()
        ' An empty line ends the loop without any message.
        Do Until tempResults = ""
            If i = 2 And Strings.Left(tempResults, 3) = "MON" Then
                MsgBox("Mute command is only available on the LE3 and LE4/LE4mini camera.")
                Exit Do
            End If
            If i = 3 Then
                If Strings.Left(tempResults, 3) = "---" Then
                    MsgBox(tempResults)
                    Exit Do
                End If
                If tempResults = "Set Video Record without Audio" & vbCr Then
                    MsgBox("Mute enabled successfully.")
                    Exit Do
                End If
            End If
            If i > 3 Then
                MsgBox("Unable to determine camera type.")
                Exit Do
            End If
            i += 1
            tempResults = comPt.ReadLine
        Loop
    End Sub

    ''' <summary>
    ''' Unlike SetMuteOn, this method does not pause after sending, so the first read waits on
    ''' ReadLine until the reply arrives.
    ''' </summary>
    Overridable Sub SetMuteOff()
        Login()
        comPt.WriteLine("cmd 4220 0" & vbCr)
        Dim i As Integer
        Dim tempResults As String = comPt.ReadLine()
        Do Until tempResults = ""
            If i = 2 And Strings.Left(tempResults, 3) = "MON" Then
                MsgBox("Mute command is only available on the LE3 and LE4/LE4mini camera.")
                Exit Do
            End If
            If i = 3 Then
                If Strings.Left(tempResults, 3) = "---" Then
                    MsgBox(tempResults)
                    Exit Do
                End If
                If tempResults = "Set Video Record with Audio" & vbCr Then
                    MsgBox("Mute disabled successfully.")
                    Exit Do
                End If
            End If
            If i > 3 Then
                MsgBox("Unable to determine camera type.")
                Exit Do
            End If
            i += 1
            tempResults = comPt.ReadLine
        Loop
    End Sub

    ''' <summary>
    ''' The command is sent twice and input is discarded between the two sends, so lines from the
    ''' first reply and anything older are dropped. The first of lines four to six that starts with
    ''' "20" is returned with its trailing carriage return.
    ''' </summary>
    Overridable Function GetDateTime() As String
        Login()
        comPt.WriteLine("cmd 3210" & vbCr)
        Threading.Thread.Sleep(300)
        comPt.DiscardInBuffer()
        comPt.WriteLine("cmd 3210" & vbCr)
        Dim i As Integer
        Dim tempResults As String
        tempResults = comPt.ReadLine()
        Do Until tempResults = ""
            If i = 3 And Strings.Left(tempResults, 2) = "20" Then
                Return tempResults
            End If
            If i = 4 And Strings.Left(tempResults, 2) = "20" Then
                Return tempResults
            End If
            If i = 5 And Strings.Left(tempResults, 2) = "20" Then
                Return tempResults
            End If
            If i > 5 Then
                MsgBox("Unable to determine camera type or camera not ready for communication.")
                Exit Do
            End If
            ' This check runs on every line but comes after the position checks, so a later line
            ' has already hit the i > 5 exit.
            If tempResults.Contains("[ERR rtc]timer read time out") Then
                MsgBox("This camera has a bad RTC chip.")
                Exit Do
            End If
            i += 1
            tempResults = comPt.ReadLine
        Loop
        ' Returned when an empty line ends the loop or after any message has been shown.
        Return String.Empty
    End Function

    ''' <summary>
    ''' The time is set first and its reply is discarded, so the line positions checked below come
    ''' only from the GMT offset command. Success and "MON" are checked on the third line, and "---"
    ''' on the fourth.
    ''' </summary>
    Overridable Sub SetGMTOffSet(ByVal dateTimeText As String, ByVal gmtOffset As String)
        Login()
        comPt.WriteLine("cmd 3220 " & dateTimeText & vbCr)
        System.Threading.Thread.Sleep(300)
        comPt.DiscardInBuffer()
        comPt.WriteLine("cmd 3230 " & gmtOffset & vbCr)
        System.Threading.Thread.Sleep(300)
        Dim i As Integer
        Dim tempResults As String = comPt.ReadLine()
        Do Until tempResults = ""
            If i = 2 And tempResults = "CMD_SetGMTArea" & vbCr Then
                MsgBox("GMT Offset and Time Adjusted Successfully.")
                Exit Do
            End If
            If i = 2 And Strings.Left(tempResults, 3) = "MON" Then
                MsgBox("GMT Offset command is only available on the LE3 camera.")
                Exit Do
            ElseIf i = 3 AndAlso Strings.Left(tempResults, 3) = "---" Then
                MsgBox(tempResults)
                Exit Do
            End If
            If i > 3 Then
                MsgBox("Unable to determine camera type or camera not ready for communication.")
                Exit Do
            End If
            i += 1
            tempResults = comPt.ReadLine
        Loop
    End Sub

    ''' <summary>
    ''' Removes the fixed prefix text up to and including the opening parenthesis, and every closing
    ''' parenthesis. For example, the prefix followed by "(1.2)" becomes "1.2".
    ''' </summary>
    Private Function CleanUpVersionNumber(ByVal versionLine As String) As String
        Return versionLine.Replace("DALLEREX Firmware Version is (", "").Replace(")", "")
    End Function
End Class
