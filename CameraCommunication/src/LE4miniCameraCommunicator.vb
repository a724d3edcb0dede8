Imports System.IO.Ports

Public Class LE4miniCameraCommunicator
    Inherits CameraCommunicator

    Public Sub New(ByRef comPt As SerialPort)
        MyBase.New(comPt)
    End Sub

    ''' <summary>
    ''' The update button looks for Firmware/LE4mini.bin, built from this name, and writes the name
    ''' to the log.
    ''' </summary>
    Overrides Function GetInstName() As String
        Return "LE4mini"
    End Function
End Class
