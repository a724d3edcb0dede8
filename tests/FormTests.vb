Imports System.IO.Ports
Imports System.Security.Cryptography
Imports WindowsApplication1

''' <summary>
''' xUnit builds a new instance per test, so each test gets its own folder, working directory and
''' form. These are shared process state, which is why parallel runs are disabled.
''' </summary>
Public Class FormTests
    Implements IDisposable
    ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "tool" & Guid.NewGuid().ToString("N"))).FullName
    ReadOnly form As FirmwareUpdateForm

    ' The program runs in the folder that holds Firmwares.xml, log.txt and Firmware/.
    Public Sub New()
        File.WriteAllText(Path.Combine(folder, "Firmwares.xml"), "<Firmwares><Firmware CameraType=""LE9"">v1.2.3</Firmware></Firmwares>")
        ' This is set before the form is created, since Load reads Firmwares.xml and appends to
        ' log.txt relative to the working directory.
        Environment.CurrentDirectory = folder
        form = New FirmwareUpdateForm()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        ' Hiding keeps the default selector instance alive, so it is cleared here. The next test's
        ' Load then fills a new list instead of adding the ports a second time.
        WindowsApplication1.My.MyProject.Forms.ComPortSelectorForm = Nothing
    End Sub

    Private ReadOnly Property Selector As ComboBox
        Get
            Return WindowsApplication1.My.MyProject.Forms.ComPortSelectorForm.ComboBox1
        End Get
    End Property

    ' Raises a control's event as a user's click or mouse would.
    Private Shared Sub Raise(target As Control, method As String, e As EventArgs)
        ' The protected On-methods raise the event, so the form's Handles subs run just as they
        ' would for real input.
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    End Sub

    Private Sub Choose(port As String)
        ' Add returns the new item's index, and selecting it sets ComboBox1.Text, the name that
        ' OpenCameraPort opens.
        Selector.SelectedIndex = Selector.Items.Add(port)
    End Sub

    <Fact>
    Public Sub Load_lists_the_firmwares_and_ports()
        Assert.Equal("* LE9 Version: v1.2.3" & vbCrLf, form.lblSupportedVersions.Text)
        Assert.Equal(SerialPort.GetPortNames(), Selector.Items.Cast(Of String)())
        Assert.Equal(0, Selector.SelectedIndex)
        Assert.True(File.Exists("log.txt"))
    End Sub

    <Fact>
    Public Sub The_selector_keeps_its_choice_after_it_is_closed()
        Raise(form.PictureBox2, "OnClick", EventArgs.Empty)
        Dim selectorForm = WindowsApplication1.My.MyProject.Forms.ComPortSelectorForm
        Assert.True(selectorForm.Visible)
        Choose("/dev/camera")
        ' FormClosing cancels the close and hides the form, so the default instance and its
        ' selected text survive.
        selectorForm.Close()
        Assert.Same(selectorForm, WindowsApplication1.My.MyProject.Forms.ComPortSelectorForm)
        Assert.Equal("/dev/camera", Selector.Text)
    End Sub

    <Fact>
    Public Sub Get_version_shows_the_version_of_the_chosen_camera()
        For Each version In {"v0.1.7", "v11.02.56"}
            Using standIn As New CameraStandIn("LE5", version)
                Choose(standIn.Port)
                ' The returned version keeps its trailing carriage return.
                Assert.Equal({version & vbCr}, Shown(Sub() form.cmdGetCurrentFirmwareVersion.PerformClick()))
            End Using
        Next
        Selector.SelectedIndex = -1
        ' With nothing selected the port cannot be opened, and the catch shows only the exception
        ' message.
        Assert.Single(Shown(Sub() form.cmdGetCurrentFirmwareVersion.PerformClick()))
    End Sub

    <Fact>
    Public Sub Update_stops_without_the_firmware_file()
        Using standIn As New CameraStandIn("LE4", "v11.02.56")
            Choose(standIn.Port)
            Assert.Equal({"Missing Firmare file: Firmware/LE4.bin"}, Shown(Sub() form.cmdUpdateFirmware.PerformClick()))
            ' The file check comes before MountingToDrive, so no mount command reaches the camera.
            Assert.DoesNotContain("setpw 6103", standIn.Received())
        End Using
    End Sub

    <Fact>
    Public Sub Update_mounts_the_camera_and_reboots_it_when_no_drive_appears()
        Directory.CreateDirectory("Firmware")
        File.WriteAllText("Firmware/LE5.bin", "firmware")
        Using standIn As New CameraStandIn("LE5", "v0.1.7")
            Choose(standIn.Port)
            ' No new removable drive appears during the eight-second wait, so MountingToDrive
            ' returns Nothing.
            Assert.Equal({"The camera did not appear as a drive."}, Shown(Sub() form.cmdUpdateFirmware.PerformClick()))
            ' cmd 1720 comes from Factory's model query, setpw from MountingToDrive and reboot
            ' from CloseConnection.
            Assert.Equal({"cmd 1720", "setpw 6103", "reboot"}, standIn.Received())
        End Using
    End Sub

    <Fact>
    Public Sub Close_asks_and_closes_only_on_Yes()
        ' Shown answers Cancel by default, which is not Yes, so the form stays open.
        Assert.Equal({"Are you sure you want to exit?"}, Shown(Sub() form.cmdClose.PerformClick()))
        Assert.True(form.Visible)
        Shown(Sub() form.cmdClose.PerformClick(), DialogResult.Yes)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub Minimize_minimizes_the_window()
        form.cmdMinimize.PerformClick()
        ' The state change may land after PerformClick returns, so messages are pumped for up to
        ' 20 x 100 ms = 2 s.
        For wait = 1 To 20
            If form.WindowState = FormWindowState.Minimized Then Exit For
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal(FormWindowState.Minimized, form.WindowState)
    End Sub

    <Fact>
    Public Sub Dragging_the_header_moves_the_window()
        Dim start = form.Location
        ' The handlers read Cursor.Position rather than the event's coordinates, so these values
        ' go unused.
        Dim mouse As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        Raise(form.picToolHeader, "OnMouseDown", mouse)
        Cursor.Position = Cursor.Position + New Size(30, 20)
        Raise(form.picToolHeader, "OnMouseMove", mouse)
        Raise(form.picToolHeader, "OnMouseUp", mouse)
        ' MouseDown stored the cursor's offset from the form's corner, so moving the cursor by
        ' (30, 20) moves the form by the same amount.
        Assert.Equal(start + New Size(30, 20), form.Location)
    End Sub

    <Fact>
    Public Sub GetMd5Hash_gives_lowercase_hex()
        ' This is the standard MD5 of abc, as 32 lowercase hex characters.
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", FirmwareUpdateForm.GetMd5Hash(MD5.Create(), "abc"))
    End Sub
End Class
