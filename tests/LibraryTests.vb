Imports CameraCommunication

Public Class LibraryTests
    Private Shared Function Connect(standIn As CameraStandIn) As CameraCommunicator
        Return CameraCommunicator.Factory(standIn.Open())
    End Function

    <Fact>
    Public Sub Factory_matches_the_whole_model_line()
        Using standIn As New CameraStandIn("LE5Lite", "v14.02.56")
            Dim camera = Connect(standIn)
            ' The reply LE5Lite starts with LE5 yet yields the LE5Lite type, so the whole line is
            ' compared.
            Assert.IsType(Of LE5LiteCameraCommunicator)(camera)
            Assert.Equal("LE5Lite", camera.GetInstName())
            camera.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Factory_gives_Gen1_for_a_DBG_line_or_four_unmatched_lines()
        ' A reply starting with DBG gives Gen1 even though the line names LE5.
        Using standIn As New CameraStandIn("LE5", "v0.1.7", "cmd 1720=DBG LE5")
            Assert.IsType(Of Gen1CameraCommunication)(Connect(standIn))
        End Using
        ' Counting the echo, LE5 mini, x and LE4 x make four unmatched lines, so the exact LE4 on
        ' the fifth line is never used.
        Using standIn As New CameraStandIn("LE5", "v0.1.7", "cmd 1720=LE5 mini|x|LE4 x|LE4")
            Assert.IsType(Of Gen1CameraCommunication)(Connect(standIn))
        End Using
    End Sub

    <Fact>
    Public Sub GetVersion_returns_the_line_after_the_marker()
        Using standIn As New CameraStandIn("LE4", "v11.02.56")
            Assert.Equal("v11.02.56" & vbCr, Connect(standIn).GetVersion())
        End Using
        Using standIn As New CameraStandIn("LE4", "v11.02.56", "vervu=LE4|LE4|LE4|LE4")
            ' When the reply has no marker line, GetVersion throws ArgumentException.
            Assert.Throws(Of ArgumentException)(Function() Connect(standIn).GetVersion())
        End Using
    End Sub

    <Fact>
    Public Sub UpdateFirmware_reboots_the_camera()
        Using standIn As New CameraStandIn("LE5", "v0.1.7")
            ' The call returns True for this drive path and ends by sending reboot.
            Assert.True(Connect(standIn).UpdateFirmware("E:\", "Firmware/LE5.bin"))
            Assert.Equal("reboot", standIn.Received().Last())
        End Using
    End Sub

    <Fact>
    Public Sub ParseSerialNumber_decodes_mirrored_pairs_from_character_97()
        ' ParseSerialNumber needs no port, so Nothing is passed.
        Dim camera As New Gen1CameraCommunication(Nothing)
        ' Worked example: characters from 97 on are read in pairs, each reversed and taken as a
        ' hex character code, so 14 gives 0x41 = A, 24 gives B, 34 gives C and 44 gives D, for
        ' ABCDAB in all.
        Assert.Equal("ABCDAB", camera.ParseSerialNumber(New String("x"c, 96) & "142434441424"))
        ' Empty input gives an empty string, while non-hex pairs after the filler throw
        ' ArgumentException.
        Assert.Equal("", camera.ParseSerialNumber(""))
        Assert.Throws(Of ArgumentException)(Function() camera.ParseSerialNumber(New String("x"c, 106)))
    End Sub

    <Fact>
    Public Sub Resolution_commands_report_success()
        Using standIn As New CameraStandIn("LE4", "v11.02.56")
            Dim camera = Connect(standIn)
            Assert.Equal({"SD Video Resolution Set Successfully.", "720 Video Resolution Set Successfully."},
                         Shown(Sub()
                                   camera.SetSDResolution()
                                   camera.SetResolution720()
                               End Sub))
            Assert.Contains("cmd 5210 HD", standIn.Received())
        End Using
    End Sub

    <Fact>
    Public Sub Resolution_commands_report_Image_MON_and_unknown_replies()
        ' The replaced SD reply is shown as the camera's own text with its carriage return, and a
        ' MON reply to HD gives the LE3/LE4 refusal.
        Using standIn As New CameraStandIn("LE5", "v0.1.7", "cmd 5210 WVGA=x|Image size not supported", "cmd 5210 HD=x|MON")
            Dim camera = Connect(standIn)
            Assert.Equal({"Image size not supported" & vbCr, "Video Resolution change is only available on the LE3 and LE4/LE4mini camera."},
                         Shown(Sub()
                                   camera.SetSDResolution()
                                   camera.SetResolution720()
                               End Sub))
        End Using
        ' The prefix cmd 5210 covers every resolution command, and the lines x, y and z match no
        ' known reply.
        Using standIn As New CameraStandIn("LE5", "v0.1.7", "cmd 5210=x|y|z")
            Dim camera = Connect(standIn)
            Assert.Equal({"Unable to determine camera type."}, Shown(Sub() camera.SetSDResolution()))
        End Using
    End Sub

    <Fact>
    Public Sub The_base_refuses_what_its_cameras_lack()
        ' These methods only show a refusal here, so a Gen1 without a port is enough.
        Dim camera As New Gen1CameraCommunication(Nothing)
        Assert.Equal({"1080p Video Resolution change is only available on the LE4/LE4mini/LE5/LE5Lite camera.",
                      "Pre-Record is only available on the LE4 and LE5 camera.",
                      "Pre-Record is only available on the LE4 and LE5 camera.",
                      "Wifi is only available on the LE4 and LE5 camera.",
                      "Wifi is only available on the LE4 and LE5 camera.",
                      "Wifi is only available on the LE4 and LE5 camera."},
                     Shown(Sub()
                               camera.SetResolution1080()
                               camera.SetPrecordOn()
                               camera.SetPrecordOff()
                               camera.SetWifiOn()
                               camera.SetWifiOff()
                               camera.SetWifiPassword()
                           End Sub))
        ' SetSerialNumber rejects the one-character value with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() camera.SetSerialNumber("1"))
    End Sub

    <Fact>
    Public Sub Mute_commands_report_success()
        Using standIn As New CameraStandIn("LE4mini", "v12.02.56")
            Dim camera = Connect(standIn)
            Assert.Equal({"Mute enabled successfully.", "Mute disabled successfully."},
                         Shown(Sub()
                                   camera.SetMuteOn()
                                   camera.SetMuteOff()
                               End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub GetDateTime_returns_the_camera_time()
        Using standIn As New CameraStandIn("LE5", "v0.1.7")
            Dim reply = Connect(standIn).GetDateTime()
            Assert.True(Date.ParseExact(reply.Trim(), "yyyy\/MM\/dd HH:mm:ss", Nothing) > Now.AddMinutes(-1))
        End Using
    End Sub

    <Fact>
    Public Sub GetDateTime_reports_a_bad_RTC_chip()
        Using standIn As New CameraStandIn("LE5", "v0.1.7", "cmd 3210=[ERR rtc]timer read time out")
            Dim camera = Connect(standIn)
            Dim reply As String = Nothing
            Assert.Equal({"This camera has a bad RTC chip."}, Shown(Sub() reply = camera.GetDateTime()))
            ' On the bad-RTC reply, GetDateTime shows the warning and returns an empty string.
            Assert.Equal("", reply)
        End Using
    End Sub

    <Fact>
    Public Sub SetGMTOffSet_sends_time_and_offset()
        Using standIn As New CameraStandIn("LE5", "v0.1.7")
            Dim camera = Connect(standIn)
            Assert.Equal({"GMT Offset and Time Adjusted Successfully."}, Shown(Sub() camera.SetGMTOffSet("2026/12/16 10:00:00", "+1")))
            ' Skip(1) drops Factory's cmd 1720. The time goes out with 3220, then the offset with
            ' 3230.
            Assert.Equal({"cmd 3220 2026/12/16 10:00:00", "cmd 3230 +1"}, standIn.Received().Skip(1))
        End Using
    End Sub
End Class
