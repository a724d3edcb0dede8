Imports System.IO.Ports

Public Class Gen1CameraCommunication
    Inherits CameraCommunicator

    Public Sub New(ByRef cmpPt As SerialPort)
        MyBase.New(cmpPt)
    End Sub
End Class
