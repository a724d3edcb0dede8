' Finds the camera's serial port, reads the camera's firmware version and runs a firmware update
' over that port. On load, it lists the serial ports in ComPortSelectorForm's combo box and
' preselects the port whose Windows device entry matches a fixed device ID prefix. It also lists
' the supported camera types from Firmwares.xml and opens log.txt for appending. Both buttons open
' the selected port through OpenCameraPort and wrap it in a CameraCommunicator. The update path
' checks for the firmware file, makes the camera mount as a removable drive, copies the file
' there, starts the update and logs it.
Imports System.IO
Imports System.IO.Ports
Imports System.Text
Imports System.Security.Cryptography
Imports System.Security.Principal
Imports System.Management
Imports CameraCommunication

Partial Public Class FirmwareUpdateForm
    ''' <summary>
    ''' Offset between the cursor and the form's top-left corner, recorded on MouseDown so that
    ''' MouseMove can keep the form under the cursor.
    ''' </summary>
    Dim mousex, mousey As Integer
    Dim drag As Boolean
    Private UpdateStartDateTime As Date = New DateTime()
    ''' <summary>
    ''' Holds whatever camera.UpdateFirmware returned for the most recent update.
    ''' </summary>
    Dim UpdateStarted As Boolean = False
    Dim UpdateWarning As String = "WARNING! Firmware update process has been triggered. Please confirm the LED light on the camera has stopped blinking white. Press Ok to Continue"
    ''' <summary>
    ''' Opened in Load and reused by every update, so each update appends one line to the same
    ''' log.txt.
    ''' </summary>
    Dim fileLogger As StreamWriter


    Private Sub FirmwareUpdateForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'Label to be transparent over PictureBox
        lblToolTitle.Parent = picToolHeader
        lblToolTitle.BackColor = Color.Transparent
        lblVersionNumber.Text = "v" + Application.ProductVersion

        Dim currentUser As WindowsIdentity = WindowsIdentity.GetCurrent()

        Dim i As Integer
        'Count Firmware Array
        Dim numberOfFirmware As Integer
        Dim verified As Boolean

        Dim Firmwares As XDocument

        Dim sPortName As String
        Dim nameEnd As String
        Dim comNum As String
        Dim lastTwo As String
        Dim ftdiPort As String
        Dim deviceId As String

        Dim userPrincipal As WindowsPrincipal = New WindowsPrincipal(currentUser)
        ' True only when the current Windows identity is in the built-in Administrators role.
        verified = userPrincipal.IsInRole(WindowsBuiltInRole.Administrator)


        ' Fills the selector's list before the device search so that the matched port name can be
        ' looked up among these items.
        For Each sPortName In My.Computer.Ports.SerialPortNames()
            ComPortSelectorForm.ComboBox1.Items.Add(sPortName)
        Next

        nameEnd = ""
        comNum = ""
        lastTwo = ""
        ftdiPort = ""

        Dim moSearcher As New ManagementObjectSearcher("Select * from Win32_PNPEntity")

        Dim moCollection As ManagementObjectCollection = moSearcher.Get
        Dim mo As ManagementObject
        For Each mo In moCollection
            ' Only device IDs that begin with the 25-character prefix below are read; every later
            ' match overwrites ftdiPort, so the last match wins.
            deviceId = mo("DeviceID")
            'Check the Active Windows Com Port
            If Microsoft.VisualBasic.Left(deviceId, 25) = "FTDIBUS\VID_0403+PID_6001" Then
                ' Cuts the port name out of a name ending in "(COMn)". "...(COM12)" gives
                ' "COM12)", then "COM12", and "12" is numeric, so the result is "COM12".
                ' "...(COM3)" gives "(COM3", "M3" is not numeric, and the last four characters
                ' give "COM3".
                nameEnd = Microsoft.VisualBasic.Right(mo("Name"), 6)
                comNum = Microsoft.VisualBasic.Left(nameEnd, 5)
                lastTwo = Microsoft.VisualBasic.Right(comNum, 2)
                If IsNumeric(lastTwo) = True Then
                    ftdiPort = comNum
                Else
                    ftdiPort = Microsoft.VisualBasic.Right(comNum, 4)
                End If
            End If
        Next
        moCollection.Dispose()
        moSearcher.Dispose()

        ' With no matching port, or no FTDI device found (ftdiPort is ""), the first port stays
        ' selected. An empty list leaves nothing selected.
        For i = 0 To ComPortSelectorForm.ComboBox1.Items.Count - 1
            'Select Item that Matches Reg String
            If ComPortSelectorForm.ComboBox1.Items.Item(i) = ftdiPort Then
                ComPortSelectorForm.ComboBox1.SelectedIndex = i
                Exit For
            Else
                ComPortSelectorForm.ComboBox1.SelectedIndex = 0
            End If
        Next

        ' Loaded from the working directory; a missing file makes Load throw here, before log.txt
        ' is opened.
        Firmwares = XDocument.Load("Firmwares.xml")

        'Initialize All Supported Firmwares and Models
        lblSupportedVersions.Text = ""
        ' Descendants counts nested elements at every depth, so each one is listed and each must
        ' carry a CameraType attribute. An empty Firmwares element gives -1, and the loop does not
        ' run.
        numberOfFirmware = Firmwares.Element("Firmwares").Descendants.Count - 1

        Dim currentFirmwareNode As XElement

        For i = 0 To numberOfFirmware
            'Keep Adding the CameraTypes and Versions
            currentFirmwareNode = Firmwares.Element("Firmwares").Descendants()(i)
            lblSupportedVersions.Text += "* " + currentFirmwareNode.Attribute("CameraType").Value + " Version: " + currentFirmwareNode.Value + vbNewLine
        Next

        ' Creates log.txt if it does not exist; otherwise writes go to its end.
        fileLogger = System.IO.File.AppendText("log.txt")
    End Sub
    Private Sub cmdMinimize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Dim MBRes As MsgBoxResult
        MBRes = MsgBox("Are you sure you want to exit?", vbYesNo, "Exit?")
        If MBRes = vbYes Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the root (such as "E:\") of the first removable drive that was absent before the
    ''' command was sent. If no new drive appears within the wait, it returns Nothing.
    ''' </summary>
    Private Function MountingToDrive(ByRef comPt As SerialPort) As String
        Dim driveList = New List(Of String)()
        For Each x As IO.DriveInfo In IO.DriveInfo.GetDrives()
            If x.DriveType = IO.DriveType.Removable Then driveList.Add(x.Name)
        Next
        comPt.WriteLine("setpw 6103" & vbCr)

        ' Fixed eight-second wait for the camera to mount before the drive list is taken again.
        System.Threading.Thread.Sleep(8*1000)

        For Each x As IO.DriveInfo In IO.DriveInfo.GetDrives() 'Gets all drives
            If x.DriveType = IO.DriveType.Removable And
               Not driveList.Contains(x.Name) Then
                Return x.Name
            End If
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Returns True when the port was already closed, without writing anything. Returns False only
    ''' if writing or closing throws.
    ''' </summary>
    Private Function CloseConnection(ByRef comPt As SerialPort) As Boolean
        Try
            If (comPt.IsOpen) Then
                comPt.Write("reboot" & vbCr)
                ' Waits seven seconds after the reboot command before the port is closed.
                System.Threading.Thread.Sleep(7*1000)

                comPt.Close()
            End If

            Return True
        Catch ex As Exception
            MsgBox("Failed to Close Connection")
            Return False
        End Try
    End Function

    Private Function CheckFirmwarePath(ByVal path As String) As Boolean
        If Not System.IO.File.Exists(path) Then
            MsgBox("Missing Firmare file: " + path + "")
            Return False
        End If
        Return True
    End Function

    Private Sub cmdGetCurrentFirmwareVersion_Click(sender As Object, e As EventArgs) Handles cmdGetCurrentFirmwareVersion.Click
        Dim comPt As SerialPort = Nothing
        Try
            comPt = OpenCameraPort()
            Dim camera As CameraCommunicator = CameraCommunicator.Factory(comPt)
            MsgBox(camera.GetVersion())
            camera.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            If comPt IsNot Nothing Then comPt.Close()
        End Try
    End Sub

    Private Sub cmdUpdateFirmware_Click(sender As Object, e As EventArgs) Handles cmdUpdateFirmware.Click
        Dim comPt As SerialPort = Nothing
        Try
            comPt = OpenCameraPort()
            Dim camera As CameraCommunicator = CameraCommunicator.Factory(comPt)
            ' The file name comes from the camera's reply; a camera reporting "X" needs
            ' Firmware/X.bin beside the program.
            Dim firmwarePath As String = "Firmware/" & camera.GetInstName() & ".bin"
            If Not CheckFirmwarePath(firmwarePath) Then
                camera.Close()
                Return
            End If
            ' Must run before the copy, since the target drive exists only after the camera has
            ' mounted.
            Dim drive As String = MountingToDrive(comPt)
            If drive Is Nothing Then
                MsgBox("The camera did not appear as a drive.")
                ' Reboots the camera and closes the port, rather than only closing it.
                CloseConnection(comPt)
                Return
            End If
            ' The True argument overwrites any file of the same name already on the camera drive.
            File.Copy(firmwarePath, Path.Combine(drive, Path.GetFileName(firmwarePath)), True)
            UpdateStartDateTime = Now
            UpdateStarted = camera.UpdateFirmware(drive, firmwarePath)
            ' Each log line holds the start time, port, camera name and firmware path, separated
            ' by spaces. Flush writes it to disk at once, because the writer stays open.
            fileLogger.WriteLine(UpdateStartDateTime & " " & comPt.PortName & " " & camera.GetInstName() & " " & firmwarePath)
            fileLogger.Flush()
            MsgBox(UpdateWarning)
            camera.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            If comPt IsNot Nothing Then comPt.Close()
        End Try
    End Sub

    Private Function OpenCameraPort() As SerialPort
        ' Uses whatever text the selector's combo box shows at 115200 baud. Open throws when that
        ' name is empty or the port is busy, and both callers catch this.
        Dim comPt As New SerialPort(ComPortSelectorForm.ComboBox1.Text, 115200)
        ' Reads that get no reply within 3000 ms throw instead of blocking forever.
        comPt.ReadTimeout = 3000
        comPt.Open()
        Return comPt
    End Function

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        ComPortSelectorForm.Show()
    End Sub


    Private Sub picToolHeader_MouseMove(sender As Object, e As MouseEventArgs) Handles picToolHeader.MouseMove
        If drag = True Then
            ' With a form Left of 100 and a press at X 130, mousex is 30; moving the cursor to X
            ' 200 then sets Left to 170.
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub picToolHeader_MouseUp(sender As Object, e As MouseEventArgs) Handles picToolHeader.MouseUp
        drag = False
    End Sub
    Private Sub picToolHeader_MouseDown(sender As Object, e As EventArgs) Handles picToolHeader.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub


    ''' <summary>
    ''' Hashes the UTF-8 bytes of input and returns two lowercase hex digits per byte, so an MD5
    ''' result is 32 characters long.
    ''' </summary>
    Shared Function GetMd5Hash(md5Hash As MD5, input As String) As String
        ' Convert input string to byte array and compute hash. 
        Dim data As Byte() = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(input))

        ' Create new StringBuilder to collect the bytes and create a string.
        Dim sBuilder As New StringBuilder()

        ' Loop through each byte of the hashed data and format each one as a hexadecimal string. 
        Dim i As Integer
        For i = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        ' Return the hexadecimal string. 
        Return sBuilder.ToString()
    End Function 'GetMd5Hash

End Class
