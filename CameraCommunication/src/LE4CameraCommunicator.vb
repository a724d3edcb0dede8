Imports System.IO.Ports

Public Class LE4CameraCommunicator
    Inherits CameraCommunicator

    Public Sub New(ByRef comPt As SerialPort)
        MyBase.New(comPt)
    End Sub

    ''' <summary>
    ''' The update button builds Firmware/LE4.bin from this name, so the file must be named to
    ''' match.
    ''' </summary>
    Overrides Function GetInstName() As String
        Return "LE4"
    End Function
End Class
